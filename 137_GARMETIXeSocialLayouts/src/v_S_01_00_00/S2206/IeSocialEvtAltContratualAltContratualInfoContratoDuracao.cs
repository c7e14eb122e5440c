/*
 * Contract holding a dtTerm DateTime, an sbyte tpContr and an objDet string.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{
    public interface IeSocialEvtAltContratualAltContratualInfoContratoDuracao
    {
        DateTime dtTerm { get; set; }
        sbyte tpContr { get; set; }
        string objDet { get; set; }
    }
}
