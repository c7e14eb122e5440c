/*
 * Contract for sucessaoVinc: the strings cnpjEmpregAnt, matricAnt and observacao, plus a dtTransf
 * DateTime that cannot be null.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoSucessaoVinc
    {
        string cnpjEmpregAnt { get; set; }
        DateTime dtTransf { get; set; }
        string matricAnt { get; set; }
        string observacao { get; set; }
    }
}
