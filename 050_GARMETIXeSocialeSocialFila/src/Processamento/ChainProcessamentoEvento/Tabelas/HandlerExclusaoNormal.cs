using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersTabelas;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Tabelas
{
    public class HandlerExclusaoNormal : HandlerTabelasBase
    {
        public override bool PodeProcessar(EventoNaFila eventoNaFila)
        {
            if (EventoUtils.EhEventoDeTabelas(eventoNaFila.TipoEvento) && eventoNaFila.Operacao_evento == EnumOperacaoEvento.Exclusao)
            {
                // The iniValid rewrite runs before the existence check, so the queued XML is
                // changed and saved even when the deletion is later skipped.
                if (HouveAlteracaoDeIniValid(eventoNaFila))
                {
                    //Caso houver alteracao na iniValid será necessario mudar a data iniValid do evento de exclusão
                    //para enviar o evento corretamente para o comunicador.
                    //Ex: Evento anterior tem iniValid 2000-01, 
                    //Evento de exclusão deste evento tem iniValid 2020-01 e deve ser alterado respectivamente para 2000-01
                    //Pois se for enviado para o comunicador corrigido o eEmpregador fica sem o evento de tabela corrigido
                    //Irá apenas enviar a exclusão do evento errado enviado anteriormente
                    AlterarIniValidDoEventoDeExclusao(eventoNaFila);
                }

                //Caso o evento anterior não exista no comunicador, não ha o que ser excluido, logo pula o evento
                if (!EventoExisteNoComunicador(eventoNaFila))
                    return false;

                //Condição para enviar evento de exclusão da tabela normalmente para o comunicador normalmente
                var eventoAnteriorFoiEnviadoPara_ComunicadorOuPendente = eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.INCLUSAO || eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.EnumOperacao == OperacaoComunicador.ALTERACAO;
                // Only a confirmed inclusion or alteration is sent as a normal deletion; a
                // pending, failed or already-deleted previous event falls through and returns
                // false here.
                var eventoAnteriorJaConfirmado = eventoNaFila.EventoAnteriorNaFila.EventoNoComunicador.Status == StatusEventoComunicador.CORRETO;
                if (eventoAnteriorFoiEnviadoPara_ComunicadorOuPendente && eventoAnteriorJaConfirmado)
                    return true;
            }

            return false;
        }

        public override void Processar(EventoNaFila eventoNaFila)
        {
            // PodeProcessar is evaluated again here, so its side effects, such as the iniValid
            // rewrite and database update, happen on every call.
            if (PodeProcessar(eventoNaFila))
            {
                operacoesFilaGP.EnviarParaComunicador(eventoNaFila);
            }
            // The chain always continues after sending, so later handlers still see this event.
            base.Processar(eventoNaFila);
        }

        /// <summary>
        /// Replaces the deletion's iniValid tag with the one from the previous event. For example,
        /// a deletion dated 2020-01 over a previous event of 2000-01 gets
        /// &lt;iniValid&gt;2000-01&lt;/iniValid&gt;.
        /// </summary>
        private void AlterarIniValidDoEventoDeExclusao(EventoNaFila eventoNaFilaDeExclusao)
        {
            DateTime iniValidDoEventoNaFilaDeExclusao = DateTime.MinValue;
            DateTime iniValidDoEventoAnterior = DateTime.MinValue;
            string iniValidDoEventoNaFilaDeExclusao_String = string.Empty;
            string iniValidDoEventoAnterior_String = string.Empty;

            // The null check on the event does not guard the next block, which dereferences it
            // anyway.
            if (eventoNaFilaDeExclusao != null)
                iniValidDoEventoNaFilaDeExclusao = EventoUtils.RetornaDataInicioValidadeEvento(eventoNaFilaDeExclusao.Xml_Evento, (EnumEventosTabelas)eventoNaFilaDeExclusao.TipoEvento);

            if (eventoNaFilaDeExclusao.EventoAnteriorNaFila != null)
                iniValidDoEventoAnterior = EventoUtils.RetornaDataInicioValidadeEvento(eventoNaFilaDeExclusao.EventoAnteriorNaFila.Xml_Evento, (EnumEventosTabelas)eventoNaFilaDeExclusao.TipoEvento);

            // DateTime.MinValue marks a date that could not be read; the formatted string then
            // stays empty and no replacement is made.
            if (iniValidDoEventoNaFilaDeExclusao != DateTime.MinValue)
                iniValidDoEventoNaFilaDeExclusao_String = iniValidDoEventoNaFilaDeExclusao.ToString("yyyy-MM");

            if (iniValidDoEventoAnterior != DateTime.MinValue)
                iniValidDoEventoAnterior_String = iniValidDoEventoAnterior.ToString("yyyy-MM");

            if (!string.IsNullOrWhiteSpace(iniValidDoEventoNaFilaDeExclusao_String) && !string.IsNullOrWhiteSpace(iniValidDoEventoAnterior_String))
            {
                string stringIniValidAAlterar = $"<iniValid>{iniValidDoEventoNaFilaDeExclusao_String}</iniValid>";
                string novaStringIniValid = $"<iniValid>{iniValidDoEventoAnterior_String}</iniValid>";

                // Replace only matches the exact tag text built from the formatted month, so XML
                // with whitespace or another date format inside the tag is left unchanged,
                // although it is still saved and logged.
                eventoNaFilaDeExclusao.Xml_Evento = eventoNaFilaDeExclusao.Xml_Evento.Replace(stringIniValidAAlterar, novaStringIniValid);
                operacoesFilaGP.UpdateXmlEvento(eventoNaFilaDeExclusao);
                Logger.Debug($"Data IniValid do evento {eventoNaFilaDeExclusao.ID} foi alterada de {stringIniValidAAlterar} para {novaStringIniValid} para efetuar a exclusão do ultimo evento de tabela valido para a chave {eventoNaFilaDeExclusao.Chave_Evento}.");
            }

        }
    }

}
