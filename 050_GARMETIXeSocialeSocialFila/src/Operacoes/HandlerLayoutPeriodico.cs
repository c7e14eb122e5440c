/*
 * Abstract base for periodic layout handlers; it adds nothing to HandlerLayoutBase.
 */
using GARMETIX.Extrator.DAL;
using GARMETIX.eSocial.APIComunicacaoEletronica;
using GARMETIX.eSocial.Layouts;
using System.Security.Cryptography.X509Certificates;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public abstract class HandlerLayoutPeriodico : HandlerLayoutBase
    {

    }
}
