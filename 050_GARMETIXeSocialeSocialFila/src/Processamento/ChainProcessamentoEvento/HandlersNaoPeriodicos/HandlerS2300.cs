/*
 * Handles S-2300 events in the non-periodic chain. Inclusions are sent to the communicator, and
 * retifications go to RetificadorS2300. An event that is neither is marked as regenerated and
 * replaced by a new S-2205 for the same worker. Every event, S-2300 or not, is then passed to the
 * next handler.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.S2205;
using GARMETIX.eSocial.eSocialFila.Processamento.Retificacao;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersNaoPeriodicos
{
    public class HandlerS2300 : HandlerNaoPeriodicoBase
    {
        public override bool PodeProcessar(EventoNaFila parFilaEvento)
        {
            if (parFilaEvento.TipoEvento == EnumEvento.S2300)
            {
                return true;
            }

            return false;
        }

        public override void Processar(EventoNaFila parFilaEvento)
        {
            if (PodeProcessar(parFilaEvento))
            {
                // ObterOperacaoEventoNaoPeriodico returns only Inclusao or Alteracao here, so one
                // of the two cases always runs for an S-2300.
                var op = ObterOperacaoEventoNaoPeriodico(parFilaEvento);
                switch (op)
                {
                    case EnumOperacaoEvento.Inclusao: Incluir(parFilaEvento); break;
                    case EnumOperacaoEvento.Alteracao: Retificar(parFilaEvento); break;
                }
            }

            base.Processar(parFilaEvento);
        }

        private void Incluir(EventoNaFila parFilaEvento)
        {
            // Rechecked because the operation lookup also reports Inclusao when the previous entry
            // already exists in the communicator and was not rejected without a receipt; that case
            // takes the else branch.
            if (EhInclusao(parFilaEvento))
            {
                operacoesFilaGP.EnviarParaComunicador(parFilaEvento);
            }
            else
            {
                operacoesFilaGP.AlterarStatusParaRegerado(parFilaEvento);
                // The new S-2205 is created with this event's ID as its origin id.
                GerarEventoAlteracaoColaboradorS2300(parFilaEvento.Chave, parFilaEvento.ID);
            }
        }

        private void Retificar(EventoNaFila parFilaEvento)
        {
            var retificador = new RetificadorS2300();
            retificador.Retificar(parFilaEvento);
        }

        protected void GerarEventoAlteracaoColaboradorS2300(ChaveEventoBase chave, long idEventoOrigem)
        {
            Operacoes_S2205 op = new Operacoes_S2205(GARMETIX.GP.AcessoDados.ConnFactory.ConnectionFactory.ConexoesGP.CaminhoINI);

            // The key is cast to ChaveS2300; its company, layout version, matricula, contract
            // sequence and inscription are copied into the S-2205 key.
            ChaveS2300 chaveAtual = (ChaveS2300)chave;
            ChaveS2205 chaveS2205 = new ChaveS2205()
            {
                CdEmpresa = chaveAtual.CdEmpresa,
                VersaoLayout = chaveAtual.VersaoLayout,
                CdMatricula = chaveAtual.CdMatricula,
                SqContrato = chaveAtual.SqContrato,
                TpInsc = chaveAtual.TpInsc,
                NrInsc = chaveAtual.NrInsc
            };

            op.Incluir(chaveS2205, idEventoOrigem);
        }

        private bool EhCategoria410(EventoNaFila evento)
        {
            string codigoCategoria = "";
            if (evento != null)
            {
                codigoCategoria = XMLHelper.RecuperarValorTagXml(evento.Xml_Evento, "codCateg");
            }
            return !string.IsNullOrWhiteSpace(codigoCategoria) && codigoCategoria.Trim() == "410";
        }

        private static Logger logger = LogManager.GetCurrentClassLogger();
    }
}
