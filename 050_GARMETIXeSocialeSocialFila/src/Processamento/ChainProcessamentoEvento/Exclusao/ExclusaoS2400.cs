using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao
{
    //Responsavel por efetuar o Processamento da inclusao de eventos para exclusãO de eventos de Trabalhador
    public class ExclusaoS2400 : ExclusaoS3000Base
    {
        public override void ProcessarExclusao(EventoNaFila eventoNaFila, EventoNaFila eventoASerExcluido)
        {
            // The key is parsed but not used afterwards; the deletion behaves exactly like the
            // base deletion.
            var chaveS2400 = EventoUtils.ObterChavePorEvento<ChaveS2400>(eventoASerExcluido.Chave_Evento);

            base.ProcessarExclusao(eventoNaFila, eventoASerExcluido);
        }
    }
}
