using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System.Collections.Generic;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns
{
    /// <summary>
    /// Marks an event ignored instead of sending it when the same content was already accepted.
    /// </summary>
    public class HandlerIgnorarEnvio : HandlerTabelasBase
    {
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            // A regra aqui é se existe um evento com itens idênticos no hash (esquema, numRecibo, numProcesso, nrInscEmpregador, dtInicio, cpfTrab, nis e matricula),
            // e além do mais se o evento atual na fila está usando o anterior dele.
            var _podeProcessar = true;

            var temEventoNaFila = daoFila.GetExisteEventoNaFila(eventoNaFila.hash, eventoNaFila.ID);
            var eventoAnteriorCorretoNoComunicador = EventoAnteriorEstaCorretoNoComunicador(eventoNaFila);

            // A duplicate hash alone is not enough; the earlier submission must also have
            // succeeded at the sending service.
            if (temEventoNaFila && eventoAnteriorCorretoNoComunicador)
            {
                _podeProcessar = false;
            }

            // This check overrides the duplicate rule and always skips the event when it matches.
            if (IgnorarEnvioQuandoDataIniMudouMasConteudoXMLEhIgual(eventoNaFila))
            {
                return false;
            }

            return _podeProcessar;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            // Events already ignored stop here, and the rest of the chain is not run for them.
            if (!DeveProcessar(eventoNaFila))
            {
                return;
            }

            if (!PodeProcessar(eventoNaFila))
            {
                // An ignored event is not passed on to later handlers.
                operacoesFilaGP.AlterarStatusParaIgnorado(eventoNaFila);
            }
            else
            {
                base.Processar(eventoNaFila);
            }
        }

        public bool DeveProcessar(EventoNaFila eventoNaFila)
        {
            return eventoNaFila.Status != StatusEventoFilaESocial.Ignorado;
        }

        // Não vai gerar s1010 novamente se não tem alteração no conteúdo do evento
        private bool IgnorarEnvioQuandoDataIniMudouMasConteudoXMLEhIgual(EventoNaFila eventoNaFila)
        {
            bool retorno = false;
            if (eventoNaFila.Evento.EnumEvento == EnumEvento.S1010 && HouveAlteracaoDeIniValid(eventoNaFila) && eventoNaFila.EventoAnteriorNaFila != null)
            {
                // dadosRubrica is left out of both hashes, so events that differ only in that tag
                // count as identical.
                var desconsiderarTags = new List<string>() { "dadosRubrica" };
                var hashAtual = EventoUtils.CalcularHashMD5(eventoNaFila.Xml_Evento, desconsiderarTags);
                var hashAnterior = EventoUtils.CalcularHashMD5(eventoNaFila.EventoAnteriorNaFila.Xml_Evento, desconsiderarTags);
                retorno = (hashAtual == hashAnterior);
            }

            return retorno;
        }
    }
}
