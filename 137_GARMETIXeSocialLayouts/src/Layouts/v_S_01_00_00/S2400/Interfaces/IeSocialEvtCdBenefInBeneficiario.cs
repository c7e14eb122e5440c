/*
 * Declares scalar fields, a nested endereco object and a dependente list. Both nested members use
 * concrete classes from the v_S_01_00_00.S2400 namespace imported above, not the interfaces in
 * this folder.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400;

namespace GARMETIX.eSocial.Layouts.Layouts.v_S_01_00_00.S2400.Interfaces
{
    public interface IeSocialEvtCdBenefInBeneficiario
    {
        string cpfBenef {get; set;}
        string nmBenefic {get; set;}
        System.DateTime dtNascto {get; set;}
        System.DateTime dtInicio {get; set;}
        string sexo {get; set;}
        sbyte racaCor {get; set;}
        int estCiv {get; set;}
        string incFisMen {get; set;}
        System.DateTime dtIncFisMen {get; set;}

        eSocialEvtCdBenefInBeneficiarioEndereco endereco { get; set; }
        /// <summary>
        /// Being a List, dependente can hold zero or more entries, and consumers must treat an
        /// empty list and a null reference as separate cases.
        /// </summary>
        List<eSocialEvtCdBenefInBeneficiarioDependente> dependente { get; set; }
    }
}
