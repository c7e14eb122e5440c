/*
 * Declares the settable shape of the S2205 event. IeSocial holds evtAltCadastral, whose root pairs
 * ideEmpregador, ideEvento and ideTrabalhador with an alteracao block carrying dtAlteracao and the
 * dadosTrabalhador tree. That tree mirrors the S2200 trabalhador block member for member, except
 * that cpfTrab and indPriEmpr are absent; cpfTrab sits in ideTrabalhador instead.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2205
{
    public interface IeSocial
    {
        eSocialEvtAltCadastral evtAltCadastral { get; set; }
    }

    /// <summary>
    /// Id is a plain string next to the identification blocks; the interface does not derive it
    /// from them.
    /// </summary>
    public interface IeSocialEvtAltCadastral
    {
        eSocialEvtAltCadastralAlteracao alteracao { get; set; }
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        eSocialEvtAltCadastralIdeTrabalhador ideTrabalhador { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracao
    {
        eSocialEvtAltCadastralAlteracaoDadosTrabalhador dadosTrabalhador { get; set; }
        /// <summary>
        /// dtAlteracao is non-nullable, so an implementation that never sets it reports
        /// DateTime.MinValue.
        /// </summary>
        DateTime dtAlteracao { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhador
    {
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria aposentadoria { get; set; }
        TContato contato { get; set; }
        /// <summary>
        /// dependente may be null or an empty list, and readers need to handle both states.
        /// </summary>
        List<TDependente> dependente { get; set; }
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos documentos { get; set; }
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco endereco { get; set; }
        /// <summary>
        /// estCiv and racaCor are sbyte here (-128 to 127) but int and byte in S2200; for example,
        /// a byte racaCor of 200 becomes -56 under an unchecked cast to sbyte.
        /// </summary>
        sbyte estCiv { get; set; }
        string grauInstr { get; set; }
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        eSocialEvtAltCadastralAlteracaoDadosTrabalhadorNascimento nascimento { get; set; }
        string nisTrab { get; set; }
        string nmSoc { get; set; }
        string nmTrab { get; set; }
        sbyte racaCor { get; set; }
        string sexo { get; set; }
        TTrabEstrang trabEstrangeiro { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorNascimento
    {
        string codMunic { get; set; }
        DateTime dtNascto { get; set; }
        string nmMae { get; set; }
        string nmPai { get; set; }
        string paisNac { get; set; }
        string paisNascto { get; set; }
        string uf { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
    {
        string defAuditiva { get; set; }
        string defFisica { get; set; }
        string defIntelectual { get; set; }
        string defMental { get; set; }
        string defVisual { get; set; }
        string infoCota { get; set; }
        string observacao { get; set; }
        string reabReadap { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorEndereco
    {
        TEnderecoBrasil brasil { get; set; }
        TEnderecoExterior exterior { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorDocumentos
    {
        TCnh CNH { get; set; }
        TCtps CTPS { get; set; }
        TOc OC { get; set; }
        TRg RG { get; set; }
        TRic RIC { get; set; }
        TRne RNE { get; set; }
    }

    public interface IeSocialEvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria
    {
        string trabAposent { get; set; }
    }

    /// <summary>
    /// cpfTrab is held here rather than inside dadosTrabalhador.
    /// </summary>
    public interface IeSocialEvtAltCadastralIdeTrabalhador
    {
        string cpfTrab { get; set; }
    }
}
