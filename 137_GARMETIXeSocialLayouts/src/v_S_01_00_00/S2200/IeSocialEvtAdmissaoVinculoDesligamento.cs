/*
 * Contract with one member, dtDeslig, typed as a DateTime that cannot be null.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoDesligamento
    {
        DateTime dtDeslig { get; set; }
    }
}
