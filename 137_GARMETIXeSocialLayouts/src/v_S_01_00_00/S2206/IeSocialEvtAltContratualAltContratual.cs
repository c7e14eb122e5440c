/*
 * Contract for altContratual: a dscAlt string, two DateTime members that cannot be null
 * (dtAlteracao and dtEf), and the vinculo group.
 */
using System;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206
{

    public interface IeSocialEvtAltContratualAltContratual
    {
        string dscAlt { get; set; }
        DateTime dtAlteracao { get; set; }
        DateTime dtEf { get; set; }
        eSocialEvtAltContratualAltContratualVinculo vinculo { get; set; }
    }
}
