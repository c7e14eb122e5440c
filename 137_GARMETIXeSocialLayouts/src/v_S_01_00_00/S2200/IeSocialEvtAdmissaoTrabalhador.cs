/*
 * Worker contract for evtAdmissao. It mixes Comuns types for contato and dependente with nested
 * types from this namespace for endereco, infoDeficiencia and nascimento, and holds the remaining
 * fields as strings and numeric codes.
 */
namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200
{
    using GARMETIX.eSocial.Layouts.Comuns;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Xml.Serialization;
    
    
    public interface IeSocialEvtAdmissaoTrabalhador
    {
        TContato contato { get; set; }
        string cpfTrab { get; set; }
        /// <summary>
        /// A list, so it may hold zero or more dependents, and the reference itself may also be
        /// null.
        /// </summary>
        List<TDependente> dependente { get; set; }
        eSocialEvtAdmissaoTrabalhadorEndereco endereco { get; set; }
        int estCiv { get; set; }
        string grauInstr { get; set; }
        eSocialEvtAdmissaoTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        eSocialEvtAdmissaoTrabalhadorNascimento nascimento { get; set; }
        string nmSoc { get; set; }
        string nmTrab { get; set; }
        /// <summary>
        /// byte limits racaCor to 0–255, while estCiv above is an int.
        /// </summary>
        byte racaCor { get; set; }
        string sexo { get; set; }
    }
}
