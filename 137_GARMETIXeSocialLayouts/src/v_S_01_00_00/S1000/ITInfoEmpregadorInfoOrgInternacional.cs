/*
 * Declares one int property, indAcordoIsenMulta, behind a fixed COM interface Guid.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("AC5AD9B1-7F75-4A95-AFE6-0AC220CA58B8")]
    public interface ITInfoEmpregadorInfoOrgInternacional
    {
        int indAcordoIsenMulta { get; set; }
    }
}
