using GARMETIX.Extrator.DAL;
using GARMETIX.Extrator.Entities.GP;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.APIComunicacaoEletronica.Operacoes;
using GARMETIX.eSocial.Layouts;
using System.Security.Cryptography.X509Certificates;
using GARMETIX.eSocial.Layouts.S1x00.Comum;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    /// <summary>
    /// Base for handlers of periodic events; adds nothing beyond HandlerLayoutBase.
    /// </summary>
    public abstract class HandlerLayoutPeriodico : HandlerLayoutBase
    {

    }
}
