using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao
{
    //Responsavel por efetuar o Processamento da inclusao de eventos para exclusãO de eventos normais
    public class ExclusaoNormal : ExclusaoS3000Base
    {
        public override void ProcessarExclusao(EventoNaFila parFilaEvento, EventoNaFila eventoASerExcluido)
        {
            // This adds no rule of its own, so deletions here follow only the base sequence.
            base.ProcessarExclusao(parFilaEvento, eventoASerExcluido);
        }
    }
}
