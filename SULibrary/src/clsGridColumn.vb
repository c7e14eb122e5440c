Imports SUControls

''' <summary>A column of a clsGridData: the container field it shows (Nome), its title, kind and
''' look, whether it is edited, required, hidden, has a look-up button, and a combo column's items.
''' clsGridData hands these to its grid.</summary>
Public Class clsGridColumn

    Private ReadOnly _itens As New List(Of clsGridColumnItem)

    Friend Sub New(ByVal parNome As String, ByVal parTipo As enuGridColumnType, ByVal parTitulo As String)
        Nome = parNome
        TipoColuna = parTipo
        Titulo = If(parTitulo, parNome)
    End Sub

    ''' <summary>The container field of the column.</summary>
    Public Property Nome As String
    Public Property Titulo As String
    Public Property TipoColuna As enuGridColumnType
    Public Property Editavel As Boolean = True
    Public Property Obrigatorio As Boolean
    ''' <summary>The object that validates this column's cells: its subValidateCell&lt;Nome&gt;(valor)
    ''' As Boolean is called by name, and False refuses the value.</summary>
    Public Property subValidateCell As Object
    ''' <summary>The object that answers this column's button: its subClickConsulta&lt;Nome&gt;() is
    ''' called by name instead of the grid's ClickButton event.</summary>
    Public Property subClickButton As Object
    ''' <summary>The object told of a value kept in Dados: its subAfterValidateCell&lt;Nome&gt;(valor)
    ''' As Boolean is called by name; False refuses the value.</summary>
    Public Property subAfterValidateCell As Object
    Public Property Visivel As Boolean = True
    ''' <summary>A button in the cell that raises clsGridData.ClickButton (a look-up).</summary>
    Public Property ExibirBotaoConsulta As Boolean
    ''' <summary>Most characters typed in a cell (0: no limit).</summary>
    Public Property Tamanho As Integer
    ''' <summary>The column's width in characters (Tamanho when not set).</summary>
    Public Property Largura As Integer
    ''' <summary>Decimal places of a currency column (2 when not set).</summary>
    Public Property Decimais As Integer = 2
    Public Property BarraRolagemColuna As Boolean
    Public Property AlinhamentoTitulo As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Property AlinhamentoConteudo As SUGridAlignment = SUGridAlignment.sugAlignLeft
    ''' <summary>The mask the cells are shown and typed through ("###,##0.00", "DD/MM/YYYY").</summary>
    Public Property Mascara As String = ""
    ''' <summary>Tab or Enter on a zero cell of the column leaves the grid.</summary>
    Public Property SaiZerado As Boolean
    ''' <summary>Tab or Enter on an empty cell of the column leaves the grid.</summary>
    Public Property SaiVazio As Boolean

    ''' <summary>Adds an item to a combo column: the key kept in the field and the text shown.</summary>
    Public Sub AdicionaItemCombo(ByVal parChave As Object, ByVal parDescricao As String)
        _itens.Add(New clsGridColumnItem With {.Chave = parChave, .Descricao = If(parDescricao, "")})
    End Sub

    ''' <summary>AdicionaItemCombo under its other name.</summary>
    Public Sub AddItemCombo(ByVal parChave As Object, ByVal parDescricao As String)
        AdicionaItemCombo(parChave, parDescricao)
    End Sub

    ''' <summary>The combo item at the 1-based position.</summary>
    Public ReadOnly Property ItemCombo(ByVal parIndice As Integer) As clsGridColumnItem
        Get
            Return _itens(parIndice - 1)
        End Get
    End Property

    Friend ReadOnly Property ItensCombo As List(Of clsGridColumnItem)
        Get
            Return _itens
        End Get
    End Property
End Class

''' <summary>An item of a combo column: its key and its text.</summary>
Public Class clsGridColumnItem
    Public Property Chave As Object
    Public Property Descricao As String = ""
End Class
