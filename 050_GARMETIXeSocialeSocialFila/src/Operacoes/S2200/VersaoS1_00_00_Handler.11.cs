/*
 * Builds the contract-data object of the S2200 layout from a dynamic event record, reading its
 * trabalhador and ideEmpregador sections. Job naming, start date, category, remuneration,
 * duration, workplace, working hours and the court-authorization number are each copied and
 * converted. Several blocks apply only when the provisioning type, work regime, category code or
 * cadIni flag allow. PreencherDataInicioCargo fills part of the same object through ref before the
 * rest is set, and the finished object is returned.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using GP.Extensoes;
using GARMETIX.eSocial.APIComunicacaoEletronica;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Because eventoProcessar is dynamic, members and casts are bound at runtime, so a missing
        /// or mistyped member throws when it is reached, not at compile time.
        /// </summary>
        private Layouts.v_S_01_00_00.S2200.TDadosContrato PreencherVinculo_infoContrato(dynamic eventoProcessar)
        {
            var vinculo_InfoContrato = new Layouts.v_S_01_00_00.S2200.TDadosContrato();
            var tipoProvimento = EventoUtils.RetornarTipoProvimento(eventoProcessar.trabalhador.tpProv);
            var tipoRegTrab = EventoUtils.RetornaTipoRegimeTrabalho((string)eventoProcessar.trabalhador.tpRegTrab);
            // When the provisioning type and the regime type are both 2, the name and CBO go into
            // the function fields; otherwise the same source values go into the cargo fields.
            var ehEstatutarioADTN2 = (tipoProvimento == 2 && tipoRegTrab == 2);

            if (ehEstatutarioADTN2)
            {
                vinculo_InfoContrato.nmFuncao = eventoProcessar.trabalhador.nmCargo.ToString();
                vinculo_InfoContrato.CBOFuncao = eventoProcessar.trabalhador.cboCargo.ToString();
            }
            else
            {
                vinculo_InfoContrato.nmCargo = eventoProcessar.trabalhador.nmCargo.ToString();
                vinculo_InfoContrato.CBOCargo = eventoProcessar.trabalhador.cboCargo.ToString();
            }

            // Passes the types already computed here, so the helper works on the same
            // classification as the rest of this method.
            PreencherDataInicioCargo(eventoProcessar, ref vinculo_InfoContrato, tipoRegTrab, tipoProvimento);

            // acumCargo is set only when cadIni is "N"; otherwise it keeps its default.
            if (eventoProcessar.trabalhador.cadIni == "N")
            {
                vinculo_InfoContrato.acumCargo = EventoUtils.ValidaCargoAcumulavel(eventoProcessar.trabalhador.acumCargo);
            }

            // The raw category is used for every regime, and only regime 1 replaces it with a
            // three-digit padded form, for example 1 becomes "001".
            vinculo_InfoContrato.codCateg = eventoProcessar.trabalhador.codCateg.ToString();
            if (tipoRegTrab == 1)
            {
                vinculo_InfoContrato.codCateg = eventoProcessar.trabalhador.codCateg.ToString().PadLeft(3, '0');

                // Only the first element returned by RetornaUnidadePagamento is used as the unit.
                vinculo_InfoContrato.remuneracao.undSalFixo = GPUtils.RetornaUnidadePagamento((string)eventoProcessar.trabalhador.undSalFixo)[0];

                // A unit of 7 skips the fixed-salary block; inside it the value goes through
                // Truncar(2).
                if (vinculo_InfoContrato.remuneracao.undSalFixo != 7)
                {
                    if (eventoProcessar.trabalhador.vrSalFx != null)
                        vinculo_InfoContrato.remuneracao.vrSalFx = ((decimal)eventoProcessar.trabalhador.vrSalFx).Truncar(2);

                    if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar))
                    {
                        vinculo_InfoContrato.remuneracao.dscSalVar = eventoProcessar.trabalhador.dscSalVar.Trim();
                        // A variable-salary description combined with a fixed value of 0 switches
                        // the unit to 7.
                        if (vinculo_InfoContrato.remuneracao.vrSalFx == 0)
                            vinculo_InfoContrato.remuneracao.undSalFixo = 7;
                    }

                    if (vinculo_InfoContrato.remuneracao.undSalFixo == 6 || vinculo_InfoContrato.remuneracao.undSalFixo == 7)
                    {
                        if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.dscSalVar))
                            vinculo_InfoContrato.remuneracao.dscSalVar = eventoProcessar.trabalhador.dscSalVar.Trim();
                    }
                }

                // Duração do vínculo
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpContr))
                {
                    // Duration is filled only when tpContr is neither null nor the minimum value.
                    vinculo_InfoContrato.duracao.tpContr = (byte)eventoProcessar.trabalhador.tpContr;

                    // clauAssec applies to types 2 and 3, while dtTerm applies only to type 2 and
                    // objDet only to type 3.
                    if (vinculo_InfoContrato.duracao.tpContr == 2 || vinculo_InfoContrato.duracao.tpContr == 3)
                    {
                        vinculo_InfoContrato.duracao.clauAssec = eventoProcessar.trabalhador.clauAssec;
                    }

                    if (vinculo_InfoContrato.duracao.tpContr == 2)
                    {
                        if (eventoProcessar.trabalhador.dtTerm != null && eventoProcessar.trabalhador.dtTerm != DateTime.MinValue)
                            vinculo_InfoContrato.duracao.dtTerm = eventoProcessar.trabalhador.dtTerm;
                    }

                    if (vinculo_InfoContrato.duracao.tpContr == 3 && !string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.objDet))
                    {
                        vinculo_InfoContrato.duracao.objDet = eventoProcessar.trabalhador.objDet;
                    }
                }
            }

            vinculo_InfoContrato.localTrabalho.localTrabGeral.tpInsc = (byte)eventoProcessar.ideEmpregador.tpInsc;
            // The workplace number joins the first 8 characters of the employer number with the
            // branch number padded to 6 digits, for example "12345678" and 1 give
            // "12345678000001". An employer number shorter than 8 characters makes Substring
            // throw.
            vinculo_InfoContrato.localTrabalho.localTrabGeral.nrInsc = eventoProcessar.ideEmpregador.nrInsc.Substring(0, 8) + eventoProcessar.trabalhador.nrInscFil.ToString().PadLeft(6, '0');
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.descComp))
            {
                vinculo_InfoContrato.localTrabalho.localTrabGeral.descComp = eventoProcessar.trabalhador.descComp.Trim();
            }

            // Horário
            vinculo_InfoContrato.horContratual.qtdHrsSem = Convert.ToDecimal(Math.Round(eventoProcessar.trabalhador.qtdHrsSem, 2));

            if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpJornada))
            {
                vinculo_InfoContrato.horContratual.tpJornada = Convert.ToByte(eventoProcessar.trabalhador.tpJornada);
            }

            vinculo_InfoContrato.horContratual.tmpParc = Convert.ToByte(eventoProcessar.trabalhador.tmpParc);

            // horNoturno is left unset when the raw category is null or "111".
            if (eventoProcessar.trabalhador.codCateg != null && eventoProcessar.trabalhador.codCateg.ToString() != "111")
            {
                vinculo_InfoContrato.horContratual.horNoturno = RetornaBooleanoParaString(eventoProcessar.trabalhador.horNoturno);
            }

            vinculo_InfoContrato.horContratual.dscJorn = (string)eventoProcessar.trabalhador.dscJorn;

            // alvaraJudicial is filled only when the process number has non-blank text.
            if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrProcJudAlv))
            {
                vinculo_InfoContrato.alvaraJudicial.nrProcJud = eventoProcessar.trabalhador.nrProcJudAlv;
            }

            return vinculo_InfoContrato;
        }

    }
}
