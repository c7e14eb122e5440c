/*
 * Builds the dependent records for the S-2200 layout from a dynamic event object. Each dependent
 * with an income-tax or family-allowance age limit is aged in years at the worker's reference
 * date. It is kept only when younger than at least one of those limits. Kept dependents get S/N
 * flags, zero-padded type and CPF codes, an optional name and sex, and an incTrab marker.
 */
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.Comuns;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2200
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {


        private List<GARMETIX.eSocial.Layouts.Comuns.TDependente> PreencherTrabalhador_dependente(dynamic eventoProcessar)
        {
            bool blnFlagTipoIr = false;
            bool blnFlagTipoSf = false;
            DateTime dtNascimento;
            // Starts empty and is returned as-is when the worker has no dependents or none pass
            // the age tests.
            List<GARMETIX.eSocial.Layouts.Comuns.TDependente> lstTpDependente = new List<GARMETIX.eSocial.Layouts.Comuns.TDependente>();

            if (eventoProcessar.trabalhador.Dependentes != null)
            {
                foreach (dynamic listDependente in eventoProcessar.trabalhador.Dependentes)
                {
                    // Reset for each dependent so one dependent's result cannot carry into the
                    // next.
                    blnFlagTipoIr = false;
                    blnFlagTipoSf = false;

                    // A dependent with neither limit set is skipped entirely.
                    if (listDependente.depIRRF != null || listDependente.depSF != null)
                    {
                        // The dynamic value must be a DateTime for this cast to succeed. It is
                        // turned into text so TryParse can yield dtNascimento.
                        string strDtNascto = ((DateTime)listDependente.dtNascto).ToString();

                        if (DateTime.TryParse(strDtNascto, out dtNascimento))
                        {
                            if (!IntExtensions.IsNullOrMinValue(listDependente.depIRRF))
                            {
                                // Age is the month difference divided by 12, compared with depIRRF
                                // as a limit. For example, 250 months gives about 20 years, which
                                // is below a limit of 21, so the flag is set.
                                if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascimento, eventoProcessar.trabalhador.dtRef) / 12 < listDependente.depIRRF)
                                {
                                    blnFlagTipoIr = true;
                                }
                            }

                            if (!IntExtensions.IsNullOrMinValue(listDependente.depSF))
                            {
                                if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascimento, eventoProcessar.trabalhador.dtRef) / 12 < listDependente.depSF)
                                {
                                    blnFlagTipoSf = true;
                                }
                            }
                        }

                        if (blnFlagTipoIr || blnFlagTipoSf)
                        {
                            GARMETIX.eSocial.Layouts.Comuns.TDependente dependente = new GARMETIX.eSocial.Layouts.Comuns.TDependente();

                            // Sex is copied only for tpRegPrev "E" together with cadIni "N".
                            if (eventoProcessar.trabalhador.tpRegPrev == "E" && eventoProcessar.trabalhador.cadIni == "N")
                            {
                                dependente.sexoDep = (string)listDependente.sexoDep;
                            }

                            dependente.depIRRF = blnFlagTipoIr ? "S" : "N";
                            dependente.depSF = blnFlagTipoSf ? "S" : "N";
                            dependente.dtNascto = dtNascimento;

                            // The format right-aligns to width 2. The padded result is then
                            // trimmed and zero-padded, so "3" becomes "03" and a null tpDep
                            // becomes "00".
                            string strTpDep = string.Format("{0,02}", (listDependente.tpDep == null) ? "" : listDependente.tpDep);
                            dependente.tpDep = strTpDep.Trim().PadLeft(2, '0');

                            if (!string.IsNullOrEmpty(listDependente.nmDep))
                            {
                                dependente.nmDep = (string)listDependente.nmDep.Trim();
                            }

                            // A zero CPF leaves cpfDep unset.
                            double dblCpfDep = (double)listDependente.cpfDep;

                            if (!DoubleExtensions.IsNullOrZero(dblCpfDep))
                            {
                                // For example, 1234567890 is formatted, trimmed and left-padded to
                                // "01234567890".
                                string strCpfDep = string.Format("{0,11}", dblCpfDep);
                                dependente.cpfDep = strCpfDep.Trim().PadLeft(11, '0');
                            }

                            // Reparses the same text and reruns the same age tests, which can only
                            // set the flags to "S".
                            if (DateTime.TryParse(strDtNascto, out dtNascimento))
                            {
                                dependente.dtNascto = dtNascimento;

                                if (!IntExtensions.IsNullOrMinValue(listDependente.depIRRF))
                                {
                                    if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascimento, eventoProcessar.trabalhador.dtRef) / 12 < listDependente.depIRRF)
                                    {
                                        dependente.depIRRF = "S";
                                    }
                                }

                                if (!IntExtensions.IsNullOrMinValue(listDependente.depSF))
                                {
                                    if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascimento, eventoProcessar.trabalhador.dtRef) / 12 < listDependente.depSF)
                                    {
                                        dependente.depSF = "S";
                                    }
                                }
                            }

                            int intTpDep = Convert.ToInt32(listDependente.tpDep);

                            // Dependent type 7 is the only one marked with incTrab "S"; every
                            // other type gets "N".
                            if (intTpDep == 7)
                            {
                                dependente.incTrab = "S";
                            }
                            else
                            {
                                dependente.incTrab = "N";
                            }

                            lstTpDependente.Add(dependente);
                        }
                    }
                }
            }

            return lstTpDependente;
        }

    }
}
