/*
 * Repository for LoteRevisaoLancamentoCreditoTributario that adds nothing to RepositorioBase and
 * serves as its ILoteRevisaoLancamentoCreditoTributarioRepositorio implementation.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio.PadraoRepositorio.Especializados
{
    public class LoteRevisaoLancamentoCreditoTributarioRepositorio : RepositorioBase<LoteRevisaoLancamentoCreditoTributario>, ILoteRevisaoLancamentoCreditoTributarioRepositorio
    {
    }
}
