using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.v_S_01_00_00.S2306;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    /// <summary>
    /// j.11.7. S2306 Não há validação de cadencia ordem cronologica
    /// j.11.8 Não há alteração de s3000 na alteração de s2306
    /// </summary>
    public class HandlerS2306 : HandlerNaoPeriodicoBase
    {
        /// <summary>
        /// Processa Evento S2306
        /// </summary>
        public override bool PodeProcessar(EventoNaFila parFilaEvento)
        {
            if (parFilaEvento.TipoEvento == EnumEvento.S2306)
                return true;
            return false;
        }

        public override void Processar(EventoNaFila parFilaEvento)
        {
            if (PodeProcessar(parFilaEvento))
            {
                var eventoOperacao = this.ObterOperacaoEventoNaoPeriodico(parFilaEvento);

                // verifica operação do evento
                switch (eventoOperacao)
                {
                    // Insertion and rectification are both sent as they are, with no order checks.
                    // Other operations are only passed along the chain.
                    case EnumOperacaoEvento.Inclusao:
                    case EnumOperacaoEvento.Alteracao:

                        operacoesFilaGP.EnviarParaComunicador(parFilaEvento);
                        break;
                }
            }

            base.Processar(parFilaEvento);
        }

    }
}
