/*
 * Exposes the baixa logica processor for ServidorLayout records, this interface's single member.
 */
using Torravo.GP.PrestacaoContas.PE.Layout;

namespace Torravo.GP.PrestacaoContas.PE.BaixaLogica
{
    public interface IProcessarBaixaLogicaFacade
    {
        IProcessarBaixaLogica<ServidorLayout> BaixaLogicaServidor { get; }
    }
}
