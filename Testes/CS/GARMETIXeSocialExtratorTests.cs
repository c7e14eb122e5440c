using System;
using System.Linq;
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
            Assert.EndsWith("Success!", Testes.Versionador.VersionadorExtratorTests.Executar(conexao).Trim());
            var conexoes = new ConexoesExtrator();
            typeof(ConexoesExtrator).GetProperty("BancoExtrator").SetValue(conexoes, new BancoExtrator(conexao));
            ConnectionFactory.ConexoesExtrator = conexoes;

            int porta = new Random().Next(20000, 40000);
            var comunicador = new ComunicadorESocial.Comunicador(porta);
            comunicador.Iniciar();
            try
            {
                ParametrosESocialExtrator.AdicionarOuAlterar("URLEndpointComunicador", "http://127.0.0.1:" + porta);
                ParametrosESocialExtrator.AdicionarOuAlterar("ComunicadorEmNuvem", "0");
                ParametrosESocialExtrator.AdicionarOuAlterar("UsuarioComunicador", "admin");
                ParametrosESocialExtrator.AdicionarOuAlterar("SenhaComunicador", SULibrary.modSUCRYPTO.supCriptografaXOR("senha", "admin"));
                var fila = new DAOFila(conexoes.BancoExtrator);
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

                Assert.Equal(StatusEventoFilaESocial.Processando, fila.ObterPorId(inclusao.ID).Status);
                var noComunicador = operacoes.API.ConsultarStatusEvento(inclusao.Id_xml_evento);
                Assert.Equal(StatusEventoComunicador.CORRETO, noComunicador.Status);
                Assert.Equal(OperacaoComunicador.INCLUSAO, noComunicador.EnumOperacao);
                Assert.False(string.IsNullOrEmpty(noComunicador.receipt));

                // A rectification names the receipt it corrects, which the communicator checks against what it received.
                Func<string, string, EventoNaFila> retificacao = (id, recibo) => enfileirar("S2200",
                    Xml("evtAdmissao", id, "<indRetif>2</indRetif><nrRecibo>" + recibo + "</nrRecibo>", "<trabalhador/>"), "{}");
                var certa = retificacao("ID1765432100000020240301120000000002", noComunicador.receipt);
                var errada = retificacao("ID1765432100000020240301120000000003", "1.1.999");
                operacoes.EnviarEvento(certa);
                operacoes.EnviarEvento(errada);
                var status = operacoes.API.ConsultarStatusEvento(new[] { certa.Id_xml_evento, errada.Id_xml_evento }.ToList());
                Assert.Equal(new[] { StatusEventoComunicador.CORRETO, StatusEventoComunicador.INCORRETO }, status.Select(s => s.Status).ToArray());
                Assert.Contains("1.1.999", Assert.Single(status[1].incidents));
            }
            finally
            {
                comunicador.Parar();
            }
        }

        static string XMLHelperId(string xml)
        {
            return System.Xml.Linq.XDocument.Parse(xml).Root.Elements().First().Attribute("Id").Value;
        }
    }
}
