/*
 * Contracts for the S1030 graph: the root exposes evtTabCargo, whose event holds Id, employer and
 * event identification, and an infoCargo wrapper with inclusao, alteracao and exclusao slots, each
 * keyed by TideCargo. TDadosCargo holds codCBO and nmCargo and can nest a cargoPublico object,
 * which in turn nests a leiCargo record.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1030
{
	public interface IeSocial
	{
		eSocialEvtTabCargo evtTabCargo {get; set;}
	}
	public interface IS1030
	{
		eSocialEvtTabCargo evtTabCargo {get; set;}		
	}

	public interface IeSocialEvtTabCargo
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabCargoInfoCargo infoCargo {get; set;}
	}
	public interface IeSocialEvtTabCargoInfoCargo
	{
		eSocialEvtTabCargoInfoCargoInclusao inclusao {get; set;}
		eSocialEvtTabCargoInfoCargoAlteracao alteracao {get; set;}
		eSocialEvtTabCargoInfoCargoExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabCargoInfoCargoAlteracao
	{
		TDadosCargo dadosCargo {get; set;}
		TideCargo ideCargo {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabCargoInfoCargoExclusao
	{
		TideCargo ideCargo {get; set;}
	}
	public interface IeSocialEvtTabCargoInfoCargoInclusao
	{
		TDadosCargo dadosCargo {get; set;}
		TideCargo ideCargo {get; set;}
	}

	public interface ITDadosCargo
	{
		TDadosCargoCargoPublico cargoPublico { get; set;}
		string codCBO { get; set;}
		string nmCargo { get; set;}
	}
	/// <summary>
	/// acumCargo and contagemEsp are ints, while dedicExcl is a string.
	/// </summary>
	public interface ITDadosCargoCargoPublico
	{
		int acumCargo { get; set;}
		int contagemEsp { get; set;}
		string dedicExcl { get; set;}
		TDadosCargoCargoPublicoLeiCargo leiCargo { get; set;}
	}
	/// <summary>
	/// Because dtLei is a non-nullable DateTime, an unset value reads as default(DateTime) rather
	/// than null, unlike the string validity bounds in ITideCargo.
	/// </summary>
	public interface ITDadosCargoCargoPublicoLeiCargo
	{
		DateTime dtLei { get; set;}
		string nrLei { get; set;}
		int sitCargo { get; set;}
	}
	public interface ITideCargo
	{
		string codCargo { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
