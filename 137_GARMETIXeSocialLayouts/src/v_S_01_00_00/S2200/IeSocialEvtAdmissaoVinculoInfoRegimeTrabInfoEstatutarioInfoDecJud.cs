/*
 * Contract holding one string property, nrProcJud.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
    {
        string nrProcJud { get; set; }
    }
}
