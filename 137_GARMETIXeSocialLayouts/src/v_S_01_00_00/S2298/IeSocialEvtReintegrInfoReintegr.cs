/*
 * Contract for infoReintegr: two DateTime members that cannot be null (dtEfeito and
 * dtEfetRetorno), the strings nrLeiAnistia and nrProcJud, and an sbyte, tpReint.
 */
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298
{

    public interface IeSocialEvtReintegrInfoReintegr
    {
        DateTime dtEfeito { get; set; }
        DateTime dtEfetRetorno { get; set; }
        string nrLeiAnistia { get; set; }
        string nrProcJud { get; set; }
        sbyte tpReint { get; set; }
    }
}
