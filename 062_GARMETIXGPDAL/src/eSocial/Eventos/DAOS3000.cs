/*
 * Turns an exclusion request key into a list of dynamic event objects, one per queued event to be
 * excluded. ObterDadosEvento picks an exclusion processor by the key's event type and asks it for
 * the queued events. For each one it builds header parts through base-class helpers keyed by the
 * company code. It also adds an infoExclusao block whose worker identification is read from that
 * event's stored XML.
 */
using System.Collections.Generic;
using Dapper;
using GARMETIX.eSocial.GP.DAL;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using GARMETIX.GP.DAL.Eventos.Exclusao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.GP.DAL.eSocial.Eventos
{
    /// <summary>
    /// T must derive from ChaveEventoBaseGP, so the key exposes the EnumEvento and CdEmpresa values
    /// read in ObterDadosEvento.
    /// </summary>
    public class DAOS3000<T> : DAOEventosTabelaGP where T : ChaveEventoBaseGP
    {
        public IConexoesGP ConexoesGP { get; set; }
        /// <summary>
        /// Handed to every processor that ObterProcessador creates; the base constructor receives
        /// only conexoesGP.
        /// </summary>
        public IConexoesExtrator ConexoesExtrator { get; set; }

        public DAOS3000(IConexoesGP conexoesGP, IConexoesExtrator conexoesExtrator) : base(conexoesGP)
        {
            ConexoesGP = conexoesGP;
            ConexoesExtrator = conexoesExtrator;
        }

        /// <summary>
        /// S2200, S2230, S2300 and S2231 get dedicated subclasses, and any other type falls back to
        /// ProcessarExlcusaoBase, so the result is never null. A new instance is created on each
        /// call.
        /// </summary>
        private ProcessarExlcusaoBase ObterProcessador(EnumEvento tipoEvento)
        {
            ProcessarExlcusaoBase processamento = null;

            switch (tipoEvento)
            {
                case EnumEvento.S2200:
                    processamento = new ProcessarExlcusaoS2200(ConexoesExtrator);
                    break;
                case EnumEvento.S2230:
                    processamento = new ProcessarExlcusaoS2230(ConexoesExtrator);
                    break;
                case EnumEvento.S2300:
                    processamento = new ProcessarExlcusaoS2300(ConexoesExtrator);
                    break;
                case EnumEvento.S2231:
                    processamento = new ProcessarExlcusaoS2231(ConexoesExtrator);
                    break;
                default:
                    processamento = new ProcessarExlcusaoBase(ConexoesExtrator);
                    break;
            }
            return processamento;
        }

        /// <summary>
        /// An empty processor result yields an empty list. id, ideEvento and ideEmpregador are
        /// computed again for every item.
        /// </summary>
        public virtual List<object> ObterDadosEvento(T chave)
        {
            var tipoEvento = chave.EnumEvento;
            var evtsASeremExcluidos = ObterProcessador(tipoEvento).ObterEventosASeremExcluidos(chave);

            List<object> evtsASeremExcluidosJson = new List<object>();

            foreach (var item in evtsASeremExcluidos)
            {
                dynamic evt = new ExpandoCustom();

                evt.id = ObterIdEvento(chave.CdEmpresa);

                evt.ideEvento = ObterIdeEvento(chave.CdEmpresa);

                evt.ideEmpregador = ObterIdeEmpregador(chave.CdEmpresa);

                evt.infoExclusao = ObterInfoExclusao(item);
                // Carries the excluded item's ID and event type along with the payload, so later
                // steps can link it to the queued event.
                evt.IdExcluidoPorEste3000 = item.ID;
                evt.EventoSerExclido = tipoEvento;

                evtsASeremExcluidosJson.Add(evt);
            }

            return evtsASeremExcluidosJson;
        }

        private dynamic ObterInfoExclusao(EventoNaFila evento)
        {
            dynamic infoExclusao = new ExpandoCustom();

            infoExclusao.tpEvento = evento.TipoEvento.FormatarNomeEventoEsocial();
            infoExclusao.nrRecEvt = "000000000000000000";
            infoExclusao.ideTrabalhador = ObterIdeTrabalhador(evento);
            infoExclusao.ideFolhaPagto = null;

            return infoExclusao;
        }


        /// <summary>
        /// Each identifier is added only when its XML tag has a non-blank value, so an absent tag
        /// leaves that property off the object entirely.
        /// </summary>
        private dynamic ObterIdeTrabalhador(EventoNaFila evento)
        {
            dynamic ideTrabalhador = new ExpandoCustom();

            var cpfTrab = XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "cpfTrab");
            var nisTrab = XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "nisTrab");

            if (!string.IsNullOrWhiteSpace(cpfTrab))
                ideTrabalhador.cpfTrab = FormatUtils.FormataCPF(cpfTrab, true);

            if (!string.IsNullOrWhiteSpace(nisTrab))
                ideTrabalhador.nisTrab = nisTrab;

            return ideTrabalhador;
        }

        /// <summary>
        /// Returns fixed values and does not read from any connection.
        /// </summary>
        public dynamic ObterDadosIdeFolhaPagamento()
        {
            dynamic ideFolhaPagto = new ExpandoCustom();

            ideFolhaPagto.indApuracao = 1;
            ideFolhaPagto.perApur = "2018-07";

            return ideFolhaPagto;
        }
    }
}
