/*
 * Turns a dynamically typed termination payload into the typed list of dmDev entries for the S2399
 * layout, with one entry per input dmDev item, kept in input order. Each entry gets one
 * ideEstabLot child per input lotação. Verb details for each child come from the inherited
 * preencherDetVerbas, and the optional exposure grade and Simples indicator are copied only when
 * the input has them.
 */
using System;
using System.Collections.Generic;
using NLog;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1010;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1020;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2200;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2205;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2206;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2230;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2298;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2299;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2300;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2306;
using GARMETIX.eSocial.Layouts.ver02_05_00.S2399;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2399
{
    public partial class Versao02_05_00_Handler : Operacoes.S2299.Versao02_05_00_Handler
    {
        private List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev> PreencherDmDev(dynamic eventoProcessar, eSocialEvtTSVTerminoInfoTSVTermino eSocialDesligamento)
        {
            List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev> dmDev = new List<eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev>();
            foreach (dynamic itemVerbasResc in eventoProcessar?.infoTSVTermino?.verbasResc?.dmDev)
            {
                var cadaItem = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDev();
                // Convert.ToString accepts whatever runtime type ideDmDev holds and yields its
                // text form for the layout field.
                cadaItem.ideDmDev = Convert.ToString(itemVerbasResc.ideDmDev);
                foreach (var ideEstabLot in itemVerbasResc?.ideEstabLot)
                {
                    var eslot = new eSocialEvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot();
                    // The sbyte cast is bound at run time on the dynamic value, so a non-numeric
                    // or out-of-range tpInsc fails here rather than at compile time.
                    eslot.tpInsc = (sbyte)ideEstabLot.tpInsc;
                    eslot.nrInsc = ideEstabLot.nrInsc;
                    eslot.codLotacao = ideEstabLot.codLotacao;
                    eslot.detVerbas = this.preencherDetVerbas(ideEstabLot);
                    // grauExp is optional; when the input lacks it, infoAgNocivo keeps whatever
                    // the new object already held.
                    if (ideEstabLot?.infoAgNocivo?.grauExp != null)
                    {
                        eslot.infoAgNocivo.grauExp = (sbyte)ideEstabLot?.infoAgNocivo?.grauExp;
                    }
                    // The same rule applies to indSimples: a missing indicator leaves infoSimples
                    // unchanged.
                    if (ideEstabLot?.infoSimples?.indSimples != null)
                    {
                        eslot.infoSimples.indSimples = (sbyte)ideEstabLot?.infoSimples?.indSimples;
                    }
                    cadaItem.ideEstabLot.Add(eslot);
                }
                dmDev.Add(cadaItem);
            }

            return dmDev;
        }
    }
}
