/*
 * Links a company code to its grouping company, with a physical database name and registration
 * data.
 */
namespace GARMETIX.eSocial.Model
{
    public class EmpresaAgrupada
    {
        public int cdEmpresa { get; set; }

        public int cdEmpresaAgrupadora { get; set; }

        public string NmFisicoDB { get; set; }

        public string TpInscricao { get; set; }

        public string NrInscricao { get; set; }
    }
}
