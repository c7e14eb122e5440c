/*
 * Builds the dependent group of a benefit-change event from a dynamic source object. A beneficiary
 * with no dependent collection yields an empty list, and each dependent otherwise becomes one
 * layout item. Codes and CPF are zero-padded to fixed widths, the name is trimmed, and the birth
 * date drives an age check against the beneficiary's reference date.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2405
{
    /// <summary>
    /// Classe de envio de informações sobre a Alteração de Benefício Concedido – Beneficiário e seus Dependentes a serem enviadas para o Governo Federal
    /// </summary>

    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico

    {

        #region Preencher Informações no Layout Serial

        /// <summary>
        /// Preenchimento das informações do Beneficiário e dependentes
        /// [Grupo: beneficiarioDependente]
        /// </summary>
        /// <param name="eventoProcessar"></param>
        /// <returns></returns>
        private List<eSocialEvtCdBenefAltBeneficiarioDependente> PreencherBeneficiarioDependente(dynamic eventoProcessar)
        {
            DateTime dtV;
            List<eSocialEvtCdBenefAltBeneficiarioDependente> lstBenefDependente = new List<eSocialEvtCdBenefAltBeneficiarioDependente>();

            // No dependents gives an empty list instead of null, so callers can always iterate the
            // result.
            if (eventoProcessar.beneficiario.dependente == null)
            {
                return lstBenefDependente;
            }

            foreach (var obj in eventoProcessar.beneficiario.dependente)
            {
                var evtDepend = new eSocialEvtCdBenefAltBeneficiarioDependente();

                // Preenche informações do layout por objeto informado
                string tpDep = string.Format("{0,02}", obj.tpDep);
                Convert.ToInt32(obj.tpDep);
                // The width-2 alignment may leave a leading space; trimming and then padding with
                // zeros turns 3 into " 3", then "3", then "03".
                evtDepend.tpDep = tpDep.Trim().PadLeft(2, '0');

                if (!string.IsNullOrEmpty(obj.nmDep))
                {
                    evtDepend.nmDep = obj.nmDep.Trim();
                }

                // The IRRF age check is nested here because it needs the parsed birth date.
                if (DateTime.TryParse(((DateTime)obj.dtNascto).ToString(), out dtV))
                {
                    evtDepend.dtNascto = dtV;

                    if (!IntExtensions.IsNullOrMinValue(obj.depIRRF))
                    {
                        // Age in years is the month difference between birth and the beneficiary's
                        // dtRef divided by 12, compared with obj.depIRRF.
                        if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtV, eventoProcessar.beneficiario.dtRef) / 12 < obj.depIRRF)
                        {
                            evtDepend.depIRRF = "S";
                        }
                    }
                }

                double cpfDep = (double)obj.cpfDep;

                // A zero CPF leaves cpfDep unset.
                if (!DoubleExtensions.IsNullOrZero(cpfDep))
                {
                    var nmCpfDep = string.Format("{0,11}", cpfDep);

                    // A 10-digit value such as 1234567890 becomes "01234567890".
                    evtDepend.cpfDep = nmCpfDep.Trim().PadLeft(11, '0');
                }

                // These three fields are copied as received, without trimming or padding.
                evtDepend.sexoDep = obj.sexoDep;
                evtDepend.depIRRF = obj.depIRRF;
                evtDepend.incFisMen = obj.incFisMen;

                lstBenefDependente.Add(evtDepend);
            }

            return lstBenefDependente;
        }

        #endregion
    }
}
