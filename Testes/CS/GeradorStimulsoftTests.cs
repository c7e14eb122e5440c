/*
 * Checks the Stimulsoft report that Relatorio builds. Each test fills a Relatorio with titles,
 * columns, groups or totals and calls MontarPagina with a data table and a totals table. It then
 * takes the finished StiReport out through Exibir and walks its pages and bands. Tabela makes the
 * typed, empty tables whose names become data source names, Textos flattens a band's texts in
 * component order, and Formato reduces a cell's format to a short string for comparison. The first
 * page comes out disabled, so the assertions read the pages after it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GeradorStimulsoft.Dominio.Entidades;
using GeradorStimulsoft.Dominio.Enums;
using GeradorStimulsoft.Estilos.Enuns;
using Stimulsoft.Base.Drawing;
using Stimulsoft.Report;
using Stimulsoft.Report.Components;
using Stimulsoft.Report.Components.TextFormats;
using Stimulsoft.Report.Viewer;
using Xunit;

namespace Testes.GeradorStimulsoft
{
    public class GeradorStimulsoftTests
    {
        /// <summary>
        /// Builds an empty DataTable with typed columns. Its name is what the report shows as the
        /// data source name and as the band's DataSourceName, so Tabela("T", ("C", typeof(string)))
        /// yields cells written {T.C}.
        /// </summary>
        private static DataTable Tabela(string nome, params (string Coluna, Type Tipo)[] colunas)
        {
            var tabela = new DataTable(nome);
            foreach (var c in colunas) tabela.Columns.Add(c.Coluna, c.Tipo);
            return tabela;
        }

        // O relatório só sai do Relatorio por Exibir, que o entrega ao visualizador.
        private static StiReport Exibir(Relatorio relatorio)
        {
            var visualizador = new StiViewerControl();
            relatorio.Exibir(visualizador);
            return visualizador.Report;
        }

        /// <summary>
        /// Collects the StiText components of a container depth-first, in component order,
        /// descending into nested containers such as panels; other components add nothing. The
        /// assertions compare whole sequences, so they depend on this order: a header yields its
        /// title before its column headings.
        /// </summary>
        private static List<StiText> Textos(StiContainer c)
        {
            return c.Components.SelectMany(x => x is StiText t ? new List<StiText> { t } : x is StiContainer i ? Textos(i) : new List<StiText>()).ToList();
        }

        private static string Formato(StiFormatService f)
        {
            // A number format becomes "N" plus its decimal digits, so two digits give "N2". Any
            // other format is cast to a custom format and its StringFormat is returned; a format
            // of a third type throws InvalidCastException at the cast.
            return f is StiNumberFormatService n ? "N" + n.DecimalDigits : ((StiCustomFormatService)f).StringFormat;
        }

        [Fact]
        public void MontarPaginaEExibir_PaginaComCabecalhoCorpoERodapeDaTabela()
        {
            var vendas = Tabela("Vendas", ("Nome", typeof(string)), ("Valor", typeof(decimal)));
            vendas.Rows.Add("Ana", 10.5m);
            var relatorio = new Relatorio(Orientacao.Retrato);
            relatorio.Titulo.Add("Vendas do mês");
            relatorio.Colunas.Add(new Coluna(1, "Nome", 60, "Nome", Mascara.Texto, ""));
            relatorio.Colunas.Add(new Coluna(2, "Valor", 30, "Valor", Mascara.Moeda, ""));
            relatorio.MontarPagina(vendas, new DataTable());

            StiReport report = Exibir(relatorio);

            // The report holds one page more than the pages built: index 0 is disabled and the
            // built page sits at index 1.
            Assert.Equal(2, report.Pages.Count);
            Assert.False(report.Pages[0].Enabled);
            StiPage pagina = report.Pages[1];
            // The page holds exactly a header, a data band and a footer, in that order, and the
            // indexed casts below rely on it.
            Assert.Equal(new[] { typeof(StiHeaderBand), typeof(StiDataBand), typeof(StiFooterBand) }, pagina.Components.Select(c => c.GetType()));
            var cabecalho = (StiHeaderBand)pagina.Components[0];
            Assert.Equal(StiPrintOnType.OnlyFirstPage, cabecalho.PrintOn);
            Assert.Equal(new[] { "Vendas do mês", "Nome", "Valor" }, Textos(cabecalho).Select(t => t.Text));
            var corpo = (StiDataBand)pagina.Components[1];
            Assert.Equal("Vendas", corpo.DataSourceName);
            // The decimal field is wrapped in IIF(IsNull(...)) so a null value prints as an empty
            // string, while the string field is a plain {Table.Column} expression.
            Assert.Equal(new[] { "{Vendas.Nome}", "{IIF(IsNull(Vendas,\"Valor\"),String.Empty,Vendas.Valor)}" }, Textos(corpo).Select(t => t.Text));
            var linhaRodape = (StiPanel)((StiFooterBand)pagina.Components[2]).Components.Single();
            Assert.Equal(StiBorderSides.Top, linhaRodape.Border.Side);
            // Only the data table is registered; the unnamed totals table with no columns adds no
            // data source.
            Assert.Equal("Vendas", report.Dictionary.DataSources.Single().Name);
        }

        [Fact]
        public void AdicionarPagina_BandasSeguintesVaoParaNovaPagina()
        {
            var relatorio = new Relatorio(Orientacao.Retrato);
            relatorio.Colunas.Add(new Coluna(1, "Nome", 60, "Nome", Mascara.Texto, ""));
            relatorio.MontarPagina(Tabela("A", ("Nome", typeof(string))), new DataTable());
            relatorio.AdicionarPagina();
            relatorio.Colunas.Add(new Coluna(1, "Nome", 60, "Nome", Mascara.Texto, ""));
            relatorio.MontarPagina(Tabela("B", ("Nome", typeof(string))), new DataTable());

            StiReport report = Exibir(relatorio);

            // Pages are named with a three-digit counter, Pagina001 then Pagina002. Each page
            // keeps the data source of the MontarPagina call made before the next AdicionarPagina.
            Assert.Equal(new[] { "Pagina001", "Pagina002" }, report.Pages.Skip(1).Select(p => p.Name));
            Assert.Equal(new[] { "A", "B" }, report.Pages.Skip(1).Select(p => p.Components.OfType<StiDataBand>().Single().DataSourceName));
            Assert.Equal(new[] { "A", "B" }, report.Dictionary.DataSources.Select(f => f.Name));
        }

        /// <summary>
        /// Rows trace type and mask to the cell. A decimal gets IIF under any mask, with N2 under
        /// Texto but #,##0.00 under Moeda, and an int under Moeda gets N0. The custom mask
        /// dd/mm/yyyy hh:nn becomes the .NET form dd/MM/yyyy HH:mm: month as MM, hour as HH and nn
        /// as mm. MM/yyyy passes unchanged.
        /// </summary>
        [Theory]
        [InlineData(typeof(decimal), Mascara.Texto, "", true, "N2")]
        [InlineData(typeof(decimal), Mascara.Moeda, "", true, "#,##0.00")]
        [InlineData(typeof(int), Mascara.Moeda, "", true, "N0")]
        [InlineData(typeof(string), Mascara.Texto, "", false, "")]
        [InlineData(typeof(string), Mascara.ContaContabil, "", false, @"0\.0\.0\.0\.0\.00\.00")]
        [InlineData(typeof(DateTime), Mascara.FormatoPersonalizado, "dd/mm/yyyy hh:nn", false, "dd/MM/yyyy HH:mm")]
        [InlineData(typeof(DateTime), Mascara.FormatoPersonalizado, "MM/yyyy", false, "MM/yyyy")]
        public void CelulaDeDados_TextoEFormatoConformeTipoEMascara(Type tipo, Mascara mascara, string personalizado, bool comIIF, string formato)
        {
            var relatorio = new Relatorio(Orientacao.Retrato);
            relatorio.Colunas.Add(new Coluna(1, "C", 30, "C", mascara, personalizado));
            relatorio.MontarPagina(Tabela("T", ("C", tipo)), new DataTable());

            // Components[1] is the data band; its one column must give exactly one cell, or Single
            // throws.
            StiText celula = Textos((StiContainer)Exibir(relatorio).Pages[1].Components[1]).Single();

            Assert.Equal(comIIF ? "{IIF(IsNull(T,\"C\"),String.Empty,T.C)}" : "{T.C}", celula.Text);
            Assert.Equal(formato, Formato(celula.TextFormat));
        }

        /// <summary>
        /// In both orientations the title is 20 narrower than the page: 210 gives 190 and 297 gives
        /// 277.
        /// </summary>
        [Theory]
        [InlineData(Orientacao.Retrato, 190, 210)]
        [InlineData(Orientacao.Paisagem, 277, 297)]
        public void Titulo_LarguraConformeOrientacao(Orientacao orientacao, double larguraTitulo, double larguraPagina)
        {
            var relatorio = new Relatorio(orientacao);
            relatorio.Titulo.Add("Título");
            relatorio.MontarPagina(Tabela("T", ("C", typeof(string))), new DataTable());

            StiPage pagina = Exibir(relatorio).Pages[1];

            Assert.Equal(larguraPagina, pagina.PageWidth);
            Assert.Equal(larguraTitulo, Textos((StiContainer)pagina.Components[0]).Single(t => t.Text == "Título").Width);
        }

        [Fact]
        public void Agrupamentos_OrdenadosPeloIndiceComTituloDaLarguraDoGrupo()
        {
            var periodo = new Agrupamento("Período");
            periodo.AdicionarColuna(new Coluna(3, "Jan", 30, "Jan", Mascara.Texto, ""));
            periodo.AdicionarColuna(new Coluna(4, "Fev", 40));
            var cliente = new Agrupamento("Cliente");
            cliente.AdicionarColuna(new Coluna(1, "Nome", 50, "Nome", Mascara.Texto, ""));
            var relatorio = new Relatorio(Orientacao.Retrato);
            relatorio.Agrupamentos.Add(periodo);
            relatorio.Agrupamentos.Add(cliente);
            relatorio.MontarPagina(Tabela("T", ("Nome", typeof(string)), ("Jan", typeof(string))), new DataTable());

            StiPage pagina = Exibir(relatorio).Pages[1];

            // With groups, the header band holds a single panel of height 6 containing the group
            // panels, instead of loose heading texts.
            var linhaCabecalho = (StiPanel)((StiContainer)pagina.Components[0]).Components.Single();
            Assert.Equal(6, linhaCabecalho.Height);
            // Each group panel flattens to its title followed by its column headings.
            var grupos = linhaCabecalho.Components.Cast<StiPanel>().Select(g => Textos(g)).ToList();
            // Cliente was added after Período but comes first, because its column index 1 is lower
            // than Período's 3 and 4.
            Assert.Equal(new[] { "Cliente", "Nome" }, grupos[0].Select(t => t.Text));
            Assert.Equal(new[] { "Período", "Jan", "Fev" }, grupos[1].Select(t => t.Text));
            // A group title is as wide as the sum of its columns: Período 30 + 40 = 70, Cliente
            // 50.
            Assert.Equal(new double[] { 50, 70 }, grupos.Select(g => g[0].Width));
            // Fev was built with the short Coluna constructor and gets a heading but no data cell,
            // so the body holds only Nome and Jan.
            Assert.Equal(new[] { "{T.Nome}", "{T.Jan}" }, Textos((StiContainer)pagina.Components[1]).Select(t => t.Text));
        }

        [Fact]
        public void Totais_ELinhasDaUltimaPagina_NoRodape()
        {
            var totais = Tabela("Totais", ("Total", typeof(decimal)));
            var relatorio = new Relatorio(Orientacao.Retrato);
            relatorio.ColunasTotais.Add(new Coluna(1, "Total", 30, "Total", Mascara.Moeda, ""));
            relatorio.ColunasTotais.Add(new Coluna(2, "Sem campo", 20));
            relatorio.TextoUltimaPagina.Add("Assinatura");
            relatorio.MontarPagina(Tabela("T", ("C", typeof(string))), totais);

            StiReport report = Exibir(relatorio);

            var rodapes = report.Pages[1].Components.OfType<StiFooterBand>().ToList();
            // The page gets three footers in this order: the totals row, a footer without text,
            // and the one with the last-page lines.
            Assert.Equal(3, rodapes.Count);
            var linhaTotais = (StiPanel)rodapes[0].Components.Single();
            Assert.Equal(6, linhaTotais.Height);
            // The "Sem campo" column, built without a field, leaves no text in the totals row, so
            // only the Total cell remains.
            StiText total = Textos(linhaTotais).Single();
            Assert.Equal("{IIF(IsNull(Totais,\"Total\"),String.Empty,Totais.Total)}", total.Text);
            // A decimal Moeda total is formatted N2, whereas a decimal Moeda body cell gets
            // #,##0.00.
            Assert.Equal("N2", Formato(total.TextFormat));
            Assert.Empty(Textos(rodapes[1]));
            Assert.Equal(StiPrintOnType.OnlyLastPage, Textos(rodapes[2]).Single(t => t.Text == "Assinatura").PrintOn);
            // Here the totals table has a name, so it is registered after the data table.
            Assert.Equal(new[] { "T", "Totais" }, report.Dictionary.DataSources.Select(f => f.Name));
        }
    }
}
