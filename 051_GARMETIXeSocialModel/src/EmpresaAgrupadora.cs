/*
 * Holds a grouping company's code, registration number and type, and a parametrized grouping code.
 */
namespace GARMETIX.eSocial.Model
{
    public class EmpresaAgrupadora
    {
        public int cdEmpresaAgrupadora { get; set; }

        public string NrInscricao { get; set; }

        public int tpIncricao { get; set; }

        public int cdEmpresaAgrupadoraParametrizada { get; set; }

    }
}
