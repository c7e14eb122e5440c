/*
 * Assembles a Stimulsoft report page by page from DataTables, handing band and component creation
 * to a Construtor. Callers fill Titulo, TextoPrimeiraPagina, SubTitulo, Colunas, Agrupamentos,
 * ColunasTotais and TextoUltimaPagina, then call MontarPagina. MontarPagina adds the tables to a
 * shared DataSet and emits the header, body, footer and last-page bands, in that order.
 * AdicionarPagina clears those lists and starts a new page in the Construtor before the next
 * MontarPagina. Exibir hands the accumulated DataSet to the Construtor for display.
 */
using GeradorStimulsoft.Dominio.Contratos;
using GeradorStimulsoft.Dominio.Entidades;
using GeradorStimulsoft.Estilos;
using GeradorStimulsoft.Estilos.Enuns;
using Stimulsoft.Report.Components;
using System.Data;
using System.Collections.Generic;
using System.Linq;
using System;

namespace GeradorStimulsoft.Dominio.Entidades
{
    public class Relatorio
    {
        /// <summary>
        /// Gathers the data and totals tables of every page in the report; Exibir passes it to the
        /// Construtor.
        /// </summary>
        readonly DataSet dsRelatorio = new DataSet();
        readonly Construtor _construtor;

        public List<Agrupamento> Agrupamentos { get; set; }
        public List<Coluna> Colunas { get; set; }
        public List<Coluna> ColunasTotais { get; set; }
        public List<string> Titulo { get; set; }
        public List<string> TextoPrimeiraPagina { get; set; }
        public List<string> TextoUltimaPagina { get; set; }
        public List<string> SubTitulo { get; set; }

        /// <summary>
        /// Defaults to the name "Relatorio", an empty description, user and footer, and a width of
        /// zero.
        /// </summary>
        public Relatorio(Orientacao parOrientacao) : this(parOrientacao, "Relatorio", "", 0, "", true, "")
        {
        }

        public Relatorio(Orientacao parOrientacao, string parNomeRelatorio, string parDescricaoRelatorio, int parLargura, string parUsuario, bool parPreencheCabecalhoSomentePrimeiraPagina, string parRodape)
        {
            _construtor = new Construtor(parOrientacao, parNomeRelatorio, parDescricaoRelatorio, parLargura, parUsuario, true, parRodape);

            Agrupamentos = new List<Agrupamento>();
            Titulo = new List<string>();
            TextoPrimeiraPagina = new List<string>();
            TextoUltimaPagina = new List<string>();
            SubTitulo = new List<string>();
            Colunas = new List<Coluna>();
            ColunasTotais = new List<Coluna>();
        }

        public void AdicionarPagina()
        {
            // Call this between pages: MontarPagina appends its generated one-column groups to
            // Agrupamentos, so fresh lists keep the next page from carrying the previous page's
            // columns.
            Agrupamentos = new List<Agrupamento>();
            Colunas = new List<Coluna>();
            ColunasTotais = new List<Coluna>();
            Titulo = new List<string>();
            TextoPrimeiraPagina = new List<string>();
            TextoUltimaPagina = new List<string>();
            SubTitulo = new List<string>();

            _construtor.AdicionarPagina();
        }

        public void MontarPagina(DataTable tabela, DataTable totais)
        {
            StiHeaderBand cabecalho;
            StiDataBand corpo;
            StiPanel linhaCabecalho;
            StiPanel linhaCorpo;
            StiPanel linhaTemp;

            // A DataTable can belong to only one DataSet, and table names must be unique within
            // it, so each page needs its own table objects with distinct names.
            dsRelatorio.Tables.Add(tabela);
            // A totals table with no columns means there are no totals. It stays out of the
            // DataSet, and the footer is drawn as an empty line.
            if (totais.Columns.Count > 0)
            {
                dsRelatorio.Tables.Add(totais);
            }

            // Both bands must exist before any line is added, because every line below is created
            // inside one of them.
            cabecalho = _construtor.CriarCabecalho();
            corpo = _construtor.CriarCorpo(tabela);

            //Monta os títulos
            foreach (string s in Titulo)
            {
                linhaTemp = _construtor.CriarLinha(cabecalho);
                _construtor.CriarTitulo(linhaTemp, s, new EstiloColunaTitulo());
            }

            //Monta Texto Primeira Página
            foreach (string s in TextoPrimeiraPagina)
            {
                linhaTemp = _construtor.CriarLinha(cabecalho);
                _construtor.CriarTitulo(linhaTemp, s, new EstiloColunaLinhaPrimeiraPagina());
            }

            //Monta os Subtítulos
            foreach (string s in SubTitulo)
            {
                EstiloColunaPadrao estilo = new EstiloColunaPadrao();
                // Subtitles use the same 190 width as titles, with a smaller 7-point font.
                estilo.Largura = 190;
                estilo.FonteTamanho = 7;

                linhaTemp = _construtor.CriarLinha(cabecalho);
                _construtor.CriarColuna(linhaTemp, s, estilo);
            }

            //Cria a Linha do Cabeçalho, sem as colunas, ainda.
            linhaCabecalho = _construtor.CriarLinhaCabecalho(cabecalho);
            //Cria a linha do corpo, sem as colunas, ainda.
            linhaCorpo = _construtor.CriarLinha(corpo);

            //preenchendo o agrupamento com os dados necessários
            foreach (Coluna coluna in Colunas)
            {
                // Each loose column becomes its own one-column group so both kinds can be sorted
                // together by Index. For example, a group starting at 2 lands between columns 1
                // and 3.
                Agrupamento agrupamento = new Agrupamento("");
                agrupamento.AdicionarColuna(coluna);
                Agrupamentos.Add(agrupamento);
            }
            

            //Monta as Colunas do Cabeçalho e do Corpo
            foreach (Agrupamento agrupamento in Agrupamentos.OrderBy(c => c.Index))
            {
                // Each group is laid out on the header line, but body cells are created only for
                // columns that have a Campo, so an unbound column gets no data cell.
                _construtor.CriarColunaComAgrupamento(linhaCabecalho, agrupamento);

                foreach (Coluna coluna in agrupamento.Colunas)
                {
                    if (!string.IsNullOrEmpty(coluna.Campo))
                    {
                        // The width is truncated to an int, so 25.7 becomes 25, and the data
                        // column is looked up in tabela by its Campo name.
                        _construtor.CriarColunaDeDados(
                            linhaCorpo,
                            coluna.Alinhamento, 
                            (int)coluna.Largura,
                            tabela.Columns[coluna.Campo],
                            coluna.Condicao,
                            coluna.Mascara
                        );
                    }
                }
            }

            //Monta a Linha do Rodapé, seja ela vazia ou com totais
            if (totais.Columns.Count==0)
            {
                MontaLinhaRodapeVazia();
            }
            else
            {
                MontaLinhaTotais(totais);
            }

            //Monta texto final
            MontaTextoUltimaPagina();
        }

        /// <summary>
        /// Builds a bold, bordered totals band with one cell for each ColunasTotais entry that
        /// names a field. It returns early for a totals table without columns.
        /// </summary>
        private void MontaLinhaTotais(DataTable parTotais)
        {
            if (parTotais.Columns.Count == 0)
                return;

            StiFooterBand rodape;
            StiPanel linhaRodape;

            rodape = _construtor.CriarTotalizacao();
            linhaRodape = _construtor.CriarLinha(rodape, new EstiloLinhaTotal());
            foreach (Coluna coluna in ColunasTotais)
            {
                if (!string.IsNullOrEmpty(coluna.Campo))
                {
                    _construtor.CriarColuna(linhaRodape, parTotais.Columns[coluna.Campo], new EstiloColunaTotal((int)coluna.Largura, coluna.Alinhamento), coluna.Mascara);
                }
            }
        }

        private void MontaLinhaRodapeVazia()
        {
            StiFooterBand rodape = _construtor.CriarTotalizacao();
            // With no totals, the body is still followed by a line one unit high with only a top
            // border.
            _construtor.CriarLinha(rodape, new EstiloLinhaRodape());
        }

        private void MontaTextoUltimaPagina()
        {
            // No last-page band is created when there is no closing text.
            if (TextoUltimaPagina.Count == 0)
                return;

            // A first footer holds one blank line of default height ahead of the texts. After it,
            // each string gets its own last-page footer with a bold, left-aligned line.
            StiFooterBand rodape = _construtor.CriarTextoUltimaPagina();
            _construtor.CriarLinha(rodape, new EstiloLinhaPadrao());

            foreach (string s in TextoUltimaPagina)
            {
                StiFooterBand rodape2 = _construtor.CriarTextoUltimaPagina();
                StiPanel linha = _construtor.CriarLinha(rodape2, new EstiloLinhaUltimaPagina());
                _construtor.CriarTitulo(linha, s, new EstiloColunaLinhaUltimaPagina());
            }
        }

        public void Exibir(object controle)
        {
            // Must follow MontarPagina, since the DataSet holds only the tables added there.
            _construtor.Exibir(dsRelatorio, controle);
        }
    }
}
