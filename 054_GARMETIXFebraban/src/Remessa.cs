/*
 * Builds a bank remittance file. Remessa holds the company data, a tree of services, the file
 * header and trailer, and collects every validation message in Erros. Gerar runs a fixed pipeline:
 * validate the company fields, pick by reflection the lotes whose segment lists are filled, let
 * each lote prepare and validate itself, flatten the header, the lote segments and the trailer
 * into one ordered list, then validate the remittance segments. If any message was added, nothing
 * is written; otherwise the trailer totals are filled and each segment renders one line. The steps
 * share lotesGerar, segmentosGerar and arquivo, so they must run in this order.
 */
using GARMETIX.Febraban.Arquivos;
using GARMETIX.Febraban.AtributosCustomizados;
using GARMETIX.Febraban.Classes;
using GARMETIX.Febraban.Enums;
using GARMETIX.Febraban.Lotes;
using GARMETIX.Febraban.Segmentos;
using GARMETIX.Febraban.Segmentos.Arquivos;
using GARMETIX.Febraban.Servicos;
using GARMETIX.Febraban.Servicos.Remessa;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;

namespace GARMETIX.Febraban
{
    /// <summary>
    /// Entry point for producing a remittance: fill Empresa, EnderecoEmpresa and the lotes under
    /// Servicos, call Gerar, then read Erros.
    /// </summary>
    public class Remessa : Arquivos.TipoArquivo
    {
        #region Propriedades
        public Empresa Empresa { get; set; }
        public EmpresaEndereco EnderecoEmpresa { get; set; }
        /// <summary>
        /// Gathers the messages from every validation step; Gerar writes no file while this list
        /// has any entry.
        /// </summary>
        public List<string> Erros { get; set; }
        public Servico Servicos { get; set; }
        private Header Header { get; set; }
        private Trailer Trailer { get; set; }
        /// <summary>
        /// Lotes picked by ObterLotes, in reflection order. A lote's position sets its lote number
        /// in ObterSegmentos, and the list's count becomes QuantidadeLotes.
        /// </summary>
        private List<Lote> lotesGerar = new List<Lote>();
        /// <summary>
        /// Flat, ordered list of the records to print: the file header, then each lote's segments,
        /// then the file trailer.
        /// </summary>
        private List<SegmentoBase> segmentosGerar = new List<SegmentoBase>();
        /// <summary>
        /// Rendered text lines, one per entry of segmentosGerar, in the same order.
        /// </summary>
        private List<string> arquivo = new List<string>();
        private readonly Banco _banco;
        private readonly int _sequenciaArquivo;
        #endregion

        #region Construtor
        public Remessa(Banco banco, int sequenciaArquivo)
        {
            Erros = new List<string>();
            _banco = banco;
            _sequenciaArquivo = sequenciaArquivo;
            Empresa = new Empresa();
            EnderecoEmpresa = new EmpresaEndereco();
            // The same Empresa and EnderecoEmpresa objects are handed to Servico and Header here,
            // so fill these instances in place; objects assigned to the properties later do not
            // reach them.
            Servicos = new Servico(banco, Empresa, EnderecoEmpresa);
            Header = new Header(Enums.TipoArquivo.Remessa, banco, sequenciaArquivo, Empresa);
            Trailer = new Trailer(banco);
        }
        #endregion

        #region Métodos
        /// <summary>
        /// Returns without writing when any validation fails, so callers must check Erros
        /// afterwards. On success File.WriteAllLines replaces any existing file at the path.
        /// </summary>
        public void Gerar(string CaminhoENomeArquivo)
        {
            ValidarRemessa();
            ObterLotes();
            PrepararLotes();
            ObterSegmentos();
            // Segment validation must follow ObterSegmentos because it walks segmentosGerar, which
            // holds the lote segments only after that step.
            ValidarSegmentos();

            if (Erros.Count() > 0)
            {
                return;
            }

            // Totals are filled before rendering because the Trailer object is already in
            // segmentosGerar and its line is produced in the loop below.
            PrepararTotaisTrailerArquivo();
            foreach (var segmento in segmentosGerar)
            {
                arquivo.Add(segmento.GerarLinhaRemessa());
            }
            // ISO-8859-1 stores each character, accented ones included, in one byte, so
            // fixed-width fields keep their byte length.
            File.WriteAllLines(CaminhoENomeArquivo, arquivo, Encoding.GetEncoding("ISO-8859-1"));
        }
        #endregion

        #region Validações
        private void ValidarRemessa()
        {
            ValidarArquivo();
            ValidarEmpresa();
            ValidarEnderecoEmpresa();
        }

        private void ValidarArquivo()
        {
            // A zero sequence number counts as not given; any other value passes this check.
            if (_sequenciaArquivo == 0)
            {
                Erros.Add("A sequência (NSA) do arquivo não foi informada.");
            }
        }

        private void ValidarEmpresa()
        {
            // A numeric field counts as missing when it is zero, and a text field when it is null
            // or empty. Every check runs, so one call can add several messages.
            if (Empresa.Inscricao.Numero == 0)
            {
                Erros.Add("O número de inscrição da empresa não foi informado.");
            }

            if (string.IsNullOrEmpty(Empresa.Convenio))
            {
                Erros.Add("O código do convênio no banco não foi informado.");
            }

            if (Empresa.ContaCorrente.Agencia.Codigo == 0)
            {
                Erros.Add("A agência mantenedora da conta não foi informada.");
            }

            if (string.IsNullOrEmpty(Empresa.ContaCorrente.Agencia.DigitoVerificador))
            {
                Erros.Add("O dígito verificador da agência mantenedora da conta não foi informado.");
            }

            if (Empresa.ContaCorrente.Conta.Numero == 0)
            {
                Erros.Add("O número da conta corrente mantenedora não foi informado.");
            }

            if (string.IsNullOrEmpty(Empresa.ContaCorrente.Conta.DigitoVerificador))
            {
                Erros.Add("O dígito verificador da da conta corrente mantenedora não foi informado.");
            }

            if (string.IsNullOrEmpty(Empresa.Nome))
            {
                Erros.Add("O nome da empresa não foi informado.");
            }
        }

        private void ValidarEnderecoEmpresa()
        {
            // Same rule as for the company: empty text and zero numbers, such as Numero or Cep,
            // each add their own message.
            if (string.IsNullOrEmpty(EnderecoEmpresa.Logradouro))
            {
                Erros.Add("O logradouro da empresa não foi informado.");
            }

            if (EnderecoEmpresa.Numero == 0)
            {
                Erros.Add("O número do endereço da empresa não foi informado.");
            }

            if (string.IsNullOrEmpty(EnderecoEmpresa.Cidade))
            {
                Erros.Add("A cidade da empresa não foi informada.");
            }

            if (EnderecoEmpresa.Cep == 0)
            {
                Erros.Add("O CEP da empresa não foi informado.");
            }

            if (string.IsNullOrEmpty(EnderecoEmpresa.Estado))
            {
                Erros.Add("A sigla do estado da empresa não foi informada.");
            }
        }
        #endregion

        #region Obter os lotes selecionados para gerar a remessa
        // Irá obter todos os serviços (ex: Pagamentos)
        // depois irá percorrer todos os lotes (ex: Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao)
        // e irá percorrer todas as listas de segmentos (ex: PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentoA)
        // para encontrar aqueles que possuam lotes e segmentos preenchidos para gerar o arquivo de remessa
        private void ObterLotes()
        {
            // Only the properties of Servico whose type implements IServico are scanned, such as
            // Pagamentos. If there are none, no lote is selected and the file holds only the
            // header and the trailer.
            var propsTipoServico = Servicos.GetType().GetProperties().Where(x => typeof(IServico).IsAssignableFrom(x.PropertyType)).ToList();

            if (propsTipoServico.Count == 0)
            {
                return;
            }

            foreach (var propTipoServico in propsTipoServico)
            {
                var valorpropTipoServico = propTipoServico.GetValue(Servicos, null);

                // Within each service, the properties whose type derives from Lote are the
                // candidate lotes.
                foreach (var prop in propTipoServico.PropertyType.GetProperties().Where(x => x.PropertyType.IsSubclassOf(typeof(Lote))).ToList())
                {
                    var valorProp = (Lote)prop.GetValue(valorpropTipoServico, null);

                    // A lote is taken when one of the generic List properties matched here has at
                    // least one item.
                    foreach (var propLote in prop.PropertyType.GetProperties().Where(x => x.PropertyType.IsConstructedGenericType
                                                                                        && x.PropertyType.GetGenericTypeDefinition() == typeof(List<>)
                                                                                        && (x.PropertyType.GetGenericArguments()[0].GetType().IsInstanceOfType(typeof(ISegmentoRemessa)))))
                    {
                        var segmentos = (IList)propLote.GetValue(valorProp, null);

                        if (segmentos.Count > 0)
                        {
                            lotesGerar.Add(valorProp);
                            // Stops at the first non-empty list, so the same lote is never added
                            // twice.
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        #region Preparar os lotes selecionados para gerar a remessa
        // Irá percorrer todos os lotes (ex: Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao)
        // escolhidos para serem gerados na remessa e acionar o método "PrepararRemessa" para preenchimento
        // automático de informações do header do lote a partir das informações presentes nos segmentos
        // que estão dentro do lote 
        private void PrepararLotes()
        {
            foreach (var lote in lotesGerar)
            {
                // PrepararRemessa fills the lote header from its segments before ValidarRemessa
                // checks the result, so the validation sees the derived values.
                lote.PrepararRemessa();
                lote.ValidarRemessa(Erros);
            }
        }
        #endregion

        #region Obter os segmentos dos lotes selecionados para gerar a remessa
        // Irá percorrer todos os lotes (ex: Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao)
        // que foram escolhidos para serem gerados na remessa e irá acionar o método "PrepararSegmentoLote"
        // que retornará uma lista com os segmentos organizados de acordo com a sequência correta
        // respeitando a versão do leiaute do banco
        private void ObterSegmentos()
        {
            // The header goes first and the trailer is added last, so the file opens and closes
            // with the file-level records.
            segmentosGerar.Add(Header);
            var numLote = 1;
            foreach (var loteGerar in lotesGerar)
            {
                // The lote class carries one VersaoLoteAttribute per bank. The one matching _banco
                // gives the layout version stamped on each of the lote's segments, and that
                // version later picks the PropriedadeAttribute variant for each field.
                var layoutLoteBanco = (VersaoLoteAttribute)loteGerar.GetType().GetCustomAttributes(typeof(VersaoLoteAttribute), true).Where(x => ((VersaoLoteAttribute)x).Banco == _banco).FirstOrDefault();
                var segmentos = loteGerar.ObterSegmentos();
                // Record numbering restarts at 1 in every lote, while numLote counts lotes from 1.
                // With two lotes, the segments of the second get Controle.Lote 2 and their record
                // numbers start again at 1.
                int numRegistroLote = 1;

                foreach (var segmento in segmentos)
                {
                    segmento.VersaoLeiauteLoteBanco = layoutLoteBanco.Versao;
                    segmento.Controle.Lote = numLote;
                    // Each segment takes the bank code from the file header, so every line carries
                    // the same bank.
                    segmento.Controle.Banco = Header.Controle.Banco;
                    // The counter is passed by ref so that it advances across the segments of this
                    // lote.
                    SequencializarSegmento(segmento, ref numRegistroLote);
                    segmentosGerar.Add(segmento);
                }

                numLote = numLote + 1;
            }

            segmentosGerar.Add(Trailer);
        }
        #endregion

        #region Validar os segmentos dos lotes selecionados para gerar a remessa
        // Irá percorrer todos os segmentos que estão dentro dos lotes (ex: Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentoA)
        // que foram escolhidos para serem gerados na remessa e irá acionar o método "Validar" do próprio segmento para
        // verificar se existem informações faltantes ou inválidas
        private void ValidarSegmentos()
        {
            foreach (var segmento in segmentosGerar)
            {
                // Only segments that implement ISegmentoRemessa, such as remittance segments A, B
                // and C, are validated; all others are skipped.
                if (segmento is ISegmentoRemessa)
                {
                    ((ISegmentoRemessa)segmento).Validar(Erros);
                }
            }
        }

        // Metodo responsável por sequencializar os registros da segmentação (Nº 03)
        private void SequencializarSegmento(SegmentoBase segmento, ref int numRegistroLote)
        {
            // Uses the first property whose type is exactly ServicoSegmento. Segments without one
            // get no record number and do not advance the counter. For example, segments A, B and
            // A that each have one get 1, 2 and 3 and leave the counter at 4.
            var data = segmento.GetType().GetProperties().Where(x => x.PropertyType == typeof(ServicoSegmento)).FirstOrDefault();
            if (data != null)
            {
                ((ServicoSegmento)data.GetValue(segmento)).NumeroRegistro = numRegistroLote;
                numRegistroLote = numRegistroLote + 1;
            }
        }
        #endregion

        #region Preencher totais do Trailer do arquivo
        // Método responsável por preencher os valores de quantidade de lotes, registros e contas para conciliação
        // no arquivo de remessa
        private void PrepararTotaisTrailerArquivo()
        {
            var registrosDoArquivo = new[] { TipoRegistro.HeaderDeArquivo, TipoRegistro.HeaderDeLote, TipoRegistro.Detalhe, TipoRegistro.TrailerDeLote, TipoRegistro.TrailerDeArquivo };
            // Counts the segments whose Controle.Registro is one of the five listed types. One
            // lote with a header, two details and a trailer gives 1 + 1 + 2 + 1 + 1 = 6 records,
            // counting the file header and the file trailer.
            int qtdeRegistros = segmentosGerar.Where(x => Array.IndexOf(registrosDoArquivo, x.Controle.Registro) > -1).Count();

            int qtdeContaConciliacao = 0; // Segmento não utilizado - FEBRABAN # 047_f2

            // One lote for each entry chosen by ObterLotes.
            Trailer.Totais.QuantidadeLotes = lotesGerar.Count;
            Trailer.Totais.QuantidadeRegistros = qtdeRegistros;
            Trailer.Totais.QuantidadeContasConciliacao = qtdeContaConciliacao;
        }
        #endregion
    }
}
