/*
 * Registers services into a SimpleInjector container, with the GP configuration container passed
 * in for settings.
 */
using SimpleInjector;
using Torravo.GP.PrestacaoContas.Utils.Container;

namespace Torravo.GP.PrestacaoContas.Utils
{
    public interface IIoCInstaller
    {
        void Install(SimpleInjector.Container container, IContainerGP configContainer);
    }
}
