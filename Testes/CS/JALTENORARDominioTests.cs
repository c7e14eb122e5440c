/*
 * Exercises the AR domain entities and lots directly, with no database. Helpers build a
 * registration, taxpayer, launch and collection entry with valid values. The Salvo variants set an
 * ID, which is what separates an accepted record from a refused one in the launch, collection and
 * reversal checks. Each rejection test changes one argument and compares the NegocioException
 * message through Erro. Records are built in dependency order: a stored registration or taxpayer
 * before a launch, a stored launch before a collection entry, and a stored entry before a
 * reversal.
 */
using System;
using JALTENOR.AR.Dominio;
using Xunit;

namespace Testes.ARDominio
{
    // The domain's rules run in the entities' constructors (NegocioException on the first bad
    // field) and in the batches' year/two-month checks.
    public class EntidadesARTests
    {
        static readonly DateTime Data = new DateTime(2024, 3, 10);

        /// <summary>
        /// Uses the longer constructor that also takes a complement. Its defaults pass every check,
        /// so each rejection test varies just one of them.
        /// </summary>
        static Cadastro NovoCadastro(int cep = 88010400, string nrImovel = "120", string complemento = "AP 1")
        {
            return new Cadastro(1, "01.02.003.0004", Data, 10, 300m, 0.5m, 120m, 1, 150000m,
                                "RUA FELIPE SCHMIDT", nrImovel, "CENTRO", complemento, cep, "0102003");
        }

        /// <summary>
        /// The non-zero ID marks the registration as stored; the same record without it is refused
        /// by the launch.
        /// </summary>
        static Cadastro CadastroSalvo() { var c = NovoCadastro(); c.ID = 7; return c; }

        static Contribuinte ContribuinteSalvo()
        {
            var c = new Contribuinte("12345", Data, 1, 12345678909, "MARIA DA SILVA", 'S');
            c.ID = 9;
            return c;
        }

        static LancamentoCreditoTributario Lancamento(short tipoCredito, Cadastro cadastro, Contribuinte contribuinte, short ano = 2024, int anoMes = 202403)
        {
            // Registration and taxpayer come last and either may be null; which one has to be
            // present depends on the credit type.
            return new LancamentoCreditoTributario(ano, 55, tipoCredito, 1, Data, anoMes, 320.75m, Data, 3, 1, 998877,
                                                   cadastro, contribuinte);
        }

        static LancamentoCreditoTributario LancamentoSalvo()
        {
            var l = Lancamento(1, CadastroSalvo(), null);
            l.ID = 11;
            return l;
        }

        static DiarioArrecadacao Diario(LancamentoCreditoTributario lancamento, decimal valor = 320.75m)
        {
            // The launch passed in must carry an ID, and a value of −1 is refused.
            return new DiarioArrecadacao(2024, 31, Data, 1, 1112010001, lancamento, valor, Data, 4, 2, 998877,
                                         null, null, null, 0);
        }

        static string Erro(Action criar)
        {
            // Assert.Throws requires exactly NegocioException, not a subclass, and hands back its
            // message for comparison.
            return Assert.Throws<NegocioException>(criar).Message;
        }

        [Fact]
        public void CadeiaDeRegistrosValidosComecaNaoEnviada()
        {
            var lancamento = LancamentoSalvo();
            var diario = Diario(lancamento);
            // The collection entry gets an ID before the reversal is built, because a reversal
            // refuses an entry without one.
            diario.ID = 21;
            var estorno = new EstornoDiarioArrecadacao(diario, 1, Data, 10m, "PAGAMENTO EM DUPLICIDADE");
            var baixa = new BaixaCreditoTributario(lancamento, 1, Data, 2, 100m, 'N', "REMISSAO", Data, 5, 0, 4455);
            var revisao = new RevisaoLancamentoCreditoTributario(lancamento, 1, Data, 20m, 'S', "ERRO DE CALCULO");
            var propriedade = new PropriedadeImobiliaria(CadastroSalvo(), ContribuinteSalvo(), Data, 1);

            Assert.Equal(SituacaoEnvio.NaoEnviado, lancamento.SituacaoEnvio);
            Assert.Same(lancamento, diario.LancamentoCreditoTributario);
            Assert.Equal(SituacaoEnvio.NaoEnviado, estorno.SituacaoEnvio);
            Assert.Equal(4455, baixa.NossoNumero);
            Assert.Equal('S', revisao.IndicativoReducaoLancamentoCreditoTributario);
            Assert.Equal(SituacaoEnvio.NaoEnviado, propriedade.SituacaoEnvio);
        }

        [Theory]
        [InlineData(1310100, "120", "CEP do Imóvel deve possuir 8 dígitos.")]
        [InlineData(0, "120", "CEP do Imóvel deve ser informado.")]
        [InlineData(88010400, "", "Número do Imóvel deve ser informado.")]
        [InlineData(88010400, "12345678901234567", "Número do Imóvel deve possuir no máximo 16 dígitos.")]
        public void CadastroRecusaCepENumeroInvalidos(int cep, string nrImovel, string mensagem)
        {
            // 1310100 has seven digits and fails the length rule, while 0 counts as not informed.
            // The number allows up to 16 characters, so the 17-character value fails.
            Assert.Equal(mensagem, Erro(() => NovoCadastro(cep, nrImovel)));
        }

        [Fact]
        public void SoOConstrutorCompletoDoCadastroExigeComplemento()
        {
            Assert.Equal("Complemento Endereço Imóvel deve ser informado.", Erro(() => NovoCadastro(complemento: "")));
            // The shorter constructor takes no complement and leaves it null rather than refusing
            // it.
            var curto = new Cadastro(1, "01.02.003.0004", Data, 10, 300m, 120m, 1, 150000m, "RUA X", "12", 88010400, "0102003");
            Assert.Null(curto.ComplementoEnderecoImovel);
        }

        [Theory]
        [InlineData('S', true)]
        [InlineData('N', true)]
        [InlineData('s', false)]
        public void ContribuinteAceitaSoSOuNComoCadastroAtivo(char ativo, bool aceito)
        {
            // The check is case-sensitive: lowercase s is refused where S and N pass.
            Action criar = () => new Contribuinte("123", Data, "JOAO", ativo);
            if (aceito) criar();
            else Assert.Equal("Indicativo de Cadastro inválido.", Erro(criar));
        }

        // Types 1 and 2 (IPTU/ITBI) need a persisted cadastro; the others a contribuinte, except
        // 4 and 5 (taxes), where either one will do.
        [Theory]
        [InlineData(1, true, false, null)]
        [InlineData(2, false, true, "Cadastro não localizado. Obrigatório quando tratar-se de IPTU ou ITBI.")]
        [InlineData(3, true, false, "Contribuinte não localizado. Obrigatório quando não se tratar de IPTU ou ITBI.")]
        [InlineData(3, false, true, null)]
        [InlineData(4, false, true, null)]
        public void LancamentoExigeCadastroOuContribuinteConformeTipoDeCredito(short tipo, bool comCadastro, bool comContribuinte, string mensagem)
        {
            // Each side is either a stored record or null, so "missing" here always means null,
            // never an unsaved record.
            Action criar = () => Lancamento(tipo, comCadastro ? CadastroSalvo() : null, comContribuinte ? ContribuinteSalvo() : null);
            if (mensagem == null) criar();
            else Assert.Equal(mensagem, Erro(criar));
        }

        [Fact]
        public void LancamentoDeCadastroNaoPersistidoERecusado()
        {
            Assert.Equal("Cadastro não localizado. Obrigatório quando tratar-se de IPTU ou ITBI.",
                         Erro(() => Lancamento(1, NovoCadastro(), null)));
        }

        [Theory]
        [InlineData(1899, 202403)]
        [InlineData(0, 202403)]
        [InlineData(2024, 20243)]
        public void LancamentoRecusaAnoEAnoMesInvalidos(short ano, int anoMes)
        {
            // Year 1899, year 0 and the five-digit year-month 20243 are refused; only the
            // exception type is checked.
            Erro(() => Lancamento(1, CadastroSalvo(), null, ano, anoMes));
        }

        [Fact]
        public void LancamentoRecusaAnoFuturo()
        {
            // The year is computed from today, so the case stays one year ahead whenever it runs.
            Assert.Equal("Condição do Contribuinte inválido.",
                         Erro(() => Lancamento(1, CadastroSalvo(), null, (short)(DateTime.Today.Year + 1))));
        }

        [Fact]
        public void DiarioEEstornoExigemRegistroPersistidoEValorPositivo()
        {
            // Three refusals: a launch without an ID, a value of −1, and a reversal of an entry
            // without an ID.
            Assert.Equal("Lançamento do Crédito Tributário não encontrado.", Erro(() => Diario(Lancamento(1, CadastroSalvo(), null))));
            Assert.Equal("Valor do Crédito Tributário deve ser informado.", Erro(() => Diario(LancamentoSalvo(), -1m)));
            Assert.Equal("Diário de Arrecadação não encontrado.",
                         Erro(() => new EstornoDiarioArrecadacao(Diario(LancamentoSalvo()), 1, Data, 10m, "X")));
        }

        [Theory]
        [InlineData(0, 'N', "Tipo da Baixa deve ser informado.")]
        [InlineData(-2, 'N', "Tipo da Baixa deve ser informado.")]
        [InlineData(2, 'X', "Indicativo de Estorno da Baixa inválido.")]
        public void BaixaRecusaTipoEIndicativoInvalidos(short tipoBaixa, char indicativo, string mensagem)
        {
            // Zero and negative types share one message; the indicator X fails with its own
            // message.
            Assert.Equal(mensagem, Erro(() => new BaixaCreditoTributario(LancamentoSalvo(), 1, Data, tipoBaixa, 100m, indicativo, "M", Data, 5, 0, 4455)));
        }

        [Theory]
        [InlineData(0, 'S', "Valor da Operação de Revisão deve ser informado.")]
        [InlineData(5, 'n', "Indicativo de Redução do Lançamento do Crédito Tributário inválido.")]
        public void RevisaoRecusaValorEIndicativoInvalidos(int valor, char indicativo, string mensagem)
        {
            // A zero value is refused, and so is the lowercase n as the reduction indicator.
            Assert.Equal(mensagem, Erro(() => new RevisaoLancamentoCreditoTributario(LancamentoSalvo(), 1, Data, valor, indicativo, "M")));
        }

        [Theory]
        [InlineData(0, "Condição do Contribuinte deve ser informado.")]
        [InlineData(5, "Condição do Contribuinte inválido.")]
        public void PropriedadeAceitaCondicaoDe1a4(short condicao, string mensagem)
        {
            // 0 counts as not informed and 5 as out of range, each with its own message.
            Assert.Equal(mensagem, Erro(() => new PropriedadeImobiliaria(CadastroSalvo(), ContribuinteSalvo(), Data, condicao)));
        }
    }

    public class LotesARTests
    {
        [Fact]
        public void LoteAgrupaERemoveLancamentos()
        {
            var lote = new LoteLancamentoCreditoTributario(2024, 3);
            // The registration gets an ID so that the launch constructor accepts it.
            var cadastro = new Cadastro(1, "1", new DateTime(2024, 1, 2), 10, 1m, 1m, 1, 1m, "RUA", "1", 88010400, "1");
            cadastro.ID = 1;
            var lancamento = new LancamentoCreditoTributario(2024, 1, 1, 1, new DateTime(2024, 1, 2), 202401, 1m, new DateTime(2024, 1, 2), 1, 1, 1, cadastro);

            lote.AdicionarLancamentoCreditoTributario(lancamento);
            Assert.Single(lote.LancamentoCreditosTributarios);
            // Removing the same instance empties the lot again.
            lote.RemoverLancamentoCreditoTributario(lancamento);
            Assert.Empty(lote.LancamentoCreditosTributarios);
        }

        [Theory]
        [InlineData(2019, 1)]
        [InlineData(2024, 0)]
        [InlineData(2024, 7)]
        public void LoteRecusaAnoAnteriorA2020EBimestreForaDe1a6(short ano, short bimestre)
        {
            // Every row is tried on all four lot constructors: year 2019, bimester 0 and bimester
            // 7.
            Assert.Throws<NegocioException>(() => new LoteDiarioArrecadacao(ano, bimestre));
            Assert.Throws<NegocioException>(() => new LoteBaixaCreditoTributario(ano, bimestre));
            // The registry batches raise a plain Exception instead.
            Assert.Throws<Exception>(() => new LoteCadastroContribuinte(ano, bimestre));
            Assert.Throws<Exception>(() => new LoteCadastroImobiliario(ano, bimestre));
        }
    }
}
