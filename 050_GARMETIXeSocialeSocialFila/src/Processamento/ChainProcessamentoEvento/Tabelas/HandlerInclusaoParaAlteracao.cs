/*
 * Turns a table-event inclusion into an alteration when the same key already exists at the
 * comunicador. PodeProcessar accepts the event only when the previous event was sent as an
 * inclusion or alteration, is confirmed CORRETO, and has the same iniValid. When accepted,
 * Processar marks the event as regenerated and asks the matching Operacoes_S1xxx class to build an
 * alteration for the key. The iniValid rule is the opposite of HandlerInclusaoNormal's
 * new-competence case, so one inclusion does not satisfy both.
 */
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1000;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1005;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1010;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1020;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1070;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas
{
    //Responsavel por efetuar o Processamento da inclusao de tabelas para alteracao da tabela
    //Ex: Se uma tabela ja existe no comunicador, será alterado o status deste evento regerado para buscar ele do COMUNICADOR
    //e enviar com operação de alteração normalmente para o comunicador
    public class HandlerInclusaoParaAlteracao : HandlerTabelasBase
    {
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            // Only inclusions of table events qualify; exclusions and alterations return false at
            // the end.
            if (EventoUtils.EhEventoDeTabelas(eventoNaFila.TipoEvento) && eventoNaFila.Operacao_evento == EnumOperacaoEvento.Inclusao)
            {
                //Caso o evento anterior não exista no comunicador, não sera possivel processar este evento, logo pula ele
                if (!EventoExisteNoComunicador(eventoNaFila))
                    return false;

                // These reads of EventoAnteriorNaFila.EventoNoComunicador happen only after the
                // existence check above has passed.
                var eventoAnteriorFoiEnviadoPara_ComunicadorOuPendente = eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.INCLUSAO || eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.ALTERACAO;
                var eventoAnteriorJaConfirmado = eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO;
                // If iniValid changed, the event is a new competence and is rejected here; an
                // unchanged iniValid means the existing record has to be altered.
                var eventoAtualNaoMudaIniValidEventoAnterior = !HouveAlteracaoDeIniValid(eventoNaFila);
                
                if (eventoAnteriorFoiEnviadoPara_ComunicadorOuPendente && eventoAnteriorJaConfirmado && eventoAtualNaoMudaIniValidEventoAnterior)
                    return true;
            }

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                // The status is set to regenerated before the switch. A Nm_Evento that matches no
                // case is still left regenerated, with no alteration built.
                operacoesFilaGP.AlterarStatusParaRegerado(eventoNaFila);

                // ToUpper makes the match case-insensitive, so "s1010" selects the S1010 branch.
                // The names are compared without a hyphen.
                switch (eventoNaFila.Nm_Evento.ToUpper())
                {
                    case "S1000":
                        // Each branch follows the same steps: build the operations object from the
                        // GP connection's INI path, deserialize the key, overwrite its
                        // VersaoLayout with the current layout version, and call Alterar with this
                        // event's ID. The cast fails if ConexoesGP is not a ConexoesGARMETIX.
                        var operacoes_EvtTabEmpregador = new Operacoes_S1000(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
                        var chaveEvtTabEmpregador = EventoUtils.ObterChavePorEvento<ChaveS1000>(eventoNaFila.Chave_Evento);
                        chaveEvtTabEmpregador.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_EvtTabEmpregador.Alterar(chaveEvtTabEmpregador, eventoNaFila.ID);

                        break;

                    case "S1005":

                        var operacoes_EvtTabEsta = new Operacoes_S1005(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
                        var chaveEvtTabEsta = EventoUtils.ObterChavePorEvento<ChaveS1005>(eventoNaFila.Chave_Evento);
                        chaveEvtTabEsta.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_EvtTabEsta.Alterar(chaveEvtTabEsta, eventoNaFila.ID);

                        break;

                    case "S1010":

                        var operacoes_S1010 = new Operacoes_S1010(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
                        var chaveEvtTabRubrica = EventoUtils.ObterChavePorEvento<ChaveS1010>(eventoNaFila.Chave_Evento);
                        chaveEvtTabRubrica.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_S1010.Alterar(chaveEvtTabRubrica, eventoNaFila.ID);

                        break;
                    case "S1020":
                        var operacoes_EvtTabLotacao = new Operacoes_S1020(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
                        var chaveEvtTabLotacao = EventoUtils.ObterChavePorEvento<ChaveS1020>(eventoNaFila.Chave_Evento);
                        chaveEvtTabLotacao.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_EvtTabLotacao.Alterar(chaveEvtTabLotacao, eventoNaFila.ID);

                        break;

                    case "S1070":
                        var operacoes_EvtTabProcesso = new Operacoes_S1070(((ConexoesGARMETIX)ConnectionFactory.ConexoesGP).CaminhoINI);
                        var chaveEvtTabProcesso = EventoUtils.ObterChavePorEvento<ChaveS1070>(eventoNaFila.Chave_Evento);
                        chaveEvtTabProcesso.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_EvtTabProcesso.Alterar(chaveEvtTabProcesso, eventoNaFila.ID);

                        break;
                }

            }
            // base.Processar is called whether or not this handler acted, so the event always
            // moves on in the chain.
            base.Processar(eventoNaFila);
        }

    }
}
