/*
 * End-to-end tests of the eSocial extractor against a local SQL Server. Each test first runs the
 * versioner on a new, tick-named database. Two tests then publish that database in the static
 * ConnectionFactory.ConexoesExtrator and drive the queue code or the events window in the same
 * process. The other launches the extractor program under mono. Events are written to the queue
 * through DAOFila with XML built by Xml, and XMLHelperId reads each event's Id back out of that
 * XML. Where sending happens, a ComunicadorESocial.Comunicador listens on a random local port and
 * is stopped in finally.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Dapper;
using GARMETIX.eSocial.APIComunicacaoEletronica.Models;
using GARMETIX.eSocial.eSocialFila;
using GARMETIX.eSocial.eSocialFila.Operacoes.Fila;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Model;
using GARMETIX.Extrator.DAL;
using GARMETIX.GP.AcessoDados.Bancos;
using GARMETIX.GP.AcessoDados.ConnFactory;
using Xunit;

namespace Testes.ExtratorESocial
{
    // The Extrator's sending job (the one its Processador hands to Hangfire: OperacoesFilaBase.EnviarEvento)
    // on an extractor database made by the versioner, with the communicator stand-in (stubs/ComunicadorESocial)
    // on 127.0.0.1 named in the parameters as the on-premise communicator.
    public class EnvioAoComunicadorTests
    {
        /// <summary>
        /// Builds a minimal event in the v_S_01_00_00 namespace. It holds an event element with an
        /// Id, an ideEvento block (the caller's fields first, then fixed environment and process
        /// fields), a fixed employer block and the caller's body.
        /// </summary>
        static string Xml(string evento, string id, string ideEvento, string corpo)
        {
            return "<eSocial xmlns=\"http://www.esocial.gov.br/schema/evt/" + evento + "/v_S_01_00_00\"><" + evento + " Id=\"" + id + "\">" +
                   "<ideEvento>" + ideEvento + "<tpAmb>2</tpAmb><procEmi>1</procEmi><verProc>1</verProc></ideEvento>" +
                   "<ideEmpregador><tpInsc>1</tpInsc><nrInsc>76543210</nrInsc></ideEmpregador>" + corpo + "</" + evento + "></eSocial>";
        }

        [Fact]
        public void EventosDaFila_VaoAoComunicador_QueDevolveORecibo()
        {
            string conexao = "Server=127.0.0.1;Database=EXTR" + DateTime.Now.Ticks + ";User ID=sa;Password=abc";
            // The versioner creates the extractor's tables in the new database and must end with
            // "Success!".
            Assert.EndsWith("Success!", Testes.Versionador.VersionadorExtratorTests.Executar(conexao).Trim());
            var conexoes = new ConexoesExtrator();
            // Sets BancoExtrator by reflection, then publishes the object in the static
            // ConnectionFactory.ConexoesExtrator.
            typeof(ConexoesExtrator).GetProperty("BancoExtrator").SetValue(conexoes, new BancoExtrator(conexao));
            ConnectionFactory.ConexoesExtrator = conexoes;

            // Random.Next's upper bound is exclusive, so the port falls between 20000 and 39999.
            int porta = new Random().Next(20000, 40000);
            var comunicador = new ComunicadorESocial.Comunicador(porta);
            comunicador.Iniciar();
            try
            {
                // The parameters point at the local communicator as on-premise (ComunicadorEmNuvem
                // "0"). The password is stored encrypted with the user name as the key.
                ParametrosESocialExtrator.AdicionarOuAlterar("URLEndpointComunicador", "http://127.0.0.1:" + porta);
                ParametrosESocialExtrator.AdicionarOuAlterar("ComunicadorEmNuvem", "0");
                ParametrosESocialExtrator.AdicionarOuAlterar("UsuarioComunicador", "admin");
                ParametrosESocialExtrator.AdicionarOuAlterar("SenhaComunicador", SULibrary.modSUCRYPTO.supCriptografaXOR("senha", "admin"));
                var fila = new DAOFila(conexoes.BancoExtrator);
                // Each enqueued event is pending, belongs to the same employer, and carries the
                // XML's Id attribute as Id_xml_evento. Insert's return value becomes the event's
                // ID so its row can be read back.
                Func<string, string, string, EventoNaFila> enfileirar = (nmEvento, xml, chave) =>
                {
                    var evento = new EventoNaFila { Nm_Evento = nmEvento, Dt_Inclusao = DateTime.Now, Dt_Competencia = DateTime.Today, Tp_Inscricao = 1, Nr_Inscricao = "76543210000191",
                                                    Xml_Evento = xml, Chave_Evento = chave, Id_xml_evento = XMLHelperId(xml), Status = StatusEventoFilaESocial.ProcessamentoPendente };
                    evento.ID = fila.Insert(evento);
                    return evento;
                };
                var operacoes = new OperacoesFilaBase();

                var inclusao = enfileirar("S1000", Xml("evtInfoEmpregador", "ID1765432100000020240301120000000001", "", "<infoEmpregador><inclusao/></infoEmpregador>"), "{}");
                operacoes.EnviarEvento(inclusao);

                // After sending, the queue row is expected to be Processando, not finished. The
                // communicator, meanwhile, already reports the inclusion as CORRETO with a
                // receipt.
                Assert.Equal(StatusEventoFilaESocial.Processando, fila.ObterPorId(inclusao.ID).Status);
                var noComunicador = operacoes.API.ConsultarStatusEvento(inclusao.Id_xml_evento);
                Assert.Equal(StatusEventoComunicador.CORRETO, noComunicador.Status);
                Assert.Equal(OperacaoComunicador.INCLUSAO, noComunicador.EnumOperacao);
                Assert.False(string.IsNullOrEmpty(noComunicador.receipt));

                // A rectification names the receipt it corrects, which the communicator checks against what it received.
                Func<string, string, EventoNaFila> retificacao = (id, recibo) => enfileirar("S2200",
                    Xml("evtAdmissao", id, "<indRetif>2</indRetif><nrRecibo>" + recibo + "</nrRecibo>", "<trabalhador/>"), "{}");
                var certa = retificacao("ID1765432100000020240301120000000002", noComunicador.receipt);
                // "1.1.999" is a receipt the communicator never issued, so this rectification must
                // come back INCORRETO with one incident that names it.
                var errada = retificacao("ID1765432100000020240301120000000003", "1.1.999");
                operacoes.EnviarEvento(certa);
                operacoes.EnviarEvento(errada);
                // Both ids are asked about in one request, and the statuses are compared in the
                // order of the ids.
                var status = operacoes.API.ConsultarStatusEvento(new[] { certa.Id_xml_evento, errada.Id_xml_evento }.ToList());
                Assert.Equal(new[] { StatusEventoComunicador.CORRETO, StatusEventoComunicador.INCORRETO }, status.Select(s => s.Status).ToArray());
                Assert.Contains("1.1.999", Assert.Single(status[1].incidents));
            }
            finally
            {
                comunicador.Parar();
            }
        }

        // The program itself (Program.Main, under Xvfb), given its database (made by the versioner) and the GP's INI on the
        // command line: it passes its checks and opens its main window, whose load processes the queue, sending the
        // pending event to the communicator stand-in.
        [Fact]
        public void Programa_AbreAJanelaPrincipal_QueProcessaAFila()
        {
            string conexao = "Server=127.0.0.1;Database=EXTRP" + DateTime.Now.Ticks + ";User ID=sa;Password=abc";
            Assert.EndsWith("Success!", Testes.Versionador.VersionadorExtratorTests.Executar(conexao).Trim());
            var banco = new BancoExtrator(conexao);
            int porta = new Random().Next(20000, 40000);
            using (var cn = new System.Data.SqlClient.SqlConnection(conexao))
            {
                // Each parameter is written by delete-then-insert so that any existing row for the
                // key is replaced. The value keeps everything after the first '=' in the entry.
                foreach (var p in new[] { "URLEndpointComunicador=http://127.0.0.1:" + porta, "ComunicadorEmNuvem=0", "UsuarioComunicador=admin",
                                          "SenhaComunicador=" + SULibrary.modSUCRYPTO.supCriptografaXOR("senha", "admin"), "IntervaloProcessamentoFila=60" })
                    cn.Execute("DELETE FROM eSocial_Parametros_Extrator WHERE Chave = @c; INSERT INTO eSocial_Parametros_Extrator (Chave, Valor) VALUES (@c, @v)",
                               new { c = p.Split('=')[0], v = p.Substring(p.IndexOf('=') + 1) });
            }
            // The GP database that the INI names gets an empty ROLEMPRESAS table, recreated on
            // each run.
            using (var cn = new System.Data.SqlClient.SqlConnection("Server=127.0.0.1;Database=EXTRATORGP;User ID=sa;Password=abc"))
                cn.Execute("DROP TABLE IF EXISTS ROLEMPRESAS; CREATE TABLE ROLEMPRESAS (CdEmpresa INT, nmFisicoDB VARCHAR(50))");
            var pasta = Path.Combine(Path.GetTempPath(), "extrator" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(pasta);
            var ini = Path.Combine(pasta, "GPCETIL.INI");
            // The INI names the DSN EXTRATORGP, and the registry key below gives it the local
            // server. The PWD value is the same encrypted password used in the data-access tests.
            File.WriteAllText(ini, "[ODBC]\r\nDSN=EXTRATORGP\r\nDATABASE=EXTRATORGP\r\nUID=sa\r\nPWD=115112113\r\n");
            using (var dsn = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\ODBC\ODBC.INI\EXTRATORGP"))
                dsn.SetValue("Server", "127.0.0.1");
            var fila = new DAOFila(banco);
            var xml = Xml("evtInfoEmpregador", "ID1765432100000020240301120000000009", "", "<infoEmpregador><inclusao/></infoEmpregador>");
            var evento = new EventoNaFila { Nm_Evento = "S1000", Dt_Inclusao = DateTime.Now, Dt_Competencia = DateTime.Today, Tp_Inscricao = 1, Nr_Inscricao = "76543210000191",
                                            Xml_Evento = xml, Chave_Evento = "{}", Id_xml_evento = XMLHelperId(xml), Status = StatusEventoFilaESocial.ProcessamentoPendente,
                                            VERSAO_LAYOUT = (int)EnumVersaoLayout.v_S_01_00_00 };
            evento.ID = fila.Insert(evento);

            var bin = Path.GetDirectoryName(typeof(GARMETIX.eSocial.Extrator.Program).Assembly.Location);
            var exe = Path.Combine(pasta, "Extrator eSocial.exe");
            // The executable and its config are copied into the temporary folder. MONO_PATH below
            // points at the build output so the copy can still load the assemblies it depends on.
            File.Copy(Path.Combine(bin, "Extrator eSocial.exe"), exe);
            File.Copy(Path.Combine(bin, "Extrator eSocial.exe.config"), exe + ".config");
            var inicio = new ProcessStartInfo("mono", "\"" + exe + "\" NOSPLASH \"" + conexao + "\" \"" + ini + "\"") { UseShellExecute = false };
            inicio.EnvironmentVariables["MONO_PATH"] = bin;
            var comunicador = new ComunicadorESocial.Comunicador(porta);
            comunicador.Iniciar();
            var programa = Process.Start(inicio);
            try
            {
                // Polls once a second for at most 120 seconds. It stops early if the program exits
                // or the communicator has received the event. The next assert requires the program
                // to still be running, so an early exit fails the test.
                for (int i = 0; i < 120 && !programa.HasExited && !comunicador.Eventos.Any(e => e.idEsocial == evento.Id_xml_evento); i++)
                    System.Threading.Thread.Sleep(1000);
                Assert.False(programa.HasExited);
                // Single also requires that the communicator received the event exactly once.
                Assert.False(string.IsNullOrEmpty(comunicador.Eventos.Single(e => e.idEsocial == evento.Id_xml_evento).receipt));
            }
            finally
            {
                // Cleanup order: kill the program if it is still running and wait for it, then
                // stop the communicator, delete the folder and remove the DSN key.
                if (!programa.HasExited)
                    programa.Kill();
                programa.WaitForExit();
                comunicador.Parar();
                Directory.Delete(pasta, true);
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"SOFTWARE\ODBC\ODBC.INI\EXTRATORGP");
            }
        }

        // The events window (FrmEventosExtrator) lists the queue's events of the current month (its filter on opening).
        [Fact]
        public void JanelaDeEventos_ListaAFilaDoMes()
        {
            string conexao = "Server=127.0.0.1;Database=EXTRJ" + DateTime.Now.Ticks + ";User ID=sa;Password=abc";
            Assert.EndsWith("Success!", Testes.Versionador.VersionadorExtratorTests.Executar(conexao).Trim());
            var conexoes = new ConexoesExtrator();
            typeof(ConexoesExtrator).GetProperty("BancoExtrator").SetValue(conexoes, new BancoExtrator(conexao));
            ConnectionFactory.ConexoesExtrator = conexoes;
            // The communicator URL points at port 1, and no communicator is started, because this
            // test only checks the listing.
            ParametrosESocialExtrator.AdicionarOuAlterar("URLEndpointComunicador", "http://127.0.0.1:1");
            ParametrosESocialExtrator.AdicionarOuAlterar("ComunicadorEmNuvem", "0");
            var xml = Xml("evtInfoEmpregador", "ID1765432100000020240301120000000010", "", "<infoEmpregador><inclusao/></infoEmpregador>");
            var fila = new DAOFila(conexoes.BancoExtrator);
            // Inserts two copies of the same event, one included now and one two months ago. Only
            // the current month's copy should be listed.
            foreach (var inclusao in new[] { DateTime.Now, DateTime.Today.AddMonths(-2) })
                fila.Insert(new EventoNaFila { Nm_Evento = "S1000", Dt_Inclusao = inclusao, Dt_Competencia = DateTime.Today, Tp_Inscricao = 1, Nr_Inscricao = "76543210000191",
                                               Xml_Evento = xml, Chave_Evento = "{}", Id_xml_evento = XMLHelperId(xml), Status = StatusEventoFilaESocial.ProcessamentoPendente });

            using (var janela = new GARMETIX.eSocial.Extrator.Forms.FrmEventosExtrator())
            {
                janela.Show();
                janela.AtualizarGrid();
                // Finds the grid by name among nested controls and reads its DataSource as the
                // list of queue events.
                var eventos = (System.Collections.Generic.List<EventoNaFila>)((System.Windows.Forms.DataGridView)janela.Controls.Find("gridEventos", true)[0]).DataSource;
                // Single proves the older copy was filtered out, and the date check proves the one
                // kept is today's.
                Assert.Equal(DateTime.Today, Assert.Single(eventos).Dt_Inclusao.Date);
            }
        }

        static string XMLHelperId(string xml)
        {
            // The Id comes from the root's first child, which is the event element that Xml
            // builds.
            return System.Xml.Linq.XDocument.Parse(xml).Root.Elements().First().Attribute("Id").Value;
        }
    }
}
