/*
 * Builds the foreign-worker block of the event from the dynamic event data, and fills it only when
 * the worker's paisNac is neither 105 nor 0. For such a worker it copies the arrival date and
 * classification when present. It then sets casadoBr and filhosBr from the dependents list.
 */
using System;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TTrabEstrang PreencherTrabEstrangeiro(dynamic eventoProcessar)
        {
            TTrabEstrang trabEstrang_Preencher = new TTrabEstrang();

            // For paisNac 105 or 0, the object is returned with no field set.
            if (eventoProcessar.trabalhador.paisNac != 105 && eventoProcessar.trabalhador.paisNac != 0)
            {
                // Null and DateTime.MinValue both count as no date, so dtChegada stays unset.
                if (eventoProcessar.trabalhador.dtChegada != null && eventoProcessar.trabalhador.dtChegada != DateTime.MinValue)
                {
                    trabEstrang_Preencher.dtChegada = eventoProcessar.trabalhador.dtChegada;
                }

                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.classTrabEstrang))
                    trabEstrang_Preencher.classTrabEstrang = (sbyte)eventoProcessar.trabalhador.classTrabEstrang;

                // Both flags start at "N" and become "S" only when a dependent matches.
                trabEstrang_Preencher.casadoBr = "N";
                trabEstrang_Preencher.filhosBr = "N";

                if (eventoProcessar.trabalhador.dependentes != null)
                {
                    foreach (var dependente in eventoProcessar.trabalhador.Dependentes)
                    {
                        // Example: a dependent with tpDep 3 and paisNascto 0 sets only filhosBr to
                        // "S".
                        if ((dependente.tpDep == 1 || dependente.tpDep == 2) &&
                            (dependente.paisNascto == 105 || dependente.paisNascto == 0))
                        {
                            // Once set to "S", a flag never returns to "N" for later dependents.
                            if (trabEstrang_Preencher.casadoBr == "N")
                            {
                                trabEstrang_Preencher.casadoBr = "S";
                            }
                        }

                        if ((dependente.tpDep == 3 || dependente.tpDep == 8) &&
                            (dependente.paisNascto == 105 || dependente.paisNascto == 0))
                        {
                            if (trabEstrang_Preencher.filhosBr == "N")
                            {
                                trabEstrang_Preencher.filhosBr = "S";
                            }
                        }
                    }
                }
            }

            return trabEstrang_Preencher;
        }
    }
}
