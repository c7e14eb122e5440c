/*
 * Repository contract for LoteCadastroPropriedadeImobiliaria entities; it inherits all its members
 * from IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ILoteCadastroPropriedadeImobiliariaRepositorio : IRepositorio<LoteCadastroPropriedadeImobiliaria>
    {
    }
}
