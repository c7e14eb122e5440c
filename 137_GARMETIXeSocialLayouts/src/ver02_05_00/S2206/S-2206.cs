/*
 * Declares the settable shape of the S2206 event. The root pairs ideEmpregador, ideEvento and a
 * TIdeVinculoNisObrig ideVinculo with altContratual, which carries dscAlt, dtAlteracao, dtEf and
 * the infoContrato, infoRegimeTrab and vinculo blocks. infoContrato declares the same members as
 * S2200's ITDadosContrato plus servPubl, but every nested block except remuneracao uses an
 * S2206-specific type. Most small numeric codes are sbyte where S2200 uses byte or int.
 * localTrabGeral is the only member whose type is written with an S2200 qualifier.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2206
{
    /// <summary>
    /// Declared without an access modifier, so this interface is internal and visible only inside
    /// its assembly, unlike IS2206, which declares the same member publicly.
    /// </summary>
    interface IeSocial
    {
        eSocialEvtAltContratual evtAltContratual { get; set; }
    }

    public interface IeSocialEvtAltContratual
    {
        eSocialEvtAltContratualAltContratual altContratual { get; set; }
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        TIdeVinculoNisObrig ideVinculo { get; set; }
    }

    /// <summary>
    /// dtAlteracao and dtEf are separate non-nullable dates; nothing here orders them relative to
    /// each other.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratual
    {
        string dscAlt { get; set; }
        DateTime dtAlteracao { get; set; }
        DateTime dtEf { get; set; }
        eSocialEvtAltContratualAltContratualInfoContrato infoContrato { get; set; }
        eSocialEvtAltContratualAltContratualInfoRegimeTrab infoRegimeTrab { get; set; }
        eSocialEvtAltContratualAltContratualVinculo vinculo { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoContrato
    {
        eSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial alvaraJudicial { get; set; }
        string codCargo { get; set; }
        string codCarreira { get; set; }
        string codCateg { get; set; }
        string codFuncao { get; set; }
        DateTime dtIngrCarr { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoDuracao duracao { get; set; }
        List<eSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical> filiacaoSindical { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoHorContratual horContratual { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho localTrabalho { get; set; }
        List<eSocialEvtAltContratualAltContratualInfoContratoObservacoes> observacoes { get; set; }
        TRemun remuneracao { get; set; }
        eSocialEvtAltContratualAltContratualInfoContratoServPubl servPubl { get; set; }
    }

    /// <summary>
    /// Compared with ITDadosContratoDuracao in S2200, tpContr is sbyte instead of byte and there is
    /// no clauAssec member.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualInfoContratoDuracao
    {
        DateTime dtTerm { get; set; }
        sbyte tpContr { get; set; }
        string objDet { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrab
    {
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista infoCeletista { get; set; }
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario infoEstatutario { get; set; }
    }

    /// <summary>
    /// Unlike its S2200 counterpart, this block has no dtAdm, FGTS, indAdmissao or tpAdmissao, and
    /// trabTemp holds only justProrr.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
    {
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend aprend { get; set; }
        string cnpjSindCategProf { get; set; }
        int dtBase { get; set; }
        sbyte natAtividade { get; set; }
        sbyte tpRegJor { get; set; }
        eSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp trabTemp { get; set; }
    }

    /// <summary>
    /// tpInsc is sbyte here but byte in the S2200 aprend block, so values above 127 do not carry
    /// over without wrapping.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
    {
        string nrInsc { get; set; }
        sbyte tpInsc { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
    {
        string justProrr { get; set; }
    }

    /// <summary>
    /// tpPlanRP is sbyte here and int in S2200; an int such as 300 loses its value under an
    /// unchecked cast and becomes 44.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
    {
        sbyte tpPlanRP { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoContratoAlvaraJudicial
    {
        string nrProcJud { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoContratoFiliacaoSindical
    {
        string cnpjSindTrab { get; set; }
    }

    /// <summary>
    /// tmpParc and tpJornada are sbyte, whereas the S2200 horContratual uses int and byte;
    /// qtdHrsSem stays decimal in both.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualInfoContratoHorContratual
    {
        string dscTpJorn { get; set; }
        List<THorario> horario { get; set; }
        decimal qtdHrsSem { get; set; }
        sbyte tmpParc { get; set; }
        sbyte tpJornada { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoContratoLocalTrabalho
    {
        TEnderecoBrasil localTrabDom { get; set; }
        /// <summary>
        /// Fully qualified because TLocalTrab belongs to the S2200 namespace, which this file does
        /// not import with a using directive.
        /// </summary>
        GARMETIX.eSocial.Layouts.ver02_05_00.S2200.TLocalTrab localTrabGeral { get; set; }
    }

    public interface IeSocialEvtAltContratualAltContratualInfoContratoObservacoes
    {
        string observacao { get; set; }
    }

    /// <summary>
    /// servPubl has no counterpart in ITDadosContrato; mtvAlter is its only member.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualInfoContratoServPubl
    {
        sbyte mtvAlter { get; set; }
    }

    /// <summary>
    /// tpRegPrev is sbyte here but int in the S2200 vinculo interface, so moving a value between
    /// them needs an explicit cast.
    /// </summary>
    public interface IeSocialEvtAltContratualAltContratualVinculo
    {
        sbyte tpRegPrev { get; set; }
    }
}
