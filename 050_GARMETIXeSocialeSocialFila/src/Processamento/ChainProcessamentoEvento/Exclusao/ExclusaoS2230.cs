/*
 * Holds back the S-3000 exclusion of an S-2230 absence event while other exclusions must go first.
 * If either check finds blocking work, the current queue entry is set back to
 * ProcessamentoPendente and the base exclusion is skipped; otherwise ExclusaoS3000Base processes
 * it.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using System;
using System.Data;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao
{
    //Responsavel por efetuar o Processamento da inclusao de eventos para exclusãO de eventos de Trabalhador
    public class ExclusaoS2230 : ExclusaoS3000Base
    {
        public override void ProcessarExclusao(EventoNaFila eventoNaFila, EventoNaFila eventoASerExcluido)
        {
            // Verificando se o evento a ser excluido é o de início e existe um evento posterior de um retorno para esse afastamento
            if (ehInicioePossuiRetornoaSerExcluido(eventoASerExcluido))
            {
                // Returning skips base.ProcessarExclusao, so nothing is excluded in this pass.
                this.DAOFila.UpdateStatus(eventoNaFila, StatusEventoFilaESocial.ProcessamentoPendente);
                return;
            }
            if (TemEventoMaisNovoQueEsteComMesmaChave(eventoNaFila, eventoASerExcluido))
            {
                this.DAOFila.UpdateStatus(eventoNaFila, StatusEventoFilaESocial.ProcessamentoPendente);
                return;
            }
            base.ProcessarExclusao(eventoNaFila, eventoASerExcluido);
        }

        private bool ehInicioePossuiRetornoaSerExcluido(EventoNaFila eventoASerExcluido)
        {
            if (!eventoASerExcluido.TipoEvento.Equals(EnumEvento.S2230))
            {
                return false;
            }

            var chaveS2230 = EventoUtils.ObterChavePorEvento<ChaveS2230>(eventoASerExcluido.Chave_Evento);
            string endAfast = "iniAfastamento";
            // Only a start-only event counts: its XML has iniAfastamento but no fimAfastamento. An
            // event with both tags is not treated as a start.
            if (eventoASerExcluido.Xml_Evento.Contains(endAfast) && !eventoASerExcluido.Xml_Evento.Contains("fimAfastamento"))
            {
                // Takes the worker's S-3000 entries for the same inscription, matricula and
                // contract, leaving out excluded, obsolete and regenerated ones.
                var filaS3000 = operacoesFila.ObterEventosPorMatricula(chaveS2230.TpInsc, chaveS2230.NrInsc, chaveS2230.CdMatricula, chaveS2230.SqContrato, EnumEvento.S3000.ToString())
                       .Where(p => !p.EhEventoExcluidoOuObsoleto && !p.EhEventoRegerado).ToList();
                foreach (var s3000 in filaS3000)
                {
                    var eventoNaFila = this.DAOFila.Get(s3000.ID_Evento_Origem);
                    // Loads the event each S-3000 points to through ID_Evento_Origem. Only
                    // return-only targets (fimAfastamento without iniAfastamento) are checked, and
                    // the first one for which PossuiS3000ASerExcluido is true blocks the start's
                    // exclusion.
                    if (!eventoNaFila.Xml_Evento.Contains(endAfast) && eventoNaFila.Xml_Evento.Contains("fimAfastamento"))
                    {
                        var possuiS3000Aserexcluido = PossuiS3000ASerExcluido(s3000);
                        if (possuiS3000Aserexcluido)
                        {
                            return true;
                        }
                    }
                }

            }
            return false;

        }
        private bool TemEventoMaisNovoQueEsteComMesmaChave(EventoNaFila eventoNaFilaS3000, EventoNaFila eventoASerExcluido)
        {
            var chave = JSONHelper.Deserialize<ChaveS2230>(eventoNaFilaS3000.Chave_Evento);
            var eventosExclusao = operacoesFila.ObterEventosDeExclusaoPorChave(chave, 0, "");
            // Counts exclusion entries for the key that are pending, processing or regenerated and
            // have a higher ID_Evento_Origem. For example, this entry's origin 100 and another
            // pending entry with 120 give a count of 1, so the result is true.
            var mesmaChaves = eventosExclusao.Where(ev => (ev.EhEventoPendente || ev.EhEventoProcessando || ev.EhEventoRegerado) && ev.ID_Evento_Origem > eventoNaFilaS3000.ID_Evento_Origem).Count();
            return mesmaChaves > 0;
        }
    }
}
