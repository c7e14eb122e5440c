/*
 * Binds LoteCadastroPropriedadeImobiliaria persistence to its contract using only inherited base
 * repository operations.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteCadastroPropriedadeImobiliariaRepositorio : RepositorioBase<LoteCadastroPropriedadeImobiliaria>, ILoteCadastroPropriedadeImobiliariaRepositorio
    {
    }
}
