/*
 * Builds the foreign-worker block of the S2200 event from a dynamic event object, using one
 * private method of the handler. It fills the arrival date, classification, entry condition, two
 * S/N flags derived from the dependents, and the residence time. Fields are set only when the
 * worker's nationality code is neither 105 nor 0.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private TTrabEstrang PreencherTrabalhador_trabEstrangeiro(dynamic eventoProcessar)
        {
            TTrabEstrang tTrabEstrang = new TTrabEstrang();

            // When paisNac is 105 or 0, the object is returned with its default values.
            if (eventoProcessar.trabalhador.paisNac != 105 && eventoProcessar.trabalhador.paisNac != 0)
            {
                //data de chegada no brasil
                if (eventoProcessar.trabalhador.dtChegada != null && eventoProcessar.trabalhador.dtChegada != DateTime.MinValue)
                    tTrabEstrang.dtChegada = (DateTime)eventoProcessar.trabalhador.dtChegada;

                // Skipped when classTrabEstrang is null or the integer minimum value.
                if (!IntExtensions.IsNullOrMinValue(eventoProcessar.trabalhador.classTrabEstrang))
                    tTrabEstrang.classTrabEstrang = (int)eventoProcessar.trabalhador.classTrabEstrang;

                if (eventoProcessar.trabalhador.condIng)
                    tTrabEstrang.condIng = (int)eventoProcessar.trabalhador.condIng;

                //Deve ser informado se o trabalhador é casado com brasileiro(a).
                tTrabEstrang.casadoBr = "N";
                // Both flags start as N and only the loop below can switch them to S, so with no
                // dependents they stay N.
                tTrabEstrang.filhosBr = "N";


                if (eventoProcessar.trabalhador.dependentes != null)
                {
                    foreach (dynamic dep in (System.Collections.IEnumerable)eventoProcessar.trabalhador.Dependentes)
                    {
                        // Dependents of type 1 or 2 born under code 105 or 0 set casadoBr to S;
                        // once it is S, later dependents leave it unchanged.
                        if (dep.tpDep == 1 || dep.tpDep == 2)
                        {
                            if (((dep.paisNascto == 105) || (dep.paisNascto == 0)) && (tTrabEstrang.casadoBr == "N"))
                            {
                                tTrabEstrang.casadoBr = "S";
                            }
                        }

                        // Same rule for filhosBr with types 3 or 8; for example, a type 3
                        // dependent with paisNascto 0 gives S.
                        if (dep.tpDep == 3 || dep.tpDep == 8)
                        {
                            if (((dep.paisNascto == 105) || (dep.paisNascto == 0)) && (tTrabEstrang.filhosBr == "N"))
                            {
                                tTrabEstrang.filhosBr = "S";
                            }
                        }
                    }
                }

                // dtExercicio and dtAdm are read as ticks by the DateTime constructor, and
                // tmpResid is copied only when both dates fall after DtIniImigrante.
                if (eventoProcessar.trabalhador.tmpResid != null && new DateTime(eventoProcessar.trabalhador.dtExercicio) > DtIniImigrante && new DateTime(eventoProcessar.trabalhador.dtAdm) > DtIniImigrante)
                    tTrabEstrang.tmpResid = (int)eventoProcessar.trabalhador.tmpResid;
            }

            return tTrabEstrang;



        }

    }
}
