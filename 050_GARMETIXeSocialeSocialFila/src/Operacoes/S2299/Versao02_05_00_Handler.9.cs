/*
 * Converts a dynamic event payload into typed dismissal-payment (dmDev) records for the S2299
 * layout by walking infoDeslig.verbasResc.dmDev. Each dmDev keeps its ideDmDev as a string and
 * gets one establishment/lotação entry per infoPerApur.ideEstabLot. Each entry's item details come
 * from preencherDetVerbas, and its exposure grade is copied when present.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using System;
using System.Collections.Generic;
using System.Xml.XPath;
using System.Xml.Serialization;
using System.Security.Policy;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Utils;
using Newtonsoft.Json;
using GARMETIX.GP.AcessoDados;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<eSocialEvtDesligInfoDesligVerbasRescDmDev> PreencherDmDev(dynamic eventoProcessar)
        {

            var dmDevs = new List<eSocialEvtDesligInfoDesligVerbasRescDmDev>();

            // Each dmDev in the input yields exactly one output record, in input order.
            foreach (var dmDev in eventoProcessar?.infoDeslig?.verbasResc?.dmDev)
            {
                var evtDmDev = new eSocialEvtDesligInfoDesligVerbasRescDmDev()
                {
                    ideDmDev = Convert.ToString(dmDev.ideDmDev),
                };

                foreach (var ideEstabLot in dmDev?.infoPerApur?.ideEstabLot)
                {
                    var eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot = new eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot()
                    {
                        tpInsc = (sbyte)ideEstabLot.tpInsc,
                        nrInsc = ideEstabLot.nrInsc,
                        codLotacao = ideEstabLot.codLotacao,
                        detVerbas = preencherDetVerbas(ideEstabLot)
                    };

                    // grauExp is copied only when the input carries one; otherwise it is left
                    // unassigned here.
                    if (ideEstabLot?.infoAgNocivo?.grauExp != null)
                    {
                        eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot.infoAgNocivo.grauExp = (sbyte)ideEstabLot?.infoAgNocivo?.grauExp;
                    }

                    evtDmDev.infoPerApur.Add(eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot);
                }

                dmDevs.Add(evtDmDev);
            }

            return dmDevs;
        }
    }
}
