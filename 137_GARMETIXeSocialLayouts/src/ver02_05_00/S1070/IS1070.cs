using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1070
{
	[Serializable]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.6.1586.0")]
	[XmlType(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtTabProcesso/v02_05_00")]
	public enum TDadosProcDadosProcJudUfVara
	{
		
		AC,
		
		AL,
		
		AP,
		
		AM,
		
		BA,
		
		CE,
		
		DF,
		
		ES,
		
		GO,
		
		MA,
		
		MT,
		
		MS,
		
		MG,
		
		PA,
		
		PB,
		
		PR,
		
		PE,
		
		PI,
		
		RJ,
		
		RN,
		
		RS,
		
		RO,
		
		RR,
		
		SC,
		
		SP,
		
		SE,
		
		TO,
	}

	public interface IeSocial
	{
		eSocialEvtTabProcesso evtTabProcesso {get; set;}
	}
	public interface IS1070
	{
		eSocialEvtTabProcesso evtTabProcesso {get; set;}		
	}

	public interface IeSocialEvtTabProcesso
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabProcessoInfoProcesso infoProcesso {get; set;}
	}
	public interface IeSocialEvtTabProcessoInfoProcesso
	{
		eSocialEvtTabProcessoInfoProcessoInclusao inclusao {get; set;}
		eSocialEvtTabProcessoInfoProcessoAlteracao alteracao {get; set;}
		eSocialEvtTabProcessoInfoProcessoExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabProcessoInfoProcessoAlteracao
	{
		TDadosProc dadosProc {get; set;}
		TIdeProcesso ideProcesso {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabProcessoInfoProcessoExclusao
	{
		TIdeProcesso ideProcesso {get; set;}
	}
	public interface IeSocialEvtTabProcessoInfoProcessoInclusao
	{
		TDadosProc dadosProc {get; set;}
		TIdeProcesso ideProcesso {get; set;}
	}

	public interface ITDadosProc
	{
		TDadosProcDadosProcJud dadosProcJud { get; set;}
		byte indAutoria { get; set;}
		byte indMatProc { get; set;}
		string observacao { get; set;}
		List<TDadosProcInfoSusp> infoSusp { get; set;}
	}
	public interface ITDadosProcDadosProcJud
	{
		string codMunic { get; set;}
		string idVara { get; set;}
		string ufVara { get; set;}
	}
	public interface ITDadosProcInfoSusp
	{
		string codSusp { get; set;}
		DateTime dtDecisao { get; set;}
		string indDeposito { get; set;}
		string indSusp { get; set;}
	}
	public interface ITIdeProcesso
	{
		string fimValid { get; set;}
		string iniValid { get; set;}
		string nrProc { get; set;}
		byte tpProc { get; set;}
	}
}
