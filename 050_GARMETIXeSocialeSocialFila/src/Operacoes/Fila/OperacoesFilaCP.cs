/*
 * Subclasses OperacoesFilaBase with a constructor that only calls the base constructor and a
 * method with an empty body.
 */
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;

namespace GARMETIX.eSocial.eSocialFila.Operacoes.Fila
{
    public class OperacoesFilaCP : OperacoesFilaBase
    {
        public OperacoesFilaCP() : base()
        {

        }

        public void FazerAlgumaRegraDeNegocioDoCP()
        {

        }
    }
}
