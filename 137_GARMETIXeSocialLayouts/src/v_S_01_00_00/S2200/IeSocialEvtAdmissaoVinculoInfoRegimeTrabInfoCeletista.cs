/*
 * Contract for infoCeletista: dtAdm, several byte codes, the string cnpjSindCategProf, the TFgts
 * type, and nested aprend and trabTemporario groups.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
    {
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }
        string cnpjSindCategProf { get; set; }
        DateTime dtAdm { get; set; }
        /// <summary>
        /// dtBase is an int, not a DateTime, despite its prefix, so it holds a whole number rather
        /// than a date.
        /// </summary>
        int dtBase { get; set; }
        TFgts FGTS { get; set; }
        /// <summary>
        /// The byte codes in this contract accept only 0–255.
        /// </summary>
        byte indAdmissao { get; set; }
        byte natAtividade { get; set; }
        byte tpAdmissao { get; set; }
        byte tpRegJor { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario trabTemporario { get; set; }
    }
}
