/*
 * Contract for transfDom: the strings cpfSubstituido and matricAnt, plus a dtTransf DateTime that
 * is never null.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoTransfDom
    {
        string cpfSubstituido { get; set; }
        DateTime dtTransf { get; set; }
        string matricAnt { get; set; }
    }
}
