/*
 * Contract holding a string code, codMotAfast, and dtIniAfast, a DateTime that defaults to
 * DateTime.MinValue when unset.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoAfastamento
    {
        string codMotAfast { get; set; }
        DateTime dtIniAfast { get; set; }
    }
}
