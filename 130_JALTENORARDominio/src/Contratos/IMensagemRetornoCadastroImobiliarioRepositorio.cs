/*
 * Repository contract for MensagemRetornoCadastroImobiliario, declared in JALTENOR.AR.Dominio,
 * with no members beyond those of IRepositorio.
 */
using JALTENOR.AR.Dominio.Contratos.Repositorio;

namespace JALTENOR.AR.Dominio
{
    public interface IMensagemRetornoCadastroImobiliarioRepositorio : IRepositorio<MensagemRetornoCadastroImobiliario>
    {
    }
}
