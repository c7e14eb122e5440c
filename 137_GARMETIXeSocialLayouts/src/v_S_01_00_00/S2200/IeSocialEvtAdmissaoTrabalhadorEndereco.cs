/*
 * Address contract with two members, brasil and exterior, typed by TEnderecoBrasil and
 * TEnderecoExterior.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using GARMETIX.eSocial.Layouts.Comuns;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoTrabalhadorEndereco
    {
        TEnderecoBrasil brasil { get; set; }
        TEnderecoExterior exterior { get; set; }
    }
}
