/*
 * Contract pairing a string, nrInsc, with a byte, tpInsc.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
    {
        string nrInsc { get; set; }
        byte tpInsc { get; set; }
    }
}
