/*
 * Declares the settable shape of the S2230 event. The root pairs ideEmpregador, ideEvento and an
 * ideVinculo of four strings with infoAfastamento, which holds three sibling blocks:
 * iniAfastamento, infoRetif and fimAfastamento. The interfaces do not say which of the three must
 * be present. iniAfastamento nests a list and sub-blocks down to infoAtestado and its emitente.
 */
using GARMETIX.eSocial.Layouts.Comuns;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S2230
{
    public interface IeSocial
    {
        eSocialEvtAfastTemp evtAfastTemp { get; set; }
    }

    public interface IeSocialEvtAfastTemp
    {
        string Id { get; set; }
        TEmpregador ideEmpregador { get; set; }
        TIdeEveTrab ideEvento { get; set; }
        eSocialEvtAfastTempIdeVinculo ideVinculo { get; set; }
        eSocialEvtAfastTempInfoAfastamento infoAfastamento { get; set; }
    }

    public interface IeSocialEvtAfastTempIdeVinculo
    {
        string codCateg { get; set; }
        string cpfTrab { get; set; }
        string matricula { get; set; }
        string nisTrab { get; set; }
    }

    public interface IeSocialEvtAfastTempInfoAfastamento
    {
        eSocialEvtAfastTempInfoAfastamentoFimAfastamento fimAfastamento { get; set; }
        eSocialEvtAfastTempInfoAfastamentoInfoRetif infoRetif { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamento iniAfastamento { get; set; }
    }

    public interface IeSocialEvtAfastTempInfoAfastamentoFimAfastamento
    {
        DateTime dtTermAfast { get; set; }
    }

    /// <summary>
    /// origRetif and tpProc are sbyte codes beside the string nrProc.
    /// </summary>
    public interface IeSocialEvtAfastTempInfoAfastamentoInfoRetif
    {
        string nrProc { get; set; }
        sbyte origRetif { get; set; }
        sbyte tpProc { get; set; }
    }

    /// <summary>
    /// infoAtestado is a list and may hold several entries or none; infoMesmoMtv is a string, not a
    /// bool.
    /// </summary>
    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamento
    {
        string codMotAfast { get; set; }
        DateTime dtIniAfast { get; set; }
        List<eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado> infoAtestado { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao infoCessao { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind infoMandSind { get; set; }
        string infoMesmoMtv { get; set; }
        string observacao { get; set; }
        sbyte tpAcidTransito { get; set; }
    }

    /// <summary>
    /// qtdDiasAfast is a string rather than a number, so its type puts no range on it.
    /// </summary>
    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado
    {
        string codCID { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente emitente { get; set; }
        string qtdDiasAfast { get; set; }
    }

    /// <summary>
    /// ufOC uses its own nested type rather than a string, unlike the uf member of the S2200
    /// nascimento interface.
    /// </summary>
    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente
    {
        sbyte ideOC { get; set; }
        string nmEmit { get; set; }
        string nrOc { get; set; }
        eSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitenteUfOC ufOC { get; set; }
    }

    /// <summary>
    /// infOnus is an sbyte code paired with the cnpjCess string; infoMandSind below has the same
    /// shape with cnpjSind and infOnusRemun.
    /// </summary>
    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
    {
        string cnpjCess { get; set; }
        sbyte infOnus { get; set; }
    }

    public interface IeSocialEvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
    {
        string cnpjSind { get; set; }
        sbyte infOnusRemun { get; set; }
    }
}
