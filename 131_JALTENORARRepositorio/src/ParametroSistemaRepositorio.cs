/*
 * Repository for ParametroSistema that adds nothing to what RepositorioBase provides.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio
{
    public class ParametroSistemaRepositorio : RepositorioBase<ParametroSistema>, IParametroSistemaRepositorio
	{
    }
}
