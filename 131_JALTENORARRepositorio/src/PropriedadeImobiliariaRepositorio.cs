/*
 * Repository for PropriedadeImobiliaria. It declares no members of its own and relies on
 * RepositorioBase for all of its behaviour.
 */
using JALTENOR.AR.Dominio;
using NHibernate.Criterion;
using JALTENOR.AR.Dominio.Contratos;
using JALTENOR.AR.Dominio.Contratos.Repositorio;
using NHibernate;


namespace JALTENOR.AR.Repositorio
{
    public class PropriedadeImobiliariaRepositorio : RepositorioBase<PropriedadeImobiliaria>, IPropriedadeImobiliariaRepositorio
	{
	}
}
