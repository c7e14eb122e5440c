/*
 * Contract for the vinculo group of evtAdmissao: the string identifiers matricula and cadIni, two
 * int codes, the TDadosContrato data and nested groups for afastamento, desligamento,
 * infoRegimeTrab, sucessaoVinc and transfDom.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculo
    {
        eSocialEvtAdmissaoVinculoAfastamento afastamento { get; set; }
        string cadIni { get; set; }
        eSocialEvtAdmissaoVinculoDesligamento desligamento { get; set; }
        TDadosContrato infoContrato { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrab infoRegimeTrab { get; set; }
        string matricula { get; set; }
        eSocialEvtAdmissaoVinculoSucessaoVinc sucessaoVinc { get; set; }
        /// <summary>
        /// tpRegPrev and tpRegTrab are plain ints, and no range is enforced at this level.
        /// </summary>
        int tpRegPrev { get; set; }
        int tpRegTrab { get; set; }
        eSocialEvtAdmissaoVinculoTransfDom transfDom { get; set; }
    }
}
