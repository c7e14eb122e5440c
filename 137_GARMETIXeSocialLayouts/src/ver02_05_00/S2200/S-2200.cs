/*
 * Declares the settable shape of the S2200 event as a tree of interfaces. IeSocial holds
 * evtAdmissao, whose root splits into ideEmpregador, ideEvento, a trabalhador block and a vinculo
 * block; each of these nests further blocks down to leaves of strings, numbers and dates. Every
 * nested member is typed as an eSocialEvtAdmissao* or T type, not as the I-prefixed interface
 * declared here, so an implementing class must expose exactly those types. Numeric and DateTime
 * leaves are non-nullable value types and read as 0 or DateTime.MinValue when unset, while strings
 * and lists can be null.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2200
{
    /// <summary>
    /// Declares the same evtAdmissao member as IS2200, so one property on a class satisfies both
    /// interfaces.
    /// </summary>
    public interface IeSocial
    {
        eSocialEvtAdmissao evtAdmissao { get; set; }
    }

    /// <summary>
    /// The string Id stands beside ideEmpregador, ideEvento and the trabalhador and vinculo blocks;
    /// nothing here derives it from their contents.
    /// </summary>
    public interface IeSocialEvtAdmissao
    {
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        eSocialEvtAdmissaoTrabalhador trabalhador { get; set; }
        eSocialEvtAdmissaoVinculo vinculo { get; set; }

        string Id { get; set; }
    }

    /// <summary>
    /// cpfTrab, nisTrab and the name fields are strings and may be null, while estCiv and racaCor
    /// are value types that always hold a number.
    /// </summary>
    public interface IeSocialEvtAdmissaoTrabalhador
    {
        eSocialEvtAdmissaoTrabalhadorAposentadoria aposentadoria { get; set; }
        TContato contato { get; set; }
        string cpfTrab { get; set; }
        /// <summary>
        /// A null list and an empty list are distinct states, so code reading dependente has to
        /// handle both.
        /// </summary>
        List<TDependente> dependente { get; set; }
        eSocialEvtAdmissaoTrabalhadorDocumentos documentos { get; set; }
        eSocialEvtAdmissaoTrabalhadorEndereco endereco { get; set; }
        /// <summary>
        /// estCiv is an int here but an sbyte in the S2205 change event, so copying across needs an
        /// explicit cast; 200, for example, would wrap to -56 under an unchecked cast.
        /// </summary>
        int estCiv { get; set; }
        string grauInstr { get; set; }
        string indPriEmpr { get; set; }
        eSocialEvtAdmissaoTrabalhadorInfoDeficiencia infoDeficiencia { get; set; }
        eSocialEvtAdmissaoTrabalhadorNascimento nascimento { get; set; }
        string nisTrab { get; set; }
        string nmSoc { get; set; }
        string nmTrab { get; set; }
        /// <summary>
        /// racaCor as a byte takes 0 to 255, whereas S2205 uses sbyte (-128 to 127), so values
        /// above 127 cannot be copied across unchanged.
        /// </summary>
        byte racaCor { get; set; }
        string sexo { get; set; }
        TTrabEstrang trabEstrangeiro { get; set; }
    }

    /// <summary>
    /// Groups matricula, cadIni and nrRecInfPrelim as strings, tpRegPrev and tpRegTrab as ints, and
    /// nested blocks from afastamento through transfDom.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculo
    {
        eSocialEvtAdmissaoVinculoAfastamento afastamento { get; set; }
        string cadIni { get; set; }
        eSocialEvtAdmissaoVinculoDesligamento desligamento { get; set; }
        /// <summary>
        /// Typed as TDadosContrato, not as the ITDadosContrato interface in this namespace.
        /// </summary>
        TDadosContrato infoContrato { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrab infoRegimeTrab { get; set; }
        string matricula { get; set; }
        string nrRecInfPrelim { get; set; }
        eSocialEvtAdmissaoVinculoSucessaoVinc sucessaoVinc { get; set; }
        /// <summary>
        /// tpRegPrev is an int here but an sbyte in the S2206 vinculo block, so a value moved
        /// between the two needs an explicit cast.
        /// </summary>
        int tpRegPrev { get; set; }
        int tpRegTrab { get; set; }
        eSocialEvtAdmissaoVinculoTransfDom transfDom { get; set; }
    }

    /// <summary>
    /// dtNascto is the only value-type member; codMunic, uf and the pais* fields are strings, so
    /// their format is not checked at this level.
    /// </summary>
    public interface IeSocialEvtAdmissaoTrabalhadorNascimento
    {
        string codMunic { get; set; }

        DateTime dtNascto { get; set; }

        string nmMae { get; set; }

        string nmPai { get; set; }

        string paisNac { get; set; }

        string paisNascto { get; set; }

        string uf { get; set; }
    }

    /// <summary>
    /// Every member is a string, including the def* entries, so no set of allowed values is
    /// enforced here.
    /// </summary>
    public interface IeSocialEvtAdmissaoTrabalhadorInfoDeficiencia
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

    /// <summary>
    /// brasil and exterior are separate members; nothing here stops both, or neither, from being
    /// set.
    /// </summary>
    public interface IeSocialEvtAdmissaoTrabalhadorEndereco
    {
        TEnderecoBrasil brasil { get; set; }

        TEnderecoExterior exterior { get; set; }
    }

    /// <summary>
    /// Six document members, each with its own T type; the interface sets no rule on which of them
    /// are present.
    /// </summary>
    public interface IeSocialEvtAdmissaoTrabalhadorDocumentos
    {
        TCnh CNH { get; set; }

        TCtps CTPS { get; set; }

        TOc OC { get; set; }

        TRg RG { get; set; }

        TRic RIC { get; set; }

        TRne RNE { get; set; }
    }

    public interface IeSocialEvtAdmissaoTrabalhadorAposentadoria
    {
        string trabAposent { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoAfastamento
    {
        string codMotAfast { get; set; }
        DateTime dtIniAfast { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoDesligamento
    {
        DateTime dtDeslig { get; set; }
    }

    /// <summary>
    /// infoCeletista and infoEstatutario sit side by side; the interface does not make them
    /// mutually exclusive.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrab
    {
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista infoCeletista { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }
    }

    /// <summary>
    /// dtBase is an int rather than a date, unlike dtAdm. indAdmissao, natAtividade, tpAdmissao and
    /// tpRegJor are bytes (0 to 255), while the S2206 counterparts of natAtividade and tpRegJor are
    /// sbyte.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
    {
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }
        string cnpjSindCategProf { get; set; }
        DateTime dtAdm { get; set; }
        int dtBase { get; set; }
        TFgts FGTS { get; set; }
        byte indAdmissao { get; set; }
        byte natAtividade { get; set; }
        byte tpAdmissao { get; set; }
        byte tpRegJor { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario trabTemporario { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
    {

        string nrInsc { get; set; }

        byte tpInsc { get; set; }
    }

    /// <summary>
    /// hipLeg and tpInclContr are ints. ideTrabSubstituido is a list, so it can hold several
    /// entries, each with one cpfTrabSubst string, or none at all.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
    {
        int hipLeg { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ ideTomadorServ { get; set; }
        List<eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido> ideTrabSubstituido { get; set; }
        string justContr { get; set; }
        int tpInclContr { get; set; }
    }

    /// <summary>
    /// Repeats the nrInsc and tpInsc pair and nests ideEstabVinc, which declares the same pair
    /// again; the two levels are separate types with identical members.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
    {

        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc ideEstabVinc { get; set; }

        string nrInsc { get; set; }

        byte tpInsc { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc
    {

        string nrInsc { get; set; }

        byte tpInsc { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
    {
        string cpfTrabSubst { get; set; }
    }

    /// <summary>
    /// All three dates are non-nullable; indProvim and tpPlanRP are ints and tpProv is a byte,
    /// whereas S2206 declares tpPlanRP as sbyte.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
    {
        DateTime dtExercicio { get; set; }
        DateTime dtNomeacao { get; set; }
        DateTime dtPosse { get; set; }
        int indProvim { get; set; }
        eSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud infoDecJud { get; set; }
        int tpPlanRP { get; set; }
        byte tpProv { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
    {
        string nrProcJud { get; set; }
    }

    /// <summary>
    /// sucessaoVinc and transfDom both carry dtTransf and matricAnt but differ in the rest:
    /// cnpjEmpregAnt plus observacao here, cpfSubstituido in transfDom.
    /// </summary>
    public interface IeSocialEvtAdmissaoVinculoSucessaoVinc
    {
        string cnpjEmpregAnt { get; set; }

        DateTime dtTransf { get; set; }

        string matricAnt { get; set; }

        string observacao { get; set; }
    }

    public interface IeSocialEvtAdmissaoVinculoTransfDom
    {
        string cpfSubstituido { get; set; }
        DateTime dtTransf { get; set; }
        string matricAnt { get; set; }
    }
}
