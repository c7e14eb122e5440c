/*
 * Contracts for S1080: a root evtTabOperPort slot, plus data and identification shapes.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts.ver02_05_00.S1080
{
	public interface IeSocial
	{
		eSocialEvtTabOperPort evtTabOperPort {get; set;}
	}
	public interface IS1080
	{
		eSocialEvtTabOperPort evtTabOperPort {get; set;}		
	}

	public interface ITDadosOperPortuario
	{
		/// <summary>
		/// aliqRat is a string here, while aliqRatAjust and fap are decimals with no marshalling
		/// attributes.
		/// </summary>
		string aliqRat { get; set;}
		decimal aliqRatAjust { get; set;}
		decimal fap { get; set;}
	}
	public interface ITIdeOperPortuario
	{
		string cnpjOpPortuario { get; set;}
		string fimValid { get; set;}
		string iniValid { get; set;}
	}
}
