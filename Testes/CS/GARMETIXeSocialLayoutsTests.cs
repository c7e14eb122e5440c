/*
 * Checks that eSocial layout classes serialize through XmlSerializer into the expected XML: the
 * root element in the event's namespace, the Id attribute, and child elements in a fixed order,
 * with unfilled optional groups left out. Each test fills an event object, turns it into an
 * XElement with Serializar, and compares the local names of its children with Filhos. One theory
 * instead runs DataAnnotations validation on two groups and turns each failure into a
 * CamposCritica entry. Two tests also check the EnumEvento and the embedded XSD resource name that
 * each event reports.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts;
using Xunit;
using S1020 = GARMETIX.eSocial.Layouts.ver02_05_00.S1020;
using S2230 = GARMETIX.eSocial.Layouts.v_S_01_00_00.S2230;
using S2231 = GARMETIX.eSocial.Layouts.v_S_01_00_00.S2231;
using Remover = GARMETIX.eSocial.Layouts.v_S_01_00_00.SRemoverEmpregador;

namespace Testes.eSocialLayouts
{
    public class LayoutsEventosTests
    {
        // The queue writes an event as the XmlSerializer gives it; read it back as XML.
        private static XElement Serializar(IEventoEsocial evento)
        {
            var texto = new StringWriter();
            // The serializer is built for the runtime type because XmlSerializer cannot work from
            // the IEventoEsocial interface, so the concrete class's XML attributes decide the
            // names, the namespace and the order.
            new XmlSerializer(evento.GetType()).Serialize(texto, evento);
            // Parsing the text back lets the tests query the output with LINQ to XML instead of
            // comparing raw strings.
            return XDocument.Parse(texto.ToString()).Root;
        }

        private static List<string> Filhos(XElement e)
        {
            // Only local names are kept, in document order, so one comparison checks both which
            // children were written and their sequence, without repeating the namespace.
            return e.Elements().Select(x => x.Name.LocalName).ToList();
        }

        [Fact]
        public void S1020_InclusaoDeLotacao_SerializaNoLayout02_05_00()
        {
            var s1020 = new S1020.S1020();
            s1020.evtTabLotacao.Id = "ID1123456780000002021010100000000001";
            s1020.evtTabLotacao.ideEvento.tpAmb = 2;
            s1020.evtTabLotacao.ideEvento.procEmi = 1;
            s1020.evtTabLotacao.ideEvento.verProc = "GP 1.0";
            s1020.evtTabLotacao.ideEmpregador.tpInsc = 1;
            s1020.evtTabLotacao.ideEmpregador.nrInsc = "12345678";
            s1020.evtTabLotacao.infoLotacao.inclusao.ideLotacao.codLotacao = "LOT01";
            s1020.evtTabLotacao.infoLotacao.inclusao.ideLotacao.iniValid = "2021-01";
            s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.tpLotacao = "01";
            s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.fpas = "582";
            s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.codTercs = "0000";

            XElement raiz = Serializar(s1020);
            // Every element lookup below has to use this namespace, because it is part of each
            // element's name and a bare name would find nothing.
            XNamespace ns = "http://www.esocial.gov.br/schema/evt/evtTabLotacao/v02_05_00";

            Assert.Equal(ns + "eSocial", raiz.Name);
            XElement evt = raiz.Element(ns + "evtTabLotacao");
            Assert.Equal("ID1123456780000002021010100000000001", (string)evt.Attribute("Id"));
            Assert.Equal(new[] { "ideEvento", "ideEmpregador", "infoLotacao" }, Filhos(evt));
            Assert.Equal(new[] { "tpAmb", "procEmi", "verProc" }, Filhos(evt.Element(ns + "ideEvento")));
            // Only the inclusion branch was filled, so alteracao and exclusao stay out.
            XElement infoLotacao = evt.Element(ns + "infoLotacao");
            Assert.Equal(new[] { "inclusao" }, Filhos(infoLotacao));
            XElement inclusao = infoLotacao.Element(ns + "inclusao");
            Assert.Equal(new[] { "ideLotacao", "dadosLotacao" }, Filhos(inclusao));
            Assert.Equal(new[] { "codLotacao", "iniValid" }, Filhos(inclusao.Element(ns + "ideLotacao")));
            XElement dados = inclusao.Element(ns + "dadosLotacao");
            // codTercs was set too, but only the direct children of dadosLotacao are compared, so
            // nothing inside fpasLotacao except fpas is checked.
            Assert.Equal(new[] { "tpLotacao", "fpasLotacao" }, Filhos(dados));
            // fpas is read two levels down so that the value itself is checked, not only the
            // presence of the element.
            Assert.Equal("582", (string)dados.Element(ns + "fpasLotacao").Element(ns + "fpas"));

            Assert.Equal(EnumEvento.S1020, s1020.EnumEvento);
            // The resource name is built from the layout version folder and the event's root
            // element name, not from the S-1020 code.
            Assert.Equal("GARMETIX.eSocial.Layouts.ver02_05_00.XSD.evtTabLotacao.xsd", s1020.XSDPathAndName);
        }

        [Fact]
        public void S2230_InicioDeAfastamento_SerializaNoLayoutS_01_00_00()
        {
            var s2230 = new S2230.S2230();
            var evt = s2230.evtAfastTemp;
            evt.Id = "ID1123456780000002022030100000000002";
            evt.ideEvento.indRetif = 1;
            evt.ideEvento.tpAmb = 2;
            evt.ideEvento.procEmi = 1;
            evt.ideEvento.verProc = "GP 1.0";
            evt.ideEmpregador.tpInsc = 1;
            evt.ideEmpregador.nrInsc = "12345678";
            evt.ideVinculo.cpfTrab = "12345678909";
            evt.ideVinculo.matricula = "000123";
            evt.infoAfastamento.iniAfastamento.dtIniAfast = new DateTime(2022, 3, 1);
            evt.infoAfastamento.iniAfastamento.codMotAfast = "12";
            evt.infoAfastamento.iniAfastamento.infoMandElet.cnpjMandElet = "12345678000195";
            evt.infoAfastamento.iniAfastamento.infoMandElet.indRemunCargo = 'S';

            XElement raiz = Serializar(s2230);
            XNamespace ns = "http://www.esocial.gov.br/schema/evt/evtAfastTemp/v_S_01_00_00";

            XElement e = raiz.Element(ns + "evtAfastTemp");
            Assert.Equal(new[] { "ideEvento", "ideEmpregador", "ideVinculo", "infoAfastamento" }, Filhos(e));
            // In layout S-1.0, ideEvento carries indRetif first, ahead of tpAmb.
            Assert.Equal(new[] { "indRetif", "tpAmb", "procEmi", "verProc" }, Filhos(e.Element(ns + "ideEvento")));
            Assert.Equal(new[] { "cpfTrab", "matricula" }, Filhos(e.Element(ns + "ideVinculo")));
            // No end, no rectification: only the start group goes out.
            XElement info = e.Element(ns + "infoAfastamento");
            Assert.Equal(new[] { "iniAfastamento" }, Filhos(info));
            XElement ini = info.Element(ns + "iniAfastamento");
            Assert.Equal(new[] { "dtIniAfast", "codMotAfast", "infoMandElet" }, Filhos(ini));
            // The DateTime is written as yyyy-MM-dd, with no time part.
            Assert.Equal("2022-03-01", (string)ini.Element(ns + "dtIniAfast"));
            // indRemunCargo was set as the char 'S', and XmlSerializer writes a plain char as its
            // numeric code, so getting the letter back shows the model writes this member as text.
            Assert.Equal("S", (string)ini.Element(ns + "infoMandElet").Element(ns + "indRemunCargo"));
        }

        /// <summary>
        /// The first row gives a month with a slash and a two-character FPAS and expects both to be
        /// refused. The second row uses the forms from the serialization test and expects no
        /// critique.
        /// </summary>
        [Theory]
        [InlineData("2021/01", "58", false)]
        [InlineData("2021-01", "582", true)]
        public void Lotacao_ComDadosForaDoLayout_EhRecusadaPelasCriticas(string iniValid, string fpas, bool valido)
        {
            var s1020 = new S1020.S1020();
            var inclusao = s1020.evtTabLotacao.infoLotacao.inclusao;
            inclusao.ideLotacao.codLotacao = "LOT01";
            inclusao.ideLotacao.iniValid = iniValid;
            inclusao.dadosLotacao.fpasLotacao.fpas = fpas;

            var criticas = new List<CamposCritica>();
            // TryValidateObject does not descend into nested objects, so each group is validated
            // on its own. ideLotacao comes first, which is why iniValid comes before fpas in the
            // expected messages.
            foreach (object grupo in new object[] { inclusao.ideLotacao, inclusao.dadosLotacao.fpasLotacao })
            {
                var erros = new List<ValidationResult>();
                // Passing true runs every validation attribute on each property, not only
                // Required.
                Validator.TryValidateObject(grupo, new ValidationContext(grupo), erros, true);
                // Each error becomes a blocking critique whose message is just the failing member
                // names joined by commas, for example "iniValid".
                criticas.AddRange(erros.Select(x => new CamposCritica { Mensagem = string.Join(",", x.MemberNames), EhImpeditiva = true }));
            }

            Assert.Equal(valido, criticas.Count == 0);
            if (!valido)
                Assert.Equal(new[] { "iniValid", "fpas" }, criticas.Select(c => c.Mensagem));
        }

        [Theory]
        [InlineData(TipoEventoCessao.InicioCessao, "iniCessao")]
        [InlineData(TipoEventoCessao.TerminoCessao, "fimCessao")]
        public void S2231_TipoDaCessao_EscolheOGrupoEnviado(TipoEventoCessao tipo, string grupo)
        {
            var s2231 = new S2231.S2231();
            // Both groups are filled below, so the output depends only on Tipo: InicioCessao
            // yields just iniCessao and TerminoCessao yields just fimCessao.
            s2231.evtCessao.infoCessao.Tipo = tipo;
            s2231.evtCessao.infoCessao.iniCessao.dtIniCessao = new DateTime(2022, 1, 10);
            s2231.evtCessao.infoCessao.iniCessao.cnpjCess = "12345678000195";
            s2231.evtCessao.infoCessao.fimCessao.dtTermCessao = new DateTime(2022, 6, 30);

            XElement raiz = Serializar(s2231);
            XNamespace ns = "http://www.esocial.gov.br/schema/evt/evtCessao/v_S_01_00_00";

            Assert.Equal(new[] { grupo }, Filhos(raiz.Element(ns + "evtCessao").Element(ns + "infoCessao")));
        }

        [Fact]
        public void RemoverEmpregador_EnviaZerosInformados_EOmiteOQueNaoFoiPreenchido()
        {
            var evento = new Remover.SRemoverEmpregador();
            var infoCadastro = evento.evtInfoEmpregador.infoEmpregador.inclusao.infoCadastro;
            evento.evtInfoEmpregador.infoEmpregador.inclusao.idePeriodo.iniValid = "2023-01";
            infoCadastro.classTrib = "00";
            infoCadastro.indCoop = 0;
            infoCadastro.indDesFolha = 0;
            // The empty cnpjEFR and the null dadosIsencao are expected to be left out, while the
            // zero values above are expected to be written.
            infoCadastro.cnpjEFR = string.Empty;
            infoCadastro.dadosIsencao = null;

            XElement raiz = Serializar(evento);
            XNamespace ns = "http://www.esocial.gov.br/schema/evt/evtInfoEmpregador/v_S_01_00_00";

            // Single fails if infoCadastro appears more than once or not at all, so this lookup
            // also checks that it occurs once in the whole document.
            XElement cadastro = raiz.Descendants(ns + "infoCadastro").Single();
            Assert.Equal(new[] { "classTrib", "indCoop", "indDesFolha" }, Filhos(cadastro));
            Assert.Equal("0", (string)cadastro.Element(ns + "indCoop"));
            // The action has its own EnumEvento value but reuses the evtInfoEmpregador schema of
            // layout S-1.0.
            Assert.Equal(EnumEvento.SRemoverEmpregador, evento.EnumEvento);
            Assert.Equal("GARMETIX.eSocial.Layouts.v_S_01_00_00.XSD.evtInfoEmpregador.xsd", evento.XSDPathAndName);
        }
    }
}
