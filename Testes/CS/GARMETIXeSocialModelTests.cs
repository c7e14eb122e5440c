/*
 * xUnit tests that build eSocial model objects with object initializers and check what their
 * computed properties and helpers return. EventoNaFilaTests covers the queue row, including
 * turning its stored XML text into an event and its JSON key text into a key object.
 * ModelosESocialTests covers the other models. The theory inputs sit at the edges of each rule, so
 * every case shows which side of a boundary a value falls on.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using GARMETIX.eSocial.Layouts;
using GARMETIX.eSocial.Layouts.Chaves.GP;
using GARMETIX.eSocial.Model;
using GARMETIX.GP.Utils;
using Newtonsoft.Json;
using Xunit;

namespace Testes.eSocialModel
{
    // The rules that the eSocial models hold themselves: the queue row's derived state, event and
    // key; the employer's legal-nature range; an absence's period and type; the stored certificate
    // password; the status-query list.
    public class EventoNaFilaTests
    {
        [Theory]
        [InlineData(StatusEventoFilaESocial.ExclusaoEfetivada, true)]
        [InlineData(StatusEventoFilaESocial.Obsoleto, true)]
        [InlineData(StatusEventoFilaESocial.Ignorado, false)]
        public void EhEventoExcluidoOuObsoleto_JuntaExclusaoEObsoleto(StatusEventoFilaESocial status, bool esperado)
        {
            // Ignorado is also a non-active status, but it is expected to count as neither
            // excluded nor obsolete.
            Assert.Equal(esperado, new EventoNaFila { Status = status }.EhEventoExcluidoOuObsoleto);
        }

        [Theory]
        [InlineData(-1, true)]
        [InlineData(1, false)]
        [InlineData(0, false)]
        public void EhCargaInicial_SoComMenosUm(int inCargaInicial, bool esperado)
        {
            // Only -1 marks an initial load, so both 0 and 1 are expected to give false.
            Assert.Equal(esperado, new EventoNaFila { In_Carga_Inicial = inCargaInicial }.EhCargaInicial);
        }

        [Fact]
        public void Evento_LidoDoXmlDaFilaPeloNomeEVersao_EGuardado()
        {
            var s1000 = new GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000.S1000();
            var texto = new StringWriter();
            new XmlSerializer(s1000.GetType()).Serialize(texto, s1000);
            // The class is chosen from Nm_Evento together with VERSAO_LAYOUT, so value 2 has to
            // lead to the S-1.0 S1000 for the type check to pass.
            var item = new EventoNaFila { Nm_Evento = "S1000", VERSAO_LAYOUT = 2, Xml_Evento = texto.ToString() };

            EventoBase evento = item.Evento;

            Assert.Equal(EnumEvento.S1000, item.TipoEvento);
            Assert.IsType<GARMETIX.eSocial.Layouts.v_S_01_00_00.S1000.S1000>(evento);
            // Getting the same instance on a second read shows that the XML is parsed once and the
            // result is kept on the row.
            Assert.Same(evento, item.Evento);
        }

        [Fact]
        public void Chave_LidaDoJsonDaChaveDoEvento()
        {
            var chave = new ChaveS1000 { TpInsc = 1, NrInsc = "12345678", IniValid = new DateTime(2021, 5, 1) };
            // The key is stored as JSON text, and Nm_Evento decides which key type it is read back
            // into.
            var item = new EventoNaFila { Nm_Evento = "S1000", Chave_Evento = JsonConvert.SerializeObject(chave) };

            var lida = Assert.IsType<ChaveS1000>(item.Chave);

            Assert.Equal("12345678", lida.NrInsc);
            Assert.Equal(new DateTime(2021, 5, 1), lida.IniValid);
        }

        [Fact]
        public void ToString_MostraStatusEOperacaoPelaDescricao()
        {
            // The text uses each enum value's description, with accents, rather than the member
            // name such as EnvioConcluido.
            var texto = new EventoNaFila { Status = StatusEventoFilaESocial.EnvioConcluido, Operacao_evento = EnumOperacaoEvento.Alteracao }.ToString();

            Assert.Contains("Status: Envio Concluído", texto);
            Assert.Contains("Operacao_Evento: Alteração", texto);
        }
    }

    public class ModelosESocialTests
    {
        [Theory]
        [InlineData(999, false)]
        [InlineData(1000, true)]
        [InlineData(1999, true)]
        [InlineData(2000, false)]
        public void Empresa_EhAdministracaoPublica_NaFaixa1000a1999(int natureza, bool esperado)
        {
            // The integer is cast straight to the enum, so values with no named member still work.
            // Both 1000 and 1999 count, while 999 and 2000 do not.
            Assert.Equal(esperado, new Empresa { NaturezaJuridica = (EnumNaturezaJuridica)natureza }.EhAdministracaoPublica());
        }

        [Theory]
        [InlineData(0, true)]
        [InlineData(9 * 24 * 60, true)]
        [InlineData(9 * 24 * 60 + 1, false)]
        [InlineData(-1, false)]
        public void Afastamento_VigenteEm_ContaAsDuasPontas(int minutosDoInicio, bool esperado)
        {
            var afastamento = new AfastamentoESocial { Inicio = new DateTime(2024, 3, 1), Fim = new DateTime(2024, 3, 10) };

            // Inicio and Fim are midnight on 1 and 10 March. 9*24*60 = 12960 minutes lands exactly
            // on Fim and still counts, but one more minute does not, and neither does one minute
            // before Inicio.
            Assert.Equal(esperado, afastamento.VigenteEm(afastamento.Inicio.AddMinutes(minutosDoInicio)));
        }

        [Fact]
        public void Afastamento_TipoSegueOCodigoDoMotivo()
        {
            var afastamento = new AfastamentoESocial { CodigoMotivoESocial = 15 };
            // Motive code 15 maps to Ferias, and other codes such as 1 map to Afastamento.
            Assert.Equal(TipoGeracaoAfastTemporario.Ferias, afastamento.TipoAfastamento);

            afastamento.CodigoMotivoESocial = 1;
            Assert.Equal(TipoGeracaoAfastTemporario.Afastamento, afastamento.TipoAfastamento);
        }

        [Fact]
        public void Certificado_SenhaGuardadaCodificada_LidaDecodificada_ForaDoTexto()
        {
            var certificado = new FilaCertificadoModel { Nr_Inscricao = "12345678", Ds_Senha = Codificador.Encode("s3nh@Ç") };

            Assert.NotEqual("s3nh@Ç", certificado.Ds_Senha);
            Assert.Equal("s3nh@Ç", certificado.Ds_SenhaDescriptografada);
            // The stored encoded value must not appear in the text, so printing the model does not
            // reveal it.
            Assert.DoesNotContain(certificado.Ds_Senha, certificado.ToString());
        }

        [Fact]
        public void MontarListaConsulta_MantemOrdemERepetidos()
        {
            var lista = EventosModelListaConsulta.MontarListaConsulta(new List<string> { "ID2", "ID1", "ID2" });

            // Duplicates and input order are both kept, with no sorting or de-duplication.
            Assert.Equal(new[] { "ID2", "ID1", "ID2" }, lista.eventos.Select(e => e.idEsocial));
        }
    }
}
