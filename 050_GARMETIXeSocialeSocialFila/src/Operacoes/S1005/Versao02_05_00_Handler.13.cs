/*
 * Gives this partial handler class, derived from HandlerLayoutTabela, a public parameterless
 * constructor whose body is empty.
 */
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Comuns;
using GARMETIX.eSocial.Layouts.ver02_05_00.S1005;
using NLog;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.S1005
{
    public partial class Versao02_05_00_Handler : HandlerLayoutTabela
    {
        public Versao02_05_00_Handler()
        {
        }
    }
}
