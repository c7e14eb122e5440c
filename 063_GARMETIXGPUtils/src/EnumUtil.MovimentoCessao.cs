/*
 * Payment forms for a movement, Empresa (0) and Entidade (1), with display text.
 */
using System.ComponentModel;

namespace GARMETIX.GP.Utils
{
    public enum FormaPagamentoMovimentoCessao
    {
        [Description("Empresa")]
        Empresa = 0,
        [Description("Entidade")]
        Entidade = 1,
    }
}
