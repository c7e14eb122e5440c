/*
 * Turns raw records for event 2231 at layout v_S_01_00_00 into layout objects. Processar first
 * checks the event and version, then prepares the records by splitting them into start and
 * termination entries, and finally builds one layout object per prepared entry through
 * MontarEvento and its Preencher helpers. The first record's HeCargaInicial flag picks the
 * preparation path. Each start entry is a clone with a new Id from the database, while the
 * original record becomes the termination entry.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.GP.DAL;
using Layoutv_S_01_00_00 = GARMETIX.eSocial.Layouts.v_S_01_00_00;
using System.Linq;
using System.Collections.Generic;
using GARMETIX.GP.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2231
{
	internal class VersaoS1_00_00_Handler: HandlerLayoutNaoPeriodico
	{
		public override bool PodeProcessar(EnumEvento evento, EnumVersaoLayout versaoLayout)
		{
			// The enum is cast to int, so any EnumEvento member whose value is 2231 matches.
			return (int)evento == 2231 && versaoLayout == EnumVersaoLayout.v_S_01_00_00;
		}

		public override List<IEventoEsocial> Processar(List<object> eventosProcessar, EnumOperacaoEvento operacao, EnumEvento evento, EnumVersaoLayout versaoLayout)
		{
			if (!this.PodeProcessar(evento, versaoLayout))
			{
				// A mismatched event or version is handed to the base handler unchanged.
				return base.Processar(eventosProcessar, operacao, evento, versaoLayout);
			}
			List<IEventoEsocial> eventos = new List<IEventoEsocial>();

			// Only a non-null empty list returns early here; an empty list passed on would make
			// First() in HeEventoDeCargaInicial throw.
			if (eventosProcessar != null && !eventosProcessar.Any())
			{
				return eventos;
			}

			List<object> eventosPreparados = this.PrepararEventos(eventosProcessar);

			foreach (var evt in eventosPreparados)
			{
				// Preparation usually emits two entries per input record, so the output list is
				// typically about twice the input size.
				eventos.Add(this.MontarEvento(evt, versaoLayout));
			}

			return eventos;
		}

		public eSocial.Layouts.v_S_01_00_00.S2231.S2231 MontarEvento(dynamic dadosEvento, EnumVersaoLayout versaoLayout)
	{
			var evento = new eSocial.Layouts.v_S_01_00_00.S2231.S2231()
			{
				evtCessao = this.PreenchereSocialEvtCessao(dadosEvento, versaoLayout)
			};

			return evento;
		}

		private eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoIdeVinculo PreencherIdeVinculo(dynamic dadosEvento)
		{
			var ideVinculo = new eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoIdeVinculo();
			// The CPF is formatted only when present; otherwise cpfTrab stays unset on the layout
			// object.
			if (!String.IsNullOrEmpty(dadosEvento.ideVinculo.cpfTrab))
            {
				ideVinculo.cpfTrab = GARMETIX.GP.Utils.FormatUtils.FormataCPF(dadosEvento.ideVinculo.cpfTrab, true);
            }

			if (!String.IsNullOrEmpty(dadosEvento.ideVinculo.matricula))
			{
				ideVinculo.matricula = dadosEvento.ideVinculo.matricula;
			}

			return ideVinculo;
		}

		private eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoInfoCessaoIniCessao PreencherInfoIniCessao(
			dynamic dadosEvento)
		{
			var item = new eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoInfoCessaoIniCessao
			{
				cnpjCess = ((double)(dadosEvento.infoCessao.iniCessao.cnpjCess)).ToString().Trim().PadLeft(14, '0'),
				dtIniCessao = dadosEvento.infoCessao.iniCessao.dtIniCessao,
				respRemun = dadosEvento.infoCessao.iniCessao.respRemun
			};

			return item;
		}

		private eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoInfoCessaoFimCessao PreencherInfoFimCessao(dynamic dadosEvento)
		{
			var item = new eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoInfoCessaoFimCessao
			{
				dtTermCessao = dadosEvento.infoCessao.fimCessao.dtTermCessao
			};
			return item;
		}

		private eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoInfoCessao PreencherInfoCessoa(dynamic dadosEvento)
		{
			var item = new eSocial.Layouts.v_S_01_00_00.S2231.eSocialEvtCessaoInfoCessao
			{
				Tipo = dadosEvento.Tipo,
				iniCessao = this.PreencherInfoIniCessao(dadosEvento),
				fimCessao = this.PreencherInfoFimCessao(dadosEvento)
			};

			return item;
		}

		private Layoutv_S_01_00_00.S2231.eSocialEvtCessao PreenchereSocialEvtCessao(dynamic dadosEvento, EnumVersaoLayout versaoLayout)
		{
			var item = new Layoutv_S_01_00_00.S2231.eSocialEvtCessao
			{
				Id = this.PreencherId(dadosEvento),
				ideEvento = this.PreencherIdeEvento(dadosEvento, versaoLayout),
				ideEmpregador = this.PreencherIdeEmpregador(dadosEvento),
				ideVinculo = this.PreencherIdeVinculo(dadosEvento),
				infoCessao = this.PreencherInfoCessoa(dadosEvento)
			};

			return item;
		}

		private List<object> PrepararEventos(List<dynamic> eventosProcessar)
		{
			var eventos = new List<dynamic>();

			// The flag on the first record alone decides the path for the whole list.
			if (this.HeEventoDeCargaInicial(eventosProcessar))
			{
				eventos = this.PrepararEventosCargaInicial(eventosProcessar);
			}
			else
            {
				eventos = this.PrepararEventosNaoPeriodicos(eventosProcessar);
			}

			return eventos;
		}

		private List<dynamic> PrepararEventosCargaInicial(List<dynamic> eventos)
		{
			var ret = new List<dynamic>();

			foreach (var item in eventos.WithIndex())
			{
				var evento = item.Item1;
				var indice = item.Item2;
				// Only the record at index 0 whose start date falls on or before dtFolha is kept
				// as a single termination entry. For example, dtIniCessao on the 10th and dtFolha
				// on the 31st gives one entry, while a later start date produces both a start and
				// a termination entry.
				if (indice == 0 && evento.infoCessao.iniCessao.dtIniCessao <= evento.dtFolha)
                {
					evento.Tipo = eSocial.Layouts.TipoEventoCessao.TerminoCessao;
					ret.Add(evento);
				}
				else
                {
					ret.AddRange(this.CriarEventoInicioFimCessao(evento));
				}
			}

			return ret;
		}

		private List<dynamic> PrepararEventosNaoPeriodicos(List<dynamic> eventos)
		{
			var ret = new List<dynamic>();

			foreach (var evento in eventos)
			{
				ret.AddRange(this.CriarEventoInicioFimCessao(evento));
			}

			return ret;
		}

		private List<object> CriarEventoInicioFimCessao(dynamic evento)
		{
			List<dynamic> ret = new List<dynamic>();
			// The clone lets the start entry take its own Id and Tipo. The original record keeps
			// its Id and is reused as the termination entry.
			var eventoClonado = GPUtils.Clone(evento);

			// Each start entry gets its Id from a database lookup keyed by company code.
			eventoClonado.Id = this.ObterIdEvento((int)eventoClonado.cdEmpresa);
			eventoClonado.Tipo = eSocial.Layouts.TipoEventoCessao.InicioCessao;
			ret.Add(eventoClonado);

			evento.Tipo = eSocial.Layouts.TipoEventoCessao.TerminoCessao;
			ret.Add(evento);
			return ret;
		}

		private bool HeEventoDeCargaInicial(List<dynamic> eventos)
		{
			return eventos.First().HeCargaInicial;
		}

		private string ObterIdEvento(int cdEmpresa)
		{
			// A new DAO is created on every call, so each start entry costs its own lookup.
			var dao = new DAOEventosNaoPeriodicosGP(ConnectionFactory.ConexoesGP);
			return dao.ObterIdEvento(cdEmpresa);
		}
	}
}
