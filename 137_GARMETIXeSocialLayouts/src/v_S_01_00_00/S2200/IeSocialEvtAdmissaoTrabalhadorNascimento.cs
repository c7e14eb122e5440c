/*
 * Contract holding a DateTime, dtNascto, and two country fields, paisNac and paisNascto, both
 * strings.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoTrabalhadorNascimento
    {
        /// <summary>
        /// DateTime is a value type, so an unset date reads as DateTime.MinValue, never null.
        /// </summary>
        DateTime dtNascto { get; set; }
        string paisNac { get; set; }
        string paisNascto { get; set; }
    }
}
