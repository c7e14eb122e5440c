using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersComuns;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
namespace GARMETIX.eSocial.eSocialFila.Processamento.ChainProcessamentoEvento.HandlersPeriodicos
{
    /// <summary>
    /// Handler base para os eventos periódicos do eSocial
    /// </summary>
    public abstract class HandlerPeriodicoBase : HandlerEventoBase
    {
    }
}
