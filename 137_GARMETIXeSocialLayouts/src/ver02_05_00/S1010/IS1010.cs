/*
 * Contracts for the S1010 graph: the root exposes evtTabRubrica, whose event holds Id, employer
 * and event identification, and an infoRubrica wrapper with inclusao, alteracao and exclusao
 * slots. Exclusao carries only a TIdeRubrica, while the other two add TDadosRubrica, and alteracao
 * adds novaValidade as well. TDadosRubrica holds four codInc strings and four process lists whose
 * names carry the same suffixes.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1010
{
	public interface IeSocial
	{
		eSocialEvtTabRubrica evtTabRubrica {get; set;}
	}
	/// <summary>
	/// This interface has the same single member as IeSocial, so one implementing class can be used
	/// as either.
	/// </summary>
	public interface IS1010
	{
		eSocialEvtTabRubrica evtTabRubrica {get; set;}		
	}

	public interface IeSocialEvtTabRubrica
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabRubricaInfoRubrica infoRubrica {get; set;}
	}
	public interface IeSocialEvtTabRubricaInfoRubrica
	{
		eSocialEvtTabRubricaInfoRubricaInclusao inclusao {get; set;}
		eSocialEvtTabRubricaInfoRubricaAlteracao alteracao {get; set;}
		eSocialEvtTabRubricaInfoRubricaExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabRubricaInfoRubricaAlteracao
	{
		TDadosRubrica dadosRubrica {get; set;}
		TIdeRubrica ideRubrica {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabRubricaInfoRubricaExclusao
	{
		TIdeRubrica ideRubrica {get; set;}
	}
	public interface IeSocialEvtTabRubricaInfoRubricaInclusao
	{
		TDadosRubrica dadosRubrica {get; set;}
		TIdeRubrica ideRubrica {get; set;}
	}

	/// <summary>
	/// The four codInc strings and the four ideProcesso lists are independent properties, and
	/// nothing here ties a code to a non-empty list of the same suffix.
	/// </summary>
	public interface ITDadosRubrica
	{
		string codIncCP {get; set;}
		string codIncFGTS {get; set;}
		string codIncIRRF {get; set;}
		string codIncSIND {get; set;}
		string dscRubr {get; set;}
		List<TDadosRubricaIdeProcessoCP> ideProcessoCP {get; set;}
		List<TDadosRubricaIdeProcessoFGTS> ideProcessoFGTS {get; set;}
		List<TDadosRubricaIdeProcessoIRRF> ideProcessoIRRF {get; set;}
		List<TDadosRubricaIdeProcessoSIND> ideProcessoSIND {get; set;}
		string natRubr {get; set;}
		string observacao {get; set;}
		int tpRubr {get; set;}
	}
	/// <summary>
	/// Only the CP entry carries tpProc and extDecisao; the FGTS, IRRF and SIND entries share one
	/// two-string shape.
	/// </summary>
	public interface ITDadosRubricaIdeProcessoCP {
	    int tpProc {get; set;}
	    string codSusp {get; set;}
	    int extDecisao {get; set;}
	    string nrProc {get; set;}
	}
	public interface ITDadosRubricaIdeProcessoFGTS {
	    string codSusp {get; set;}
	    string nrProc {get; set;}
	}
	public interface ITDadosRubricaIdeProcessoIRRF {
	    string codSusp {get; set;}
	    string nrProc {get; set;}
	}
	public interface ITDadosRubricaIdeProcessoSIND {
	    string codSusp {get; set;}
	    string nrProc {get; set;}
	}
	/// <summary>
	/// Exclusao carries this type alone, so these four strings are all that action supplies.
	/// </summary>
	public interface ITIdeRubrica
	{
		string codRubr { get; set;}
		string fimValid { get; set;}
		string ideTabRubr { get; set;}
		string iniValid { get; set;}
	}
}
