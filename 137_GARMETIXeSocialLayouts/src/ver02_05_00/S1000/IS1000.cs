using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1000
{
	[Serializable]
	[System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.6.1586.0")]
	[XmlType(AnonymousType=true, Namespace="http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v02_05_00")]
	public enum TInfoEmpregadorInfoOPInfoEnteUF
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

	public interface IeSocialEvtInfoEmpregador
	{
		string Id {get; set;}
GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtInfoEmpregadorInfoEmpregador infoEmpregador {get; set;}
	}
	public interface IeSocialEvtInfoEmpregadorInfoEmpregador
	{
		eSocialEvtInfoEmpregadorInfoEmpregadorAlteracao alteracao {get; set;}
		eSocialEvtInfoEmpregadorInfoEmpregadorExclusao exclusao {get; set;}
		eSocialEvtInfoEmpregadorInfoEmpregadorInclusao inclusao {get; set;}
	}
	public interface IeSocialEvtInfoEmpregadorInfoEmpregadorAlteracao
	{
		TIdePeriodo idePeriodo {get; set;}
		TInfoEmpregador infoCadastro {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtInfoEmpregadorInfoEmpregadorExclusao
	{
		TIdePeriodo idePeriodo {get; set;}
	}
	public interface IeSocialEvtInfoEmpregadorInfoEmpregadorInclusao
	{
		TIdePeriodo idePeriodo {get; set;}
		TInfoEmpregador infoCadastro {get; set;}
	}
}
