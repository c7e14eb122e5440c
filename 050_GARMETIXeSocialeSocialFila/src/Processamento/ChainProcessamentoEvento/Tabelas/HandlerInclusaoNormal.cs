using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas
{
    public class HandlerInclusaoNormal : HandlerTabelasBase
    {
        /// <summary>
        /// The checks run in order and any match sends the inclusion as is; only inclusions of
        /// register-table events are considered.
        /// </summary>
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (EventoUtils.EhEventoDeTabelas(eventoNaFila.TipoEvento) && eventoNaFila.Operacao_evento == EnumOperacaoEvento.Inclusao)
            {
                //Condição para enviar evento de inclusão normalmente para o comunicador
                if (!EventoExisteNoComunicador(eventoNaFila))
                    return true;

                //Caso evento anterior exista e inccorreto e seu evento que o retificou foi rejeitado, envia evento pendente para comunicador.
                if (EventoAnteriorIncorretoESemRecibo(eventoNaFila))
                    return true;

                //Caso evento seja uma alteração apenas na iniValid, irá mandar como inclusao normal para comunicador, 
                //Pois não irá ser possivel incluir este evento haja vista que ele existe.
                //Ex: Evento existe portanto será enviado para o comunicador um evento de exclusão logico para ser excluido, após ser excluido 
                //será enviado para o comunicador o evento de inclusão passado.
                if (EhInclusaoNaNovaCompetencia(eventoNaFila))
                    return true;

                //Caso o evento anterior seja uma exclusão (do tipo de tabela excluido realmente no comunicador), será enviado como uma nova inclusão, pois a inclusao anterior não existe mais.
                if (UltimoEventoEhUmaExclusaoEfetivada(eventoNaFila))
                    return true;
            }
            // When no check matches, the event is left to a later handler in the chain, such as
            // the conversion of an inclusion into an alteration.
            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }
            base.Processar(eventoNaFila);
        }

        /// <summary>
        /// True only when the previous event exists in the transmission service as an inclusion or
        /// alteration and the iniValid differs. The status of the previous event is not checked.
        /// </summary>
        private bool EhInclusaoNaNovaCompetencia(EventoNaFila eventoNaFila)
        {
            var eventoAnteriorExisteComunicador = EventoExisteNoComunicador(eventoNaFila);

            EnumOperacaoEvento[] operacoes_Inclusao_Alteracao = { EnumOperacaoEvento.Inclusao, EnumOperacaoEvento.Alteracao };
            // Alterar is accepted here, but callers only reach this method with Incluir.
            var eventoAtualEhDoTipoInclusao = operacoes_Inclusao_Alteracao.Contains(eventoNaFila.Operacao_evento);

            //Condição para enviar evento de inclusão normalmente para o comunicador confere se o evento anterior foi enviado para o Comunicador
            var eventoAnteriorFoiEnviadoPara_Comunicador = eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.INCLUSAO || eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.ALTERACAO;

            var eventoAtualEhUmaInclusaoDeNovaCompetenciaDeTabela = HouveAlteracaoDeIniValid(eventoNaFila);
            //Condição para enviar evento de inclusão normalmente para o comunicador
            if (eventoAnteriorExisteComunicador && eventoAtualEhDoTipoInclusao && eventoAnteriorFoiEnviadoPara_Comunicador
                && eventoAtualEhUmaInclusaoDeNovaCompetenciaDeTabela)
                return true;

            return false;
        }
    }
}
