/*
 * Holds run parameters: a layout version string, a CodigoUJ, and a list of grouped companies. Each
 * grouped company has a code, a physical database name and a payroll date.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils;

namespace Torravo.GP.PrestacaoContas.PE.Dominio
{
    public class ParametrosPernambucoDominio
    {
        public string VersaoLayout { get; set; }
        public string CodigoUJ { get; set; }
        public List<EmpresasAgrupadasDominio> EmpresasAgrupadas { get; set; }
    }


    /// <summary>
    /// CdEmpresa is a string here, unlike the integer cdEmpresa on the other domain types.
    /// </summary>
    public class EmpresasAgrupadasDominio
    {
        public String CdEmpresa { get; set; }
        public String NomeFisicoDB { get; set; }
        public DateTime dtFolha { get; set; }
    }
}
