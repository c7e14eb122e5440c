/*
 * Converts the worker's dependants in a dynamic S-2300 event into a list of TDependente layout
 * records, one per entry, in input order. Type code and CPF are normalised to zero-padded strings.
 * The IRRF and family-allowance flags come from the dependant's age at the worker's reference
 * date, and incTrab follows from the dependant type.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.GP.Utils;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    /// <summary>
    /// Classe referente ao handler do leiaute do S-2300.
    /// </summary>
    /// <seealso cref="GARMETIX.eSocial.eSocialFila.HandlerLayoutNaoPeriodico" />
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        #region Métodos Privados

        /// <summary>
        /// Preenche o trabalhadorDependente.
        /// </summary>
        /// <param name="eventoProcessar">The evento processar.</param>
        private List<TDependente> PreencherTrabalhador_dependente(dynamic eventoProcessar)
        {
            List<TDependente> lstTDependente = new List<TDependente>();

            // With no dependants collection the method returns an empty list rather than null.
            if (eventoProcessar.trabalhador.Dependentes != null)
            {
                foreach (var item in eventoProcessar.trabalhador.Dependentes)
                {
                    TDependente ttraba_dependente = new TDependente();

                    // The type code is right-aligned, trimmed and left-padded with zeros to two
                    // digits, so 3 becomes "03".
                    string tpDep = string.Format("{0,02}", item.tpDep);
                    ttraba_dependente.tpDep = tpDep.Trim().PadLeft(2, '0');

                    if (!string.IsNullOrEmpty(item.nmDep))
                        ttraba_dependente.nmDep = item.nmDep.Trim();

                    double? cpfDepValor = (double)item.cpfDep;
                    // A null or zero CPF leaves cpfDep unset; otherwise it is padded to 11 digits,
                    // so 1234567890 becomes "01234567890".
                    if (cpfDepValor.IsNullOrZero() != true)
                    {
                        string cpfDep = string.Format("{0,11}", cpfDepValor);
                        ttraba_dependente.cpfDep = cpfDep.Trim().PadLeft(11, '0');
                    }

                    // Both flags start as "N" and switch to "S" only when the birth date parses
                    // and the matching age limit is set.
                    ttraba_dependente.depIRRF = "N";
                    ttraba_dependente.depSF = "N";

                    if (DateTime.TryParse(((DateTime)item.dtNascto).ToString(), out DateTime nascimentoDepedente))
                    {
                        ttraba_dependente.dtNascto = nascimentoDepedente;

                        // Age is the month difference from birth to trabalhador.dtRef, divided by
                        // 12. With depIRRF 21, an age of 20 sets "S", while an age of 21 keeps
                        // "N".
                        if (IntExtensions.IsNullOrMinValue(item.depIRRF) == false)
                        {
                            dynamic lcIdade = GPUtils.DateDiff(GPUtils.DateInterval.Month, nascimentoDepedente, eventoProcessar.trabalhador.dtRef) / 12;
                            if (lcIdade < item.depIRRF)
                            {
                                ttraba_dependente.depIRRF = "S";
                            }
                        }

                        if (IntExtensions.IsNullOrMinValue(item.depSF) == false)
                        {
                            dynamic lcIdade = GPUtils.DateDiff(GPUtils.DateInterval.Month, nascimentoDepedente, eventoProcessar.trabalhador.dtRef) / 12;
                            if (lcIdade < item.depSF)
                            {
                                ttraba_dependente.depSF = "S";
                            }
                        }
                    }

                    // Type 7 is the only code that sets incTrab to "S".
                    if (Convert.ToInt32(item.tpDep) == 7)
                    {
                        ttraba_dependente.incTrab = "S";
                    }
                    else
                    {
                        ttraba_dependente.incTrab = "N";
                    }

                    lstTDependente.Add(ttraba_dependente);
                }
            }

            return lstTDependente;
        }
        #endregion
    }
}
