/*
 * Builds the list of dependents for the S2400 beneficiary layout from the dynamic event object.
 * Each source dependent becomes one entry: its type code is padded to two digits, its name is
 * trimmed, and a nonzero CPF is zero-padded to eleven digits. Its IRRF and SF flags come from
 * comparing its age on the beneficiary's reference date against each limit, and incTrab comes from
 * the type code.
 */
using AutoMapper;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.DAL;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2400
{
    public partial class VersaoS1_00_00_Handler : HandlerLayoutNaoPeriodico
    {
        private List<eSocialEvtCdBenefInBeneficiarioDependente> PreencherBeneficiarioDependente(dynamic eventoProcessar)
        {
            DateTime dtNascDep;
            List<eSocialEvtCdBenefInBeneficiarioDependente> listaResult = new List<eSocialEvtCdBenefInBeneficiarioDependente>();
            // With no dependents the method returns an empty list, never null.
            if (eventoProcessar.beneficiario.dependente != null)
            {
                foreach (var item in eventoProcessar.beneficiario.dependente)
                {
                    eSocialEvtCdBenefInBeneficiarioDependente dependente = new eSocialEvtCdBenefInBeneficiarioDependente();

                    // Width-2 formatting, trimming and left zero padding turn a type of 3 into
                    // "03".
                    string _tpDep = string.Format("{0,02}", item.tpDep);
                    dependente.tpDep = _tpDep.Trim().PadLeft(2, '0');


                    if (!string.IsNullOrEmpty(item.nmDep))
                    {
                        dependente.nmDep = item.nmDep.Trim();
                    }


                    double _cpfDep = (double)item.cpfDep;
                    // A zero CPF leaves cpfDep unset, so the entry carries no CPF rather than
                    // eleven zeros.
                    if (!((double?)_cpfDep).IsNullOrZero())
                    {
                        string cpfDep = string.Format("{0,11}", _cpfDep);
                        dependente.cpfDep=cpfDep.Trim().PadLeft(11, '0');
                    }



                    // Both flags default to "N" and stay so when the birth date fails to parse or
                    // a limit is null or its minimum value.
                    dependente.depIRRF = "N";
                    dependente.depSF = "N";
                    if (DateTime.TryParse(((DateTime)item.dtNascto).ToString(), out dtNascDep))
                    {
                        dependente.dtNascto = dtNascDep;
                        if (!IntExtensions.IsNullOrMinValue(item.depIRRF))
                        {
                            // The months between birth and dtRef, divided by 12, give the age; for
                            // example 120 months gives 10, below a limit of 21, so the flag
                            // becomes "S".
                            if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascDep, eventoProcessar.beneficiario.dtRef) / 12 < item.depIRRF)
                            {
                                dependente.depIRRF = "S";
                            }
                        }
                        if (!IntExtensions.IsNullOrMinValue(item.depSF))
                        {
                            if (GPUtils.DateDiff(GPUtils.DateInterval.Month, dtNascDep, eventoProcessar.beneficiario.dtRef) / 12 < item.depSF)
                            {
                                dependente.depSF = "S";
                            }
                        }
                    }
                    // Only type code 7 marks the dependent with incTrab "S".
                    if (Convert.ToInt32(item.tpDep)==7)
                    {
                        dependente.incTrab = "S";
                    }
                    else
                    {
                        dependente.incTrab = "N";
                    }

                    listaResult.Add(dependente);
                }
            }

            return listaResult;
        }
    }
}
