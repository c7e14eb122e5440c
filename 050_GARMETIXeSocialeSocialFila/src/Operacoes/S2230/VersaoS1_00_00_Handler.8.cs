/*
 * Builds the S2230 leave-of-absence event for layout S-1.00.00 from a dynamic source record. It
 * starts from the object returned by ObterEventoDadosComuns and adds sections according to the
 * leave reason code and the link's category. Reason codes 1 and 3 add retification data, 24 adds
 * union-mandate data and 12 adds elected-mandate data. An end date and the acquisition period are
 * added when present or applicable.
 */
using System;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.Utils;
using v_S_01_00_00 = GARMETIX.eSocial.Layouts.v_S_01_00_00;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2230
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 ObterEventoAfastamento(dynamic evento, EnumVersaoLayout versaoLayout)
        {
            GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230 retorno = ObterEventoDadosComuns(evento, versaoLayout);

            if ((int)evento.iniAfastamento.codMotAfast == 1 || (int)evento.iniAfastamento.codMotAfast == 3)
            {
                int retif = 0;
                sbyte origRetif = 0;

                // origRetif is derived from tpProc only when the reason code differs from the
                // previous one. For example, tpProc 2 gives 3, tpProc 1 or 3 gives 2, and any
                // other value gives 1.
                if (HouveAlteracaoDoCodigoDoMotivoDoAfastamento(evento.codMotAfasteSocialAnt, evento.iniAfastamento.codMotAfast))
                {
                    if (evento?.iniAfastamento?.infoRetif?.tpProc != null)
                    {
                        retif = evento.iniAfastamento.infoRetif.tpProc;

                        if (retif == 1)
                            origRetif = 2;
                        else if (retif == 2)
                            origRetif = 3;
                        else if (retif == 3)
                            origRetif = 2;
                        else
                            origRetif = 1;
                    }
                }

                // Zero means there was no reason change or no tpProc, so origRetif is left unset.
                if (origRetif > 0)
                    retorno.evtAfastTemp.infoAfastamento.infoRetif.origRetif = origRetif;

                // tpProc is copied whenever present, even when the reason code did not change.
                if (evento?.iniAfastamento?.infoRetif?.tpProc != null)
                {
                    retorno.evtAfastTemp.infoAfastamento.infoRetif.tpProc = (sbyte)evento.iniAfastamento.infoRetif.tpProc;
                }

                if (evento?.iniAfastamento?.infoRetif?.nrProc != null)
                {
                    // A blank or whitespace-only process number is skipped rather than sent.
                    if (!string.IsNullOrWhiteSpace(evento?.iniAfastamento?.infoRetif?.nrProc))
                    {
                        retorno.evtAfastTemp.infoAfastamento.infoRetif.nrProc = evento.iniAfastamento.infoRetif.nrProc;
                    }
                }
            }

            // The acquisition period is filled in only for categories that
            // EhParaInformaPeriodoAquisitivoFerias accepts and only when tpRegimeContrato is 1.
            if (EhParaInformaPeriodoAquisitivoFerias((long)evento.ideVinculo.codCateg) && evento.ideVinculo.tpRegimeContrato == 1)
            {
                ObterPeriodoAquisitivoFerias(evento, retorno);
            }

            if (evento?.iniAfastamento?.dtTermAfast != null)
            {
                // DateTime.MinValue is treated as "no end date", so fimAfastamento.dtTermAfast
                // stays untouched.
                if (evento.iniAfastamento.dtTermAfast != System.DateTime.MinValue)
                {
                    retorno.evtAfastTemp.infoAfastamento.fimAfastamento.dtTermAfast = evento.iniAfastamento.dtTermAfast;
                }
            }

            if ((int)evento.iniAfastamento.codMotAfast == 24)
            {
                if (evento?.iniAfastamento?.infoMandSind != null)
                {
                    if (evento?.iniAfastamento?.infoMandSind?.cnpjSind != null)
                    {
                        // The CNPJ arrives as a number, so leading zeros are lost. Converting it
                        // to text and left-padding it to 14 digits restores them; for example,
                        // 1234567000189 becomes "01234567000189".
                        string cnpjSind = ((double)evento.iniAfastamento.infoMandSind.cnpjSind).ToString().PadLeft(14, '0');
                        retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.cnpjSind = cnpjSind;

                        // infOnusRemun is written only inside the branch where a union CNPJ
                        // exists.
                        if (evento?.iniAfastamento?.infoMandSind?.infOnusRemun != null)
                        {
                            retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandSind.infOnusRemun = (sbyte)evento.iniAfastamento.infoMandSind.infOnusRemun;
                        }
                    }
                }
            }

            if ((int)evento.iniAfastamento.codMotAfast == 12)
            {
                if (evento?.iniAfastamento?.infoMandElet != null)
                {
                    if (evento?.iniAfastamento?.infoMandElet?.cnpjMandElet != null)
                    {
                        // This uses the same numeric-to-14-digit padding as the union CNPJ.
                        string cnpjMandElet = ((double)evento.iniAfastamento?.infoMandElet?.cnpjMandElet).ToString()
                            .PadLeft(14, '0');

                        retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandElet.cnpjMandElet = cnpjMandElet;

                        int codCateg = (int)evento.ideVinculo.codCateg;

                        // indRemunCargo is considered only for category 301, and only the S or N
                        // values are accepted and stored as a char.
                        if (codCateg == 301)
                        {
                            if (evento?.iniAfastamento?.infoMandElet?.indRemunCargo != null)
                            {
                                if (evento?.iniAfastamento?.infoMandElet?.indRemunCargo == EnumInfoAfastIniAfastInfoMandElet.S || evento?.iniAfastamento?.infoMandElet?.indRemunCargo == EnumInfoAfastIniAfastInfoMandElet.N)
                                {
                                    retorno.evtAfastTemp.infoAfastamento.iniAfastamento.infoMandElet.indRemunCargo = (char)evento.iniAfastamento.infoMandElet.indRemunCargo;
                                }
                            }
                        }
                    }
                }
            }

            // Sections whose conditions failed keep whatever ObterEventoDadosComuns left in them.
            return retorno;
        }
    }
}
