using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas
{
    /// <summary>
    /// This handler gates all table events and can stop the chain before the handlers that send
    /// events run.
    /// </summary>
    public class HandlerValidarProcessamentoTabelas : HandlerTabelasBase
    {
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (EventoUtils.EhEventoDeTabelas(eventoNaFila.TipoEvento))
            {
                return true;
            }
            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                //Casoo evento atual seja de tabela e o evento anterior a ele ainda não tenha sido processado, será necessario cancelar o processamento do atual e aguardar o anterior processamento.
                if (DeveAguardarComunicadorProcessar(eventoNaFila))
                {
                    // Requeues the event while the previous event is pending or failed in the
                    // transmission service, which keeps events with the same key in order. The
                    // return skips every later handler.
                    operacoesFilaGP.VoltarEventoParaFila(eventoNaFila);
                    return;
                }

                //Caso o evento seja uma exclusão e o tipo do evento anterior do tipo de tabela enviado for exclusão, 
                //não será efetuado o envio desta exclusão pois ela ja foi efetuada e o evento anterior ja está excluido
                if (DeveIgnorarExclusao(eventoNaFila))
                {
                    // Skips a deletion whose previous event is already a confirmed deletion,
                    // because a second deletion would have nothing to remove.
                    operacoesFilaGP.AlterarStatusParaIgnorado(eventoNaFila);
                    return;
                }
            }
            base.Processar(eventoNaFila);
        }

        //Caso exista e o status seja pendente/falha será necessario aguardar o comunicador processar este evento para continuar processando a fila
        private bool DeveAguardarComunicadorProcessar(EventoNaFila eventoNaFila)
        {
            // Only the Pendente and Falha states block the event; a rejected or confirmed previous
            // event lets processing continue.
            if (EventoExisteNoComunicador(eventoNaFila) && (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.ABERTO || eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.INCORRETO))
                return true;
            return false;
        }

        //Caso a exclusão seja exclusão deixa o processamento seguir normalmente
        //Caso o tipo do evento anterior não exista no COMUNICADOR, não sera passado exclusão vazia para o comunicador, atualizará o status aqui e finalmente enviará o de inclusão corrigido posteriomente.
        //Caso o evento anterior do COMUNICADOR tenha operação diferente de exclusão, envia a exclusão offline
        //Caso a inclusão anterior tenha sido inválida, deixa passar para a lógica do HandlerS1XXX correspondente
        //Aqui cobrimos todos os casos de VALIDAÇÃO DE INCLUSÃO de evento de tabela, ou seja, caso esáteja certo enviara inclusões ou exclusões normalmente para o comunicador.
        private bool DeveIgnorarExclusao(EventoNaFila eventoNaFila)
        {
            //Caso evento seja de exclusão, o evento anterior exista no comunicador, o evento anterior seja uma exclusão e a mesma tenha tido status de sucesso, não será enviado para o comunicador haja vista
            //que não existe o tipo de tabela de exclusão no COMUNICADOR.
            if (eventoNaFila.Operacao_evento == EnumOperacaoEvento.Exclusao && EventoExisteNoComunicador(eventoNaFila) && eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.EXCLUSAO
                && eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO)
            {
                return true;
            }
            return false;
        }
    }
}
