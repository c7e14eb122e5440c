' Tests for the financial utilities: a calendar dialog driven by simulated user input, plus unit
' checks of CNPJ and CPF digits, CSV import, SQL literal text, exception rethrowing, a date mask,
' a progress window, object-to-container conversion, e-mail and URL checks, the year in a
' connection string and fetching JSON over HTTP. The calendar tests share Mostra. Mostra starts a
' Windows Forms timer and then makes the blocking call that shows the dialog. The timer's tick
' finds the open form, runs the test's actions on it and closes it, so the call returns. Input
' reaches controls by invoking their protected On... methods or WndProc through reflection. Some
' tests set global state: the mask settings, the ODBC error text and the system parameters.
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports Xunit

Namespace Testes.FinanceiraUtils

    ''' <summary>The calendar form (FugMostrarCalendario) opened under Xvfb and driven as a user
    ''' would: the month buttons, the mouse over and on a day, Enter and Esc.</summary>
    Public Class CalendarioTestes

        ''' <summary>Opens the calendar on parInicial, runs parAcoes on the open form, and gives
        ''' back what FugMostrarCalendario returned.</summary>
        Private Shared Function Mostra(parInicial As Date, parAcoes As Action(Of Form), ByRef parEscolhida As Date) As Boolean
            ' The previous culture is saved so Finally can restore it. The pt-BR culture makes the
            ' dialog print Portuguese month names, which the "Abril 2024" assertion depends on.
            Dim culturaAnterior = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
            ' An exception from parAcoes is caught inside the tick handler and kept here. It is
            ' rethrown after the modal call returns, so the test reports it as its own failure and
            ' the message loop does not receive it.
            Dim falha As Exception = Nothing
            ' The timer must start before FugMostrarCalendario, because that call blocks until the
            ' form closes. Its ticks run on the UI thread inside the modal loop, so the actions
            ' can touch the form directly. Every 50 ms it looks for a visible form named
            ' frmCalendario.
            Dim relogio As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler relogio.Tick, Sub()
                                         Dim frm = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmCalendario" AndAlso f.Visible)
                                         If frm Is Nothing Then Exit Sub
                                         ' The timer stops before the actions run, so a DoEvents
                                         ' inside them cannot fire another tick and run them a
                                         ' second time.
                                         relogio.Stop()
                                         Try
                                             parAcoes(frm)
                                         Catch ex As Exception
                                             falha = ex
                                         End Try
                                         ' The form is closed only if the actions (Enter, Esc or a
                                         ' double click) left it open, so the modal call still
                                         ' returns.
                                         If Not frm.IsDisposed AndAlso frm.Visible Then frm.Close()
                                     End Sub
            Try
                relogio.Start()
                Dim resultado = FuncoesCalendario.FugMostrarCalendario(parInicial, parEscolhida)
                ' The dialog's result is discarded when the actions failed. The caught exception
                ' becomes the inner exception.
                If falha IsNot Nothing Then Throw New Exception("Falha ao usar o calendário", falha)
                Return resultado
            Finally
                ' The timer is disposed even when the call throws, so it cannot keep polling
                ' during later tests.
                relogio.Dispose()
                Thread.CurrentThread.CurrentCulture = culturaAnterior
            End Try
        End Function

        Private Shared Function Controle(Of T As Control)(frm As Form, nome As String) As T
            ' The True argument searches nested containers too. Single throws when the name is
            ' missing or repeated, so a renamed control fails the test at once.
            Return CType(frm.Controls.Find(nome, True).Single(), T)
        End Function

        ''' <summary>What Windows Forms does on a user's input: the control's On... method.</summary>
        Private Shared Sub Dispara(c As Control, metodo As String, e As EventArgs)
            ' The method is found by the runtime type of e. The default binder also accepts a
            ' parameter of a base type. That is how OnClick(EventArgs) and OnDoubleClick get a
            ' MouseEventArgs here, as on a real click.
            GetType(Control).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
            ' Pumps the messages the handler queued, such as repaints, before the next step reads
            ' the form.
            Application.DoEvents()
        End Sub

        ''' <summary>Moves the mouse to the middle of a day's cell (column 1-7, row 1-6) and clicks.</summary>
        Private Shared Sub ClicaCasa(fig As Control, coluna As Integer, linha As Integer, Optional duplo As Boolean = False)
            ' The grid is taken as 7 columns by 6 rows over the whole client area. For example,
            ' column 2, row 3 on a 210×120 area gives x = 1.5×210/7 = 45 and y = 2.5×120/6 = 50.
            Dim p As New Point(CInt((coluna - 0.5) * fig.ClientSize.Width / 7), CInt((linha - 0.5) * fig.ClientSize.Height / 6))
            ' The events go in the order Windows Forms raises them for a click: move, down, click
            ' and then up. The hover position is therefore on the cell before it is pressed.
            Dispara(fig, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
            Dispara(fig, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
            Dispara(fig, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
            Dispara(fig, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
            ' The double click is raised after one full single click, with a click count of 2.
            If duplo Then Dispara(fig, "OnDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, p.X, p.Y, 0))
        End Sub

        ''' <summary>Share of dark pixels in a day's cell: the chosen day is shown inverted.</summary>
        Private Shared Function Escuro(fig As SUControls.SUPictureBox, coluna As Integer, linha As Integer) As Double
            ' w and h are Double cell sizes. The loops leave a 2-pixel margin on each side so the
            ' lines between cells are not counted. With w = 30, column 2 covers x from 32 to 58.
            Dim w = fig.ClientSize.Width / 7, h = fig.ClientSize.Height / 6, escuros = 0, total = 0
            For x = CInt((coluna - 1) * w) + 2 To CInt(coluna * w) - 2
                For y = CInt((linha - 1) * h) + 2 To CInt(linha * h) - 2
                    total += 1
                    ' Pixels are read from the control's Surface bitmap. A brightness below 0.5
                    ' counts as dark.
                    If fig.Surface.GetPixel(x, y).GetBrightness() < 0.5 Then escuros += 1
                Next
            Next
            ' If the margins leave no pixels, this is 0/0 in Double, which gives NaN. Both
            ' comparisons in the test are then False and the assertion fails.
            Return escuros / total
        End Function

        <Fact>
        Public Sub ProximoMesEDuploCliqueNoDia15DevolveAData()
            ' The dialog opens on the tenth, the next-month button is pressed, and day 15 is
            ' clicked. Day 15 must look selected and day 10 must not. A double click then confirms
            ' the choice.
            Dim mes = "", marcado = 0.0, desmarcado = 0.0
            Dim escolhida As Date
            Dim ok = Mostra(#3/10/2024#, Sub(frm)
                                             Controle(Of Button)(frm, "cmdProximo").PerformClick()
                                             mes = Controle(Of Label)(frm, "lblMesAno").Text
                                             Dim fig = Controle(Of SUControls.SUPictureBox)(frm, "Fig_000")
                                             ' April 2024 starts on a Monday: day 15 is in column 2, row 3; day 10 in column 4, row 2.
                                             ClicaCasa(fig, 2, 3)
                                             marcado = Escuro(fig, 2, 3)
                                             desmarcado = Escuro(fig, 4, 2)
                                             ClicaCasa(fig, 2, 3, duplo:=True)
                                         End Sub, escolhida)
            ' The label text depends on the pt-BR culture that Mostra sets.
            Assert.Equal("Abril 2024", mes)
            Assert.True(marcado > 0.5 AndAlso desmarcado < 0.5, $"dia 15 {marcado:0.00}, dia 10 {desmarcado:0.00}")
            ' A double click both selects the day and closes the dialog with True.
            Assert.True(ok)
            Assert.Equal(#4/15/2024#, escolhida)
        End Sub

        <Fact>
        Public Sub CasaAntesDoDia1NaoMudaADataEEnterDevolveAMarcada()
            Dim escolhida As Date
            Dim ok = Mostra(#3/10/2024#, Sub(frm)
                                             Dim fig = Controle(Of SUControls.SUPictureBox)(frm, "Fig_000")
                                             ' March 2024 starts on a Friday: the first row's column 2 is empty.
                                             ClicaCasa(fig, 2, 1)
                                             ' Focus is given as it would be after a real click.
                                             ' The key is then raised directly on the picture box.
                                             fig.Focus()
                                             Dispara(fig, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                         End Sub, escolhida)
            Assert.True(ok)
            Assert.Equal(#3/10/2024#, escolhida)
        End Sub

        <Fact>
        Public Sub EscFechaSemEscolherData()
            ' escolhida starts at a non-default value, so the assertion shows that Esc resets it
            ' to Date.MinValue and does not just leave it alone.
            Dim escolhida As Date = #1/1/2000#
            Dim ok = Mostra(#3/10/2024#, Sub(frm)
                                             Dim fig = Controle(Of SUControls.SUPictureBox)(frm, "Fig_000")
                                             ' A real day is clicked first, so Esc must also throw
                                             ' away a selection made while the dialog was open.
                                             ClicaCasa(fig, 4, 4)
                                             Dispara(fig, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                                         End Sub, escolhida)
            Assert.False(ok)
            Assert.Equal(Date.MinValue, escolhida)
        End Sub

    End Class

    Public Class UtilitariosTestes

        <Fact>
        Public Sub CNPJCalculaDigitosEFormata()
            Dim cnpj As New FuncoesCNPJ
            ' This matches the modulo-11 CNPJ rule. The weights 5,4,3,2,9,8,7,6,5,4,3,2 on
            ' 112223330001 sum to 102, and 102 mod 11 = 3, so the first digit is 11−3 = 8. The
            ' second pass adds that 8 and gives 120, and 120 mod 11 = 10, so the second digit is
            ' 1.
            Assert.Equal("81", cnpj.CalcularDV("11.222.333/0001"))
            ' A short digit string is padded with leading zeros to 14 digits and then masked. A
            ' partial punctuated value raises ValidacaoException instead.
            Assert.Equal("00.000.000/0001-91", cnpj.FormatarCNPJ("191"))
            Dim ex = Assert.Throws(Of ValidacaoException)(Sub() cnpj.FormatarCNPJ("11.222"))
            Assert.Equal("CNPJ passado não está no formato correto", ex.Message)
        End Sub

        <Theory>
        <InlineData("11222333000181", True)>
        <InlineData("00000000000191", True)>
        <InlineData("11222333000182", False)>
        <InlineData("11.222.333/0001-81", False)>
        Public Sub CNPJValidaDigitos(cnpj As String, valido As Boolean)
            ' Only the 14 bare digits are checked. The last two cases show a wrong check digit and
            ' a valid number written with punctuation, and both fail.
            Assert.Equal(valido, New FuncoesCNPJ().ValidarCNPJ(cnpj))
        End Sub

        <Fact>
        Public Sub LeitorCSVImportaLinhasParaContainer()
            Dim arquivo = Path.GetTempFileName()
            ' The header ends in a delimiter, so the third column has no name and is read as
            ' CAMPO3. Spaces around " 10,50 " are trimmed. The quoted "a;b" stays a single field
            ' with the delimiter inside it.
            File.WriteAllText(arquivo, "CONTA;VALOR;" & vbCrLf & "1.1.1; 10,50 ;""a;b""" & vbCrLf & "2.2.2;3;x" & vbCrLf)
            Try
                ' Importar returns a container on its first row. FieldByName reads the current
                ' row, and MoveNext advances to the next one.
                Dim dados = New LeitorCSV With {.PossuiCabecalho = True, .Delimitador = ";"}.Importar(arquivo)
                Assert.Equal(2, dados.Count)
                Assert.Equal("1.1.1", dados.FieldByName("CONTA").AsString)
                Assert.Equal("10,50", dados.FieldByName("VALOR").AsString)
                Assert.Equal("a;b", dados.FieldByName("CAMPO3").AsString)
                dados.MoveNext()
                Assert.Equal("x", dados.FieldByName("CAMPO3").AsString)
            Finally
                File.Delete(arquivo)
            End Try
        End Sub

        <Theory>
        <InlineData("A;B" & vbCrLf & "1;2" & vbCrLf & "3;4;5", True, "O tamanho da linha não é compatível com as colunas informadas. Linha: 3")>
        <InlineData("1;2", False, "Não foi informado o nome das colunas do arquivo.")>
        <InlineData("", True, "O arquivo encontra-se vazio.")>
        Public Sub LeitorCSVRecusaArquivoInvalido(conteudo As String, cabecalho As Boolean, mensagem As String)
            Dim arquivo = Path.GetTempFileName()
            File.WriteAllText(arquivo, conteudo)
            Try
                Dim leitor As New LeitorCSV With {.PossuiCabecalho = cabecalho, .Delimitador = ";"}
                Assert.Equal(mensagem, Assert.Throws(Of ValidacaoException)(Sub() leitor.Importar(arquivo)).Message)
            Finally
                File.Delete(arquivo)
            End Try
        End Sub

        <Theory>
        <InlineData("3.1.90.11.00", 1, 3)>
        <InlineData("3.1.90.11.00", 3, 90)>
        <InlineData("3.1.90.11.00", 4, 11)>
        <InlineData("3.1.90", 5, 0)>
        Public Sub MascaraNaturezaDevolveONivel(natureza As String, nivel As Short, valor As Double)
            ' Level n is the nth dot-separated segment read as a number. In "3.1.90.11.00", level
            ' 3 gives 90, and a level past the last segment gives 0.
            Assert.Equal(valor, natureza.fugRetornaValorNivelNatureza(nivel))
        End Sub

        <Fact>
        Public Sub ValoresFormatadosParaSQL()
            ' Single quotes are doubled and the value is wrapped in quotes. Nothing becomes a
            ' quoted single space, and the Apostrofo variant also doubles double quotes.
            Assert.Equal("'d''água'", FormatacaoStrings.fugAjustaConsultaSQLComString("d'água"))
            Assert.Equal("' '", FormatacaoStrings.fugAjustaConsultaSQLComString(Nothing))
            Assert.Equal("'a''b""""c'", FormatacaoStrings.fugAjustaConsultaSQLComStringApostrofo("a'b""c"))
            ' Dates are written month first with two-digit day and month, and times in 24-hour
            ' form. The first day of 1900 and Date.MinValue both become NULL.
            Assert.Equal("'03/05/2024'", FormatacaoStrings.fugAjustaConsultaSQLComData(#3/5/2024#))
            Assert.Equal("NULL", FormatacaoStrings.fugAjustaConsultaSQLComData(#1/1/1900#))
            Assert.Equal("'03/05/2024 14:07:09'", FormatacaoStrings.fugAjustaConsultaSQLComDataHora(#3/5/2024 2:07:09 PM#))
            ' Decimals use a dot and no thousands separator. DBNull becomes 0.
            Assert.Equal("1234.5", FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(1234.5D))
            Assert.Equal("0", FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(DBNull.Value))
            Assert.Equal("'d''água'", "d'água".ToSqlComString())
            Assert.Equal("-0.25", (-0.25D).ToSqlComDecimal())
            Assert.Equal("'12/31/2023 23:59:58'", #12/31/2023 11:59:58 PM#.ToSqlComDataHora())
            Assert.Equal("NULL", Date.MinValue.ToSqlComData())
        End Sub

        <Theory>
        <InlineData("AB", 5, False, "AB   ")>
        <InlineData("AB", 5, True, "   AB")>
        <InlineData("ABCDEF", 3, False, "ABC")>
        Public Sub FormataStringNoTamanho(valor As String, tamanho As Short, esquerda As Boolean, esperado As String)
            ' The value is padded with spaces to tamanho: on the left when esquerda is True, on
            ' the right otherwise. Longer text is cut, keeping its start.
            Assert.Equal(esperado, FormatacaoStrings.fugFormataString(valor, tamanho, esquerda))
        End Sub

        <Fact>
        Public Sub ExcecoesRepassadasComAMensagem()
            Dim original As New InvalidOperationException("falhou")
            ' An ordinary exception comes back as a new Exception with the original as its inner
            ' exception. A ValidacaoException is rethrown with no inner exception, and a blank
            ' text gives a default message.
            Dim ex = Assert.Throws(Of Exception)(Sub() TratamentoExcecoes.sugRepassaMensagemExcecao(original))
            Assert.Same(original, ex.InnerException)
            Assert.Null(Assert.Throws(Of ValidacaoException)(Sub() TratamentoExcecoes.sugRepassaMensagemExcecao(New ValidacaoException("inválido"))).InnerException)
            Assert.Equal("Erro ao processar o lançamento.", Assert.Throws(Of ValidacaoException)(Sub() TratamentoExcecoes.sugRepassaMensagemExcecao(" ")).Message)
            ' glbMensagemErroODBC is global. The database variant throws a DataException carrying
            ' this text, and the test leaves the value set.
            SULibrary.modSUSQL.glbMensagemErroODBC = "ODBC: tabela inexistente"
            Assert.Equal("ODBC: tabela inexistente", Assert.Throws(Of DataException)(Sub() TratamentoExcecoes.sugRepassaMensagemExcecaoBD()).Message)
        End Sub

        <Theory>
        <InlineData(2, 2024, "2024-02-29")>
        <InlineData(2, 2023, "2023-02-28")>
        <InlineData(0, 2024, "2023-12-31")>
        Public Sub UltimoDiaDoMes(mes As Short, ano As Short, esperado As String)
            ' Month 0 rolls back to December of the previous year. February follows leap years.
            Assert.Equal(Date.Parse(esperado, CultureInfo.InvariantCulture), FuncoesCalendario.FugObterUltimoDiaMes(mes, ano))
        End Sub

        <Fact>
        Public Sub DataMenorQueAtualEMesPorExtenso()
            ' The comparison is strict: today is not earlier than today. Month 13 is named as the
            ' closing period.
            Assert.True(FuncoesCalendario.FugDataEhMenorQueAtual(Today.AddDays(-1)))
            Assert.False(FuncoesCalendario.FugDataEhMenorQueAtual(Today))
            Assert.Equal("Encerramento", FuncoesCalendario.FugMesExtenso(13))
        End Sub

        <Fact>
        Public Sub MascaraDeDataCompletaComOExercicio()
            Dim frm As New Form
            Dim mascara As New SUControls.SUMask With {.DataType = SUControls.SUMaskDataType.uscDate}
            Dim outro As New TextBox With {.Top = 40}
            frm.Controls.Add(mascara)
            frm.Controls.Add(outro)
            Try
                ' The settings are global, with 2020 as the working year, and Finally resets them
                ' to Nothing. A partial date typed into the mask is completed with the current
                ' month and that year.
                SUControls.SUMask.ApplyGlobalSettings(New ConfiguracoesSUMask(2020))
                frm.Show()
                mascara.Focus()
                ' Typing: the characters reach the mask's text box as the window messages of keys.
                Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
                For Each c In "15"
                    wndProc.Invoke(mascara.TextBox, {Message.Create(mascara.TextBox.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
                Next
                ' Moving focus away is what completes the date. DoEvents lets the focus messages
                ' be handled before the text is read.
                outro.Focus()
                Application.DoEvents()
                Assert.Equal("15/" & Today.Month.ToString("00") & "/2020", mascara.Text)
            Finally
                SUControls.SUMask.ApplyGlobalSettings(Nothing)
                frm.Dispose()
            End Try
        End Sub

        <Fact>
        Public Sub BarraProgressoMostraOPercentual()
            ' 37 steps of 200 is 18.5 percent, and the bar must show 18. The label shows the
            ' caption given to the constructor.
            Dim barra As New BarraProgresso("Importando", 200)
            Try
                For i = 1 To 37
                    barra.Incrementa()
                Next
                Dim janela = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Aguarde")
                Assert.Equal("Importando", janela.Controls.OfType(Of Label)().Single().Text)
                Assert.Equal(18, janela.Controls.OfType(Of ProgressBar)().Single().Value)
            Finally
                ' Finaliza runs even if an assertion fails, and the last assertion checks that it
                ' closed the window.
                barra.Finaliza()
            End Try
            Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Text = "Aguarde")
        End Sub

        Public Class Fornecedor
            ''' <summary>
            ''' The DataMember name replaces the property name as the field name in the container.
            ''' </summary>
            <Runtime.Serialization.DataMember(Name:="cdFornecedor")>
            Public Property Codigo As Integer
            Public Property Nome As String
            Public Property Erros As String
        End Class

        <Fact>
        Public Sub FuncoesGeraisDeTextoBancoEContainer()
            ' Accents are removed, º becomes o and the en dash becomes a hyphen.
            Assert.Equal("Acao no 5 - Sao Joao", "Ação nº 5 – São João".fugRetiraAcentoTexto())
            ' From "CP23", year 2025 and prefix "CPE", this builds the qualified name of the other
            ' year's database, ending in ".dbo." so a table name can follow.
            Assert.Equal("C25_CPE2025.dbo.", "CP23".fugObterStringNomeBancoOutroExercicio(2025, "CPE"))
            Assert.Equal(1S, "cpcetil".fugObterCodigoSistemaEntrada())
            ' The class has three properties but the container has two fields. Erros, left unset,
            ' is not one of them.
            Dim cont = New Fornecedor With {.Codigo = 7, .Nome = "ACME"}.fugConverterObjetoParaContainer()
            Assert.Equal(2, cont.FieldCount)
            Assert.Equal(7, cont.FieldByName("cdFornecedor").AsInteger)
            Assert.Equal("ACME", cont.FieldByName("Nome").AsString)
        End Sub

        <Theory>
        <InlineData("529.982.247-25", True)>
        <InlineData("529.982.247-24", False)>
        <InlineData("111.111.111-11", False)>
        <InlineData("", False)>
        Public Sub CPFValidado(cpf As String, valido As Boolean)
            ' A repeated-digit number fails even though it is well formed, and an empty string
            ' fails too.
            Assert.Equal(valido, FuncoesValidacaoGenericas.fugValidaCPF(cpf, False))
        End Sub

        <Fact>
        Public Sub EmailEURLValidados()
            Assert.True(FuncoesValidacaoGenericas.fugValidaEmail("compras@prefeitura.sp.gov.br", False))
            Assert.False(FuncoesValidacaoGenericas.fugValidaEmail("compras@prefeitura", False))
            Assert.True(FuncoesValidacaoGenericas.FugValidaURL("https://exemplo.gov.br/api"))
            Assert.False(FuncoesValidacaoGenericas.FugValidaURL("ftp://exemplo.gov.br"))
        End Sub

        <Fact>
        Public Sub ExercicioDaStringDeConexao()
            ' This fills the global system parameters that fugObterExercicioStringdeConexao works
            ' with. Its result for Database=ppa23 is the year 2023.
            ParametrosSistema.PreenchePropriedades("SP", True, "PPAX", "CP23", 2024, 1, "1", "1", "CPCETIL", Nothing, False, False, 0, enuidAplicacao.enuNaoUtiliza, "", "", "", "", Nothing, Nothing)
            Assert.Equal(2023S, StringConexao.fugObterExercicioStringdeConexao("DSN=cp;Database=ppa23;UID=x"))
        End Sub

        <Fact>
        Public Sub ObtemJSONDoServico()
            Dim servicoWeb As New ImportacaoDadosWS
            Dim ouvinte As HttpListener = Nothing, porta = 0
            ' Ports are tried in order until a listener starts. A port that is already in use
            ' raises HttpListenerException and the next one is tried.
            For porta = 18400 To 18499
                Try
                    ouvinte = New HttpListener()
                    ouvinte.Prefixes.Add("http://localhost:" & porta & "/")
                    ouvinte.Start()
                    Exit For
                Catch ex As HttpListenerException
                    ouvinte = Nothing
                End Try
            Next
            ' The background task serves exactly one request with a fixed OData body. The
            ' "@odata.context" key comes back in OdataContext.
            Dim servico = Task.Run(Sub()
                                       Dim ctx = ouvinte.GetContext()
                                       Dim corpo = System.Text.Encoding.UTF8.GetBytes("{""@odata.context"":""cotacoes"",""value"":[{""cotacaoCompra"":5.1,""cotacaoVenda"":5.2,""dataHoraCotacao"":""2024-03-05 13:04:00.0"",""tipoBoletim"":""Fechamento""}]}")
                                       ctx.Response.ContentType = "application/json"
                                       ctx.Response.OutputStream.Write(corpo, 0, corpo.Length)
                                       ctx.Response.Close()
                                   End Sub)
            Try
                Dim resposta = servicoWeb.ObterJSON(Of ODataCotacaoMoeda)("http://localhost:" & porta & "/cotacao")
                Assert.Equal("cotacoes", resposta.OdataContext)
                Assert.Equal(5.2, resposta.Value.Single().cotacaoVenda)
                Assert.Equal("Fechamento", resposta.Value.Single().tipoBoletim)
            Finally
                ' Waits up to 5 seconds for the server task before the listener stops.
                servico.Wait(5000)
                ouvinte.Stop()
            End Try
            ' With the listener stopped, nothing answers on the port. The connection failure is
            ' reported as a ValidacaoException with a fixed prefix.
            Dim falha = Assert.Throws(Of ValidacaoException)(Sub() servicoWeb.ObterJSON(Of ODataCotacaoMoeda)("http://localhost:" & porta & "/cotacao"))
            Assert.StartsWith("Não foi possível conectar ao webservice: ", falha.Message)
        End Sub

    End Class

End Namespace
