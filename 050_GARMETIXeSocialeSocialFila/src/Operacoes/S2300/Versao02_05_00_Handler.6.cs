/*
 * Builds the worker's dependent records from the dynamic event data. Each dependent's type, name
 * and CPF are trimmed or zero-padded into fixed-width strings. The IRRF and family-allowance flags
 * are set to "S" or "N" by comparing the dependent's age with limits carried on the dependent. An
 * empty list is returned when there are no dependents.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Utils;
using NLog;
using System;
using System.Collections.Generic;

using GARMETIX.eSocial.Layouts.Comuns;

using GARMETIX.GP.Utils;




namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<TDependente> PreencherTrabalhador_dependente(dynamic eventoProcessar)
        {
            DateTime auxData;

            List<TDependente> listRetorno = new List<TDependente>();

            if (eventoProcessar.trabalhador.Dependentes != null)
            {
                foreach (dynamic Dependente in eventoProcessar.trabalhador.Dependentes)
                {
                    TDependente objDepend = new TDependente();

                    // The type is right-aligned to width 2, trimmed, then left-padded with zeros,
                    // so 3 becomes "03".
                    objDepend.tpDep = ((string)string.Format("{0,02}", Dependente.tpDep)).Trim().PadLeft(2, '0');

                    if (!string.IsNullOrEmpty(Dependente.nmDep))
                    {
                        objDepend.nmDep = Dependente.nmDep.Trim();
                    }

                    double cpfDep = (double)Dependente.cpfDep;

                    // A zero CPF leaves cpfDep unset rather than writing "00000000000".
                    if (!DoubleExtensions.IsNullOrZero(cpfDep))
                    {
                        // For example, 1234567890 becomes "01234567890".
                        objDepend.cpfDep = string.Format("{0,11}", cpfDep).Trim().PadLeft(11, '0');
                    }

                    // Both flags default to "N" and keep that value when the birth date does not
                    // parse.
                    objDepend.depIRRF = "N";
                    objDepend.depSF = "N";

                    if (DateTime.TryParse(((DateTime)Dependente.dtNascto).ToString(), out auxData))
                    {
                        objDepend.dtNascto = auxData;

                        if (!IntExtensions.IsNullOrMinValue(Dependente.depIRRF))
                        {
                            // Age is the months from birth to dtRef divided by 12. For example,
                            // 250 months is about 20.8, which is below a depIRRF limit of 21, so
                            // the flag becomes "S".
                            if (GPUtils.DateDiff(GPUtils.DateInterval.Month, auxData, eventoProcessar.trabalhador.dtRef) / 12 < Dependente.depIRRF)
                            {
                                objDepend.depIRRF = "S";
                            }
                        }

                        if (!IntExtensions.IsNullOrMinValue(Dependente.depSF))
                        {
                            if (GPUtils.DateDiff(GPUtils.DateInterval.Month, auxData, eventoProcessar.trabalhador.dtRef) / 12 < Dependente.depSF)
                            {
                                objDepend.depSF = "S";
                            }
                        }
                    }

                    // The raw tpDep is converted to an integer, so the value 7 matches here
                    // regardless of the padding applied above.
                    if (Convert.ToInt32(Dependente.tpDep) == 7)
                    {
                        objDepend.incTrab = "S";
                    }else
                        objDepend.incTrab = "N";


                    listRetorno.Add(objDepend);
                }
            }
            return listRetorno;
        }
    }
}
