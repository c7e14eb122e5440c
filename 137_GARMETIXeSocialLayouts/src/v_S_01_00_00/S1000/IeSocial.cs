/*
 * Has the same single-property shape as IS1000, but adds a fixed Guid for COM clients.
 */
using System;
using System.Runtime.InteropServices;
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000
{
    [Guid("F2EAAFBC-4264-44A3-81D8-9866A6FF07A1")]
    public interface IeSocial
    {
        eSocialEvtInfoEmpregador evtInfoEmpregador { get; set; }
    }
}
