/*
 * Contracts for the S1050 graph: the root exposes evtTabHorTur, whose event carries Id, employer
 * and event identification, and an infoHorContratual wrapper with inclusao, alteracao and exclusao
 * slots, each keyed by TIdeHorContratual. TDadosHorContratual holds entry, exit and duration
 * strings plus a list of intervals.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1050
{
	public interface IeSocial
	{
		eSocialEvtTabHorTur evtTabHorTur {get; set;}
	}
	public interface IS1050
	{
		eSocialEvtTabHorTur evtTabHorTur {get; set;}		
	}

	public interface IeSocialEvtTabHorTur
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabHorTurInfoHorContratual infoHorContratual {get; set;}
	}
	public interface IeSocialEvtTabHorTurInfoHorContratual
	{
		eSocialEvtTabHorTurInfoHorContratualInclusao inclusao {get; set;}
		eSocialEvtTabHorTurInfoHorContratualAlteracao alteracao {get; set;}
		eSocialEvtTabHorTurInfoHorContratualExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabHorTurInfoHorContratualAlteracao
	{
		TDadosHorContratual dadosHorContratual {get; set;}
		TIdeHorContratual ideHorContratual {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabHorTurInfoHorContratualExclusao
	{
		TIdeHorContratual ideHorContratual {get; set;}
	}
	public interface IeSocialEvtTabHorTurInfoHorContratualInclusao
	{
		TDadosHorContratual dadosHorContratual {get; set;}
		TIdeHorContratual ideHorContratual {get; set;}
	}

	/// <summary>
	/// Every time and duration is a string, so these types enforce no clock or minute format.
	/// </summary>
	public interface ITDadosHorContratual
	{
		string durJornada { get; set;}
		List<TDadosHorContratualHorarioIntervalo> horarioIntervalo { get; set;}
		string hrEntr { get; set;}
		string hrSaida { get; set;}
		string perHorFlexivel { get; set;}
	}
	/// <summary>
	/// Nothing in the type ties durInterv to iniInterv and termInterv, so keeping the three
	/// consistent falls to whoever sets them.
	/// </summary>
	public interface ITDadosHorContratualHorarioIntervalo
	{
		string durInterv { get; set;}
		string iniInterv { get; set;}
		string termInterv { get; set;}
		string tpInterv { get; set;}
	}
	public interface ITIdeHorContratual
	{
		string codHorContrat { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
