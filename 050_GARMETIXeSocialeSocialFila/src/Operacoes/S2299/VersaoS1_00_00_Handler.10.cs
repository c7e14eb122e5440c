/*
 * Converts the dynamic termination event into S-1.0 S2299 layout objects, building one rescission
 * pay statement per source dmDev with its establishment and lotação entries nested under it.
 */
namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2299
{
    using System;
    using System.Collections.Generic;

    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Returns the statements in source order, and each entry's verb details are filled in by
        /// preencherDetVerbas.
        /// </summary>
        private List<Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasRescDmDev> PreencherDmDev(dynamic eventoProcessar)
        {
            var dmDev = new List<Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasRescDmDev>();

            foreach (var dm in eventoProcessar?.infoDeslig?.verbasResc?.dmDev)
            {
                Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasRescDmDev _dmDev = new Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasRescDmDev()
                {
                    ideDmDev = Convert.ToString(dm.ideDmDev),
                };

                // Each ideEstabLot under the statement's infoPerApur becomes one entry in the
                // output's infoPerApur list.
                foreach (var ideEstabLot in dm?.infoPerApur?.ideEstabLot)
                {
                    // The explicit sbyte cast runs on a dynamic value, so the source tpInsc must
                    // convert to sbyte at runtime.
                    Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot _ideEstabLot = 
                        new Layouts.v_S_01_00_00.S2299.eSocialEvtDesligInfoDesligVerbasRescDmDevIdeEstabLot()
                    {
                        tpInsc = (sbyte)ideEstabLot.tpInsc,
                        nrInsc = ideEstabLot.nrInsc,
                        codLotacao = ideEstabLot.codLotacao,
                        detVerbas = this.preencherDetVerbas(ideEstabLot)
                    };

                    // grauExp is copied only when the source supplies it; otherwise the layout's
                    // own value stays.
                    if (ideEstabLot?.infoAgNocivo?.grauExp != null)
                    {
                        _ideEstabLot.infoAgNocivo.grauExp = (sbyte)ideEstabLot?.infoAgNocivo?.grauExp;
                    }

                    _dmDev.infoPerApur.Add(_ideEstabLot);
                }

                // The statement is added only after all its establishments are attached.
                dmDev.Add(_dmDev);
            }

            return dmDev;
        }
    }
}
