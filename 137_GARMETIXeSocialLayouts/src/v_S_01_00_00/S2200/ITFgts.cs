/*
 * Declares one read-write DateTime property, dtOpcFGTS.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    public interface ITFgts
    {
        DateTime dtOpcFGTS { get; set; }
    }
}
