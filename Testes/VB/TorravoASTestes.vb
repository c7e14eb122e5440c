' Windows Forms tests for the Torravo.AS controls: the process panel, a paged grid fed by a
' container, and a grid fed by a list of objects marked with column attributes. TelaAS builds a
' form, switches the thread culture to pt-BR while the control is shown, and restores it on
' Dispose. xUnit creates one class instance per test, so each test gets a fresh form and control
' from its constructor. User input is simulated by calling Control's protected On... methods
' through reflection, then pumping messages with Application.DoEvents so the control's handlers
' run before the assertions.
Imports System.Drawing
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports Torravo.AS
Imports Xunit

Namespace Testes.[AS]

    ''' <summary>The licitação process as the LC program hands it to the panel (the panel reads it
    ''' late-bound and checks only its type name).</summary>
    Public Class clsProcessoLicitatorio
        ''' <summary>
        ''' These defaults produce the texts the tests expect: 15 and 2024 show as 15/2024, and 5
        ''' with Pregão shows as 5 - Pregão.
        ''' </summary>
        Public nrProcesso As Integer = 15
        Public dtAnoProcesso As Short = 2024
        Public nrModalidade As Integer = 5
        Public dsModalidade As String = "Pregão"
        Public dsCategoria As String = "Compras"
        Public ABREVIATURA_LEI_LICITACAO As String = "14.133/2021"
        Public dtExpedicao As String = "10/03/2024"
        ''' <summary>
        ''' An empty homologation date is shown as "-".
        ''' </summary>
        Public dtHomologacao As String = ""
        Public dsSituacao As String = "Em andamento"
        Public dsObjeto As String = ""
    End Class

    ''' <summary>An item of the list that asGrid shows: the columns come from its attributes.</summary>
    Public Class Cliente
        ''' <summary>
        ''' Ordem sets the column order, so Código (1) comes before Nome even though it is declared
        ''' after it.
        ''' </summary>
        <clsASColuna("Nome", Ordem:=2, Tamanho:=20)>
        Public Property Nome As String
        <clsASColuna("Código", Ordem:=1)>
        Public Property Codigo As Integer
        ''' <summary>
        ''' Totalizar sums Saldo into lblValorTotal, and DescricaoTotalizador gives the "Total:"
        ''' label.
        ''' </summary>
        <clsASColuna("Saldo", Ordem:=3, Totalizar:=True, DescricaoTotalizador:="Total")>
        Public Property Saldo As Decimal
        ''' <summary>
        ''' Visivel:=False keeps the column in the grid but hides it.
        ''' </summary>
        <clsASColuna("Interno", Ordem:=4, Visivel:=False)>
        Public Property Interno As String
        ''' <summary>
        ''' This property has no attribute, so it gets no column, and the grid shows 4 columns.
        ''' </summary>
        Public Property SemColuna As String
    End Class

    ''' <summary>Opens a control on a form under Xvfb and drives it as a user would.</summary>
    Public MustInherit Class TelaAS
        Implements IDisposable

        Protected ReadOnly Tela As New Form() With {.Width = 640, .Height = 320}
        ''' <summary>
        ''' The culture is captured at construction so Dispose can restore it after Mostra changes
        ''' it.
        ''' </summary>
        Private ReadOnly _cultura As CultureInfo = Thread.CurrentThread.CurrentCulture

        Protected Sub Mostra(c As Control)
            ' pt-BR makes totals use a comma for decimals and a dot for thousands, as in 4.882,50.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
            Tela.Controls.Add(c)
            Tela.Show()
            ' Pending messages are processed so that handles and layout are ready before the test
            ' reads texts and positions.
            Application.DoEvents()
        End Sub

        Protected Shared Function Controle(Of T As Control)(pai As Control, nome As String) As T
            ' Find searches every descendant, and Single fails the test if the name is missing or
            ' repeated.
            Return CType(pai.Controls.Find(nome, True).Single(), T)
        End Function

        ''' <summary>What Windows Forms does on a user's input: the control's On... method.</summary>
        Protected Shared Sub Dispara(c As Control, metodo As String, e As EventArgs)
            ' The protected overload is found by the exact type of the event args and then
            ' invoked, raising the event as user input would. DoEvents then lets any queued work
            ' run.
            GetType(Control).GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
            Application.DoEvents()
        End Sub

        Protected Shared Sub Clica(pai As Control, nome As String)
            Dispara(Controle(Of Control)(pai, nome), "OnClick", EventArgs.Empty)
        End Sub

        ''' <summary>Chooses a combo's item by its text, as a click on the list does.</summary>
        Protected Shared Sub Escolhe(pai As Control, combo As String, item As String)
            Dim cbo = Controle(Of ComboBox)(pai, combo)
            ' FindStringExact returns -1 for a text that is absent, and setting -1 clears the
            ' selection instead of choosing an item.
            cbo.SelectedIndex = cbo.FindStringExact(item)
            Application.DoEvents()
        End Sub

        ''' <summary>Types a value in the filter box and presses Enter.</summary>
        Protected Shared Sub Digita(pai As Control, mascara As String, texto As String)
            Dim msk = Controle(Of SUMask)(pai, mascara)
            ' The text goes into the SUMask's inner TextBox, and Enter is then sent as a key-down
            ' to that same box.
            msk.TextBox.Text = texto
            Dispara(msk.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        End Sub

        ''' <summary>The grid's column as the user reads it, row by row.</summary>
        Protected Shared Function Coluna(grid As SUGrid, col As Integer) As String
            ' Data rows start at 1 because row 0 is the header, which the sorting tests click
            ' through CellBounds(0, ...).
            Return String.Join(",", Enumerable.Range(1, grid.Rows).Select(Function(r) grid.CellText(r, col)))
        End Function

        Protected Shared Function Texto(pai As Control, nome As String) As String
            Return Controle(Of Control)(pai, nome).Text
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Tela.Dispose()
            ' Restoring the culture keeps this test's pt-BR setting from leaking into other tests
            ' on the same thread.
            Thread.CurrentThread.CurrentCulture = _cultura
        End Sub
    End Class

    Public Class PainelProcessoTestes
        Inherits TelaAS

        Private ReadOnly _painel As New asPainelProcesso()

        Public Sub New()
            _painel.Width = 620
            ' The panel sits at (10, 20) on the form, so the menu's position can be checked in
            ' form coordinates.
            _painel.Location = New Drawing.Point(10, 20)
            Mostra(_painel)
        End Sub

        <Fact>
        Public Sub MostraOsDadosDoProcesso()
            ' Spaces at 30 and 55: the object's text breaks at the space 30 into two lines.
            Dim objeto = New String("a"c, 29) & " " & New String("b"c, 24) & " fim"
            _painel.Inicializa(New clsProcessoLicitatorio With {.dsObjeto = objeto})

            Assert.Equal("15/2024", Texto(_painel, "lblProcesso"))
            Assert.Equal("5 - Pregão", Texto(_painel, "lblModalidade2"))
            Assert.Equal("14.133/2021", Texto(_painel, "lblDescricaoLei"))
            Assert.Equal("10/03/2024", Texto(_painel, "lblExpedicao2"))
            ' The homologation date is empty, so a dash is shown in its place.
            Assert.Equal("-", Texto(_painel, "lblHomologacao2"))
            ' Each caption starts after the end of the one before it.
            Assert.True(Controle(Of Control)(_painel, "lblModalidade1").Left > Controle(Of Control)(_painel, "lblProcesso").Right)
            Assert.True(Controle(Of Control)(_painel, "lblLei").Left > Controle(Of Control)(_painel, "lblModalidade2").Right)
            ' ToolTipText is read late-bound through Object.
            Dim dica As String = CType(Controle(Of Control)(_painel, "btnInfo"), Object).ToolTipText
            ' In the tooltip the modalidade line adds the category, and the long object text
            ' wraps. The wrap drops the space at the break and indents the second line by 14
            ' spaces.
            Assert.Equal({"Processo: 15/2024", "Modalidade: 5 - Pregão - Compras", "Expedição: 10/03/2024", "Homologação: -", "Situação: Em andamento",
                          "Objeto: " & New String("a"c, 29), Space(14) & New String("b"c, 24) & " fim"}, dica.Split({vbCrLf}, StringSplitOptions.None))
        End Sub

        <Fact>
        Public Sub MenuMostraEOcultaAsDatas()
            _painel.Inicializa(New clsProcessoLicitatorio With {.dtHomologacao = "20/04/2024"})
            Dim menu = Controle(Of Control)(_painel, "fraMenu")
            Dim lei = Controle(Of Control)(_painel, "lblDescricaoLei")
            Dim exp1 = Controle(Of Control)(_painel, "lblExpedicao1"), exp2 = Controle(Of Control)(_painel, "lblExpedicao2")
            Dim hom1 = Controle(Of Control)(_painel, "lblHomologacao1"), hom2 = Controle(Of Control)(_painel, "lblHomologacao2")
            ' Both date captions stay hidden until they are switched on from the menu.
            Assert.False(exp1.Visible Or hom1.Visible)

            Clica(_painel, "btnMenu")
            ' The menu opens on the form below the button, lined up with its right edge, and shows
            ' beyond the panel's fixed height.
            Dim botao = Controle(Of Control)(_painel, "btnMenu")
            Assert.True(menu.Visible)
            Assert.Same(Tela, menu.Parent)
            ' One pixel either way is allowed between the menu's right edge and the button's right
            ' edge, counted in form coordinates.
            Assert.InRange(menu.Right - (_painel.Left + botao.Right), -1, 1)
            Assert.True(menu.Top > _painel.Top + botao.Bottom And menu.Bottom > _painel.Bottom)

            ' While the menu is open, its check boxes are found on the form rather than on the
            ' panel.
            Clica(Tela, "chkExpedicao")
            Clica(Tela, "chkHomologacao")
            Assert.True(exp1.Visible And exp2.Visible And hom1.Visible And hom2.Visible)
            Assert.Equal("20/04/2024", hom2.Text)
            Assert.True(hom1.Left > exp2.Right)

            ' Without the expedição, the homologação takes its place after the law.
            Dim lugar = exp1.Left
            Clica(Tela, "chkExpedicao")
            Assert.False(exp1.Visible Or exp2.Visible)
            ' The homologation captions move into the place the expedição captions left.
            Assert.Equal(lugar, hom1.Left)
            Assert.True(hom1.Left > lei.Right)

            ' Closing the menu hides it and puts it back under the panel.
            Clica(Tela, "ofbSair")
            Assert.False(menu.Visible)
            Assert.Same(_painel, menu.Parent)
        End Sub

        <Fact>
        Public Sub OutroObjetoQueNaoUmProcessoERecusado()
            ' Cliente is not a clsProcessoLicitatorio, so Inicializa throws this message. The
            ' panel keeps process number 0 and its placeholder text.
            Dim erro = Assert.ThrowsAny(Of Exception)(Sub() _painel.Inicializa(New Cliente()))
            Assert.Equal("O objeto de inicialização deve ser do tipo clsProcessoLicitatorio.", erro.Message)
            Assert.Equal(0, _painel.nrProcesso)
            Assert.Equal("[número/ano]", Texto(_painel, "lblProcesso"))
        End Sub
    End Class

    Public Class GridPaginadaTestes
        Inherits TelaAS

        ''' <summary>
        ''' Dock Fill makes the number of rows per page follow the form's height, and the navigation
        ''' and filter bars are shown.
        ''' </summary>
        Private ReadOnly _grid As New asGridPaginada() With {.Dock = DockStyle.Fill, .ExibeNavegacao = True, .ExibeFiltro = True}
        Private ReadOnly _trg As SUGrid

        ''' <summary>Items 1 to 25 in a container, shown with a code and a description column.</summary>
        Public Sub New()
            Mostra(_grid)
            Dim dados As New clsContainer
            dados.AddField("cdItem", enuContainerDataType.ctnInteger)
            dados.AddField("dsItem", enuContainerDataType.ctnString)
            For i = 1 To 25
                dados.Insert()
                dados.FieldByName("cdItem").AsInteger = i
                dados.FieldByName("dsItem").AsString = "Item " & i
            Next
            Dim colunas As New clsAS_Colunas
            ' The captions Código and Descrição are the names the filter combo and the theory data
            ' choose from.
            colunas.AdicionaColunaExt("cdItem", enuContainerDataType.ctnInteger, "Código", 10)
            colunas.AdicionaColunaExt("dsItem", enuContainerDataType.ctnString, "Descrição", 30)
            _grid.InicializaGrid(dados, colunas)
            Application.DoEvents()
            ' trgDados is the inner grid that holds only the current page.
            _trg = Controle(Of SUGrid)(_grid, "trgDados")
        End Sub

        <Fact>
        Public Sub MostraOsRegistrosEmPaginas()
            Dim porPagina = _trg.Rows
            ' Pages come from ceiling division. With 10 rows per page, (25 + 9) \ 10 = 3 pages,
            ' and the last page holds 5 rows.
            Dim paginas = (25 + porPagina - 1) \ porPagina
            ' The page must hold fewer than 25 rows so that paging actually happens.
            Assert.InRange(porPagina, 2, 24)
            Assert.Equal(String.Join(",", Enumerable.Range(1, porPagina)), Coluna(_trg, 1))
            Assert.Equal(paginas.ToString(), Texto(_grid, "lblNumeroPaginas"))

            Controle(Of Button)(_grid, "ofbProximo").PerformClick()
            Assert.Equal("2", Texto(_grid, "mskPagina"))
            Assert.Equal((porPagina + 1).ToString(), _trg.CellText(1, 1))

            Controle(Of Button)(_grid, "ofbUltimo").PerformClick()
            ' The last page holds only the remainder of the 25 items.
            Assert.Equal(25 - (paginas - 1) * porPagina, _trg.Rows)
            Assert.Equal("Item 25", _trg.CellText(_trg.Rows, 2))
            ' On the last page the next-page button is disabled.
            Assert.False(Controle(Of Button)(_grid, "ofbProximo").Enabled)

            Controle(Of Button)(_grid, "ofbPrimeiro").PerformClick()
            Assert.Equal("1", _trg.CellText(1, 1))
        End Sub

        <Theory>
        <InlineData("Descrição", "abc*", "Item 2", "2,20,21,22,23,24,25")>
        <InlineData("Descrição", "=", "Item 2", "2")>
        <InlineData("Código", ">", "22", "23,24,25")>
        Public Sub FiltraPeloCampoOperadorEValorEscolhidos(campo As String, operador As String, valor As String, esperado As String)
            Clica(_grid, "ofbExibeFiltro")
            Escolhe(_grid, "cboCampos", campo)
            Escolhe(_grid, "cboOperador", operador)
            Digita(_grid, "mskFiltro", valor)
            Assert.Equal(esperado, Coluna(_trg, 1))
            ' StartsWith covers both "1 Registro" and the plural form used for larger counts.
            Assert.StartsWith(esperado.Split(","c).Length & " Registro", Texto(_grid, "lblTotalRegistros"))

            Controle(Of Button)(_grid, "ofbLimpaFiltro").PerformClick()
            Assert.Equal("25 Registros", Texto(_grid, "lblTotalRegistros"))
        End Sub

        <Fact>
        Public Sub OrdenaPeloMenuDoCabecalhoDaColuna()
            ' A right click on a column's header opens its menu.
            Dim cabecalho = _trg.CellBounds(0, 1)
            ' A right button at y 3 falls in the header row, 5 pixels inside the column's left
            ' edge.
            Dispara(_trg, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, cabecalho.X + 5, 3, 0))
            Assert.True(Controle(Of Control)(_grid, "fraMenu").Visible)
            Controle(Of Button)(_grid, "ofbClassificacaoDecrescente").PerformClick()
            Assert.False(Controle(Of Control)(_grid, "fraMenu").Visible)
            Assert.Equal("25,24,23", String.Join(",", Coluna(_trg, 1).Split(","c).Take(3)))

            cabecalho = _trg.CellBounds(0, 2)
            Dispara(_trg, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, cabecalho.X + 5, 3, 0))
            Controle(Of Button)(_grid, "ofbClassificacaoCrescente").PerformClick()
            ' Text order: "Item 10" comes before "Item 2".
            Assert.Equal("Item 1,Item 10,Item 11", String.Join(",", Coluna(_trg, 2).Split(","c).Take(3)))
        End Sub

        <Fact>
        Public Sub OrdenaOFiltradoELimpaOFiltro()
            Clica(_grid, "ofbExibeFiltro")
            Escolhe(_grid, "cboCampos", "Código")
            Escolhe(_grid, "cboOperador", ">")
            Digita(_grid, "mskFiltro", "22")
            Dispara(_trg, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, _trg.CellBounds(0, 1).X + 5, 3, 0))
            Controle(Of Button)(_grid, "ofbClassificacaoDecrescente").PerformClick()
            ' The sort works on the filtered rows only, so the three left appear as 25,24,23.
            Assert.Equal("25,24,23", Coluna(_trg, 1))

            Controle(Of Button)(_grid, "ofbLimpaFiltro").PerformClick()
            Assert.Equal("25 Registros", Texto(_grid, "lblTotalRegistros"))
            ' Clearing the filter brings back all 25 rows in code order, and the descending sort
            ' made on the filtered set does not carry over.
            Assert.Equal("1,2,3", String.Join(",", Coluna(_trg, 1).Split(","c).Take(3)))
        End Sub
    End Class

    Public Class GridTestes
        Inherits TelaAS

        Private ReadOnly _grid As New asGrid() With {.Dock = DockStyle.Fill, .ExibeNavegacao = True, .ExibeFiltro = True}
        Private ReadOnly _trg As SUGrid

        Public Sub New()
            Mostra(_grid)
            Dim lista As New List(Of Cliente)
            For i = 1 To 30
                lista.Add(New Cliente With {.Codigo = i, .Nome = "Cliente " & i, .Saldo = i * 10.5D, .Interno = "x" & i})
            Next
            ' Given a list, InicializaGrid builds its columns from the item type's clsASColuna
            ' attributes.
            _grid.InicializaGrid(lista, titulo:="Clientes")
            Application.DoEvents()
            _trg = Controle(Of SUGrid)(_grid, "trgDados")
        End Sub

        <Fact>
        Public Sub MostraAListaComAsColunasDosAtributos()
            ' The marked properties, in their Ordem; numbers to the right; the hidden one is kept.
            Assert.Equal(4, _trg.Columns)
            Assert.Equal({"Código", "Nome", "Saldo", "Interno"}, Enumerable.Range(1, 4).Select(Function(c) _trg.ColumnName(c)))
            Assert.Equal({True, True, True, False}, Enumerable.Range(1, 4).Select(Function(c) _trg.ColumnVisible(c)))
            ' The numeric Código column is aligned right, and the text column is aligned left.
            Assert.Equal(SUGridAlignment.sugAlignRight, _trg.ColumnAlign(1))
            Assert.Equal(SUGridAlignment.sugAlignLeft, _trg.ColumnAlign(2))
            Assert.Equal("Cliente 1", _trg.CellText(1, 2))
            Assert.Equal("1,2,3", String.Join(",", Coluna(_trg, 1).Split(","c).Take(3)))
            Assert.Equal(Math.Ceiling(30 / _trg.Rows).ToString(), Texto(_grid, "lblNumeroPaginas"))
            Assert.Equal("30 Registros", Texto(_grid, "lblTotalRegistros"))
            Assert.Equal("Total:", Texto(_grid, "lblTotal"))
            ' 10.5 × (1 + ... + 30) = 10.5 × 465 = 4882.5, which shows as 4.882,50 in pt-BR.
            Assert.Equal("4.882,50", Texto(_grid, "lblValorTotal"))

            ' The mouse over a cell is reported with the cell's row and column.
            Dim celula As Point
            ' The handler stores the column and row from MouseMoveExt's last two arguments as a
            ' Point (column, row).
            AddHandler _grid.MouseMoveExt, Sub(ByRef b As Short, ByRef s As Short, ByRef x As Single, ByRef y As Single, linha As Integer, coluna As Short) celula = New Point(coluna, linha)
            Dim meio = _trg.CellBounds(3, 2)
            ' The pointer moves to the middle of the cell at row 3, column 2.
            Dispara(_trg, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, meio.X + meio.Width \ 2, meio.Y + meio.Height \ 2, 0))
            Assert.Equal(New Point(2, 3), celula)
        End Sub

        <Fact>
        Public Sub FiltraPeloTextoDigitadoERefazOTotal()
            Clica(_grid, "ofbExibeFiltro")
            Escolhe(_grid, "cboCampos", "Nome")
            Escolhe(_grid, "cboOperador", "abc*")
            Digita(_grid, "mskFiltro", "Cliente 2")
            ' Cliente 2 and 20 to 29.
            Assert.Equal("11 Registros", Texto(_grid, "lblTotalRegistros"))
            Assert.Equal("2,20,21", String.Join(",", Coluna(_trg, 1).Split(","c).Take(3)))
            ' The total follows the filter: 10.5 × (2 + 20 + ... + 29) = 10.5 × 247 = 2593.5.
            Assert.Equal("2.593,50", Texto(_grid, "lblValorTotal"))
        End Sub
    End Class

End Namespace
