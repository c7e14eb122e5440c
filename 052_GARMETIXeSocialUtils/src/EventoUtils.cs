/*
 * Helpers for eSocial events that turn an event type into its key or layout class, read single
 * tags out of event XML, fingerprint and validate events, and format code fields. Keys travel as
 * JSON through ChaveEventoExtensions, while event bodies travel as XML. An IEventoEsocial is
 * serialized by XMLHelper and then either deserialized into the class chosen by event type and
 * layout version, hashed, or checked against its XSD. The date and flag readers each parse one tag
 * and fall back to 0, null or DateTime.MinValue when it is missing; the retification and
 * dismissal-date checks are built on them. All methods are static and share only the class logger,
 * so no call order is required, and event types or versions without a branch end in
 * NotImplementedException.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Util;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using JSONHelper = GARMETIX.eSocial.Layouts.Chaves.ChaveEventoExtensions;

namespace GARMETIX.eSocial.Utils
{
	public static class EventoUtils
	{
		/// <summary>
		/// NLog logger for this class; only LogarErrosXSD writes to it.
		/// </summary>
		private static Logger logger = LogManager.GetCurrentClassLogger();

		/// <summary>
		/// Extension form that deserializes a JSON key straight into the caller's chosen type T.
		/// Nothing ties T to an event type, so the caller must pick the key class that matches the
		/// string.
		/// </summary>
		public static T ObterChavePorEvento<T>(this string chaveSerializada) where T : ChaveEventoBase
		{
			return JSONHelper.Deserialize<T>(chaveSerializada);
		}
		/// <summary>
		/// Classifies by name: the EnumEvento member's name must also be a member name of
		/// EnumEventosTabelas, so numeric values play no part and renaming a member in either enum
		/// changes the answer. The periodic and non-periodic checks below work the same way against
		/// their own enums.
		/// </summary>
		public static bool EhEventoDeTabelas(this EnumEvento evento)
		{
			return Enum.IsDefined(typeof(EnumEventosTabelas), evento.ToString());
		}
		public static bool EhEventoNaoPeriodico(this EnumEvento tipoEvento)
		{
			return Enum.IsDefined(typeof(EnumEventosNaoPeriodicos), tipoEvento.ToString());
		}
		public static bool EhEventoPeriodico(this EnumEvento tipoEvento)
		{
			return Enum.IsDefined(typeof(EnumEventosPeriodicos), tipoEvento.ToString());
		}

		/// <summary>
		/// Picks the concrete key class from the event type and deserializes the JSON into it,
		/// returning it as ChaveEventoBaseGP. Event types without a key class, and any value not
		/// listed, throw NotImplementedException with the type name in the message, so callers must
		/// pass only types that have a deserializing branch here.
		/// </summary>
		public static ChaveEventoBaseGP ObterChavePorEvento(EnumEvento tipoEvento, string chaveSerializada)
		{
			switch (tipoEvento)
			{
				//Eventos de Tabelas
				case EnumEvento.S1000:
					return JSONHelper.Deserialize<ChaveS1000>(chaveSerializada);

				case EnumEvento.S1005:
					return JSONHelper.Deserialize<ChaveS1005>(chaveSerializada);

				case EnumEvento.S1010:
					return JSONHelper.Deserialize<ChaveS1010>(chaveSerializada);

				case EnumEvento.S1020:
					return JSONHelper.Deserialize<ChaveS1020>(chaveSerializada);
					
				case EnumEvento.S1070:
					return JSONHelper.Deserialize<ChaveS1070>(chaveSerializada);
					
				case EnumEvento.S1200:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());
					
				case EnumEvento.S1202:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());
					
				case EnumEvento.S1207:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S1210:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S1250:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S1260:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S1270:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S1280:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S1298:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());
				case EnumEvento.S1299:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());
				case EnumEvento.S1300:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S2200:
					return JSONHelper.Deserialize<ChaveS2200>(chaveSerializada);
				case EnumEvento.S2205:

					return JSONHelper.Deserialize<ChaveS2205>(chaveSerializada);
				case EnumEvento.S2206:

					return JSONHelper.Deserialize<ChaveS2206>(chaveSerializada);
				case EnumEvento.S2210:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S2220:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S2230:

					return JSONHelper.Deserialize<ChaveS2230>(chaveSerializada);
					
				case EnumEvento.S2231:

					return JSONHelper.Deserialize<ChaveS2231>(chaveSerializada);
				case EnumEvento.S2240:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());
					
				case EnumEvento.S2241:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());

				case EnumEvento.S2298:
					return JSONHelper.Deserialize<ChaveS2298>(chaveSerializada);

				case EnumEvento.S2299:
					return JSONHelper.Deserialize<ChaveS2299>(chaveSerializada);

				case EnumEvento.S2300:
					return JSONHelper.Deserialize<ChaveS2300>(chaveSerializada);

				case EnumEvento.S2306:
					return JSONHelper.Deserialize<ChaveS2306>(chaveSerializada);

				case EnumEvento.S2399:
					return JSONHelper.Deserialize<ChaveS2399>(chaveSerializada);

				case EnumEvento.S2400:
					return JSONHelper.Deserialize<ChaveS2400>(chaveSerializada);

				case EnumEvento.S2405:
					return JSONHelper.Deserialize<ChaveS2405>(chaveSerializada);

				case EnumEvento.S3000:
					return JSONHelper.Deserialize<ChaveS3000>(chaveSerializada);

				// SRemoverEmpregador has no key class of its own and reuses the S1000 key shape.
				case EnumEvento.SRemoverEmpregador:
					return JSONHelper.Deserialize<ChaveS1000>(chaveSerializada);


				default:
					throw new NotImplementedException("Não foi implementado o método que obtem a chave do evento " + tipoEvento.ToString());
			}
		}

		/// <summary>
		/// Converts any IEventoEsocial into its concrete layout class by a round trip: serialize to
		/// XML, then deserialize through the string overload. The cast to T throws
		/// InvalidCastException if T is not the class that overload picks for that type and
		/// version.
		/// </summary>
		public static T ObterEvento<T>(EnumEvento tipoEvento, IEventoEsocial evento, EnumVersaoLayout versao) where T : EventoBase
		{
			var xml = XMLHelper.Serialize(evento);
			return (T)ObterEvento(tipoEvento, xml, versao); //Deserialize já convertido;;
		}

		/// <summary>
		/// Same round trip as the generic overload, but returns the base type and leaves any cast
		/// to the caller.
		/// </summary>
		public static EventoBase ObterEvento(EnumEvento tipoEvento, IEventoEsocial evento, EnumVersaoLayout versao)
		{
			var xml = XMLHelper.Serialize(evento);
			return ObterEvento(tipoEvento, xml, versao); //Deserialize já convertido;
		}
		/// <summary>
		/// Chooses the deserialization target from both the event type and the layout version. Most
		/// supported types have one class under ver02_05_00 and one under v_S_01_00_00, and any
		/// other version throws NotImplementedException. The XML is handed to XMLHelper.Deserialize
		/// as is, so it must fit the chosen class.
		/// </summary>
		public static EventoBase ObterEvento(EnumEvento tipoEvento, string xml, EnumVersaoLayout versao)
		{
			switch (tipoEvento)
			{
				case EnumEvento.S1000:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S1000.S1000>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000.S1000>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1005:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S1005.S1005>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1005.S1005>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1010:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S1010.S1010>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1010.S1010>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1020:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S1020.S1020>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1020.S1020>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1070:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S1070.S1070>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1070.S1070>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1200:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1202:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1207:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1210:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1250:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1260:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1270:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1280:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1298:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1299:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S1300:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2200:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2200.S2200>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2200.S2200>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2205:

					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2205.S2205>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2205.S2205>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2206:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2206.S2206>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2206.S2206>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2210:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2220:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2230:

					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2230.S2230>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230.S2230>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());

				// S2231, S2298, S2400 and S2405 have only a v_S_01_00_00 class, so ver02_05_00
				// throws for them.
				case EnumEvento.S2231:
					if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231.S2231>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2240:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2241:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());

				case EnumEvento.S2298:
					if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2298.S2298>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());

				case EnumEvento.S2299:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2299.S2299>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299.S2299>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2300:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2300.S2300>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2300.S2300>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2306:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2306.S2306>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306.S2306>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				// S2399 is the reverse case: only ver02_05_00 is accepted.
				case EnumEvento.S2399:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S2399.S2399>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2400:
					if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2400.S2400>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S2405:
					if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S2405.S2405>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.S3000:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.S3000.S3000>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.S3000.S3000>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				case EnumEvento.SRemoverEmpregador:
					if (versao == EnumVersaoLayout.ver02_05_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.ver02_05_00.SRemoverEmpregador.SRemoverEmpregador>(xml);
					else if (versao == EnumVersaoLayout.v_S_01_00_00)
						return XMLHelper.Deserialize<GARMETIX.eSocial.Layouts.v_S_01_00_00.SRemoverEmpregador.SRemoverEmpregador>(xml);
					else
						throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
				default:
					throw new NotImplementedException("Não foi implementado o método que obtem o evento do tipo" + tipoEvento.ToString());
			}
		}
		/// <summary>
		/// True only when indRetif parses to 2; a missing or non-numeric tag reads as 0 and so
		/// gives false.
		/// </summary>
		public static bool EhEventoDeRetificacao(string xml)
		{
			return RetornaIndRetifXML(xml) == 2;
		}
		/// <summary>
		/// Compares the dtDeslig of two queued event XMLs. The result is true only when both carry
		/// a date that parses as yyyy-MM-dd and the two differ; if either lacks one, the answer is
		/// false rather than "different".
		/// </summary>
		public static bool EhDataDesligamentoDiferenteDoEventoAnterior(string xmlEventoNaFilaAtual, string xmlEventoNaFilaAnterior)
		{
			bool retorno = false;
			var dataDesligXmlAtual = RetornaDtDesligEvento(xmlEventoNaFilaAtual);
			var dataDesligXmlAnter = RetornaDtDesligEvento(xmlEventoNaFilaAnterior);

			if (dataDesligXmlAtual != null && dataDesligXmlAnter != null)
				retorno = dataDesligXmlAtual != dataDesligXmlAnter;

			return retorno;
		}
		public static TipoGeracaoAfastTemporario BuscarTipoAfastamentoTemporario(int codigoMotAfastamento)
		{
			// Only motive code 15 gives Ferias; every other code gives Afastamento.
			int inicioSuspencao = 15;

			if (codigoMotAfastamento == inicioSuspencao)
				return TipoGeracaoAfastTemporario.Ferias;

			return TipoGeracaoAfastTemporario.Afastamento;
		}
		/// <summary>
		/// Uses only the first character, so an empty string throws IndexOutOfRangeException and
		/// null throws NullReferenceException; the rest of the string is ignored.
		/// </summary>
		public static byte RetornaTipoRegimePrevidenciario(string ptpRegPrev)
		{
			return RetornaTipoRegimePrevidenciario(ptpRegPrev[0]);
		}
		/// <summary>
		/// Maps '1', 'T', '2', 'N' and 'C' to 1, 'E' to 2, and anything else to 0. Matching is
		/// case-sensitive, so 'e' gives 0.
		/// </summary>
		public static byte RetornaTipoRegimePrevidenciario(char ptpRegPrev)
		{
			switch (ptpRegPrev)
			{
				case '1':
				case 'T':
				case '2':
				case 'N':
				case 'C':  //INSS
					return 1;

				case 'E':  //MilitarEstatutario
					return 2;

				default:
					return 0;
			}
		}
		/// <summary>
		/// Same first-character rule as the pension-regime overload: the string must not be empty
		/// or null.
		/// </summary>
		public static byte RetornaTipoRegimeTrabalho(string ptpRegTrab)
		{
			return RetornaTipoRegimeTrabalho(ptpRegTrab[0]);
		}
		/// <summary>
		/// Only uppercase 'C' yields 1; every other character, including 'c', yields 2.
		/// </summary>
		public static byte RetornaTipoRegimeTrabalho(char ptpRegTrab)
		{
			const char regTrabParcial = 'C';

			if (ptpRegTrab == regTrabParcial)
				return 1;

			return 2; //Integral é o default da tpRegTrab
		}
		/// <summary>
		/// Normalises an event name to the S-NNNN form: it strips every hyphen and every uppercase
		/// S, keeps the first four remaining characters and prefixes "S-". For example, S-2200 and
		/// S2200 both reduce to 2200 and come back as S-2200. Fewer than four characters after
		/// stripping makes Substring throw ArgumentOutOfRangeException, and null input throws
		/// NullReferenceException.
		/// </summary>
		public static string FormatarNomeEventoEsocial(string nmEvento)
		{
			string nomeNovo = nmEvento;

			if (nomeNovo.Contains("-"))
				nomeNovo = nomeNovo.Replace("-", string.Empty);
			if (nomeNovo.Contains("S"))
				nomeNovo = nomeNovo.Replace("S", string.Empty);

			nomeNovo = nomeNovo.Substring(0, 4);

			nomeNovo = "S-" + nomeNovo;

			return nomeNovo;
		}
		/// <summary>
		/// Extension that runs the enum member's name through the string formatter, so S1000 gives
		/// S-1000.
		/// </summary>
		public static string FormatarNomeEventoEsocial(this EnumEvento enumEvento)
		{
			return FormatarNomeEventoEsocial(enumEvento.ToString());
		}
		/// <summary>
		/// Left-pads the company number to at least four digits and joins it to the field with one
		/// space; 12 and ABC give "0012 ABC". Numbers above 9999 keep all their digits, so the
		/// prefix then grows.
		/// </summary>
		public static string ConcatenaEmpresa(int pEmpresa, string pCampo)
		{
			return string.Format("{0:0000}", pEmpresa) + " " + pCampo;
		}
		/// <summary>
		/// Builds a 14-character registration from the first 8 characters of NrInsc plus the branch
		/// number, trimmed and left-padded with zeros to 6. It then joins company, registration and
		/// field with single spaces. For company 12, NrInsc 12345678000199, branch 1 and field 5,
		/// the result is "0012 12345678000001 0005". NrInsc needs at least 8 characters or
		/// Substring throws.
		/// </summary>
		public static string ConcatenacodAmb(int pEmpresa, string NrInsc, string NrInscricaoFilial, int pCampo)
		{
			string nrInscCompleto = NrInsc.ToString().Substring(0, 8) + NrInscricaoFilial.Trim().PadLeft(6, '0');
			// The registration is a string, so the zero pattern applied to it leaves it unchanged;
			// its width comes only from Substring and PadLeft.
			return string.Format("{0:0000}", pEmpresa) + " " + string.Format("{0:00000000000000}", nrInscCompleto) + " " + string.Format("{0:0000}", pCampo);
		}
		/// <summary>
		/// Appends ".XSD" to whatever GetDescription returns for the version; ValidarXMLContraXSD
		/// passes this as the namespace argument to the XSD validator.
		/// </summary>
		public static string ObterXSDResourceNamespace(EnumVersaoLayout versao)
		{
			return versao.GetDescription() + ".XSD";
		}
		/// <summary>
		/// Pads the company to 4, the registration to 7 and the contract sequence to 2 digits,
		/// separated by spaces: 12, 345 and 1 give "0012 0000345 01". Larger values keep all their
		/// digits, so the widths are minimums.
		/// </summary>
		public static string ConcatenaMatricula(int pEmpresa, int cdMatricula, int sqContrato)
		{
			return string.Format("{0:0000}", pEmpresa) + " " + string.Format("{0:0000000}", cdMatricula) + " " + string.Format("{0:00}", sqContrato);
		}

		/// <summary>
		/// Fingerprints an event from the chosen tags only. Namespaces are removed and the root and
		/// all its descendants are walked in document order. Every element whose local name is in
		/// TagsPrincipais is rendered with its children, the renderings are joined, and the UTF-8
		/// bytes are hashed with MD5. The result is 32 uppercase hex characters.
		/// </summary>
		public static string CalcularHashMD5(string xmlEvento, List<string> TagsPrincipais)
		{
			string Hash = string.Empty;

			// Matching uses the local name, so namespace prefixes do not matter. A matching
			// element nested inside another matching one appears twice: once alone and once inside
			// its parent's text. If nothing matches, the hash is that of an empty string.
			List<string> TagsCalculadaEvento = XMLHelper.RemoveAllNamespaces(xmlEvento.ToXDocument().Root).DescendantsAndSelf().Where(x => TagsPrincipais.Any(t => t == x.Name.LocalName)).Select(x => x.ToString()).ToList();
			// The joined text, and so the hash, uses the platform newline. Changing the separator,
			// the tag list or the element rendering changes every hash computed from now on.
			string CalculadorDeHash = string.Join(Environment.NewLine, TagsCalculadaEvento);
			using (var md5 = MD5.Create())
			{
				using (MemoryStream stream = new MemoryStream(Encoding.UTF8.GetBytes(CalculadorDeHash)))
				{
					// BitConverter yields pairs like 0A-FF; removing the dashes leaves a plain
					// uppercase hex string.
					Hash = BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", string.Empty);
				}
			}

			return Hash;
		}

		/// <summary>
		/// Reads the Id attribute of the first element below the root in document order. It throws
		/// InvalidOperationException if the root has no child element, and NullReferenceException
		/// if that element has no Id attribute.
		/// </summary>
		public static string IdeSocial(string xmlEvento)
		{
			return xmlEvento.ToXDocument().Root.Descendants().First().Attribute("Id").Value;
		}

		/// <summary>
		/// Checks for operation nodes in a fixed order and returns the first hit as its
		/// EnumOperacaoEvento number. The order is inclusao, then alteracao or altContratual (both
		/// map to Alteracao), then exclusao or evtExclusao. Because inclusao is tested first, a
		/// document holding both inclusao and exclusao counts as inclusion; with none present, the
		/// result stays 0.
		/// </summary>
		public static int RetornaOperacaoEvento(string xmlEvento)
		{
			int OperacaoEvento = 0;
			XDocument xml = xmlEvento.ToXDocument();

			if (XMLHelper.ContainsNode(xml, "inclusao"))
				OperacaoEvento = Convert.ToInt32(EnumOperacaoEvento.Inclusao);
			else if (XMLHelper.ContainsNode(xml, "alteracao"))
				OperacaoEvento = Convert.ToInt32(EnumOperacaoEvento.Alteracao);
			else if (XMLHelper.ContainsNode(xml, "altContratual"))
				OperacaoEvento = Convert.ToInt32(EnumOperacaoEvento.Alteracao);
			else if (XMLHelper.ContainsNode(xml, "exclusao") || XMLHelper.ContainsNode(xml, "evtExclusao"))
				OperacaoEvento = Convert.ToInt32(EnumOperacaoEvento.Exclusao);

			return OperacaoEvento;
		}

		/// <summary>
		/// iniValid is read as a year-month and completed with "-01", so the result is the first
		/// day of that month. A missing tag gives DateTime.MinValue. A present value that is not
		/// year-month reaches Convert.ToDateTime, which parses with the current culture and throws
		/// FormatException.
		/// </summary>
		public static DateTime RetornaDataInicioValidadeEvento(string xmlEvento, EnumEventosTabelas evento)
		{
			var dataIniString = XMLHelper.RecuperarValorTagXml(xmlEvento, "iniValid");
			if (dataIniString != null)
				return Convert.ToDateTime(dataIniString + "-01");

			return DateTime.MinValue;
		}
		/// <summary>
		/// Same year-month completion as the start date, but an absent fimValid yields null,
		/// meaning no end of validity.
		/// </summary>
		public static DateTime? RetornaDataFimValidadeEvento(string xmlEvento, EnumEventosTabelas evento)
		{
			DateTime? retorno = null;

			var dataFimString = XMLHelper.RecuperarValorTagXml(xmlEvento, "fimValid");
			if (dataFimString != null)
			{
				var dataStr = dataFimString + "-01";
				retorno = Convert.ToDateTime(dataStr);
			}

			return retorno;
		}
		/// <summary>
		/// A blank or missing dtIniAfast gives DateTime.MinValue instead of throwing; any other
		/// text must be a date that Convert.ToDateTime accepts in the current culture.
		/// </summary>
		public static DateTime RetornaDataIniAfastamento(string xmlEvento)
		{
			DateTime dataRetorno = DateTime.MinValue;
			var dataAfastStr = XMLHelper.RecuperarValorTagXml(xmlEvento, "dtIniAfast");
			if (!String.IsNullOrWhiteSpace(dataAfastStr))
				dataRetorno = Convert.ToDateTime(dataAfastStr);

			return dataRetorno;
		}
		/// <summary>
		/// Same rule as the start-of-leave reader, applied to dtTermAfast.
		/// </summary>
		public static DateTime RetornaDataFimAfastamento(string xmlEvento)
		{
			DateTime dataRetorno = DateTime.MinValue;
			var dataAfastStr = XMLHelper.RecuperarValorTagXml(xmlEvento, "dtTermAfast");
			if (!String.IsNullOrWhiteSpace(dataAfastStr))
				dataRetorno = Convert.ToDateTime(dataAfastStr);

			return dataRetorno;
		}
		/// <summary>
		/// A missing dtAlteracao gives DateTime.MinValue. Any value that is present, blank
		/// included, must parse as a date, or Convert.ToDateTime throws FormatException.
		/// </summary>
		public static DateTime RetornaDataAlteracaoEvento(string xmlEvento, EnumEvento evento)
		{
			DateTime dataRetorno = DateTime.MinValue;
			var dataAfastStr = XMLHelper.RecuperarValorTagXml(xmlEvento, "dtAlteracao");
			if (dataAfastStr != null)
				dataRetorno = Convert.ToDateTime(dataAfastStr);

			return dataRetorno;
		}

		/// <summary>
		/// Parses dtDeslig strictly as yyyy-MM-dd with the invariant culture. A missing, blank or
		/// unparseable value leaves the out value at DateTime.MinValue, which is then turned into
		/// null, so callers see null for every failure.
		/// </summary>
		public static DateTime? RetornaDtDesligEvento(string xmlEvento)
		{
			DateTime dtDesligExiste = DateTime.MinValue;
			DateTime? retorno = null;
			var dtDesligStr = XMLHelper.RecuperarValorTagXml(xmlEvento, "dtDeslig");

			if (!String.IsNullOrWhiteSpace(dtDesligStr))
				DateTime.TryParseExact(dtDesligStr, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out dtDesligExiste);

			if (dtDesligExiste != DateTime.MinValue)
				retorno = dtDesligExiste;

			return retorno;
		}

		/// <summary>
		/// A missing or non-numeric indRetif makes TryParse return false and set retorno to 0.
		/// </summary>
		public static int RetornaIndRetifXML(string xmlEvento)
		{
			var retorno = 0;

			int.TryParse(XMLHelper.RecuperarValorTagXml(xmlEvento, "indRetif"), out retorno);

			return retorno;
		}

		/// <summary>
		/// Serializes the event and hashes it with the tag list that the event itself supplies.
		/// </summary>
		public static string CalcularHashMD5(IEventoEsocial evento)
		{
			return CalcularHashMD5(XMLHelper.Serialize(evento), evento.TagsPrincipaisParaCalcularHash);
		}

		/// <summary>
		/// Runs the XSD validation, then logs one Info line with the count followed by one Error
		/// line per message; an empty list logs nothing. Messages for a null event, a failed
		/// serialization or a missing XSD come back as ordinary entries and are logged the same
		/// way.
		/// </summary>
		public static void LogarErrosXSD(IEventoEsocial evt, EnumVersaoLayout versaoDoLayout)
		{
			List<string> errosValidacao = new List<string>();
			errosValidacao.AddRange(ValidarXMLContraXSD(evt, versaoDoLayout));

			if (errosValidacao.Count > 0)
			{
				logger.Info($"Foram encontrados {errosValidacao.Count} erros ao validar o XML com o XSD:");

				foreach (var erro in errosValidacao)
					logger.Error(" - " + erro);
			}
		}

		/// <summary>
		/// Reads a property by name through ReflectionUtils and unboxes it. A null value gives
		/// DateTime.MinValue, while a value of any other type throws InvalidCastException.
		/// </summary>
		public static DateTime ObterDataFromReflection(IEventoEsocial evento, string nomePropriedade)
		{
			DateTime dataRetorno = DateTime.MinValue;

			var propriedade = ReflectionUtils.GetPropertyValue(evento, nomePropriedade);

			if (propriedade != null)
				dataRetorno = (DateTime)propriedade;

			return dataRetorno;
		}

		/// <summary>
		/// Returns a one-message list at the first problem found before schema validation: a null
		/// event, an empty serialization or a missing XSD resource. Otherwise it sends the
		/// serialized XML, the event's XSD text and the version's resource namespace to
		/// XSDValidator and returns its messages. An empty list means no errors were reported.
		/// </summary>
		public static List<string> ValidarXMLContraXSD(IEventoEsocial evento, EnumVersaoLayout versao)
		{
			List<string> lstRetorno = new List<string>();

			if (evento == null)
			{
				lstRetorno.Add("Não é possível validar este evento pois ele está nulo.");
				return lstRetorno;
			}

			string xmlEvento = XMLHelper.Serialize(evento);

			if (String.IsNullOrWhiteSpace(xmlEvento))
			{
				lstRetorno.Add("Não é possível validar este evento pois ele ocorreu um erro durante a serialização.");
				return lstRetorno;
			}

			string xsdDoEvento = ResourceHelper.GetXSDResource(evento);

			if (String.IsNullOrWhiteSpace(xsdDoEvento))
			{
				lstRetorno.Add("Não é possível validar este evento pois não foi possível localizar o XSD referente à este evento.");
				return lstRetorno;
			}

			var xsdValidator = new XSDValidator();
			lstRetorno.AddRange(xsdValidator.ObterCriticasXSD(xmlEvento, xsdDoEvento, EventoUtils.ObterXSDResourceNamespace(versao)));

			return lstRetorno;
		}

		/// <summary>
		/// Only a boxed int is examined: 28002, 28003 and 28004 give "S", and every other int,
		/// including 28001, gives "N". Any other type, such as a long or a string with the same
		/// digits, also gives "N".
		/// </summary>
		public static string ValidaCargoAcumulavel(object acumCargo)
		{

			if (acumCargo is Int32)
			{
				switch ((int)acumCargo)
				{
					case 28002:
					case 28003:
					case 28004:
						return "S";
					case 28001:
						return "N";
					default:
						return "N";
				}
			}

			return "N";
		}

		/// <summary>
		/// tpProv is dynamic, so the IsNullOrEmpty call is bound at run time and expects a string
		/// or null; any other runtime type throws a binder exception. Null or empty gives 0, and
		/// any other string must be numeric, or Convert.ToInt32 throws FormatException.
		/// </summary>
		public static int RetornarTipoProvimento(dynamic tpProv)
		{
			int tipoProv = 0; 

			if (!String.IsNullOrEmpty(tpProv))
			{
				tipoProv = Convert.ToInt32(tpProv);
				return tipoProv;
			}

			return tipoProv;
		}

	}
}
