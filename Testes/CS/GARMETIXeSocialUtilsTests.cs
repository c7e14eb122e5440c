/*
 * Exercises the static EventoUtils helpers used around eSocial events. These cover grouping events
 * by kind, reading keys from JSON, rebuilding an event in a layout version's class, hashing, and
 * pulling operations, dates, ids and flags out of event XML text. Further tests cover event-name
 * formatting, padded codes, the mapping of regime and provision codes, and the messages returned
 * when XSD validation cannot run. Most XML inputs are small hand-written fragments, with or
 * without a namespace, so the helpers are expected to find tags wherever they sit.
 */
using System;
using System.Collections.Generic;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Utils;
using GARMETIX.GP.Utils;
using Xunit;
using S1020 = GARMETIX.eSocial.Layouts.ver02_05_00.S1020;
using S2299 = GARMETIX.eSocial.Layouts.v_S_01_00_00.S2299;

namespace Testes.eSocialUtils
{
    public class EventoUtilsTests
    {
        /// <summary>
        /// One namespaced S-2230 document with both a start group and an end group and indRetif 2.
        /// It is shared by the date, id and rectification checks.
        /// </summary>
        private const string XmlAfastamento =
            "<eSocial xmlns=\"http://www.esocial.gov.br/schema/evt/evtAfastTemp/v_S_01_00_00\">" +
            "<evtAfastTemp Id=\"ID1123\"><ideEvento><indRetif>2</indRetif><tpAmb>2</tpAmb></ideEvento>" +
            "<infoAfastamento><iniAfastamento><dtIniAfast>2022-03-01</dtIniAfast></iniAfastamento>" +
            "<fimAfastamento><dtTermAfast>2022-03-20</dtTermAfast></fimAfastamento></infoAfastamento>" +
            "</evtAfastTemp></eSocial>";

        /// <summary>
        /// Builds a minimal S-1020 whose only varying part is codLotacao, so hashes and rebuilt
        /// events can be compared by that code alone.
        /// </summary>
        private static S1020.S1020 NovaLotacao(string codLotacao)
        {
            var s1020 = new S1020.S1020();
            s1020.evtTabLotacao.Id = "ID1123456780000002021010100000000001";
            s1020.evtTabLotacao.ideEvento.tpAmb = 2;
            s1020.evtTabLotacao.ideEmpregador.nrInsc = "12345678";
            s1020.evtTabLotacao.infoLotacao.inclusao.ideLotacao.codLotacao = codLotacao;
            s1020.evtTabLotacao.infoLotacao.inclusao.ideLotacao.iniValid = "2021-01";
            s1020.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.fpas = "582";
            return s1020;
        }

        [Theory]
        [InlineData(EnumEvento.S1020, true, false, false)]
        [InlineData(EnumEvento.SRemoverEmpregador, true, false, false)]
        [InlineData(EnumEvento.S1299, false, false, true)]
        [InlineData(EnumEvento.S2230, false, true, false)]
        public void GrupoDoEvento_PeloNome(EnumEvento evento, bool tabela, bool naoPeriodico, bool periodico)
        {
            // The three groups are exclusive in every row: SRemoverEmpregador counts as a table
            // event like S-1020, S-1299 is periodic and S-2230 is non-periodic.
            Assert.Equal(tabela, EventoUtils.EhEventoDeTabelas(evento));
            Assert.Equal(naoPeriodico, EventoUtils.EhEventoNaoPeriodico(evento));
            Assert.Equal(periodico, EventoUtils.EhEventoPeriodico(evento));
        }

        [Fact]
        public void ObterChavePorEvento_LeAChaveDoTipoDoEvento()
        {
            // The JSON property names match the key's properties, so CdMatricula 123 lands in
            // ChaveS2200.
            var chave = EventoUtils.ObterChavePorEvento(EnumEvento.S2200, "{\"CdMatricula\":123,\"SqContrato\":1,\"CdEmpresa\":7}");
            var s2200 = Assert.IsType<ChaveS2200>(chave);
            Assert.Equal(123, s2200.CdMatricula);
            Assert.Equal(EnumEvento.S2200, chave.EnumEvento);

            // The remove-employer action is keyed as S1000; periodic events have no key.
            Assert.IsType<ChaveS1000>(EventoUtils.ObterChavePorEvento(EnumEvento.SRemoverEmpregador, "{\"CdEmpresa\":7}"));
            // Asking for S-1200 raises NotImplementedException rather than returning null.
            Assert.Throws<NotImplementedException>(() => EventoUtils.ObterChavePorEvento(EnumEvento.S1200, "{}"));
        }

        [Fact]
        public void ObterEvento_RefazOEventoNaClasseDaVersao()
        {
            // The generic overload takes an already built object and returns it typed as the class
            // for that version. Reading the fields back shows the data survived the conversion.
            var evento = EventoUtils.ObterEvento<S1020.S1020>(EnumEvento.S1020, NovaLotacao("LOT01"), EnumVersaoLayout.ver02_05_00);
            Assert.Equal("LOT01", evento.evtTabLotacao.infoLotacao.inclusao.ideLotacao.codLotacao);
            Assert.Equal("582", evento.evtTabLotacao.infoLotacao.inclusao.dadosLotacao.fpasLotacao.fpas);

            // S-2231 exists only in layout S-1.0.
            Assert.Throws<NotImplementedException>(() => EventoUtils.ObterEvento(EnumEvento.S2231, "<x/>", EnumVersaoLayout.ver02_05_00));
        }

        [Fact]
        public void CalcularHashMD5_SoAsTagsPrincipaisContam()
        {
            // The hash comes out as 32 uppercase hexadecimal characters.
            string hash = EventoUtils.CalcularHashMD5(NovaLotacao("LOT01"));
            var outroId = NovaLotacao("LOT01");
            outroId.evtTabLotacao.Id = "ID9999999999999999999999999999999999";

            Assert.Matches("^[0-9A-F]{32}$", hash);
            // Changing only the Id keeps the hash, while changing codLotacao alters it, so the Id
            // is not part of what is hashed.
            Assert.Equal(hash, EventoUtils.CalcularHashMD5(outroId));
            Assert.NotEqual(hash, EventoUtils.CalcularHashMD5(NovaLotacao("LOT02")));
        }

        [Theory]
        [InlineData("<a><inclusao/><exclusao/></a>", EnumOperacaoEvento.Inclusao)]
        [InlineData("<a xmlns=\"urn:x\"><altContratual/></a>", EnumOperacaoEvento.Alteracao)]
        [InlineData("<eSocial><evtExclusao/></eSocial>", EnumOperacaoEvento.Exclusao)]
        public void RetornaOperacaoEvento_PeloGrupoDoXml(string xml, EnumOperacaoEvento operacao)
        {
            // The result is an int, hence the cast. When both inclusao and exclusao are present,
            // Inclusao is expected. A default namespace does not hide altContratual, and
            // evtExclusao alone means Exclusao.
            Assert.Equal((int)operacao, EventoUtils.RetornaOperacaoEvento(xml));
        }

        [Fact]
        public void DatasEIdDoXml()
        {
            Assert.Equal(new DateTime(2022, 3, 1), EventoUtils.RetornaDataIniAfastamento(XmlAfastamento));
            Assert.Equal(new DateTime(2022, 3, 20), EventoUtils.RetornaDataFimAfastamento(XmlAfastamento));
            // S-2230 has no alteration date to read, and the helper then returns DateTime.MinValue
            // rather than throwing.
            Assert.Equal(DateTime.MinValue, EventoUtils.RetornaDataAlteracaoEvento(XmlAfastamento, EnumEvento.S2230));
            Assert.Equal("ID1123", EventoUtils.IdeSocial(XmlAfastamento));
            // indRetif 2 marks a rectification, and 1 does not.
            Assert.True(EventoUtils.EhEventoDeRetificacao(XmlAfastamento));
            Assert.False(EventoUtils.EhEventoDeRetificacao("<a><indRetif>1</indRetif></a>"));
        }

        [Fact]
        public void ValidadeDoEventoDeTabela_AnoMesVaiAoDia1()
        {
            string xml = "<a><ideLotacao><iniValid>2021-01</iniValid></ideLotacao></a>";
            // A year-month validity such as 2021-01 becomes the first day of that month.
            Assert.Equal(new DateTime(2021, 1, 1), EventoUtils.RetornaDataInicioValidadeEvento(xml, EnumEventosTabelas.S1020));
            // Without a fimValid tag, the end of validity is null rather than MinValue.
            Assert.Null(EventoUtils.RetornaDataFimValidadeEvento(xml, EnumEventosTabelas.S1020));
            Assert.Equal(new DateTime(2021, 6, 1), EventoUtils.RetornaDataFimValidadeEvento("<a><fimValid>2021-06</fimValid></a>", EnumEventosTabelas.S1020));
        }

        [Theory]
        [InlineData("2022-05-10", "2022-05-11", true)]
        [InlineData("2022-05-10", "2022-05-10", false)]
        [InlineData("10/05/2022", "2022-05-11", false)]
        public void DataDesligamento_SoComparaDatasValidas(string atual, string anterior, bool diferente)
        {
            // Only dates in yyyy-MM-dd form are compared. 10/05/2022 is a different day from
            // 2022-05-11, yet the result is false.
            Assert.Equal(diferente, EventoUtils.EhDataDesligamentoDiferenteDoEventoAnterior(
                "<a><dtDeslig>" + atual + "</dtDeslig></a>", "<a><dtDeslig>" + anterior + "</dtDeslig></a>"));
        }

        [Fact]
        public void ObterDataFromReflection_SegueOCaminhoDoEvento()
        {
            var s2299 = new S2299.S2299();
            s2299.evtDeslig.infoDeslig.dtDeslig = new DateTime(2022, 5, 10);

            // The path is a dotted chain of members starting just below the event object.
            Assert.Equal(new DateTime(2022, 5, 10), EventoUtils.ObterDataFromReflection(s2299, "evtDeslig.infoDeslig.dtDeslig"));
            // A path that does not exist on S2299 returns DateTime.MinValue instead of throwing.
            Assert.Equal(DateTime.MinValue, EventoUtils.ObterDataFromReflection(s2299, "evtAdmissao.vinculo.dtDeslig"));
        }

        [Theory]
        [InlineData(15, TipoGeracaoAfastTemporario.Ferias)]
        [InlineData(6, TipoGeracaoAfastTemporario.Afastamento)]
        public void TipoDoAfastamento_PeloMotivo(int motivo, TipoGeracaoAfastTemporario tipo)
        {
            Assert.Equal(tipo, EventoUtils.BuscarTipoAfastamentoTemporario(motivo));
        }

        [Theory]
        [InlineData("C", 1, 1)]
        [InlineData("Estatutario", 2, 2)]
        [InlineData("X", 0, 2)]
        public void Regimes_PeloPrimeiroCaractere(string codigo, byte prev, byte trab)
        {
            // "C" gives 1 and 1, and "Estatutario" gives 2 and 2. An unknown "X" gives 0 for the
            // pension regime but 2 for the work regime.
            Assert.Equal(prev, EventoUtils.RetornaTipoRegimePrevidenciario(codigo));
            Assert.Equal(trab, EventoUtils.RetornaTipoRegimeTrabalho(codigo));
        }

        [Fact]
        public void Formatos_DeNomesECodigos()
        {
            Assert.Equal("S-2200", EventoUtils.FormatarNomeEventoEsocial("S2200"));
            // The hyphen is added only when it is missing, so an already formatted name passes
            // through unchanged.
            Assert.Equal("S-2200", EventoUtils.FormatarNomeEventoEsocial("S-2200"));
            Assert.Equal("S-1000", EventoUtils.FormatarNomeEventoEsocial(EnumEvento.S1000));
            Assert.Equal("0007 ABC", EventoUtils.ConcatenaEmpresa(7, "ABC"));
            // The company is padded to four digits, the registration to seven and the contract to
            // two, so 7, 123 and 1 give "0007 0000123 01".
            Assert.Equal("0007 0000123 01", EventoUtils.ConcatenaMatricula(7, 123, 1));
            // The expected text keeps the first eight digits of the CNPJ, writes the branch " 1"
            // as 000001 and pads 12 to four digits.
            Assert.Equal("0007 12345678000001 0012", EventoUtils.ConcatenacodAmb(7, "12345678000195", " 1", 12));
            Assert.Equal("v_S_01_00_00.XSD", EventoUtils.ObterXSDResourceNamespace(EnumVersaoLayout.v_S_01_00_00));
        }

        [Fact]
        public void ValidarXMLContraXSD_DizPorQueNaoValida()
        {
            // A null event gets a message in the returned list instead of an exception.
            Assert.Equal(new List<string> { "Não é possível validar este evento pois ele está nulo." },
                EventoUtils.ValidarXMLContraXSD(null, EnumVersaoLayout.ver02_05_00));
            // No schema is embedded in the layouts library for this event.
            Assert.Equal(new List<string> { "Não é possível validar este evento pois não foi possível localizar o XSD referente à este evento." },
                EventoUtils.ValidarXMLContraXSD(NovaLotacao("LOT01"), EnumVersaoLayout.ver02_05_00));
        }

        [Theory]
        [InlineData(28003, "S")]
        [InlineData(28001, "N")]
        [InlineData("28002", "N")]
        public void ValidaCargoAcumulavel_SoCodigosDeAcumulo(object codigo, string esperado)
        {
            // Only 28003 gives S. The parameter is an object, so a numeric string is also accepted
            // as input, and "28002" still gives N.
            Assert.Equal(esperado, EventoUtils.ValidaCargoAcumulavel(codigo));
        }

        [Theory]
        [InlineData("3", 3)]
        [InlineData("", 0)]
        [InlineData(null, 0)]
        public void RetornarTipoProvimento_TextoVazioDaZero(string tpProv, int esperado)
        {
            // Empty and null text both give 0 instead of failing to parse.
            Assert.Equal(esperado, EventoUtils.RetornarTipoProvimento(tpProv));
        }
    }
}
