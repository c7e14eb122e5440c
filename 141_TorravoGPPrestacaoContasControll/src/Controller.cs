/*
 * Runs file generation for a state-specific engine. Executar checks that the container has data,
 * installs the state's IoC installer through InstalarEstado, then resolves an IController from IoC
 * and calls its Processar method. Progress and errors are reported as text through Notifica, which
 * uses reflection to call ChamaNotifica on the object set by ConfiguraObserver. The constructor
 * builds the IoC container, which has to happen before Executar runs.
 */
using System;
using Torravo.GP.PrestacaoContas.Utils;
using Torravo.GP.PrestacaoContas.Utils.Container;
using System.Reflection;

namespace Torravo.GP.PrestacaoContas.Controller
{
    public class Controller 
    {
        /// <summary>
        /// Any object exposing a public instance method ChamaNotifica(string); while null, status
        /// messages are simply dropped.
        /// </summary>
        private object _observer;
        private IIoCInstaller instance;
        public int glbQuantidadeArquivosExigidosTCEPE = 10;

        public Controller()
        {
            // Monta o container principal para a inversão de controle.           
            IoC.BuildContainer();            
        }

        public void Inicializar()
        {
            
        }
       
        public bool Executar(IContainerGP container)
        {            
            try
            {
                Notifica("Inicializando geração de arquivos...");

                // An empty or null container returns false before any installer is chosen, after
                // the start message has already gone out.
                if (container == null || container.Data.Count == 0)
                {
                    return false;
                }

                // Must run before GetInstance so that IController resolves to the registrations of
                // the chosen state's installer.
                InstalarEstado(container);

                IController controller = IoC.GetInstance<IController>();

                Notifica("Gerando arquivos, por favor, aguarde...");                
                controller.Processar();
                Notifica("Geração de arquivos finalizada.");
                
                return true;
            }
            catch (Exception e)
            {
                Notifica("Ocorreu um erro ao executar a geração de arquivos: " + e.Message);
                // The error is reported to the observer and also passed on to the caller.
                throw e;
            }
        }

        private void InstalarEstado(IContainerGP container)
        {
            try
            {
                // ToUpper makes the match ignore case, so "pe" selects the Pernambuco installer.
                string estado = container.GetData<string>("Estado").ToUpper();
                
                if (estado == "PR")
                {
                    // Senta a Engine no Estado do Paraná
                    instance = new Torravo.GP.PrestacaoContas.PR.IoCInstaller();
                }
                else if (estado == "PE")
                {
                    // Senta a Engine no Estado do Pernambuco
                    instance = new Torravo.GP.PrestacaoContas.PE.IoCInstaller();
                }

                IoC.Install(instance, container);                
            }
            catch (Exception e)
            {
                // Failures here are only reported, not rethrown, so Executar still goes on to
                // resolve IController.
                var ex = new Exception("Não foi possível instanciar as DLL's necessárias para a integração. Verifique se você possui o diretório 'Extensões'.", e);
                Notifica(ex.Message + Environment.NewLine + e.Message);
            }
        }
        
        public void ConfiguraObserver(object observer)
        {
            _observer = observer;
        }
               
        private void Notifica(string status)
        {
            if (_observer != null)
            {
                // The method is looked up by name at runtime, so InvokeMember throws if the
                // observer has no matching public ChamaNotifica(string).
                _observer.GetType().InvokeMember(
                        "ChamaNotifica",
                        BindingFlags.InvokeMethod | BindingFlags.Public | BindingFlags.Instance,
                        null,
                        _observer,
                        new object[] { status }
                );
            }
        }

        private class Observer
        {
            /// <summary>
            /// Has the name and signature that Notifica looks up, and writes each status line to
            /// the console.
            /// </summary>
            public void ChamaNotifica(string status)
            {
                Console.WriteLine(status);
            }
        }
    }
}
