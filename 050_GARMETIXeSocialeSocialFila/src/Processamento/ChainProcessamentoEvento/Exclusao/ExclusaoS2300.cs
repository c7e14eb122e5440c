using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.eSocial.Utils;
using System;
using System.Data;
using System.Linq;

namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.Exclusao
{
    //Responsavel por efetuar o Processamento da inclusao de eventos para exclusãO de eventos de Trabalhador
    public class ExclusaoS2300 : ExclusaoS3000Base
    {
        private bool PossuiS2205OuS2306ASerExcluido(ChaveS2300 chaveS2300)
        {
            // This checks every active S3000 for the registration whose XML mentions S-2205 or
            // S-2306, without comparing dates.
            var filaS3000 = operacoesFila.ObterEventosPorMatricula(chaveS2300.TpInsc, chaveS2300.NrInsc, chaveS2300.CdMatricula, chaveS2300.SqContrato, EnumEvento.S3000.ToString())
                .Where(p => !p.EhEventoExcluidoOuObsoleto && !p.EhEventoRegerado && (p.Xml_Evento.Contains("S-2205") || p.Xml_Evento.Contains("S-2306"))).ToList();
            if (filaS3000 != null && filaS3000.Count > 0)
            {
                foreach (var s3000 in filaS3000)
                {
                    var possuiS3000Aserexcluido = PossuiS3000ASerExcluido(s3000);
                    if (possuiS3000Aserexcluido)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        public override void ProcessarExclusao(EventoNaFila eventoNaFila, EventoNaFila eventoASerExcluido)
        {
            var chaveS2300 = EventoUtils.ObterChavePorEvento<ChaveS2300>(eventoASerExcluido.Chave_Evento);
            //Verificando se o evento a ser excluido é o de tsvinicio e existe um s2205/s2306 posterior, todos esses eventos devem ser deletados antes
            if (PossuiS2205OuS2306ASerExcluido(chaveS2300))
            {
                // This sets the status and saves the whole event, unlike the other deletion
                // handlers, which call UpdateStatus.
                eventoNaFila.Status = StatusEventoFilaESocial.ProcessamentoPendente;
                this.DAOFila.Update(eventoNaFila);
                return;
            }
            base.ProcessarExclusao(eventoNaFila, eventoASerExcluido);
        }
    }
}
