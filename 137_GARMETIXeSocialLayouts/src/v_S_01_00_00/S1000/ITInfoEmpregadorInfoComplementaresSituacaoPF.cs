/*
 * Declares a single int, indSitPF, behind a fixed COM interface Guid.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("53D0A26A-C000-44CF-AC37-6AD97EE2F17F")]
    public interface ITInfoEmpregadorInfoComplementaresSituacaoPF
    {
        int indSitPF { get; set; }
    }
}
