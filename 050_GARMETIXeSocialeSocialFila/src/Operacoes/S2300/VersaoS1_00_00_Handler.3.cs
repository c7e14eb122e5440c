/*
 * Builds the foreign-worker block from a dynamic event. When the worker's paisNac is neither 105
 * nor 0, it copies the arrival date and classification if they are set, and derives the casadoBr
 * and filhosBr flags from the dependents. Otherwise it returns an empty block.
 */
using System;
using GARMETIX.eSocial.Model;
using Newtonsoft.Json;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TTrabEstrang PreencherTrabEstrangeiro(dynamic eventoProcessar)
        {
            TTrabEstrang trabEstrang = new TTrabEstrang();


            // With paisNac of 105 or 0 no field is set, so the caller gets a bare object.
            if ((eventoProcessar.trabalhador.paisNac != 105) && (eventoProcessar.trabalhador.paisNac != 0))
            {
                if (eventoProcessar.trabalhador.dtChegada != null && eventoProcessar.trabalhador.dtChegada != DateTime.MinValue)
                {
                    trabEstrang.dtChegada = eventoProcessar.trabalhador.dtChegada;
                }
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.classTrabEstrang))
                {
                    trabEstrang.classTrabEstrang = (sbyte)eventoProcessar.trabalhador.classTrabEstrang;
                }
              

                // Both flags start at "N". One matching dependent flips a flag to "S", and later
                // dependents never reset it.
                trabEstrang.casadoBr = "N";
                trabEstrang.filhosBr = "N";

                if (eventoProcessar.trabalhador.dependentes != null)
                {
                    foreach (dynamic dependente in eventoProcessar.trabalhador.Dependentes)
                    {
                        // Example: tpDep 2 with paisNascto 0 sets casadoBr to "S", while tpDep 2
                        // with paisNascto 50 leaves it "N".
                        if ((bool)((dependente.tpDep == 1 || dependente.tpDep == 2) && (dependente.paisNascto == 105 || dependente.paisNascto == 0)))
                        {
                            if (trabEstrang.casadoBr == "N")
                            {
                                trabEstrang.casadoBr = "S";
                            }
                        }

                        // tpDep 3 or 8 under the same country test sets filhosBr instead.
                        if ((bool)((dependente.tpDep == 3 || dependente.tpDep == 8) && (dependente.paisNascto == 105 || dependente.paisNascto == 0)))
                        {
                            if (trabEstrang.filhosBr == "N")
                            {
                                trabEstrang.filhosBr = "S";
                            }
                        }
                    }
                }

            }

            return trabEstrang;
        }
    }
}
