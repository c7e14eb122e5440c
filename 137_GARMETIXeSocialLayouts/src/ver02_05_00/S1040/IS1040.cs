/*
 * Contracts for the S1040 graph: the root exposes evtTabFuncao, whose event holds Id, employer and
 * event identification, and an infoFuncao wrapper with inclusao, alteracao and exclusao slots
 * keyed by TIdeFuncao. TDadosFuncao is flat, holding just two strings.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1040
{
	public interface IeSocial
	{
		eSocialEvtTabFuncao evtTabFuncao {get; set;}
	}
	public interface IS1040
	{
		eSocialEvtTabFuncao evtTabFuncao {get; set;}		
	}

	public interface IeSocialEvtTabFuncao
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabFuncaoInfoFuncao infoFuncao {get; set;}
	}
	public interface IeSocialEvtTabFuncaoInfoFuncao
	{
		eSocialEvtTabFuncaoInfoFuncaoInclusao inclusao {get; set;}
		eSocialEvtTabFuncaoInfoFuncaoAlteracao alteracao {get; set;}
		eSocialEvtTabFuncaoInfoFuncaoExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabFuncaoInfoFuncaoAlteracao
	{
		TDadosFuncao dadosFuncao {get; set;}
		TIdeFuncao ideFuncao {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabFuncaoInfoFuncaoExclusao
	{
		TIdeFuncao ideFuncao {get; set;}
	}
	public interface IeSocialEvtTabFuncaoInfoFuncaoInclusao
	{
		TDadosFuncao dadosFuncao {get; set;}
		TIdeFuncao ideFuncao {get; set;}
	}

	public interface ITDadosFuncao
	{
		string codCBO { get; set;}
		string dscFuncao { get; set;}
	}
	public interface ITIdeFuncao
	{
		string codFuncao { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
	/// <summary>
	/// The alteracao slot types novaValidade as the Comuns TPeriodoValidade class, so this
	/// interface binds only classes that declare they implement it.
	/// </summary>
	public interface ITPeriodoValidade
	{
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
