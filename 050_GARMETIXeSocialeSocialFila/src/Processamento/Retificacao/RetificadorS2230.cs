/*
 * Retifies an S2230 leave event. It looks for the latest completed S2230 with the same
 * registration, contract, leave start and company. If that event carried leave reason 01 and the
 * current one carries 03, or the reverse, it takes the earlier event's receipt from the
 * communicator. It writes that receipt into the current event's nrRecibo, re-serializes and saves
 * the row, and sends it directly. Otherwise the base retification flow runs.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.eSocialFila.Operacoes.S2230;
using GARMETIX.GP.Utils;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.Retificacao
{
    public class RetificadorS2230 : RetificadorBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        public override void Retificar(EventoNaFila eventoNaFila)
        {
            string recibo = ObterReciboEventoAnteriorComMotivo01ou03(eventoNaFila);

            // An empty or whitespace receipt means no 01/03 pair was found.
            if (!String.IsNullOrWhiteSpace(recibo))
            {
                EventoNaFila evtRetificacao = eventoNaFila;
                AtualizarNrRecibo(ref evtRetificacao, recibo);

                operacoesFilaGP.EnviarParaComunicador(evtRetificacao);
            }
            else
            {
                base.Retificar(eventoNaFila);
            }
        }



        /// <summary>
        /// Sets evtAfastTemp.ideEvento.nrRecibo by reflection, then re-serializes so Xml_Evento
        /// matches the updated object before the row is saved; errors are logged and rethrown.
        /// </summary>
        protected override void AtualizarNrRecibo(ref EventoNaFila evtRetificacao, string recibo)
        {
            try
            {
                object eventoReintegracao = ReflectionUtils.SetPropertyValue(evtRetificacao.Evento, "evtAfastTemp.ideEvento.nrRecibo", recibo);
                evtRetificacao.Evento = (EventoBase)eventoReintegracao;

                evtRetificacao.Xml_Evento = XMLHelper.Serialize<EventoBase>(evtRetificacao.Evento);

                daoFila.Update(evtRetificacao);
            }
            catch (Exception ex)
            {
                logger.Error(ex);
                throw ex;
            }
        }

        /// <summary>
        /// The leave type defaults to Afastamento. When codMotAfast is present it is parsed as an
        /// integer, so "03" becomes 3, and mapped through BuscarTipoAfastamentoTemporario; a
        /// non-numeric value makes int.Parse throw.
        /// </summary>
        protected override void RegerarEvento(EventoNaFila evtRetificacao)
        {
            Operacoes_S2230 operacoes_s2230 = new Operacoes_S2230(ConnectionFactory.ConexoesGP.CaminhoINI);

            ChaveS2230 chaveS2230 = (ChaveS2230)evtRetificacao.Chave;

            TipoGeracaoAfastTemporario tipoEvento = TipoGeracaoAfastTemporario.Afastamento;

            var filaAfastamento = ReflectionUtils.GetPropertyValue(evtRetificacao.Evento, "evtAfastTemp.infoAfastamento.iniAfastamento.codMotAfast");
            if (filaAfastamento != null)
            {
                tipoEvento = EventoUtils.BuscarTipoAfastamentoTemporario(int.Parse(filaAfastamento.ToString()));
            }

            operacoes_s2230.Retificar(chaveS2230, evtRetificacao.ID, tipoEvento, false);
        }

        private string ObterReciboEventoAnteriorComMotivo01ou03(EventoNaFila eventoAtualNaFila)
        {
            string recibo = string.Empty;

            ChaveS2230 chave2230 = (ChaveS2230)eventoAtualNaFila.Chave;

            string cd_motivo_atual = XMLHelper.RecuperarValorTagXml(eventoAtualNaFila.Xml_Evento, "codMotAfast");

            // Candidates are S2230 queue events with the same four key fields and status
            // EnvioConcluido.
            List<EventoNaFila> eventosAnteriores =
                daoFila.ObterPorTipoEventos(EnumEvento.S2230, 0, "")
                .Where(c => ((ChaveS2230)c.Chave).CdMatricula == chave2230.CdMatricula
                    && ((ChaveS2230)c.Chave).SqContrato == chave2230.SqContrato
                    && ((ChaveS2230)c.Chave).dtInicioAfastamento == chave2230.dtInicioAfastamento
                    && ((ChaveS2230)c.Chave).CdEmpresa == chave2230.CdEmpresa
                    && c.Status == StatusEventoFilaESocial.EnvioConcluido
                )
                .ToList();

            if (eventosAnteriores.Count > 0)
            {
                // The last candidate, in the order the DAO returns them, is taken as the previous
                // event; an empty list leaves the receipt empty.
                EventoNaFila eventoAnterior = eventosAnteriores.Last();

                string cd_motivo_anterior = XMLHelper.RecuperarValorTagXml(eventoAnterior.Xml_Evento, "codMotAfast");

                // Only a swap from 01 to 03 or from 03 to 01 qualifies; current 01 with previous
                // 01 leaves the receipt empty.
                bool escolhaCorreta = (cd_motivo_atual == "01" && cd_motivo_anterior == "03") ||
                                      (cd_motivo_atual == "03" && cd_motivo_anterior == "01");

                if (escolhaCorreta)
                {
                    // The receipt comes from the communicator's status for the earlier event's
                    // Id_xml_evento, not from the queue row.
                    EventoNoComunicador afastamentoRetorno = apiComunicador.ConsultarStatusEvento(eventoAnterior.Id_xml_evento);
                    recibo = afastamentoRetorno.receipt;
                }
            }

            return recibo;
        }
    }
}
