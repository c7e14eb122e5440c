/*
 * Groups two nested objects, situacaoPF and situacaoPJ, each typed with a concrete class rather
 * than its interface.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("B26CA606-D3BD-4237-B8CF-654EA7689811")]
    public interface ITInfoEmpregadorInfoComplementares
    {
        TInfoEmpregadorInfoComplementaresSituacaoPF situacaoPF { get; set; }
        TInfoEmpregadorInfoComplementaresSituacaoPJ situacaoPJ { get; set; }
    }
}
