/*
 * Fills the documents group of the 2.5 worker-without-bond start event. It passes the new object's
 * CTPS, RG, RNE, OC and CNH groups, with the worker's data, to PreencherDocumentos.
 */
using GARMETIX.eSocial.Layouts.Comuns;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S2300
{
    public partial class Versao02_05_00_Handler : HandlerLayoutNaoPeriodico
    {
        private GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorDocumentos PreencherTrabalhador_documentos(dynamic eventoProcessar)
        {
            var documentos = new GARMETIX.eSocial.Layouts.ver02_05_00.S2300.eSocialEvtTSVInicioTrabalhadorDocumentos();
            PreencherDocumentos(eventoProcessar.trabalhador, documentos.CTPS, documentos.RG, documentos.RNE, documentos.OC, documentos.CNH);
            return documentos;
        }
    }
}
