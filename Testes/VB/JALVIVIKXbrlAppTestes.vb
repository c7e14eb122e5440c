' Round-trips a balance matrix through the program's writer and importer. EscritorXbrl writes an
' XBRL file and a CSV beside it into a temporary folder owned by the test instance.
' ImportadorService then reads the files back through its read, validate, convert and
' balance-check steps. Gerar must run before any read because it creates the files, and Importar
' switches the thread to pt-BR only for the duration of the import. The assertions cover the
' imported totals, the XBRL elements as LeitorXML exposes them, the CSV header for years with
' seven or six IC/TIPO pairs, and that nothing reaches disk without SalvarArquivo.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.Writer
Imports JALVIVIK.Xbrl.XmlProxy
Imports Torravo.Financeira.Comum
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Xunit

Namespace Testes.XbrlApp

    ''' <summary>
    ''' The balance matrix of a period written by EscritorXbrl as XbrlAppService drives it (start,
    ''' CSV header lines, one entry per movement, save), then read back by the importer of the
    ''' suite (ImportadorService, whose XBRL reader walks the file through LeitorXML).
    ''' </summary>
    Public Class EscritorXbrlTestes
        Implements IDisposable

        ''' <summary>
        ''' A new GUID per instance gives each test its own folder, so files named MSC.xbrl never
        ''' collide between tests.
        ''' </summary>
        Private ReadOnly _pasta As String = Path.Combine(Path.GetTempPath(), "xbrlapp_" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_pasta)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The recursive delete removes the .xbrl, the .csv beside it and anything left by a
            ' test that failed midway.
            Directory.Delete(_pasta, True)
        End Sub

        ''' <summary>
        ''' One account with Poder/Órgão and FP: opening debit 1000, debits 300 and credits 500 of
        ''' the month (the two period reads), closing debit 800.
        ''' </summary>
        Private Function Gerar(exercicio As Integer) As String
            Dim arquivo = Path.Combine(_pasta, "MSC.xbrl")
            ' For 2023 the period text is "2023-03". The date strings passed to IniciarEscrita
            ' append "-01" and "-31" to it.
            Dim periodo = String.Format("{0}-03", exercicio)
            Dim escritor As New EscritorXbrl()
            escritor.IniciarEscrita(arquivo, "ISO-8859-1", "C1", "1234EX", periodo, periodo & "-01", periodo & "-01", periodo & "-31")
            ' The first CSV line carries the entity and the period separated by a semicolon. The
            ' importer checks this line against the entity code and the exercise.
            escritor.EscritorCsv.WriteLine(String.Format("{0};{1}", "1234EX", periodo))
            ' Headers for 2020 and 2021 carry a seventh IC/TIPO pair, inserted before Valor. Any
            ' other year keeps six pairs, so the placeholder expands to nothing.
            Dim colunas = If(exercicio = 2021 OrElse exercicio = 2020, "IC7;TIPO7;", String.Empty)
            escritor.EscritorCsv.WriteLine(String.Format("CONTA;IC1;TIPO1;IC2;TIPO2;IC3;TIPO3;IC4;TIPO4;IC5;TIPO5;IC6;TIPO6;{0}Valor;Tipo_valor;Natureza_valor", colunas))
            ' NaturezaMovimento 1 is written as debit and 2 as credit. The balances close because
            ' 1000 + 300 − 500 = 800.
            For Each m In {New RegistroMovimentoDTO With {.ValorMovimento = 1000D, .NaturezaMovimento = 1, .TipoMovimentoContabil = enuTipoMovimento.SaldoInicial},
                           New RegistroMovimentoDTO With {.ValorMovimento = 300D, .NaturezaMovimento = 1, .TipoMovimentoContabil = enuTipoMovimento.MovimentoPeriodico},
                           New RegistroMovimentoDTO With {.ValorMovimento = 500D, .NaturezaMovimento = 2, .TipoMovimentoContabil = enuTipoMovimento.MovimentoDeTransferencia},
                           New RegistroMovimentoDTO With {.ValorMovimento = 800D, .NaturezaMovimento = 1, .TipoMovimentoContabil = enuTipoMovimento.SaldoFinal}}
                m.NivelContabil = "111110100"
                ' "PO" with 10131 must match the Poder dictionary Importar builds, and the pair PO
                ' and FP matches the set coded 2 ("PO-FP").
                m.ElementosCoumns = New Dictionary(Of String, String) From {{"PO", "10131"}, {"FP", "1"}}
                escritor.EscreverEntryDetail(m.NivelContabil, m.ElementosCoumns, m.ValorMovimento, m.NaturezaMovimento, m.TipoMovimentoContabil)
            Next
            ' Only this call puts the files on disk, as SemSalvarArquivo_NadaEGravado shows.
            escritor.SalvarArquivo()
            Return arquivo
        End Function

        ''' <summary>The importer's sequence (read, validate, convert, check balances), in pt-BR as the program runs.</summary>
        Private Shared Function Importar(arquivo As String, exercicio As Short, movimentos As ListaMovimentosCCMSCDTO, mensagens As StringBuilder) As Boolean
            ' The catalogues hold just what the single entry needs: analytic account 111110100
            ' with current account 102, set 2, and Poder 10131. The natureza, fonte, função,
            ' subfunção and complement dictionaries stay empty.
            Dim planoConta As New Dictionary(Of String, PLANO_CONTA) From {
                {"111110100", New PLANO_CONTA With {.ID = 11, .CODIGO = "1.1.1.1.1.01.00", .Tipo = "A"c, .cdContaCorrenteTC = 102}}}
            Dim conjuntos As New List(Of ConjuntoDeInfComplementares) From {
                New ConjuntoDeInfComplementares With {.Codigo = 2, .CodigosInformacoesComplementares = "PO-FP"}}
            Dim poderes As New Dictionary(Of String, Poder) From {{"10131", New Poder With {.Id = 1, .Codigo = "10.131"}}}
            ' The previous culture is restored in Finally, so pt-BR does not stay on the thread
            ' after a failing or throwing step.
            Dim culturaAnterior = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
            Try
                Dim servico As New ImportadorService()
                servico.Inicializar(movimentos)
                ' AndAlso stops at the first step that returns False, and every step appends its
                ' reasons to mensagens.
                Return servico.LerArquivoMSC(arquivo, mensagens) AndAlso
                    servico.ValidarDados(exercicio, "1234", New Dictionary(Of String, NATUREZA), New Dictionary(Of String, FONTEDESTINACAO), planoConta,
                                         New Dictionary(Of Integer, FUNCAO_DESPESA), New Dictionary(Of Integer, SUBFUNCAO_DESPESA), conjuntos, poderes,
                                         New Dictionary(Of String, COMPLEMENTOFONTE), mensagens) AndAlso
                    servico.ConverterParaMovimentosMSC(New Dictionary(Of String, NATUREZA), New Dictionary(Of String, FONTEDESTINACAO), planoConta, conjuntos, poderes,
                                                       New Dictionary(Of String, COMPLEMENTOFONTE)) AndAlso
                    servico.ValidarSaldos(mensagens)
            Finally
                Thread.CurrentThread.CurrentCulture = culturaAnterior
            End Try
        End Function

        <Fact>
        Public Sub XbrlGerado_LidoPeloImportador_DevolveOsSaldosDaConta()
            Dim arquivo = Gerar(2023)
            Dim movimentos As New ListaMovimentosCCMSCDTO
            Dim mensagens As New StringBuilder

            ' Passing mensagens as the failure text shows the importer's reasons when the import
            ' is refused.
            Assert.True(Importar(arquivo, 2023S, movimentos, mensagens), mensagens.ToString())

            ' The imported month is 3, taken from the period "2023-03" written above.
            Assert.Equal(3S, movimentos.MesImportado)
            Dim m = Assert.Single(movimentos.ListaMovimentos)
            Assert.Equal("111110100", m.NivelContabil)
            ' PoderOrgao is the Id of the Poder found under "10131", and FP 1 becomes the
            ' attribute "F".
            Assert.Equal(1S, m.PoderOrgao)
            Assert.Equal("F"c, m.AtributoFP)
            Assert.Equal(1000D, m.SaldoInicialDeb)
            ' The movements written as periodic and as transfer both come back as period changes.
            ' Their D/C side decides whether they count toward TotalDebitos (300) or TotalCreditos
            ' (500).
            Assert.Equal(300D, m.TotalDebitos)
            Assert.Equal(500D, m.TotalCreditos)
            Assert.Equal(800D, m.SaldoFinalDeb)
        End Sub

        <Fact>
        Public Sub XbrlGerado_LidoPorLeitorXML_TrazEntidadePeriodoELinhasNumeradas()
            Dim leitor As New LeitorXML()
            leitor.Inicializar(Gerar(2023))
            ' The whole document is loaded from the reader before Finalizar is called.
            Dim documento = XDocument.Load(leitor.Reader)
            leitor.Finalizar()
            Dim xbrli As XNamespace = "http://www.xbrl.org/2003/instance"
            Dim glCor As XNamespace = "http://www.xbrl.org/int/gl/cor/2015-03-25"
            Dim glBus As XNamespace = "http://www.xbrl.org/int/gl/bus/2015-03-25"

            Assert.Equal("1234EX", documento.Descendants(xbrli + "identifier").Single().Value)
            Assert.Equal("2023-03", documento.Descendants(glBus + "periodIdentifier").Single().Value)
            Dim detalhes = documento.Descendants(glCor + "entryHeader").Single().Elements(glCor + "entryDetail").ToList()
            ' lineNumberCounter numbers the entries from 1 in writing order. SaldoInicial becomes
            ' beginning_balance, both periodic and transfer movements become period_change, and
            ' SaldoFinal becomes ending_balance.
            Assert.Equal({"1", "2", "3", "4"}, detalhes.Select(Function(d) d.Element(glCor + "lineNumberCounter").Value))
            Assert.Equal({"beginning_balance", "period_change", "period_change", "ending_balance"}, detalhes.Select(Function(d) d.Element(glCor + "xbrlInfo").Value))
            Assert.Equal({"D", "D", "C", "D"}, detalhes.Select(Function(d) d.Element(glCor + "debitCreditCode").Value))
            ' The amount is written with two decimals and a dot separator.
            Assert.Equal("1000.00", detalhes(0).Element(glCor + "amount").Value)
        End Sub

        ''' <summary>
        ''' The CSV written beside the XBRL fills as many IC/TIPO pairs as the header of its year
        ''' (seven in 2021, six in 2023), so the importer reads it without a column message.
        ''' </summary>
        <Theory>
        <InlineData(2021)>
        <InlineData(2023)>
        Public Sub CsvGerado_TemAsColunasDoCabecalhoDoAno(exercicio As Integer)
            ' ChangeExtension finds the CSV that the writer puts beside the XBRL under the same
            ' base name.
            Dim csv = Path.ChangeExtension(Gerar(exercicio), ".csv")
            Dim movimentos As New ListaMovimentosCCMSCDTO
            Dim mensagens As New StringBuilder

            ' The 2021 case reads a header with seven IC/TIPO pairs, and the 2023 case reads one
            ' with six.
            Assert.True(Importar(csv, CShort(exercicio), movimentos, mensagens), mensagens.ToString())

            Dim m = Assert.Single(movimentos.ListaMovimentos)
            Assert.Equal(800D, m.SaldoFinalDeb)
        End Sub

        <Fact>
        Public Sub SemSalvarArquivo_NadaEGravado()
            Dim arquivo = Path.Combine(_pasta, "Parcial.xbrl")
            Dim escritor As New EscritorXbrl()
            escritor.IniciarEscrita(arquivo, "ISO-8859-1", "C1", "1234EX", "2023-03", "2023-03-01", "2023-03-01", "2023-03-31")
            ' The writer starts and receives an entry, but SalvarArquivo is never called.
            escritor.EscreverEntryDetail("111110100", New Dictionary(Of String, String), 10D, 1, enuTipoMovimento.SaldoFinal)

            ' Neither the XBRL nor the CSV may exist after writing entries alone.
            Assert.False(File.Exists(arquivo))
            Assert.False(File.Exists(Path.ChangeExtension(arquivo, ".csv")))
        End Sub

    End Class

End Namespace
