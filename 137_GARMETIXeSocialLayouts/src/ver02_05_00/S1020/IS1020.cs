/*
 * Contracts for the S1020 graph: the root exposes evtTabLotacao, whose event carries Id, employer
 * and event identification, and an infoLotacao wrapper with inclusao, alteracao and exclusao
 * slots, each keyed by TIdeLotacao. TDadosLotacao nests an FPAS object with a list of third-party
 * process entries and an optional partial-employment object.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1020
{
	public interface IeSocial
	{
		eSocialEvtTabLotacao evtTabLotacao {get; set;}
	}
	public interface IS1020
	{
		eSocialEvtTabLotacao evtTabLotacao {get; set;}		
	}

	public interface IeSocialEvtTabLotacao
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabLotacaoInfoLotacao infoLotacao {get; set;}
	}
	public interface IeSocialEvtTabLotacaoInfoLotacao
	{
		eSocialEvtTabLotacaoInfoLotacaoInclusao inclusao {get; set;}
		eSocialEvtTabLotacaoInfoLotacaoAlteracao alteracao {get; set;}
		eSocialEvtTabLotacaoInfoLotacaoExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabLotacaoInfoLotacaoAlteracao
	{
		TDadosLotacao dadosLotacao {get; set;}
		TIdeLotacao ideLotacao {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabLotacaoInfoLotacaoExclusao
	{
		TIdeLotacao ideLotacao {get; set;}
	}
	public interface IeSocialEvtTabLotacaoInfoLotacaoInclusao
	{
		TDadosLotacao dadosLotacao {get; set;}
		TIdeLotacao ideLotacao {get; set;}
	}

	/// <summary>
	/// tpInsc is an int, while nrInsc and tpLotacao are strings, so any leading zeros in those
	/// values are kept as written.
	/// </summary>
	public interface ITDadosLotacao
	{
		TDadosLotacaoFpasLotacao fpasLotacao { get; set;}
		TDadosLotacaoInfoEmprParcial infoEmprParcial { get; set;}
		string nrInsc { get; set;}
		int tpInsc { get; set;}
		string tpLotacao { get; set;}
	}
	/// <summary>
	/// codTercs and codTercsSusp are single strings, while infoProcJudTerceiros pairs each codTerc
	/// with its own process number and codSusp.
	/// </summary>
	public interface ITDadosLotacaoFpasLotacao
	{
		string codTercs { get; set;}
		string codTercsSusp { get; set;}
		string fpas { get; set;}
		List<TDadosLotacaoFpasLotacaoProcJudTerceiro> infoProcJudTerceiros { get; set;}
	}
	public interface ITDadosLotacaoFpasLotacaoProcJudTerceiro
	{
		string codSusp { get; set;}
		string codTerc { get; set;}
		string nrProcJud { get; set;}
	}
	/// <summary>
	/// Contractor and owner each repeat the int-type plus string-number pattern of tpInsc and
	/// nrInsc in ITDadosLotacao.
	/// </summary>
	public interface ITDadosLotacaoInfoEmprParcial
	{
		string nrInscContrat { get; set;}
		string nrInscProp { get; set;}
		int tpInscContrat { get; set;}
		int tpInscProp { get; set;}
	}
	/// <summary>
	/// Only the alteracao slot adds novaValidade next to this key.
	/// </summary>
	public interface ITIdeLotacao
	{
		string codLotacao { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
