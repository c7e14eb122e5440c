/*
 * Builds the foreign-worker block of the S2200 event from a dynamic event object, filling it only
 * when the worker's paisNac is neither 105 nor 0 and otherwise returning an empty TTrabEstrang.
 */
using System;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Model;
using deUtils = GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        /// <summary>
        /// Members are resolved at run time through dynamic, so a missing property fails only when
        /// it is reached.
        /// </summary>
        private TTrabEstrang PreencherTrabalhador_trabEstrangeiro(dynamic eventoProcessar)
        {
            var trabEstrangeiro = new TTrabEstrang();
            if (eventoProcessar.trabalhador.paisNac != 105 && eventoProcessar.trabalhador.paisNac != 0)
            {
                // A null or DateTime.MinValue arrival date counts as absent and leaves dtChegada
                // unset.
                if (eventoProcessar.trabalhador.dtChegada != null && eventoProcessar.trabalhador.dtChegada != DateTime.MinValue)
                {
                    trabEstrangeiro.dtChegada = eventoProcessar.trabalhador.dtChegada;
                }

                if (!deUtils.IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.classTrabEstrang))
                {
                    trabEstrangeiro.classTrabEstrang = eventoProcessar.trabalhador.classTrabEstrang;
                }

                // Both flags start at "N" and only ever switch to "S", so with no matching
                // dependent they stay "N".
                trabEstrangeiro.casadoBr = "N";
                trabEstrangeiro.filhosBr = "N";
                if (eventoProcessar.trabalhador.dependentes != null)
                {
                    foreach (var dependente in eventoProcessar.trabalhador.Dependentes)
                    {
                        // Example: a dependent with tpDep 2 and paisNascto 0 sets casadoBr to "S";
                        // one with tpDep 3 and paisNascto 105 sets filhosBr.
                        if ((dependente.tpDep == 1 || dependente.tpDep == 2) && (dependente.paisNascto == 105 || dependente.paisNascto == 0) && trabEstrangeiro.casadoBr == "N")
                        {
                            trabEstrangeiro.casadoBr = "S";
                        }

                        if ((dependente.tpDep == 3 || dependente.tpDep == 8) && (dependente.paisNascto == 105 || dependente.paisNascto == 0) && trabEstrangeiro.filhosBr == "N")
                        {
                            trabEstrangeiro.filhosBr = "S";
                        }
                    }
                }
            }
            return trabEstrangeiro;
        }
    }
}
