/*
 * Pairs a company code with a layout version to identify an event.
 */
using GARMETIX.eSocial.Layouts;

namespace GARMETIX.eSocial.eSocialFila.Operacoes
{
    public class ChaveEvento
    {
        public int CdEmpresa { get; set; }
        public EnumVersaoLayout VersaoLayout { get; set; }
    }
}
