' Drives the shared screens and list services in-process. Each test builds its own data: an
' in-memory SQLite database published through the global database variables, a clsContainer, or a
' list of ItemLista. It then opens or calls the code under test, imitates user input through
' reflection on Control's protected On... methods, and checks both the controls and the rows
' written. TelasComuns switches the thread culture to pt-BR in its constructor; its Dispose
' restores the culture, disposes every open form, and detaches and closes the database, so every
' test starts from the same global state. ServicosComuns needs no setup and works on plain
' objects.
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports [AS].Comum
Imports Xunit

Namespace Testes.ASComum

    ''' <summary>A row of a list that the common services show in combos and consultations.</summary>
    Public Class ItemLista
        ''' <summary>
        ''' The combo test bears out that Codigo is the combo's value side (True) and Nome its text
        ''' side (False). The consultation attributes give title, width and type; campoRetorno makes
        ''' Codigo the field that CamposRetornoConsulta returns.
        ''' </summary>
        <AttributeCampoCombo(True)>
        <InfoCamposContainerConsulta("Código", 6, enuContainerDataType.ContainerDataInteger, campoRetorno:=True)>
        Public Property Codigo As Integer
        <AttributeCampoCombo(False)>
        <InfoCamposContainerConsulta("Descrição", 40, enuContainerDataType.ContainerDataString, campoPesquisa:=True)>
        Public Property Nome As String
        ''' <summary>
        ''' Interno has no attribute, so the list-to-container conversion includes it only when it
        ''' is not limited to marked properties.
        ''' </summary>
        Public Property Interno As String
    End Class

    ''' <summary>The common screens of AS.Comum, opened under Xvfb and driven as a user would.</summary>
    Public Class TelasComuns
        Implements IDisposable

        ''' <summary>
        ''' Field initializers run before the constructor body, so this holds the runner's culture
        ''' from before the switch, and Dispose can put it back.
        ''' </summary>
        Private ReadOnly _cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        ''' <summary>
        ''' Set only by AbreBanco; a test that never opens a database leaves it Nothing, which
        ''' Dispose checks before clearing the globals.
        ''' </summary>
        Private _banco As DAODatabase

        Public Sub New()
            ' The calendar test expects Portuguese month names and dd/MM/yyyy dates, both of which
            ' depend on the current culture.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Thread.CurrentThread.CurrentCulture = _cultura
            ' ToList copies the collection first, because disposing a form removes it from
            ' OpenForms and would break enumeration of the live collection.
            For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                f.Dispose()
            Next
            If _banco IsNot Nothing Then
                ' The globals are cleared before the connection is closed, so no later test
                ' reaches a closed connection through them.
                glbDatabase = Nothing : glbDataBaseODBC = Nothing
                _banco.Close()
            End If
        End Sub

        ''' <summary>The program's database (SQLite in memory) with the framework's log table.</summary>
        Private Sub AbreBanco(ParamArray comandos As String())
            ' With :memory:, each connection gets its own empty database, so a test sees only the
            ' tables it creates, and the data vanishes on Close.
            _banco = New DAODatabase(New SqliteConnection("Data Source=:memory:"))
            ' Created for every test because saving through the framework writes here; the country
            ' test reads dsOcorrencia back.
            _banco.Execute("CREATE TABLE LogAtualizacao (cdUsuario INT, nmUsuario VARCHAR(60), dtOcorrencia DATETIME, tpOcorrencia CHAR(1), chOpcao VARCHAR(60), dsOcorrencia VARCHAR(2000))")
            For Each c In comandos
                _banco.Execute(c)
            Next
            ' Published after the schema and rows exist, because the forms are built with no
            ' database argument and read it from these globals.
            glbDatabase = _banco : glbDataBaseODBC = _banco
        End Sub

        ''' <summary>
        ''' Returns the first column of the first row, for checking what a screen wrote.
        ''' </summary>
        Private Function Valor(sql As String) As Object
            Using cmd = _banco.CreateCommand(sql)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' Refresh forces a paint and DoEvents drains pending messages, so controls reach the state
        ''' a user would see before the test reads them.
        ''' </summary>
        Private Shared Function Mostra(Of T As Form)(f As T) As T
            f.Show()
            f.Refresh()
            Application.DoEvents()
            Return f
        End Function

        ''' <summary>
        ''' Searches every nested container. Single throws if the name is missing or repeated, so a
        ''' renamed control fails the test at once.
        ''' </summary>
        Private Shared Function Controle(Of T As Control)(pai As Control, nome As String) As T
            Return CType(pai.Controls.Find(nome, True).Single(), T)
        End Function

        ''' <summary>What Windows Forms does on a user's input: the control's On... method.</summary>
        Private Shared Sub Dispara(c As Control, metodo As String, e As EventArgs)
            ' The method is looked up by name and by the exact runtime type of e. A MouseEventArgs
            ' therefore selects OnMouseMove(MouseEventArgs), and EventArgs.Empty selects
            ' OnClick(EventArgs). DoEvents afterwards lets work queued by the handler run.
            GetType(Control).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
            Application.DoEvents()
        End Sub

        Private Shared Function Botoes(pai As Control) As IEnumerable(Of Button)
            ' Depth-first: a Button is taken as it is without searching inside it, and any other
            ' control is searched recursively, so buttons nested in the bar's panels are found.
            Return pai.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is Button, {CType(c, Button)}, Botoes(c)))
        End Function

        ''' <summary>Clicks a button of the form's bar, by its text.</summary>
        Private Shared Sub ClicaBotaoDaBarra(f As Form, texto As String)
            ' First throws if no button carries that text, so a renamed button fails here rather
            ' than silently skipping the click.
            Botoes(Controle(Of SUButtonBar)(f, "sbbButtonBar")).First(Function(b) b.Text = texto).PerformClick()
            Application.DoEvents()
        End Sub

        <Fact>
        Public Sub Pais_SugereOCodigoLivreGravaONovoECarregaOExistente()
            ' Codes 1, 2 and 4 leave a gap at 3, which the form is expected to offer as the new
            ' code.
            AbreBanco("CREATE TABLE Pais (cdPais INT, nmPais VARCHAR(40), sgPais VARCHAR(3), dsNacionalidade VARCHAR(40))",
                      "CREATE TABLE UNIDADEFEDERACAO (cdPais INT)",
                      "INSERT INTO Pais VALUES (1, 'Brasil', 'BR', ' '), (2, 'Argentina', 'AR', ' '), (4, 'Uruguai', 'UY', ' ')")
            Dim f = Mostra(New frmPais())
            Dim codigo = Controle(Of SUMask)(f, "mskcdPais")
            Dim barra = Controle(Of SUButtonBar)(f, "sbbButtonBar")
            Assert.Equal("3", codigo.Text)                       ' the first code not in use

            ' Leaving the code field is what triggers the lookup; with 3 absent, the form treats
            ' the record as new.
            Dispara(codigo, "OnLeave", EventArgs.Empty)
            Assert.True(barra.ButtonEnabled("Grava"))
            Assert.False(barra.ButtonEnabled("Exclui"))          ' a new country
            Controle(Of SUMask)(f, "txtnmPais").Text = "Chile"
            Controle(Of SUMask)(f, "txtsgPais").Text = "CL"
            ClicaBotaoDaBarra(f, "Grava")

            ' TRIM makes the check ignore any padding around the stored acronym.
            Assert.Equal("Chile|CL", CStr(Valor("SELECT nmPais || '|' || TRIM(sgPais) FROM Pais WHERE cdPais = 3")))
            ' The log description names the operation, table and key, so the test looks for that
            ' fragment within it.
            Assert.Contains("INC PAIS-cdPais:3", CStr(Valor("SELECT dsOcorrencia FROM LogAtualizacao")))
            ' After saving, codes 1 to 4 are all taken, so the next free code is 5.
            Assert.Equal("5", codigo.Text)                       ' the form was cleared for the next one
            Assert.Equal("", Controle(Of SUMask)(f, "txtnmPais").Text)

            ' An existing code loads its row and enables Exclui, the opposite of the new-record
            ' state checked above.
            codigo.Text = "4"
            Dispara(codigo, "OnLeave", EventArgs.Empty)
            Assert.Equal("Uruguai", Controle(Of SUMask)(f, "txtnmPais").Text)
            Assert.True(barra.ButtonEnabled("Exclui"))
        End Sub

        <Theory>
        <InlineData("cmdSim", True)>
        <InlineData("cmdNao", False)>
        Public Sub MsgBoxGrid_MostraAsLinhasEDevolveAResposta(botao As String, esperado As Boolean)
            ' UG is declared as an integer and Nome as a string; the grid is expected to show UG
            ' padded to four digits, so 7 becomes 0007.
            Dim dados As New clsContainer
            dados.AddField("UG", enuContainerDataType.ContainerDataInteger)
            dados.AddField("Nome")
            For Each par In {(7, "Secretaria de Obras"), (12, "Câmara")}
                dados.Insert()
                dados.FieldByName("UG").AsInteger = par.Item1
                dados.FieldByName("Nome").AsString = par.Item2
            Next
            Dim visto As String = Nothing
            ' ShowForm is modal and blocks this thread until the dialog closes. A Windows Forms
            ' timer on the same thread still ticks inside the modal loop, so it is the one that
            ' reads and answers the dialog.
            Dim relogio As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler relogio.Tick,
                Sub()
                    Dim tela = Application.OpenForms.OfType(Of frmMsgBoxGridInterno)().FirstOrDefault()
                    ' Early ticks may come before the dialog exists or shows; returning waits for
                    ' the next tick.
                    If tela Is Nothing OrElse Not tela.Visible Then Return
                    Dim grade = Controle(Of SUGrid)(tela, "trgAprovacao")
                    ' Until the grid has rows, it refreshes the dialog and retries on the next
                    ' tick.
                    If grade.Rows = 0 Then tela.Refresh() : Return
                    ' Stopping before the click keeps the handler from running again while the
                    ' dialog closes.
                    relogio.Stop()
                    ' Captures the row count, cell (1,1), cell (2,2), the message and button
                    ' visibility. The expected True|False means cmdSim is visible and cmdOK hidden
                    ' for this call.
                    visto = String.Join("|", grade.Rows, grade.CellText(1, 1), grade.CellText(2, 2), Controle(Of Control)(tela, "txtDescricao").Text,
                                        Controle(Of Control)(tela, "cmdSim").Visible, Controle(Of Control)(tela, "cmdOK").Visible)
                    Controle(Of Button)(tela, botao).PerformClick()
                End Sub
            relogio.Start()

            ' Returns only after the timer's click has closed the dialog; the InlineData pairs
            ' cmdSim with True and cmdNao with False.
            Dim resposta = frmMsgBoxGrid.ShowForm("Excluir as unidades?", "Unidades", dados, True)

            relogio.Dispose()
            Assert.Equal("2|0007|Câmara|Excluir as unidades?|True|False", visto)
            Assert.Equal(esperado, resposta)
        End Sub

        <Fact>
        Public Sub Calendario_NavegaEntreMesesEDevolveODiaClicado()
            Dim f As New frmCalendario()
            ' Given as dd/MM/yyyy text under pt-BR; the calendar opens on this date's month.
            f.Controlador.DtReferencia = "15/03/2024"
            Mostra(f)
            Dim titulo = Controle(Of Control)(f, "lblMesAno")
            Dim quadro = Controle(Of Control)(f, "Fig0")
            Assert.Equal("Março 2024", titulo.Text)

            Dispara(Controle(Of Control)(f, "cmdProximo"), "OnClick", EventArgs.Empty)
            Assert.Equal("Abril 2024", titulo.Text)

            ' April 2024 starts on a Monday: the third cell of the second week is the 9th.
            Dim largura = quadro.ClientSize.Width / 7, altura = quadro.ClientSize.Height / 6
            ' Multiplying by 2.5 and 1.5 aims at the centre of the cell in zero-based column 2,
            ' row 1, away from its borders. The move sets the hovered day, the click selects it
            ' and Enter confirms it.
            Dispara(quadro, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(largura * 2.5), CInt(altura * 1.5), 0))
            Dispara(quadro, "OnClick", EventArgs.Empty)
            Dispara(quadro, "OnKeyDown", New KeyEventArgs(Keys.Enter))

            ' The chosen day comes back formatted as dd/MM/yyyy, and the form is no longer visible
            ' after Enter.
            Assert.Equal("09/04/2024", CStr(f.Controlador.DtRetorno))
            Assert.False(f.Visible)
        End Sub

        <Fact>
        Public Sub ComboBoxService_CarregaPelosAtributosESelecionaPeloValor()
            ' The combo is hosted on a shown form so it behaves as it would on a screen.
            Dim f = Mostra(New Form())
            Dim cbo As New SUComboBox With {.Name = "cboTipo"}
            f.Controls.Add(cbo)
            Dim lista As IEnumerable(Of Object) = {New ItemLista With {.Codigo = 10, .Nome = "Compra"},
                                                   New ItemLista With {.Codigo = 20, .Nome = "Serviço"},
                                                   New ItemLista With {.Codigo = 30, .Nome = "Obra"}}

            ' LoadFromList reads the attributes of ItemLista, taking the text from Nome and the
            ' item data from Codigo.
            clsComboBoxService.LoadFromList(cbo, lista)
            clsComboBoxService.SelecionaValor(cbo, 20)
            Assert.Equal("Serviço", cbo.Text)
            clsComboBoxService.SelecionaValor(cbo, 99)
            Assert.Equal("Compra", cbo.Text)                     ' an unknown value falls back to the first
            ' Removing 10 leaves Serviço at index 0 and Obra at index 1. Selecting 'Obra' by text
            ' then gives ListCount 2, ListIndex 1 and ItemData 30.
            clsComboBoxService.RemovePeloValor(cbo, 10)
            clsComboBoxService.SelecionaConteudo(cbo, "Obra")
            Assert.Equal({2, 1, 30}, {cbo.ListCount, cbo.ListIndex, CInt(cbo.ItemData(cbo.ListIndex))})
        End Sub

    End Class

    ''' <summary>The services that turn the programs' objects into what the screens show.</summary>
    Public Class ServicosComuns

        <Theory>
        <InlineData(True, "Codigo=1;Nome=Compra|Codigo=2;Nome=")>
        <InlineData(False, "Codigo=1;Nome=Compra;Interno=x|Codigo=2;Nome=;Interno=")>
        Public Sub ListToContainer_UmCampoPorPropriedadeEUmaLinhaPorItem(somenteMarcadas As Boolean, esperado As String)
            ' With True, only attributed properties become fields (Codigo, Nome); with False,
            ' Interno is added. The second item has no Nome or Interno, so it yields empty text
            ' rather than a missing field.
            Dim conversor As New clsListToContainer
            conversor.MontaContainer(New List(Of ItemLista) From {New ItemLista With {.Codigo = 1, .Nome = "Compra", .Interno = "x"},
                                                                  New ItemLista With {.Codigo = 2}}, somenteMarcadas)
            Dim c = conversor.Container
            Dim linhas As New List(Of String)
            c.MoveFirst()
            Do While Not c.EOF
                ' Fields are numbered from 1, so Range(1, FieldCount) visits each field in order.
                linhas.Add(String.Join(";", Enumerable.Range(1, c.FieldCount).Select(Function(i) c.Field(i).Name & "=" & c.Field(i).AsString)))
                c.MoveNext()
            Loop
            Assert.Equal(esperado, String.Join("|", linhas))
            ' Only Codigo is marked campoRetorno, and the result carries a trailing space after
            ' the name.
            Assert.Equal("Codigo ", conversor.CamposRetornoConsulta())
        End Sub

        <Fact>
        Public Sub EnumValue_TraduzEntreOValorEASuaDescricao()
            ' Descriptions must match exactly: lower-case 'obra' is not found, so the default
            ' given as the second argument comes back.
            Assert.Equal("Serviço de Engenharia", clsEnumValueUtils.BuscaDescricao(enuFinalidadeProcesso.ServicoEngenharia))
            Assert.Equal(enuFinalidadeProcesso.Obra, clsEnumValueUtils.BuscaEnumPelaDescricao("Obra", enuFinalidadeProcesso.Compra))
            Assert.Equal(enuFinalidadeProcesso.Compra, clsEnumValueUtils.BuscaEnumPelaDescricao("obra", enuFinalidadeProcesso.Compra))
        End Sub

    End Class

End Namespace
