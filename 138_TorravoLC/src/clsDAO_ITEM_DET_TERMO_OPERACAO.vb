' Maps ITEM_DET_TERMO_OPERACAO, which tags a contract-detail item with an operation type. Both
' non-default constructors work from the item ID: one loads the row through the base class, and
' the other sets both columns and then looks up the ID of a row already stored for that item.
Imports [AS].Comum

Public Class clsDAO_ITEM_DET_TERMO_OPERACAO
    Inherits Global.[AS].Comum.clsBaseDAO

    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "ITEM_DET_TERMO_OPERACAO"
        End Get
    End Property


#Region "Campos da tabela"

    ''' <summary>
    ''' Reference to a TIPO_OPERACAO_ITEM_DET_TERMO row.
    ''' </summary>
    Private _ID_TIPO_OPERACAO_ITEM_DET_TERMO As Integer
    Private _ID_ITEM_DETALHAMENTO_CONTRATO As Integer

#End Region


    'Construtor padrão
    Sub New()

    End Sub
    Sub New(pID_ITEM_DETALHAMENTO_CONTRATO As Integer)
        ' Item 7 yields " WHERE  ID_ITEM_DETALHAMENTO_CONTRATO = 7" for InicializaObjetoFromSql.
        InicializaObjetoFromSql(" WHERE  ID_ITEM_DETALHAMENTO_CONTRATO = " & pID_ITEM_DETALHAMENTO_CONTRATO)
    End Sub

    Sub New(
           pID_TIPO_OPERACAO_ITEM_DET_TERMO As Integer,
           pID_ITEM_DETALHAMENTO_CONTRATO As Integer
           )
        ID_TIPO_OPERACAO_ITEM_DET_TERMO = pID_TIPO_OPERACAO_ITEM_DET_TERMO
        ID_ITEM_DETALHAMENTO_CONTRATO = pID_ITEM_DETALHAMENTO_CONTRATO


        ' The query selects only the ID, so the column values just assigned are kept while the key
        ' is taken from storage.
        Dim str As String = "SELECT ID FROM ITEM_DET_TERMO_OPERACAO"
        str = str & "    WHERE  ID_ITEM_DETALHAMENTO_CONTRATO = " & pID_ITEM_DETALHAMENTO_CONTRATO

        ' Writes the looked-up value straight into the inherited glfID field, not through the ID
        ' property.
        glfID = Global.[AS].Comum.clsSQL.LerValorAsInteger(str)
    End Sub

#Region "Propriedades"
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_TIPO_OPERACAO_ITEM_DET_TERMO() As Integer
        Get
            Return _ID_TIPO_OPERACAO_ITEM_DET_TERMO
        End Get
        Set(value As Integer)
            _ID_TIPO_OPERACAO_ITEM_DET_TERMO = value
        End Set
    End Property


    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_ITEM_DETALHAMENTO_CONTRATO() As Integer
        Get
            Return _ID_ITEM_DETALHAMENTO_CONTRATO
        End Get
        Set(value As Integer)
            _ID_ITEM_DETALHAMENTO_CONTRATO = value
        End Set
    End Property

#End Region

End Class
