/*
 * Builds the detVerbas item list for one establishment/lotação group of the S-2399 event from the
 * dynamic records returned by AgrupamentoVerbasDuplicadas. Each item gets a composite rubric code,
 * the table id, and a quantity, factor and value rounded to two decimals.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2200;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using GARMETIX.eSocial.Utils;
using SULibrary;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    /// <summary>
    /// Classe de geração dos arquivos XML do eSocial S-2399
    /// </summary>
    public partial class Versao02_05_00_Handler : GARMETIX.eSocial.eSocialFila.Operacoes.S2299.Versao02_05_00_Handler
    {
        private List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas> preencherDetVerbas(dynamic ideEstabLot)
        {
            List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas> listaDetVerbas = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas>();
            try
            {
                foreach (dynamic verba in (List<dynamic>)AgrupamentoVerbasDuplicadas(ideEstabLot))
                {
                    eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas detVerba = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas();

                    // A numeric company code of 7 becomes "0007".
                    String siglaempresa = String.Format("{0:0000}", verba.cdEmpresa);
                    String siglaempresaTpInsc = "";

                    if (verba.codRubr != null)
                    {
                        // The " 13s" suffix is added only when the rubric text is "1377" and
                        // codIncIRRF is "71". A null rubric keeps the suffix empty.
                        siglaempresaTpInsc = (verba.codRubr.ToString() == "1377" && verba.codIncIRRF == "71") ? " 13s" : "";
                    }

                    String codRubr = String.Format("{0:0000}", verba.codRubr);

                    // Company 7, rubric 1377 and IRRF 71 give "0007 1377 13s".
                    detVerba.codRubr = String.Format("{0} {1}{2}", siglaempresa, codRubr, siglaempresaTpInsc);

                    detVerba.ideTabRubr = verba.ideTabRubr;

                    // The quantity is set only when the source text is not blank and the rounded
                    // value is above zero. Otherwise it stays unset.
                    if (!String.IsNullOrWhiteSpace(verba.qtdRubr))
                    {
                        dynamic qtdRubr = RetornaqtdRubr(verba.qtdRubr);
                        qtdRubr = Math.Round(Convert.ToDecimal(qtdRubr), 2);
                        if (qtdRubr > 0)
                        {
                            detVerba.qtdRubr = Convert.ToDecimal(Math.Round(qtdRubr, 2));
                        }
                    }
                    
                    dynamic fatorRubr = Convert.ToDecimal(Math.Round(verba.fatorRubr, 2));
                    // A factor that rounds to zero or below is left unset.
                    if (fatorRubr > 0)
                    {
                        detVerba.fatorRubr = Convert.ToDecimal(Math.Round(verba.fatorRubr, 2));
                    }

                    dynamic vrRubr = verba.vrRubr;
                    // The value is always assigned, even when it is zero.
                    detVerba.vrRubr = Convert.ToDecimal(Math.Round(vrRubr, 2));

                    listaDetVerbas.Add(detVerba);
                }
            }
            catch (Exception ex)
            {
                // The original exception's text is embedded in the message and is not attached as
                // the inner exception.
                throw new Exception(String.Format("Não foi possível gravar as verbas {0}", ex));
            }
            return listaDetVerbas;
        }
    }
}
