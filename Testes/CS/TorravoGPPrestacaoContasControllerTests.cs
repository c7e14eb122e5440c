/*
 * Checks the report-generation Controller, which takes a ContainerGP of settings, picks a state
 * module from the "Estado" entry, runs it, and reports status strings to the observer set with
 * ConfiguraObserver. ObservadorTeste collects those strings in order, so each test asserts the
 * exact message sequence: a normal Paraná run repeated twice, an empty or null container, and a
 * state with no module. ConfiguraObserver must be called before Executar for the messages to be
 * captured.
 */
using System;
using System.Collections.Generic;
using Torravo.GP.PrestacaoContas.Utils.Container;
using Xunit;

namespace Testes.PrestacaoContasController
{
    /// <summary>
    /// The Controller works on the static IoC container: its tests run in one collection with
    /// any other test of IoC.
    /// </summary>
    [Collection("IoC")]
    public class ControllerTests
    {
        /// <summary>
        /// The Controller calls ChamaNotifica with each status; the list keeps them in call order.
        /// </summary>
        public class ObservadorTeste
        {
            public readonly List<string> Mensagens = new List<string>();

            public void ChamaNotifica(string status)
            {
                Mensagens.Add(status);
            }
        }

        /// <summary>
        /// Supplies the entries the Controller and the Paraná installer read in these tests.
        /// </summary>
        private static ContainerGP Configuracao(string estado)
        {
            var config = new ContainerGP();
            config.SetData("ConnectionString", "DSN=GP");
            config.SetData("Estado", estado);
            config.SetData("Arquivo", "Nenhum");
            config.SetData("Diretorio", "C:\\SIAP\\");
            return config;
        }

        /// <summary>
        /// Upper and lower case both select the Paraná module, and the second Executar on the same
        /// controller must succeed and report the same three messages again.
        /// </summary>
        [Theory]
        [InlineData("PR")]
        [InlineData("pr")]
        public void Executar_InstalaOModuloDoParanaERodaOControladorAcadaExecucao(string estado)
        {
            var controller = new Torravo.GP.PrestacaoContas.Controller.Controller();
            var observador = new ObservadorTeste();
            controller.ConfiguraObserver(observador);

            Assert.True(controller.Executar(Configuracao(estado)));
            Assert.True(controller.Executar(Configuracao(estado)));

            var execucao = new[] { "Inicializando geração de arquivos...", "Gerando arquivos, por favor, aguarde...", "Geração de arquivos finalizada." };
            Assert.Equal(execucao, observador.Mensagens.GetRange(0, 3));
            Assert.Equal(execucao, observador.Mensagens.GetRange(3, 3));
            // Exactly six, so nothing else is reported between or after the two runs.
            Assert.Equal(6, observador.Mensagens.Count);
        }

        [Fact]
        public void Executar_ContainerVazioNaoGeraNada()
        {
            var controller = new Torravo.GP.PrestacaoContas.Controller.Controller();
            var observador = new ObservadorTeste();
            controller.ConfiguraObserver(observador);

            // Both an empty container and null return false after reporting only the initializing
            // message, one per call.
            Assert.False(controller.Executar(new ContainerGP()));
            Assert.False(controller.Executar(null));

            Assert.Equal(new[] { "Inicializando geração de arquivos...", "Inicializando geração de arquivos..." }, observador.Mensagens);
        }

        [Fact]
        public void Executar_EstadoSemModuloAvisaOObservadorEPropagaOErro()
        {
            var controller = new Torravo.GP.PrestacaoContas.Controller.Controller();
            var observador = new ObservadorTeste();
            controller.ConfiguraObserver(observador);

            // With no module for "SP" the exception reaches the caller, but only after the
            // observer has received three messages.
            Assert.ThrowsAny<Exception>(() => controller.Executar(Configuracao("SP")));

            Assert.Equal(3, observador.Mensagens.Count);
            Assert.StartsWith("Não foi possível instanciar as DLL's necessárias para a integração.", observador.Mensagens[1]);
            Assert.StartsWith("Ocorreu um erro ao executar a geração de arquivos: ", observador.Mensagens[2]);
        }
    }
}
