/*
 * Contract holding dtFimQuar, a DateTime that cannot be null.
 */
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299
{
    public interface IeSocialEvtDesligInfoDesligQuarentena
    {
        DateTime dtFimQuar { get; set; }
    }
}
