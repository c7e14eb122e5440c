/*
 * Declares the single parameterless entry point that runs a processing step.
 */
using Torravo.GP.PrestacaoContas.Utils.Container;

namespace Torravo.GP.PrestacaoContas.Utils
{
    public interface IController
    {
        void Processar();
    }
}
