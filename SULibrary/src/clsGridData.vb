Imports System.Globalization
Imports SUControls

''' <summary>
''' A grid driven by a container: each row of Dados is a row of the grid, each column added by
''' name shows the Dados field of that name. The grid asks for the cells (Fetch), and what the user
''' types goes through ValidateCell (the program may refuse it) into Dados, then DepoisValidateCell.
''' Rows the user adds or removes (as PermiteInserirRegistros/PermiteExcluirRegistros allow) are
''' added to or removed from Dados, with AntesInserir/DepoisInserir and AntesExcluir/
''' AntesExcluirExt/DepoisExcluir around them; a column's look-up button raises ClickButton.
''' </summary>
Public Class clsGridData

    Private WithEvents _grid As ISUGrid
    Private ReadOnly _colunas As New List(Of clsGridColumn)

    Public Event ValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
    Public Event DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean)
    ''' <summary>The look-up button of the column was pressed (on the grid's current cell).</summary>
    Public Event ClickButton(ByVal ColumnName As String)
    Public Event FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String)
    Public Event AntesInserir(ByVal Row As Integer, ByRef Cancel As Boolean)
    Public Event DepoisInserir(ByVal Row As Integer)
    Public Event AntesExcluir(ByVal Row As Integer)
    Public Event AntesExcluirExt(ByVal Row As Integer, ByRef Cancel As Boolean)
    Public Event DepoisExcluir(ByVal Row As Integer)

    ''' <summary>The rows the grid shows.</summary>
    Public Property Dados As New clsContainer

    Public Property Editavel As Boolean
    Public Property PermiteInserirRegistros As Boolean = True
    Public Property PermiteExcluirRegistros As Boolean = True
    ''' <summary>An empty last row is removed when the user leaves the grid.</summary>
    Public Property ExcluirLinhaVaziaAoSair As Boolean
    Public Property PermiteOrdenarEditavel As Boolean

    ''' <summary>The grid the data is shown in.</summary>
    Public Property Grid As ISUGrid
        Get
            Return _grid
        End Get
        Set(value As ISUGrid)
            _grid = value
        End Set
    End Property

#Region "Columns"
    ''' <summary>Adds a column showing the Dados field parNome (titled parTitulo, the name when none).</summary>
    Public Sub AdicionaColuna(ByVal parNome As String, ByVal parTipo As enuGridColumnType, Optional ByVal parTitulo As String = Nothing)
        _colunas.Add(New clsGridColumn(parNome, parTipo, parTitulo))
    End Sub

    ''' <summary>Adds a column for each field of the container that has none yet, of the field's kind
    ''' (the kinds share the field types' numbers), titled by its name.</summary>
    Public Sub CarregaColunasContainer(ByVal parContainer As clsContainer)
        For i = 1 To parContainer.FieldCount
            Dim campo = parContainer.Field(i)
            If IndiceColuna(campo.Name) = 0 Then AdicionaColuna(campo.Name, CType(campo.DataType, enuGridColumnType))
        Next
    End Sub

    ''' <summary>The object told of a new row: its &lt;grid's name&gt;subDepoisInserir() is called by
    ''' name after DepoisInserir.</summary>
    Public Property subDepoisInserir As Object

    Public Function ColunaPorNome(ByVal parNome As String) As clsGridColumn
        Dim indice = IndiceColuna(parNome)
        If indice = 0 Then Err.Raise(5, "clsGridData.ColunaPorNome", "A coluna " & parNome & " não existe no grid.")
        Return _colunas(indice - 1)
    End Function

    ''' <summary>The column at the 1-based position.</summary>
    Public Function Coluna(ByVal parIndice As Integer) As clsGridColumn
        Return _colunas(parIndice - 1)
    End Function

    ''' <summary>The 1-based position of the column (0 when there is none of that name).</summary>
    Public Function IndiceColuna(ByVal parNome As String) As Integer
        Return _colunas.FindIndex(Function(c) String.Equals(c.Nome, parNome, StringComparison.OrdinalIgnoreCase)) + 1
    End Function

    Public ReadOnly Property TotalColunas As Integer
        Get
            Return _colunas.Count
        End Get
    End Property
#End Region

#Region "Showing"
    ''' <summary>Sets the grid's columns from the ones added (titles, widths, kinds, items, editing).</summary>
    Public Sub MontaGrid()
        If _grid Is Nothing Then Exit Sub
        _grid.Editable = Editavel
        Dim grade = TryCast(_grid, SUGrid)
        If grade IsNot Nothing Then
            grade.LineInsertType = If(PermiteInserirRegistros, SUGridLineInsertType.AddLine, SUGridLineInsertType.None)
            grade.RemoveEmptyRowOnExit = ExcluirLinhaVaziaAoSair
        End If
        _grid.Columns = _colunas.Count
        For i = 1 To _colunas.Count
            Dim c = _colunas(i - 1), g = _grid.Column(i)
            g.Name = c.Titulo
            g.Field = c.Nome
            g.Width = CShort(If(c.Largura > 0, c.Largura, If(c.Tamanho > 0, c.Tamanho, 10)))
            g.Length = c.Tamanho
            g.Visible = c.Visivel
            g.Editable = c.Editavel
            g.Required = c.Obrigatorio
            g.Button = c.ExibirBotaoConsulta OrElse c.TipoColuna = enuGridColumnType.Botao
            g.Align = c.AlinhamentoConteudo
            g.HeaderAlign = c.AlinhamentoTitulo
            g.Mask = c.Mascara
            g.LeaveIfEmpty = c.SaiVazio
            g.LeaveIfZero = c.SaiZerado
            g.Scrollbar = If(c.BarraRolagemColuna, SUGridScrollBar.Vertical, SUGridScrollBar.None)
            Select Case c.TipoColuna
                Case enuGridColumnType.Number : g.DataType = SUGridColumnDataType.sugNumber
                Case enuGridColumnType.Currency : g.DataType = SUGridColumnDataType.sugCurrency
                Case enuGridColumnType.Date : g.DataType = SUGridColumnDataType.sugDate
                Case enuGridColumnType.Imagem : g.DataType = SUGridColumnDataType.sugPicture
                Case Else : g.DataType = SUGridColumnDataType.sugText
            End Select
            g.VList.Clear()
            Dim itens = If(c.TipoColuna = enuGridColumnType.Flag,
                           {New clsGridColumnItem With {.Chave = "True", .Descricao = "Sim"}, New clsGridColumnItem With {.Chave = "False", .Descricao = "Não"}}.ToList(),
                           c.ItensCombo)
            For Each item In itens
                g.VList.Add(New SUGridVListItem With {.Data = Convert.ToString(item.Chave, CultureInfo.InvariantCulture), .Text = item.Descricao})
            Next
            If itens.Count > 0 Then
                g.VListStyle = SUGridListStyle.InternalList
                g.VListType = SUGridVListType.Code
                g.VListTranslate = True
            End If
        Next
        Atualiza()
    End Sub

    ''' <summary>Shows Dados again (its row count and every cell).</summary>
    Public Sub Atualiza()
        If _grid Is Nothing Then Exit Sub
        _grid.Rows = Dados.Count
        _grid.Refresh()
    End Sub

    ''' <summary>Shows the given rows (they become Dados).</summary>
    Public Sub Atualiza(ByVal parDados As clsContainer)
        Dados = parDados
        Atualiza()
    End Sub

    ''' <summary>Shows a row again after its Dados changed.</summary>
    Public Sub AtualizaLinha(ByVal parLinha As Integer)
        If _grid Is Nothing Then Exit Sub
        If _grid.Rows <> Dados.Count Then _grid.Rows = Dados.Count
        _grid.Refresh()
    End Sub

    ''' <summary>Puts a value (a look-up's choice) in the grid's current cell, to be validated as if typed.</summary>
    Public Sub PreencheCelulaAtiva(ByVal parValor As Object)
        If _grid Is Nothing OrElse _grid.ColumnIndex < 1 Then Exit Sub
        _grid.ColumnText(_grid.ColumnIndex) = If(parValor Is Nothing OrElse IsDBNull(parValor), "", CStr(parValor))
    End Sub

    ''' <summary>The text of a field of a row as its column shows it.</summary>
    Private Function TextoCelula(ByVal linha As Integer, ByVal c As clsGridColumn) As String
        If linha < 1 OrElse linha > Dados.Count OrElse Not Dados.FieldExists(c.Nome) Then Return ""
        Dados.SaveIndex()
        Try
            Dados.Index = linha
            Dim campo = Dados.FieldByName(c.Nome)
            Dim valor = campo.Value
            If valor Is Nothing Then Return ""
            Select Case c.TipoColuna
                Case enuGridColumnType.Flag
                    ' The items' keys are True and False, whatever the field keeps (a Boolean, -1/0, "True").
                    Dim marcado As Boolean
                    If Boolean.TryParse(campo.AsString, marcado) Then Return marcado.ToString()
                    Return If(IsNumeric(campo.AsString), (CDbl(campo.AsString) <> 0).ToString(), campo.AsString)
                Case enuGridColumnType.Date
                    Return If(TypeOf valor Is Date, If(CDate(valor) = Date.MinValue, "", CDate(valor).ToString("dd/MM/yyyy")), campo.AsString)
                Case enuGridColumnType.Currency
                    If TypeOf valor Is String Then Return campo.AsString
                    Return If(c.Mascara <> "", Format(valor, c.Mascara), CDec(valor).ToString("N" & c.Decimais))
                Case Else
                    If c.ItensCombo.Count > 0 Then Return Convert.ToString(valor, CultureInfo.InvariantCulture)
                    Return campo.AsString
            End Select
        Finally
            Dados.LoadIndex()
        End Try
    End Function
#End Region

#Region "The grid's events"
    Private Sub _grid_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles _grid.Fetch
        If Col < 1 OrElse Col > _colunas.Count Then Exit Sub
        Value = TextoCelula(Row, _colunas(Col - 1))
    End Sub

    Private Sub _grid_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles _grid.FetchToolTip
        If Col < 1 OrElse Col > _colunas.Count Then Exit Sub
        RaiseEvent FetchToolTip(Row, Col, _colunas(Col - 1).Nome, ColumnText, Value)
    End Sub

    ''' <summary>A typed value: required and type checked, then the program's ValidateCell; kept in
    ''' Dados unless refused, then DepoisValidateCell.</summary>
    Private Sub _grid_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles _grid.CellValidate
        If Col < 1 OrElse Col > _colunas.Count OrElse Row < 1 OrElse Row > Dados.Count Then Exit Sub
        Dim c = _colunas(Col - 1)
        Dim texto = If(Value, "").Trim()
        If c.Obrigatorio AndAlso texto = "" Then
            modSULIB.supSMsgBox("O campo " & c.Titulo & " é obrigatório.", MsgBoxStyle.Exclamation)
            Cancel = True
            Exit Sub
        End If
        If texto <> "" AndAlso ((c.TipoColuna = enuGridColumnType.Number OrElse c.TipoColuna = enuGridColumnType.Currency) AndAlso Not IsNumeric(texto) OrElse c.TipoColuna = enuGridColumnType.Date AndAlso Not IsDate(texto)) Then
            modSULIB.supSMsgBox("Valor inválido para o campo " & c.Titulo & ".", MsgBoxStyle.Exclamation)
            Cancel = True
            Exit Sub
        End If
        If c.subValidateCell IsNot Nothing AndAlso Not CBool(CallByName(c.subValidateCell, "subValidateCell" & c.Nome, CallType.Method, Value)) Then
            Cancel = True
            Exit Sub
        End If
        RaiseEvent ValidateCell(Row, Col, c.Nome, Value, Cancel)
        If Cancel Then Exit Sub
        If c.TipoColuna = enuGridColumnType.Maiusculas Then Value = Value.ToUpper()
        Dados.Index = Row
        If Not Dados.FieldExists(c.Nome) Then Dados.AddField(c.Nome, enuContainerDataType.ctnString)
        Dados.FieldByName(c.Nome).Value = If(texto = "" AndAlso Dados.FieldByName(c.Nome).DataType <> enuContainerDataType.ctnString, Nothing, CObj(Value))
        If c.subAfterValidateCell IsNot Nothing AndAlso Not CBool(CallByName(c.subAfterValidateCell, "subAfterValidateCell" & c.Nome, CallType.Method, Value)) Then
            Cancel = True
            Exit Sub
        End If
        RaiseEvent DepoisValidateCell(Row, Col, c.Nome, Value, Cancel)
    End Sub

    ''' <summary>The user asks for a new row (at the end): added to Dados unless refused.</summary>
    Private Sub _grid_RowInsert(ByVal Row As Integer) Handles _grid.RowInsert
        If Not PermiteInserirRegistros Then Exit Sub
        Dim cancela = False
        RaiseEvent AntesInserir(Row, cancela)
        If cancela Then Exit Sub
        Dados.Insert()
        _grid.Rows = Dados.Count
        RaiseEvent DepoisInserir(Dados.Count)
        If subDepoisInserir IsNot Nothing Then CallByName(subDepoisInserir, _grid.Name & "subDepoisInserir", CallType.Method)
    End Sub

    ''' <summary>The user removes a row (or leaves an empty last one): taken from Dados unless refused.</summary>
    Private Sub _grid_RowDelete(ByVal Row As Integer) Handles _grid.RowDelete
        If Row < 1 OrElse Row > Dados.Count Then Exit Sub
        If Not PermiteExcluirRegistros AndAlso Not (ExcluirLinhaVaziaAoSair AndAlso Row = Dados.Count AndAlso LinhaVazia(Row)) Then Exit Sub
        RaiseEvent AntesExcluir(Row)
        Dim cancela = False
        RaiseEvent AntesExcluirExt(Row, cancela)
        If cancela Then Exit Sub
        Dados.Index = Row
        Dados.Delete()
        _grid.Rows = Dados.Count
        _grid.Refresh()
        RaiseEvent DepoisExcluir(Row)
    End Sub

    Private Function LinhaVazia(ByVal linha As Integer) As Boolean
        Return _colunas.Where(Function(c) c.Visivel).All(Function(c) TextoCelula(linha, c).Trim() = "")
    End Function

    Private Sub _grid_ButtonClick() Handles _grid.ButtonClick
        Dim col = _grid.ColumnIndex
        If col < 1 OrElse col > _colunas.Count Then Exit Sub
        Dim c = _colunas(col - 1)
        If c.subClickButton IsNot Nothing Then
            CallByName(c.subClickButton, "subClickConsulta" & c.Nome, CallType.Method)
        Else
            RaiseEvent ClickButton(c.Nome)
        End If
    End Sub
#End Region

End Class
