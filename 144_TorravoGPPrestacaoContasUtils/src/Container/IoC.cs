using Torravo.GP.PrestacaoContas.Utils.Critica;

namespace Torravo.GP.PrestacaoContas.Utils.Container
{
    /// <summary>
    /// The inversion-of-control container of the accountability generation. BuildContainer makes
    /// the main container with the shared services (critique viewer and zip); Install adds a state
    /// module's registrations; GetInstance resolves from it.
    /// </summary>
    public static class IoC
    {
        private static SimpleInjector.Container _container;
        private static bool _estadoInstalado;

        public static void BuildContainer()
        {
            _container = new SimpleInjector.Container();
            _container.Register<IVisualizarCritica, VisualizarCritica>();
            _container.Register<IZip, Zip>();
            _estadoInstalado = false;
        }

        /// <summary>
        /// A state module verifies the container at the end of its install, which locks it, so a
        /// later run on the same controller starts again from a new main container.
        /// </summary>
        public static void Install(IIoCInstaller installer, IContainerGP configContainer)
        {
            if (_container == null || _estadoInstalado)
            {
                BuildContainer();
            }

            _estadoInstalado = true;
            installer.Install(_container, configContainer);
        }

        public static T GetInstance<T>() where T : class
        {
            return _container.GetInstance<T>();
        }
    }
}
