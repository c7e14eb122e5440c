using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Xml.Serialization;

namespace GARMETIX.eSocial.Layouts
{
    /// <summary>
    /// This is implemented by every event layout that is validated against an XSD.
    /// </summary>
    public interface IEventoEsocial
	{
		/// <summary>
		/// XmlIgnore keeps these metadata members out of the serialized event XML.
		/// </summary>
		[XmlIgnore]
		string XSDPathAndName { get; }

		/// <summary>
		/// These are the names of the tags whose content feeds the event hash.
		/// </summary>
		[XmlIgnore]
		List<string> TagsPrincipaisParaCalcularHash { get; }

		[XmlIgnore]
		EnumEvento EnumEvento { get; }
	}

    /// <summary>
    /// This is a validation message. When EhImpeditiva is true, the event is blocked.
    /// </summary>
    public interface ICamposCritica
    {
        bool EhImpeditiva { get; set; }
        string Mensagem { get; set; }
    }

    /// <summary>
    /// Interface para chamada padrão das dlls de envio de itens a serem integrados com o e-Social
    /// </summary>
    public interface IParametrosDLLeSocial
    {
        /// <summary>
        /// These are the INI file paths for the GP and CP systems, plus the connection data for the
        /// queue database.
        /// </summary>
        string CaminhoArquivoINIGP { get; set; }
        string CaminhoArquivoINICP { get; set; }
        string NomeBancoFila { get; set; }
        string SenhaBancoFila { get; set; }
        string ServidorBancoFila { get; set; }
        string UsuarioBancoFila { get; set; }
    }
}
