/*
 * Repository contract for LoteCadastroImobiliario entities, in the namespace of IRepositorio, with
 * no members of its own.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface ILoteCadastroImobiliarioRepositorio : IRepositorio<LoteCadastroImobiliario>
    {
    }
}
