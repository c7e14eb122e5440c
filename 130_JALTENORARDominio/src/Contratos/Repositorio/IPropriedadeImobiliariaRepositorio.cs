/*
 * Repository contract for PropriedadeImobiliaria entities; it offers only the members inherited
 * from IRepositorio.
 */
namespace JALTENOR.AR.Dominio.Contratos.Repositorio
{
    public interface IPropriedadeImobiliariaRepositorio : IRepositorio<PropriedadeImobiliaria>
    {
    }
}
