/*
 * Handles table-event alterations that must be regenerated as a new inclusion rather than sent as
 * an alteration. PodeProcessar tries four cases in order: iniValid changed after a successful
 * inclusion or alteration, a failed initial load, a successful exclusion that needs reinclusion,
 * or an obsolete previous inclusion. It records in _ehEventoCargaInicial whether the initial-load
 * case matched. Processar re-runs that check, marks the queue row Processando, then regenerates
 * the event through the Operacoes class for its type, passing the initial-load flag and the queue
 * ID.
 */
using System;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.AcessoDados.ConnFactory;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1000;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1005;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1010;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1020;
using GARMETIX.eSocial.eSocialFila.Operacoes.S1070;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas
{
    public class HandlerAlteracaoParaInclusao : HandlerTabelasBase
    {
        /// <summary>
        /// Set to true only by the failed-initial-load branch of PodeProcessar and read by
        /// Processar when it calls Incluir, so PodeProcessar must run before the switch, as
        /// Processar does.
        /// </summary>
        private bool _ehEventoCargaInicial = false;
       
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            //Evento de Tabelas - Altermação

            if (EventoUtils.EhEventoDeTabelas(eventoNaFila.TipoEvento) && eventoNaFila.Operacao_evento == EnumOperacaoEvento.Alteracao)
            {
                // Checked first, so an event that also matches a later case is treated as an
                // iniValid change and _ehEventoCargaInicial is not touched.
                if (DeveGerarInclusaoPoisAltereouIniValid(eventoNaFila))
                {
                    //registro alterado, iniValid alterado e houve algum envio de inc/cut/alt para o comunicador.
                    return true;
                }
                else if (EhUmaCargaInicialQueFalhou(eventoNaFila))
                {
                    //registro alterado, nao existe no comunicador, ultimo envio no comunicador falha.
                    _ehEventoCargaInicial = true;
                    return true;
                }
                else if (HouveUmaExclusaoEPrecisaReincluirOEvento(eventoNaFila))
                {
                    return true;
                }               
                else if (InclusaoObsoleta_EnviarAlteracaoComoInclusao(eventoNaFila))
                {
                    return true;
                }
            }

            // Non-table events, operations other than Alteracao, and alterations that match no
            // case all end here.
            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            if (PodeProcessar(eventoNaFila))
            {
                DAOFila daoFila = new DAOFila(ConnectionFactory.ConexoesExtrator.BancoExtrator);

                // The status is saved before any regeneration, so the row shows Processando even
                // for names with no case below, such as S2200.
                eventoNaFila.Status = StatusEventoFilaESocial.Processando;
                daoFila.Update(eventoNaFila);

                // Compared upper-cased, so s1000 and S1000 take the same branch; names not listed
                // get no regeneration.
                switch (eventoNaFila.Nm_Evento.ToUpper())
                {
                    case "S2200":
                        //nao processa agr. vai no handler S2200
                        break;
                    // Each case follows the same steps: parse that type's key from Chave_Evento,
                    // stamp the current layout version on it, and call Incluir with the
                    // initial-load flag and this queue row's ID.
                    case "S1000":
                        Operacoes_S1000 operacoes_s1000 = new Operacoes_S1000(ConnectionFactory.ConexoesGP.CaminhoINI);

                        ChaveS1000 chaveS1000 = EventoUtils.ObterChavePorEvento<ChaveS1000>(eventoNaFila.Chave_Evento);
                        chaveS1000.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_s1000.Incluir(chaveS1000, _ehEventoCargaInicial, eventoNaFila.ID);

                        break;
                    case "S1005":
                        Operacoes_S1005 operacoes_s1005 = new Operacoes_S1005(ConnectionFactory.ConexoesGP.CaminhoINI);

                        ChaveS1005 chaveS1005 = EventoUtils.ObterChavePorEvento<ChaveS1005>(eventoNaFila.Chave_Evento);
                        chaveS1005.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_s1005.Incluir(chaveS1005, _ehEventoCargaInicial, eventoNaFila.ID);
                        break;

                    case "S1010":
                        Operacoes_S1010 operacoes_s1010 = new Operacoes_S1010(ConnectionFactory.ConexoesGP.CaminhoINI);

                        ChaveS1010 chaveS1010 = EventoUtils.ObterChavePorEvento<ChaveS1010>(eventoNaFila.Chave_Evento);
                        chaveS1010.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_s1010.Incluir(chaveS1010, _ehEventoCargaInicial, eventoNaFila.ID);
                        break;

                    case "S1020":
                        Operacoes_S1020 operacoes_s1020 = new Operacoes_S1020(ConnectionFactory.ConexoesGP.CaminhoINI);

                        ChaveS1020 chaveS1020 = EventoUtils.ObterChavePorEvento<ChaveS1020>(eventoNaFila.Chave_Evento);
                        chaveS1020.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_s1020.Incluir(chaveS1020, _ehEventoCargaInicial, eventoNaFila.ID);
                        break;
                    case "S1070":
                        Operacoes_S1070 operacoes_s1070 = new Operacoes_S1070(ConnectionFactory.ConexoesGP.CaminhoINI);

                        ChaveS1070 chaveS1070 = EventoUtils.ObterChavePorEvento<ChaveS1070>(eventoNaFila.Chave_Evento);
                        chaveS1070.VersaoLayout = eSocialFilaManager.ObterVersaoLayoutAtual();
                        operacoes_s1070.Incluir(chaveS1070, _ehEventoCargaInicial, eventoNaFila.ID);
                        break;
                }
            }

            // Runs after any regeneration and also when PodeProcessar was false.
            base.Processar(eventoNaFila);
        }

        /// <summary>
        /// Mirrors HandlerAlteracaoNormal's test, but with iniValid changed. It needs the event in
        /// the communicator and a previous INCLUSAO or ALTERACAO, and accepts only status CORRETO,
        /// not PROCESSAMENTO. Example: a previous ALTERACAO with CORRETO and a changed iniValid
        /// gives true; the same with PROCESSAMENTO gives false.
        /// </summary>
        private bool DeveGerarInclusaoPoisAltereouIniValid(EventoNaFila eventoNaFila)
        {
            if (!EventoExisteNoComunicador(eventoNaFila))
            {
                return false;
            }

            bool eventoAnteriorFiiCutAltera = (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.INCLUSAO) ||
                                             (eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.ALTERACAO);

            bool eventoAnteriorComSucesso = eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO;

            bool houveAlteracaoDeValidAte = HouveAlteracaoDeIniValid(eventoNaFila);

            return eventoAnteriorFiiCutAltera && eventoAnteriorComSucesso && houveAlteracaoDeValidAte;
        }

        /// <summary>
        /// Looks at the event's own communicator record, not the previous event's. It is true only
        /// when the event exists in the communicator and that record is an EXCLUSAO with status
        /// CORRETO; a null record gives false.
        /// </summary>
        private bool HouveUmaExclusaoEPrecisaReincluirOEvento(EventoNaFila eventoNaFila)
        {
            bool houveEvtIniValidAlterado = false;

            if (!EventoExisteNoComunicador(eventoNaFila))
            {
                return false;
            }

            if (eventoNaFila.EventoNoComunicador != null)
            {
                houveEvtIniValidAlterado = ((eventoNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.EXCLUSAO) &&
                                            (eventoNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO));
            }

            return houveEvtIniValidAlterado;
        }

        /// <summary>
        /// True when the event is absent from the communicator, the previous queued event is
        /// Obsoleto, and the operation is Alteracao; a null previous event gives false.
        /// </summary>
        private bool InclusaoObsoleta_EnviarAlteracaoComoInclusao(EventoNaFila eventoNaFila)
        {
            bool eventoAnteriorObsoleto = false;

            bool naoExisteNoComunicador = !EventoExisteNoComunicador(eventoNaFila);

            if (eventoNaFila.EventoAnteriorNaFila != null)
            {
                eventoAnteriorObsoleto = eventoNaFila.EventoAnteriorNaFila.Status == StatusEventoFilaESocial.Obsoleto;
            }

            bool eventoAtualAlteracao = eventoNaFila.Operacao_evento == EnumOperacaoEvento.Alteracao;

            return naoExisteNoComunicador && eventoAnteriorObsoleto && eventoAtualAlteracao;
        }
    }
}
