/*
 * Copies an event's process identification, read as a dynamic object, into a typed TIdeProcesso,
 * leaving fields at their defaults where the source lacks them.
 */
using GARMETIX.eSocial.Layouts.ver02_05_00.S1070;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1070
{
    internal partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        private static TIdeProcesso PreencherIdeProcesso(dynamic eventoProcessar)
        {
            TIdeProcesso result = new TIdeProcesso();

            // Without ideProcesso an empty TIdeProcesso is returned; infoProcesso itself must be
            // non-null.
            if (eventoProcessar.infoProcesso.ideProcesso != null)
            {
                // Convert.ToByte throws for numbers outside 0–255 or non-numeric text.
                result.tpProc = Convert.ToByte(eventoProcessar.infoProcesso.ideProcesso.tpProc);
                result.nrProc = eventoProcessar.infoProcesso.ideProcesso.nrProc;

                // Validity bounds are assigned only when supplied.
                if (eventoProcessar.infoProcesso.ideProcesso.iniValid != null)
                    result.iniValid = eventoProcessar.infoProcesso.ideProcesso.iniValid;

                if (eventoProcessar.infoProcesso.ideProcesso.fimValid != null)
                    result.fimValid = eventoProcessar.infoProcesso.ideProcesso.fimValid;
            }

            return result;
        }
    }
}
