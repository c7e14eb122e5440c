/*
 * Binds LoteCadastroImobiliario persistence to its contract using only inherited base operations.
 */
using JALTENOR.AR.Dominio;
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Repositorio
{
    public class LoteCadastroImobiliarioRepositorio : RepositorioBase<LoteCadastroImobiliario>, ILoteCadastroImobiliarioRepositorio
    {
    }
}
