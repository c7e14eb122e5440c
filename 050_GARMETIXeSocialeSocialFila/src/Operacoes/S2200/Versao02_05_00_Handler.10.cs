/*
 * Builds the work-regime block of an S2200 admission event from the dynamic `trabalhador` record
 * of the event being processed. Only one method of the partial handler is shown. The regime code
 * decides whether the Celetista group or the Estatutario group is filled. In both groups a null or
 * `MinValue` source counts as absent: dates are then left unset and most numeric codes fall back
 * to 0.
 */
using System;
using GARMETIX.GP.Utils;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Corpo do Evento

        /// <summary>
        /// Popula o vinculo da pessoa 
        /// </summary>
        /// <param name="eventoProcessar">Instancia do evento que será populado</param>
        private Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoInfoRegimeTrab PreencherVinculo_infoRegimeTrab(dynamic eventoProcessar)
        {
            // The code below writes straight into nested members such as `infoCeletista.FGTS`,
            // `aprend` and `infoEstatutario.infoDecJud` without creating them, so those objects
            // must already exist after construction.
            Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoInfoRegimeTrab info = new Layouts.ver02_05_00.S2200.eSocialEvtAdmissaoVinculoInfoRegimeTrab();

            // This is parsed before the branch but used only in the Estatutario branch. A null or
            // empty string leaves 0, which later means the field is not set. Non-numeric text
            // makes `Convert.ToInt32` throw.
            int tpProv = 0;

            if (!string.IsNullOrEmpty(eventoProcessar.trabalhador.tpProv))
            {
                tpProv = Convert.ToInt32(eventoProcessar.trabalhador.tpProv);
            }

            #region Informações de Regime de Trabalho

            #region Celetista

            // Only the first character of `tpRegTrab` is read, so the string must be non-empty. A
            // result of 1 selects the Celetista group, and any other result selects the
            // Estatutario group.
            if (EventoUtils.RetornaTipoRegimeTrabalho(((string)eventoProcessar.trabalhador.tpRegTrab)[0]) == 1)
            {
                #region dtAdm
                // Null and `DateTime.MinValue` are both treated as no date, so `dtAdm` keeps its
                // default value.
                if (eventoProcessar.trabalhador.dtAdm != null && eventoProcessar.trabalhador.dtAdm != DateTime.MinValue)
                {
                    info.infoCeletista.dtAdm = eventoProcessar.trabalhador.dtAdm;
                }
                #endregion

                #region tpAdmissao
                // The explicit 0 is the value sent when the source is null or `int.MinValue`. The
                // byte cast assumes the code fits in a byte. The next three code fields follow the
                // same pattern.
                info.infoCeletista.tpAdmissao = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpAdmissao))
                {
                    info.infoCeletista.tpAdmissao = (byte)eventoProcessar.trabalhador.tpAdmissao;
                }
                #endregion

                #region indAdmissao
                info.infoCeletista.indAdmissao = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.indAdmissao))
                {
                    info.infoCeletista.indAdmissao = (byte)eventoProcessar.trabalhador.indAdmissao;
                }
                #endregion

                #region tpRegJor
                info.infoCeletista.tpRegJor = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpRegJor))
                {
                    info.infoCeletista.tpRegJor = (byte)eventoProcessar.trabalhador.tpRegJor;
                }
                #endregion

                #region natAtividade
                info.infoCeletista.natAtividade = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.natAtividade))
                {
                    info.infoCeletista.natAtividade = (byte)eventoProcessar.trabalhador.natAtividade;
                }
                #endregion

                #region dtBase
                if (eventoProcessar.trabalhador.dtBase != null && eventoProcessar.trabalhador.dtBase != DateTime.MinValue)
                {
                    // Only the month of `dtBase` is kept, so a base date in May gives 5.
                    info.infoCeletista.dtBase = eventoProcessar.trabalhador.dtBase.Month;
                }
                #endregion

                #region cnpjSindCategProf
                // A single space is the placeholder when no CNPJ is present.
                info.infoCeletista.cnpjSindCategProf = " ";
                if (!DoubleExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.cnpjSindCategProf))
                {
                    // The numeric CNPJ is stored as a double, so leading zeros are lost. Padding
                    // restores them: 1234567000189 (13 digits) becomes "01234567000189".
                    var cnpj = ((double)eventoProcessar.trabalhador.cnpjSindCategProf).ToString().PadLeft(14, '0');
                    info.infoCeletista.cnpjSindCategProf = cnpj;
                }

                #endregion

                #region FGTS
                // `RetornaOpcaoFGTS` maps the first character of `opcFGTS` to an option code,
                // which is then stored as text. This requires `opcFGTS` to be non-empty.
                info.infoCeletista.FGTS.opcFGTS = Convert.ToString(RetornaOpcaoFGTS(((string)eventoProcessar.trabalhador.opcFGTS)[0]));

                if (eventoProcessar.trabalhador.dtOpcFGTS != null && eventoProcessar.trabalhador.dtOpcFGTS != DateTime.MinValue)
                {
                    info.infoCeletista.FGTS.dtOpcFGTS = eventoProcessar.trabalhador.dtOpcFGTS;
                }
                #endregion

                #region Aprendiz
                // The apprentice group is filled only when an inscription number exists. The
                // number is trimmed and zero-padded to 14 characters, so " 123 " becomes
                // "00000000000123".
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.nrInscApred))
                {
                    info.infoCeletista.aprend.tpInsc = eventoProcessar.trabalhador.tpInscApred;
                    info.infoCeletista.aprend.nrInsc =
                        ((string)eventoProcessar.trabalhador.nrInscApred).Trim().PadLeft(14, '0');
                }
                #endregion
            }
            #endregion

            #region Estatutario
            else
            {
                #region indProvim
                // The value is preset to 0 and, unlike the Celetista codes, the source is assigned
                // without a byte cast.
                info.infoEstatutario.indProvim = 0;
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.indProvim))
                {
                    info.infoEstatutario.indProvim = eventoProcessar.trabalhador.indProvim;
                }
                #endregion

                #region tpProv
                // Zero or negative values, including the default from a missing `tpProv`, leave
                // this field unset.
                if (tpProv > 0)
                {
                    info.infoEstatutario.tpProv = (byte)tpProv;
                }
                #endregion

                #region dtNomeacao
                if (eventoProcessar.trabalhador.dtNomeacao != null && eventoProcessar.trabalhador.dtNomeacao != DateTime.MinValue)
                {
                    info.infoEstatutario.dtNomeacao = eventoProcessar.trabalhador.dtNomeacao;
                }
                #endregion

                #region dtPosse
                if (eventoProcessar.trabalhador.dtPosse != null && eventoProcessar.trabalhador.dtPosse != DateTime.MinValue)
                {
                    info.infoEstatutario.dtPosse = eventoProcessar.trabalhador.dtPosse;
                }
                #endregion

                #region dtExercicio
                // The exercise date is taken from `dtAdm`, the same source the Celetista branch
                // uses for the admission date.
                if (eventoProcessar.trabalhador.dtAdm != null && eventoProcessar.trabalhador.dtAdm != DateTime.MinValue)
                {
                    info.infoEstatutario.dtExercicio = eventoProcessar.trabalhador.dtAdm;
                }
                #endregion

                #region tpPlanRP
                // `tpPlanRP` is filled only when the pension-regime code from the first character
                // of `tpRegPrev` evaluates to 2 and a plan type is present.
                if (EventoUtils.RetornaTipoRegimePrevidenciario(((string)eventoProcessar.trabalhador.tpRegPrev)[0]) == 2)
                {
                    if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.tpPlanRP))
                    {
                        info.infoEstatutario.tpPlanRP = eventoProcessar.trabalhador.tpPlanRP;
                    }
                }
                #endregion

                #region nrProcJud
                // The process number is copied unchanged, without trimming, and only when it
                // contains non-whitespace text.
                if (!string.IsNullOrWhiteSpace(eventoProcessar.trabalhador.nrProcJudProv))
                {
                    info.infoEstatutario.infoDecJud.nrProcJud =
                        eventoProcessar.trabalhador.nrProcJudProv;
                }
                #endregion
            }
            #endregion

            #endregion

            // Only the group chosen by the regime code has been filled. The other group stays
            // exactly as the constructor left it.
            return info;
        }

        #endregion Corpo do Evento
    }
}
