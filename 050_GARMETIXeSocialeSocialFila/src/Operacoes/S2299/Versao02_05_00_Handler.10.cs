/*
 * Builds the detVerbas entries of the S-2299 termination event for one establishment/lotação
 * group. Each grouped rubric becomes a layout object with a composite rubric code and with
 * quantity, factor and value rounded to two decimals.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    #region

    using System;
    using System.Collections.Generic;
    using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;

    #endregion

    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> preencherDetVerbas(dynamic ideEstabLot)
        {
            var listDetVerbas = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas>();
            try
            {

                // The loop iterates the list returned by AgrupamentoVerbasDuplicadas, not
                // ideEstabLot directly.
                List<dynamic> listRubricas = AgrupamentoVerbasDuplicadas(ideEstabLot);

                foreach (var rubrica in listRubricas)
                {
                    var temp = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas();
                    string codUnicoOutroEmpregador = string.Format("{0:0000}", rubrica.cdEmpresa);
                    string codUnicoCNPJOutroEmpregador = "";
                    if (rubrica.codRubr != null)
                        codUnicoCNPJOutroEmpregador = rubrica.codRubr.ToString() == "1377" && rubrica.codIncIRRF == "71" ? " 13s" : "";

                    // For example, cdEmpresa 12, codRubr 1377 and codIncIRRF "71" give "0012 1377
                    // 13s", while codRubr 55 gives "0012 0055".
                    temp.codRubr = $"{codUnicoOutroEmpregador} {string.Format("{0:0000}", rubrica.codRubr)}{codUnicoCNPJOutroEmpregador}";
                    temp.ideTabRubr = rubrica.ideTabRubr;
                    if (!string.IsNullOrWhiteSpace(rubrica.qtdRubr))
                    {
                        var qtdRubr = RetornaqtdRubr(rubrica.qtdRubr);
                        qtdRubr = Math.Round(Convert.ToDecimal(qtdRubr), 2);
                        // Quantity is set only when positive after rounding, so 0.004 rounds to
                        // 0.00 and is skipped.
                        if (qtdRubr > 0)
                            temp.qtdRubr = Convert.ToDecimal(Math.Round(qtdRubr, 2));
                    }
                    // The factor follows the same positive-only rule, but vrRubr is always
                    // assigned, even when zero.
                    if (Convert.ToDecimal(Math.Round(rubrica.fatorRubr, 2)) > 0)
                    {
                        temp.fatorRubr = Convert.ToDecimal(Math.Round(rubrica.fatorRubr, 2));
                    }
                    temp.vrRubr = Convert.ToDecimal(Math.Round(rubrica.vrRubr, 2));

                    listDetVerbas.Add(temp);
                }
            }
            catch (Exception ex)
            {
                // Any failure is rethrown as a plain Exception whose message embeds the original
                // exception's text.
                throw new Exception($"Não foi possível gravar as verbas {ex}");
            }

            return listDetVerbas;
        }
    }
}
