/*
 * Contract holding dtTermCessao, a DateTime that cannot be null.
 */
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces
{
    public interface IeSocialEvtCessaoInfoCessaoFimCessao
    {
        DateTime dtTermCessao { get; set; }
    }
}
