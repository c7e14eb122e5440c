/*
 * Worker contract for alteracao. It mirrors the S2200 worker contract but has no cpfTrab or
 * nascimento, and adds trabImig of type TTrabEstrang.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205
{

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhador
    {
        TContato contato { get; set; }
        List<TDependente> dependente { get; set; }
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco endereco { get; set; }
        /// <summary>
        /// sbyte here, where S2200 uses int for estCiv and byte for racaCor, so only values from
        /// -128 to 127 fit.
        /// </summary>
        sbyte estCiv { get; set; }
        string grauInstr { get; set; }
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        string nmSoc { get; set; }
        string nmTrab { get; set; }
        sbyte racaCor { get; set; }
        string sexo { get; set; }
        TTrabEstrang trabImig { get; set; }
    }
}
