' Supplies the fixed Funcionalidade table as an in-memory list of code and description pairs for
' the generic clsTabelaFixa base. The base learns the table name through Tabela and the key column
' through CamposKey. GetDados produces the rows as clsItem objects built by the private Item
' helper. Codes run from 1 to 42 without gaps.
Imports [AS].Comum

Public Class clsTabelaFixa_Funcionalidade
    Inherits clsTabelaFixa(Of clsItem)

    Private _Tabela As String = "Funcionalidade"
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Codigo is the only key column, so every code written in GetDados must stay unique. The list
    ''' runs 1 to 42 with no repeats.
    ''' </summary>
    Private _CamposKey() As String = {"Codigo"}
    Public Overrides ReadOnly Property CamposKey() As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' The object initializer fills both properties in one expression, keeping each GetDados line
    ''' to a code and a text.
    ''' </summary>
    Private Function Item(ByVal Codigo As Integer, ByVal Descricao As String) As clsItem
        Return New clsItem With {.Codigo = Codigo, .Descricao = Descricao}
    End Function


    ''' <summary>
    ''' Builds a new array with new items on each call, so changes a caller makes to the items do
    ''' not reach later calls. Dim Itens(41) sets the upper bound, giving 42 slots numbered 0 to 41,
    ''' and slot i holds code i + 1. Adding a functionality means raising the bound; otherwise the
    ''' new assignment throws IndexOutOfRangeException.
    ''' </summary>
    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim Itens(41) As clsItem
        Itens(0) = Item(1, "LicitaCon - TCE/RS")
        Itens(1) = Item(2, "Publicação")
        Itens(2) = Item(3, "Comissão de Licitação")
        Itens(3) = Item(4, "Credenciamento")
        Itens(4) = Item(5, "Deliberação Superior")
        Itens(5) = Item(6, "Licitação Frustrada")
        Itens(6) = Item(7, "Licitação Deserta")
        Itens(7) = Item(8, "Homologação")
        Itens(8) = Item(9, "Evento")
        Itens(9) = Item(10, "Anexos")
        Itens(10) = Item(11, "Exclusão de Fases")
        Itens(11) = Item(12, "Impugnação ao Edital")
        Itens(12) = Item(13, "Revogação do Processo")
        Itens(13) = Item(14, "Recurso Administrativo")
        Itens(14) = Item(15, "Manutenção do Processo")
        Itens(15) = Item(16, "Apostila")
        Itens(16) = Item(17, "Termo Aditivo")
        Itens(17) = Item(18, "Rescisão")
        Itens(18) = Item(19, "Contrato")
        Itens(19) = Item(20, "Manutenção de Prazos")
        Itens(20) = Item(21, "Virada Anual do Processo")
        Itens(21) = Item(22, "Manutenção de Despesa")
        Itens(22) = Item(23, "SICOM - Módulo Edital")
        Itens(23) = Item(24, "Edital de Dispensa por Limite Simples")
        Itens(24) = Item(25, "Edital de Dispensa por Limite Completo")
        Itens(25) = Item(26, "Edital de Dispensa por Justificativa")
        Itens(26) = Item(27, "Edital de Dispensa por Inexigibilidade")
        Itens(27) = Item(28, "Edital de Concorrência")
        Itens(28) = Item(29, "Edital de Concorrência (Registro de Preços)")
        Itens(29) = Item(30, "Edital de Concorrência (Concessão)")
        Itens(30) = Item(31, "Edital de Concorrência (Alienação de Bens)")
        Itens(31) = Item(32, "Edital de Tomada de Preço")
        Itens(32) = Item(33, "Edital de Tomada de Preço (Alienação de Bens)")
        Itens(33) = Item(34, "Edital de Convite")
        Itens(34) = Item(35, "Edital de Concurso")
        Itens(35) = Item(36, "Edital de Leilão")
        Itens(36) = Item(37, "Edital de Pregão")
        Itens(37) = Item(38, "Edital de Pregão (Registro de Preços)")
        Itens(38) = Item(39, "Cadastro da Obra")
        Itens(39) = Item(40, "Anulação do Processo")
        Itens(40) = Item(41, "Credenciamento de Fornecedor")
        Itens(41) = Item(42, "Credenciamento de Item")

        Return Itens
    End Function

    ''' <summary>
    ''' Plain holder of one row: Codigo is the key named in CamposKey and Descricao is the display
    ''' text.
    ''' </summary>
    Public Class clsItem

        Private _Codigo As Integer
        Public Property Codigo() As Integer
            Get
                Return _Codigo
            End Get
            Set(ByVal Value As Integer)
                _Codigo = Value
            End Set
        End Property

        Private _Descricao As String
        Public Property Descricao() As String
            Get
                Return _Descricao
            End Get
            Set(ByVal Value As String)
                _Descricao = Value
            End Set
        End Property

    End Class


End Class
