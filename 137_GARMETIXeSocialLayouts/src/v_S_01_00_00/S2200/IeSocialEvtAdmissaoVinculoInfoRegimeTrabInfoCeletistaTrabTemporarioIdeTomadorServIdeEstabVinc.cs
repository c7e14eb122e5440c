/*
 * Contract holding a string, nrInsc, and a byte, tpInsc: the same pair ITLocalTrab has, without
 * descComp.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc
    {
        string nrInsc { get; set; }
        byte tpInsc { get; set; }
    }
}
