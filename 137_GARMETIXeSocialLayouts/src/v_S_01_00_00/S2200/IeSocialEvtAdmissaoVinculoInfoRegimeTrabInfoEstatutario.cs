/*
 * Contract for infoEstatutario: three DateTime members that cannot be null, two int codes, and the
 * indicators indTetoRGPS and indAbonoPerm, kept as strings.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
    {
        DateTime dtExercicio { get; set; }
        DateTime dtNomeacao { get; set; }
        /// <summary>
        /// An unset dtIniAbono reads as DateTime.MinValue, because DateTime cannot be null.
        /// </summary>
        DateTime dtIniAbono { get; set; }
        int tpPlanRP { get; set; }
        int tpProv { get; set; }
        string indTetoRGPS { get; set; }
        string indAbonoPerm { get; set; }
    }
}
