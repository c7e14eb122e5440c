/*
 * Contracts for the S1035 graph: the root exposes evtTabCarreira, whose event carries Id, employer
 * and event identification, and an infoCarreira wrapper with inclusao, alteracao and exclusao
 * slots. Each slot holds a TIdeCarreira, inclusao and alteracao add TDadosCarreira, and alteracao
 * adds novaValidade as well.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1035
{
	public interface IeSocial
	{
		eSocialEvtTabCarreira evtTabCarreira {get; set;}
	}
	public interface IS1035
	{
		eSocialEvtTabCarreira evtTabCarreira {get; set;}		
	}

	public interface IeSocialEvtTabCarreira
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabCarreiraInfoCarreira infoCarreira {get; set;}
	}
	public interface IeSocialEvtTabCarreiraInfoCarreira
	{
		eSocialEvtTabCarreiraInfoCarreiraInclusao inclusao {get; set;}
		eSocialEvtTabCarreiraInfoCarreiraAlteracao alteracao {get; set;}
		eSocialEvtTabCarreiraInfoCarreiraExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabCarreiraInfoCarreiraAlteracao
	{
		TDadosCarreira dadosCarreira {get; set;}
		TIdeCarreira ideCarreira {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabCarreiraInfoCarreiraExclusao
	{
		TIdeCarreira ideCarreira {get; set;}
	}
	public interface IeSocialEvtTabCarreiraInfoCarreiraInclusao
	{
		TDadosCarreira dadosCarreira {get; set;}
		TIdeCarreira ideCarreira {get; set;}
	}

	/// <summary>
	/// dtLeiCarr is a non-nullable DateTime, so when it is unset it reads as default(DateTime).
	/// </summary>
	public interface ITDadosCarreira
	{
		string dscCarreira { get; set;}
		DateTime dtLeiCarr { get; set;}
		string leiCarr { get; set;}
		int sitCarr { get; set;}
	}
	/// <summary>
	/// tpInsc is a byte here, which limits it to 0 through 255, whereas the tpInsc of ITIdeEstab in
	/// S1005 is an int.
	/// </summary>
	public interface ITEmprPJ
	{
		string nrInsc { get; set;}
		byte tpInsc { get; set;}
	}
	/// <summary>
	/// The validity bounds are strings, so this type checks no format.
	/// </summary>
	public interface ITIdeCarreira
	{
		string codCarreira { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
