/*
 * Interface contracts for the S1005 object graph, linked through property types: the root exposes
 * evtTabEstab, and that event carries Id, employer and event identification, and an infoEstab
 * wrapper with three action slots. Every slot holds a TIdeEstab. Inclusao and alteracao also hold
 * a TDadosEstab, and only alteracao adds novaValidade. TDadosEstab branches into rate, infoCaepf,
 * infoObra and infoTrab objects, and those reach down to lists of inscriptions.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1005
{
	public interface IeSocial
	{
		eSocialEvtTabEstab evtTabEstab {get; set;}
	}
	/// <summary>
	/// IS1005 declares the same member as IeSocial, so a single evtTabEstab property on a class
	/// satisfies both interfaces.
	/// </summary>
	public interface IS1005
	{
		eSocialEvtTabEstab evtTabEstab {get; set;}		
	}

	public interface IeSocialEvtTabEstab
	{
		string Id {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TEmpregador ideEmpregador {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TIdeCadastro ideEvento {get; set;}
		eSocialEvtTabEstabInfoEstab infoEstab {get; set;}
	}
	/// <summary>
	/// The type does not stop more than one of the three slots from being set at once.
	/// </summary>
	public interface IeSocialEvtTabEstabInfoEstab
	{
		eSocialEvtTabEstabInfoEstabInclusao inclusao {get; set;}
		eSocialEvtTabEstabInfoEstabAlteracao alteracao {get; set;}
		eSocialEvtTabEstabInfoEstabExclusao exclusao {get; set;}
	}
	public interface IeSocialEvtTabEstabInfoEstabAlteracao
	{
		TDadosEstab dadosEstab {get; set;}
		TIdeEstab ideEstab {get; set;}
		GARMETIX.eSocial.Layouts.Comuns.TPeriodoValidade novaValidade {get; set;}
	}
	public interface IeSocialEvtTabEstabInfoEstabExclusao
	{
		TIdeEstab ideEstab {get; set;}
	}
	public interface IeSocialEvtTabEstabInfoEstabInclusao
	{
		TDadosEstab dadosEstab {get; set;}
		TIdeEstab ideEstab {get; set;}
	}

	public interface ITDadosEstab
	{
		TDadosEstabAliqGilrat aliqGilrat {get; set;}
		int cnaePrep {get; set;}
		TDadosEstabInfoCaepf infoCaepf {get; set;}
		TDadosEstabInfoObra infoObra {get; set;}
		TDadosEstabInfoTrab infoTrab {get; set;}
	}
	public interface ITDadosEstabAliqGilrat
	{
		int aliqRat {get; set;}
		/// <summary>
		/// Currency marshalling matters only when the value crosses COM interop as an OLE CY, which
		/// is a 64-bit integer scaled by 10,000 and so keeps four decimal places; XmlSerializer
		/// ignores it.
		/// </summary>
		decimal aliqRatAjust {[return: MarshalAs(UnmanagedType.Currency)] get; [param: MarshalAs(UnmanagedType.Currency)] set;}
		decimal fap {[return: MarshalAs(UnmanagedType.Currency)] get; [param: MarshalAs(UnmanagedType.Currency)] set;}
		TDadosEstabAliqGilratProcAdmJudFap procAdmJudFap {get; set;}
		TDadosEstabAliqGilratProcAdmJudRat procAdmJudRat {get; set;}
	}
	public interface ITDadosEstabAliqGilratProcAdmJudFap
	{
		string codSusp {get; set;}
		string nrProc {get; set;}
		int tpProc {get; set;}
	}
	public interface ITDadosEstabAliqGilratProcAdmJudRat
	{
		string codSusp {get; set;}
		string nrProc {get; set;}
		int tpProc {get; set;}
	}
	public interface ITDadosEstabInfoCaepf
	{
		int tpCaepf {get; set;}
	}
	public interface ITDadosEstabInfoObra
	{
		int indSubstPatrObra {get; set;}
	}
	public interface ITDadosEstabInfoTrab
	{
		TDadosEstabInfoTrabInfoApr infoApr {get; set;}
		TDadosEstabInfoTrabInfoPCD infoPCD {get; set;}
		int regPt {get; set;}
	}

	public interface ITDadosEstabInfoTrabInfoApr
	{
		int contApr {get; set;}
		string contEntEd {get; set;}
		/// <summary>
		/// The property is a concrete List of element classes, so callers must handle both a null
		/// list and an empty one.
		/// </summary>
		List<TDadosEstabInfoTrabInfoAprInfoEntEduc> infoEntEduc {get; set;}
		string nrProcJud {get; set;}
	}
	public interface ITDadosEstabInfoTrabInfoAprInfoEntEduc {
	    string nrInsc {get; set;}
	}
	public interface ITDadosEstabInfoTrabInfoPCD {
	    int contPCD {get; set;}
	    string nrProcJud {get; set;}
	}
	/// <summary>
	/// Validity bounds are plain strings, so this type enforces no date format, unlike DateTime
	/// members in the other layouts.
	/// </summary>
	public interface ITIdeEstab
	{
		string fimValid { get; set;}
		string iniValid { get; set;}
		string nrInsc { get; set;}
		int tpInsc { get; set;}
	}
}
