/*
 * Turns the rows returned by AgrupamentoVerbasDuplicadas for one ideEstabLot into detVerbas
 * records, building a combined rubric code and rounding the amounts to two decimals. Any failure
 * is rethrown as a single new exception.
 */
using Dapper;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;
using GARMETIX.eSocial.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> preencherDetVerbas(dynamic ideEstabLot)
        {
            List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas> detVerbas = new List<eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas>();

            try
            {
                // The grouped result is cast to List<dynamic>. Any other runtime type throws, and
                // the catch below handles it.
                foreach (var rubrica in (List<dynamic>)AgrupamentoVerbasDuplicadas(ideEstabLot))
                {
                    eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas eSocialVerbas = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas();

                    string cdEmpresa = string.Format("{0:0000}", rubrica.cdEmpresa);

                    string zeroseis = "";

                    if (rubrica.codRubr != null)
                    {
                        // With numeric values, cdEmpresa 12 and codRubr 1377 with codIncIRRF "71"
                        // give "0012 1377 13s". Other rubrics give "0012 1377".
                        if (rubrica.codRubr.ToString() == "1377" && rubrica.codIncIRRF == "71")
                        {
                            zeroseis = " 13s";
                        }
                    }


                    string codigo = string.Format("{0:0000}", rubrica.codRubr);
                    eSocialVerbas.codRubr = $"{cdEmpresa} {codigo}{zeroseis}";

                    eSocialVerbas.ideTabRubr = rubrica.ideTabRubr;

                    // The quantity arrives as text and is converted by RetornaqtdRubr. It is set
                    // only when the value rounded to two decimals is positive, so zero leaves the
                    // default.
                    if (!string.IsNullOrWhiteSpace(rubrica.qtdRubr))
                    {
                        dynamic x = this.RetornaqtdRubr(rubrica.qtdRubr);
                        x = Math.Round(Convert.ToDecimal(x), 2);

                        if (x > 0)
                        {
                            eSocialVerbas.qtdRubr = Convert.ToDecimal(Math.Round(x, 2));
                        }
                    }

                    // Rounding happens before the check, so a factor of 0.004 rounds to 0 and is
                    // not set.
                    var n = Convert.ToDecimal(Math.Round(rubrica.fatorRubr, 2));
                    if (n > 0)
                    {
                        eSocialVerbas.fatorRubr = Convert.ToDecimal(Math.Round(rubrica.fatorRubr, 2));
                    }

                    var vrRubr = rubrica.vrRubr;

                    // The value is set for every row, including zero or negative amounts.
                    eSocialVerbas.vrRubr = Convert.ToDecimal(Math.Round(vrRubr, 2));

                    detVerbas.Add(eSocialVerbas);
                }

            }
            catch (Exception ex)
            {
                // The whole inner exception text goes into the message, not into InnerException.
                throw new Exception(string.Format("Não foi possível gravar as verbas {0}", ex));
            }
            return detVerbas;
        }


    }
}
