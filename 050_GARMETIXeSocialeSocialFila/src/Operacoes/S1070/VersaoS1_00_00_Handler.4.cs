/*
 * Builds an S1070 process identification from a dynamic event, copying the type, the number and
 * any validity bounds that are present.
 */
using System;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    internal partial class VersaoS1_00_00_Handler : HandlerLayoutTabela
    {

        private static TIdeProcesso PreencherIdeProcesso(dynamic eventoProcessar)
        {
            var ideProcesso = new TIdeProcesso();

            // Without an ideProcesso node, an empty TIdeProcesso with default fields is returned,
            // not null.
            if (eventoProcessar.infoProcesso.ideProcesso != null)
            {
                // Convert.ToByte narrows tpProc and throws OverflowException outside 0–255.
                ideProcesso.tpProc = Convert.ToByte(eventoProcessar.infoProcesso.ideProcesso.tpProc);
                ideProcesso.nrProc = eventoProcessar.infoProcesso.ideProcesso.nrProc;

                // Each bound is copied only when present, so a missing one keeps its default.
                if (eventoProcessar.infoProcesso.ideProcesso.iniValid != null)
                    ideProcesso.iniValid = eventoProcessar.infoProcesso.ideProcesso.iniValid;

                if (eventoProcessar.infoProcesso.ideProcesso.fimValid != null)
                    ideProcesso.fimValid = eventoProcessar.infoProcesso.ideProcesso.fimValid;
            }

            return ideProcesso;
        }


    }
}
