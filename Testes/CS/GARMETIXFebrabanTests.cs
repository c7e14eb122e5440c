/*
 * Each generation test fills a Bradesco remittance through NovaRemessa and A/B pairs through
 * AdicionarPagamento, calls Gerar on a temporary path, and then checks either the written file or
 * the Erros list. The file is read back in ISO-8859-1, and Campo cuts each line by the 1-based
 * start and end columns of the 240-column layout, so each assertion names a field by its place.
 * The last test calls GerarLinhaRemessa on a lone segment to see how an oversized value is cut.
 */
using System;
using System.IO;
using System.Text;
using GARMETIX.Febraban;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Segmentos.Remessa;
using Xunit;

namespace Testes.Febraban
{
    public class GARMETIXFebrabanTests
    {
        /// <summary>
        /// Every segment shares this date; it is written as ddMMyyyy, so 10/05/2024 appears as
        /// "10052024" in the A lines.
        /// </summary>
        private static readonly DateTime DataCredito = new DateTime(2024, 5, 10);

        // Preenche a remessa como clsCNAB240BLL (091) faz: empresa, endereço, header do lote e pares A/B.
        private static Remessa NovaRemessa(int nsa)
        {
            var remessa = new Remessa(Banco.Bradesco, nsa);
            remessa.Empresa.Inscricao.Tipo = TipoInscricao.CgcCnpj;
            remessa.Empresa.Inscricao.Numero = 12345678000195L;
            remessa.Empresa.Convenio = "CONV01";
            remessa.Empresa.ContaCorrente.Agencia.Codigo = 1234;
            remessa.Empresa.ContaCorrente.Agencia.DigitoVerificador = "5";
            remessa.Empresa.ContaCorrente.Conta.Numero = 98765;
            remessa.Empresa.ContaCorrente.Conta.DigitoVerificador = "4";
            remessa.Empresa.Nome = "PREFEITURA TESTE";
            remessa.EnderecoEmpresa.Logradouro = "RUA A";
            remessa.EnderecoEmpresa.Numero = 100;
            remessa.EnderecoEmpresa.Cidade = "RECIFE";
            remessa.EnderecoEmpresa.Cep = 50000000;
            remessa.EnderecoEmpresa.Estado = "PE";
            // This is the only lot the tests fill, and the file trailer expects exactly one lot.
            var lote = remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao;
            lote.Header.Servico.TipoDoServico = TipoServico.PagamentoSalarios;
            lote.Header.Servico.FormaLancamento = FormaLancamento.CreditoEmContaCorrente_Salario;
            lote.Header.FormaPagamento = FormaPagamento.DebitoContaCorrente;
            return remessa;
        }

        private static void AdicionarPagamento(Remessa remessa, string nome, string seuNumero, decimal valor)
        {
            var lote = remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao;
            var a = new SegmentoA(null);
            a.Favorecido.Banco = 1;
            a.Favorecido.ContaCorrente.Agencia.Codigo = 321;
            a.Favorecido.ContaCorrente.Agencia.DigitoVerificador = "0";
            a.Favorecido.ContaCorrente.Conta.Numero = 5555;
            a.Favorecido.ContaCorrente.Conta.DigitoVerificador = "X";
            a.Favorecido.Nome = nome;
            a.Credito.SeuNumero = seuNumero;
            a.Credito.DataPagamento = DataCredito;
            a.Credito.ValorPagamento = valor;
            lote.SegmentosA.Add(a);
            // b is built from a and goes into its own list, so the A and B counts must stay equal;
            // the error test clears SegmentosB to break that.
            var b = new SegmentoB(a);
            b.DadosComplementares.Favorecido.Inscricao.Tipo = TipoInscricao.Cpf;
            b.DadosComplementares.Favorecido.Inscricao.Numero = 11122233344L;
            b.DadosComplementares.Pagamento.Vencimento = DataCredito;
            b.DadosComplementares.Pagamento.ValorDocumento = valor;
            b.DadosComplementares.CodDocFavorecido = seuNumero;
            lote.SegmentosB.Add(b);
        }

        private static string Campo(string linha, int inicio, int fim)
        {
            // For example, Campo(l, 18, 32) takes Substring(17, 15): the 15 characters from column
            // 18 through column 32, both included.
            return linha.Substring(inicio - 1, fim - inicio + 1); // posições 1-based do leiaute
        }

        [Fact]
        public void Gerar_RemessaDeUmLote_GravaCamposNasPosicoesDoLeiaute240()
        {
            var remessa = NovaRemessa(123);
            AdicionarPagamento(remessa, "JOSE DA SILVA", "10011", 10.50m);
            AdicionarPagamento(remessa, "MARIA SOUZA", "10021", 4.25m);
            // A new Guid in the name stops runs from reusing a file, and the finally block deletes
            // the file even when an assertion fails.
            var caminho = Path.Combine(Path.GetTempPath(), "febraban_" + Guid.NewGuid().ToString("N") + ".txt");
            try
            {
                remessa.Gerar(caminho);

                Assert.Empty(remessa.Erros);
                var l = File.ReadAllLines(caminho, Encoding.GetEncoding("ISO-8859-1"));
                // Two pairs give eight lines: file header, lot header, A1, B1, A2, B2, lot trailer
                // and file trailer, each 240 characters long.
                Assert.Equal(8, l.Length);
                Assert.All(l, x => Assert.Equal(240, x.Length));

                // Header de arquivo
                Assert.Equal("23700000", Campo(l[0], 1, 8));
                Assert.Equal("212345678000195", Campo(l[0], 18, 32));
                Assert.Equal("PREFEITURA TESTE".PadRight(30), Campo(l[0], 73, 102));
                Assert.Equal("BANCO BRADESCO S.A".PadRight(30), Campo(l[0], 103, 132));
                Assert.Equal("1", Campo(l[0], 143, 143));
                Assert.Equal("00012308901600", Campo(l[0], 158, 171));
                // Header de lote
                Assert.Equal("23700011C3001045", Campo(l[1], 1, 16));
                Assert.Equal("RUA A".PadRight(30) + "00100", Campo(l[1], 143, 177));
                Assert.Equal("50000000PE01", Campo(l[1], 213, 224));
                // Detalhes: A1, B1, A2, B2, numerados na ordem
                Assert.Equal("2370001300001A", Campo(l[2], 1, 14));
                Assert.Equal("00002B", Campo(l[3], 9, 14));
                Assert.Equal("00003A", Campo(l[4], 9, 14));
                Assert.Equal("MARIA SOUZA".PadRight(30), Campo(l[4], 44, 73));
                // The document number is padded to 20 characters and followed at once by the
                // payment date and the currency.
                Assert.Equal("10021".PadRight(20) + "10052024BRL", Campo(l[4], 74, 104));
                // 4.25 is written without a decimal point in 15 digits, as 425 with zeros in
                // front.
                Assert.Equal("000000000000425", Campo(l[4], 120, 134));
                // The B segment's CPF is padded with zeros on the left to 14 digits, after one
                // leading character.
                Assert.Equal("1" + "11122233344".PadLeft(14, '0'), Campo(l[5], 18, 32));
                // Trailer de lote: 6 registros, soma dos valores dos segmentos A
                Assert.Equal("23700015", Campo(l[6], 1, 8));
                // The lot holds six lines (its header, four segments and its trailer), and the sum
                // 10.50 + 4.25 = 14.75 follows as 1475.
                Assert.Equal("000006000000000000001475", Campo(l[6], 18, 41));
                // Trailer de arquivo: 1 lote, 8 registros
                Assert.Equal("23799999", Campo(l[7], 1, 8));
                Assert.Equal("000001000008000000", Campo(l[7], 18, 35));
            }
            finally
            {
                File.Delete(caminho);
            }
        }

        [Fact]
        public void Gerar_ComDadosFaltando_AcumulaErrosENaoGravaArquivo()
        {
            // NSA 0, the null name, the cleared B list and the null SeuNumero each produce their
            // own message. The test expects all four from one Gerar call, so the checks accumulate
            // instead of stopping at the first.
            var remessa = NovaRemessa(0);
            remessa.Empresa.Nome = null;
            AdicionarPagamento(remessa, "JOSE DA SILVA", "10011", 10.50m);
            remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentosB.Clear();
            remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentosA[0].Credito.SeuNumero = null;
            var caminho = Path.Combine(Path.GetTempPath(), "febraban_" + Guid.NewGuid().ToString("N") + ".txt");

            remessa.Gerar(caminho);

            // With these errors Gerar does not write the file, so no cleanup is needed.
            Assert.False(File.Exists(caminho));
            Assert.Contains("A sequência (NSA) do arquivo não foi informada.", remessa.Erros);
            Assert.Contains("O nome da empresa não foi informado.", remessa.Erros);
            Assert.Contains("A quantidade de registros do segmento A e B (Obrigatórios) são diferentes.", remessa.Erros);
            Assert.Contains("Nº do docum. atribuído p/ Empresa não foi informado para o favorecido JOSE DA SILVA.", remessa.Erros);
        }

        [Fact]
        public void GerarLinhaRemessa_CampoMaiorQueOLeiaute_CortaNoTamanhoSemDeslocarOsSeguintes()
        {
            // The segment is built without a remittance; GerarLinhaRemessa formats it on its own.
            var a = new SegmentoA();
            a.Favorecido.Nome = "NOME DE FAVORECIDO COM MAIS DE TRINTA POSICOES";
            a.Credito.SeuNumero = "777";

            var linha = a.GerarLinhaRemessa();

            Assert.Equal(240, linha.Length);
            // The 46-character name is cut to the 30 columns from 44 to 73, and SeuNumero still
            // starts at column 74, so the overflow neither shifts nor overwrites the next field.
            Assert.Equal("NOME DE FAVORECIDO COM MAIS DE", Campo(linha, 44, 73));
            Assert.Equal("777".PadRight(20), Campo(linha, 74, 93));
        }
    }
}
