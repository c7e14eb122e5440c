/*
 * Mirrors the PF variant with one int, indSitPJ, and its own Guid.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("37BF9BCF-1E45-43A6-99A9-9B1BBC29EC59")]
    public interface ITInfoEmpregadorInfoComplementaresSituacaoPJ
    {
        int indSitPJ { get; set; }
    }
}
