/*
 * Builds the worker's list of dependents from a dynamic event, one TDependente per entry in
 * trabalhador.Dependentes, and returns an empty list when that collection is null. The IRRF and SF
 * flags start as "N" and turn "S" only when the dependent's age at the worker's dtRef is below the
 * limit given on the item.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {

        private List<TDependente> PreencherTrabalhador_dependente(dynamic eventoProcessar)
        {
            var tabDependentes = new List<TDependente>();

            if (eventoProcessar.trabalhador.Dependentes != null)
            {
                foreach (dynamic item in eventoProcessar.trabalhador.Dependentes)
                {
                    TDependente ctrlDep = new TDependente();

                    // The type code is trimmed and left-padded with zeros to two characters, so 3
                    // becomes "03".
                    ctrlDep.tpDep = ((string)string.Format("{0,02}", item.tpDep)).Trim().PadLeft(2, '0');

                    if (!string.IsNullOrEmpty(item.nmDep))
                    {
                        ctrlDep.nmDep = item.nmDep.Trim();
                    }
                    double cpfDep = (double)item.cpfDep;
                    // A zero CPF leaves cpfDep unset; otherwise it is zero-padded to 11 digits, so
                    // 1234567890 becomes "01234567890".
                    if (!DoubleExtensions.IsNullOrZero(cpfDep))
                    {
                        ctrlDep.cpfDep = string.Format("{0,11}", cpfDep).Trim().PadLeft(11, '0');
                    }
                    ctrlDep.depIRRF = "N";
                    ctrlDep.depSF = "N";
                    // Both flags are checked only inside this branch, so a birth date that fails
                    // to parse keeps them at "N".
                    if (DateTime.TryParse(((DateTime)item.dtNascto).ToString(), out DateTime dtNascto))
                    {
                        ctrlDep.dtNascto = dtNascto;

                        if (!IntExtensions.IsNullOrMinValue(item.depIRRF))
                        {
                            // Age is months divided by 12: for 300 months, 25 is not below a limit
                            // of 24, so the flag stays "N".
                            if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascto, eventoProcessar.trabalhador.dtRef) / 12 < item.depIRRF)
                            {
                                ctrlDep.depIRRF = "S";
                            }
                        }

                        if (!IntExtensions.IsNullOrMinValue(item.depSF))
                        {
                            if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascto, eventoProcessar.trabalhador.dtRef) / 12 < item.depSF)
                            {
                                ctrlDep.depSF = "S";
                            }
                        }
                    }

                    // incTrab is "S" only for type code 7.
                    if (Convert.ToInt32(item.tpDep) == 7)
                    {
                        ctrlDep.incTrab = "S";
                    }
                    else
                    {
                        ctrlDep.incTrab = "N";
                    }

                    tabDependentes.Add(ctrlDep);
                }
            }

            return tabDependentes;
        }
    }
}
