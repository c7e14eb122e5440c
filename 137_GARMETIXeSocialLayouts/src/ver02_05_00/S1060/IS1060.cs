/*
 * Contracts for the S1060 graph: the root exposes evtTabAmbiente, whose event holds Id, employer
 * and event identification, and an infoAmbiente wrapper with inclusao, alteracao and exclusao
 * slots keyed by TIdeAmbiente. TDadosAmbiente carries descriptive and inscription fields and a
 * list of single-code fatorRisco entries.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1060
{
	public interface IeSocial
	{
		eSocialEvtTabAmbiente evtTabAmbiente {get; set;}
	}
	public interface IS1060
	{
		eSocialEvtTabAmbiente evtTabAmbiente {get; set;}		
	}

	public interface IeSocialEvtTabAmbiente
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabAmbienteInfoAmbiente infoAmbiente {get; set;}
	}
	public interface IeSocialEvtTabAmbienteInfoAmbiente
	{
		eSocialEvtTabAmbienteInfoAmbienteInclusao inclusao {get; set;}
		eSocialEvtTabAmbienteInfoAmbienteAlteracao alteracao {get; set;}
		eSocialEvtTabAmbienteInfoAmbienteExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabAmbienteInfoAmbienteAlteracao
	{
		TDadosAmbiente dadosAmbiente {get; set;}
		TIdeAmbiente ideAmbiente {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabAmbienteInfoAmbienteExclusao
	{
		TIdeAmbiente ideAmbiente {get; set;}
	}
	public interface IeSocialEvtTabAmbienteInfoAmbienteInclusao
	{
		TDadosAmbiente dadosAmbiente {get; set;}
		TIdeAmbiente ideAmbiente {get; set;}
	}

	/// <summary>
	/// localAmb and tpInsc are bytes, so each can hold only 0 through 255, while nrInsc stays a
	/// string.
	/// </summary>
	public interface ITDadosAmbiente
	{
		string dscAmb { get; set;}
		List<TDadosAmbienteFatorRisco> fatorRisco { get; set;}
		byte localAmb { get; set;}
		string nrInsc { get; set;}
		byte tpInsc { get; set;}
	}
	public interface ITDadosAmbienteFatorRisco
	{
		string codFatRis { get; set;}
	}
	/// <summary>
	/// Only alteracao adds novaValidade next to this key.
	/// </summary>
	public interface ITIdeAmbiente
	{
		string codAmb { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
