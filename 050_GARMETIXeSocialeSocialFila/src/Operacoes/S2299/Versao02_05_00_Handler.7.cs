/*
 * Turns the dynamic input's infoDeslig data into an eSocialEvtDesligInfoDeslig for the S2299
 * layout. It pads the termination reason code and projects the notice end date. Alimony fields are
 * kept or zeroed according to pensAlim. Document numbers are copied only for specific reason
 * codes. The notice type is mapped onto indCumprParc.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Every value is read through the dynamic eventoProcessar, so a missing member or a bad
        /// cast fails only at runtime.
        /// </summary>
        private eSocialEvtDesligInfoDeslig PreenchereSocialDesligamento(dynamic eventoProcessar)
        {
            #region const vars
            int diasFinalAviso9 = 9;

            int diasFinalAviso10 = 10;
            #endregion

            eSocialEvtDesligInfoDeslig result = new eSocialEvtDesligInfoDeslig();

            int? motivoP = null;

            // The null test comes before the int cast. A reason rejected by
            // IntExtensions.IsNullOrMinValue leaves motivoP null, so the reason-based branches
            // further down never match. For example, reason 7 becomes "07".
            if (eventoProcessar.infoDeslig.mtvDeslig != null && !IntExtensions.IsNullOrMinValue((int)eventoProcessar.infoDeslig.mtvDeslig))
            {
                motivoP = (int)eventoProcessar.infoDeslig.mtvDeslig;
                result.mtvDeslig = eventoProcessar.infoDeslig.mtvDeslig.ToString().PadLeft(2, '0');
            }
            
            result.dtDeslig = eventoProcessar.infoDeslig.dtDeslig;
            result.indPagtoAPI = eventoProcessar.infoDeslig.indPagtoAPI;

            if (eventoProcessar.infoDeslig.indPagtoAPI == "S")
            {
                // The projected end date is set only when indPagtoAPI is "S" and an input date
                // other than DateTime.MinValue exists; otherwise it stays unset.
                if (eventoProcessar?.infoDeslig?.dtProjFimAPI != null && eventoProcessar?.infoDeslig?.dtProjFimAPI != DateTime.MinValue)
                {
                    var diasAvisoPrevio = 0;
                    var diasAdAvisoPrevio = 0;

                    if (eventoProcessar?.infoDeslig?.nrDiasAvisoPrevio != null)
                        diasAvisoPrevio = (int)eventoProcessar.infoDeslig.nrDiasAvisoPrevio;
                    if (eventoProcessar?.infoDeslig?.NrDiasAdicionaisAvisoPrevio != null)
                        diasAdAvisoPrevio = (int)eventoProcessar.infoDeslig.NrDiasAdicionaisAvisoPrevio;

                    DateTime dtProjFimAPI = (DateTime)eventoProcessar.infoDeslig.dtProjFimAPI;

                    // The notice days are added with one subtracted, so the input date counts as
                    // day one. For example, 30 notice days plus 3 additional days gives input date
                    // + 32.
                    dtProjFimAPI = dtProjFimAPI.AddDays(diasAvisoPrevio - 1 + diasAdAvisoPrevio);

                    result.dtProjFimAPI = dtProjFimAPI;
                }
            }

            // A missing or negative pensAlim becomes 0, which later clears percAliment and vrAlim.
            if (eventoProcessar?.infoDeslig?.pensAlim != null && eventoProcessar?.infoDeslig?.pensAlim > -1)
                result.pensAlim = (sbyte)eventoProcessar.infoDeslig.pensAlim;
            else
                result.pensAlim = 0;

            // The percentage is kept only for pensAlim 1 or 3, rounded to two places, so 33.333
            // becomes 33.33. When the input is absent or not positive, percAliment is left unset.
            if (eventoProcessar?.infoDeslig?.percAliment != null && eventoProcessar?.infoDeslig?.percAliment > 0)
            {
                if (result.pensAlim == 1 || result.pensAlim == 3)
                    result.percAliment = Convert.ToDecimal(Math.Round(eventoProcessar.infoDeslig.percAliment, 2));
                else
                    result.percAliment = 0;
            }

            // The value is kept only for pensAlim 2 or 3.
            if (eventoProcessar?.infoDeslig?.vrAlim != null)
            {
                if (result.pensAlim == 2 || result.pensAlim == 3)
                    result.vrAlim = Convert.ToDecimal(Math.Round(eventoProcessar.infoDeslig.vrAlim, 2));
                else
                    result.vrAlim = 0;
            }

            if (motivoP == diasFinalAviso9 || motivoP == diasFinalAviso10)
            {
                if (!String.IsNullOrEmpty(eventoProcessar?.infoDeslig?.nrCertObito))
                    result.nrCertObito = eventoProcessar?.infoDeslig?.nrCertObito;
            }

            if (motivoP == 17)
            {
                if (!String.IsNullOrEmpty(eventoProcessar?.infoDeslig?.nrProcTrab))
                    result.nrProcTrab = eventoProcessar?.infoDeslig?.nrProcTrab;
            }

            if (eventoProcessar?.infoDeslig?.indCumprParc != null)
            {
                // Three notice types collapse to 4. Trabalhado copies indCumprTrab instead. Any
                // other type leaves indCumprParc unset.
                if (eventoProcessar.infoDeslig.indCumprParc == TipoAvisoPrevio.Indenizado || eventoProcessar.infoDeslig.indCumprParc == TipoAvisoPrevio.AusenteDispensado || eventoProcessar.infoDeslig.indCumprParc == TipoAvisoPrevio.Descontado)
                {
                    result.indCumprParc = 4;
                }
                else if (eventoProcessar.infoDeslig.indCumprParc == TipoAvisoPrevio.Trabalhado)
                {
                    if (eventoProcessar?.infoDeslig?.indCumprTrab != null)
                        result.indCumprParc = Convert.ToSByte(eventoProcessar.infoDeslig.indCumprTrab);
                }
            }

            // The count is narrowed to sbyte.
            if (eventoProcessar?.infoDeslig?.qtdDiasInterm != null)
                result.qtdDiasInterm = (sbyte)eventoProcessar?.infoDeslig?.qtdDiasInterm;

            return result;
        }
    }
}
