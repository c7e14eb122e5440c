/*
 * Contract for iniCessao: a dtIniCessao DateTime that cannot be null, plus the strings cnpjCess
 * and respRemun, the latter held as text rather than a bool.
 */
using System;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.Interfaces
{
    public interface IeSocialEvtCessaoInfoCessaoIniCessao
    {
        DateTime dtIniCessao { get; set; }
        string cnpjCess { get; set; }
        string respRemun { get; set; }
    }
}
