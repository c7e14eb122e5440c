' Maps IMPORT_ITEM_DETALHAMENTO_CONT, which links an import run to a contract-detail item and
' keeps the item's spreadsheet number as text. Unlike the ID-based DAOs, the single-integer
' constructor finds its row by the item column through a WHERE clause instead of by primary key.
Imports [AS].Comum

Public Class clsDAO_IMPORT_ITEM_DETALHAMENTO_CONT
    Inherits Global.[AS].Comum.clsBaseDAO
#Region "Campos da tabela"
    Private _ID_IMPORT_DETALHAMENTO_CONTRATO As Integer
    Private _ID_ITEM_DETALHAMENTO_CONTRATO As Integer
    ''' <summary>
    ''' Kept as String, so spreadsheet numbers such as leading-zero or dotted forms are stored
    ''' exactly as given.
    ''' </summary>
    Private _NUMERO_ITEM_PLANILHA As String
#End Region

    '----------------------------------------
    'Construtor padrão
    Sub New()
        'Não fazer nada.
    End Sub

    ''' <summary>
    ''' The item ID is concatenated into the clause, so 42 yields "WHERE
    ''' ID_ITEM_DETALHAMENTO_CONTRATO = 42" for InicializaObjetoFromSql. The argument is an item ID
    ''' and not this row's own ID.
    ''' </summary>
    Sub New(pID_ITEM_DETALHAMENTO_CONTRATO As Integer)
        InicializaObjetoFromSql("WHERE ID_ITEM_DETALHAMENTO_CONTRATO = " & pID_ITEM_DETALHAMENTO_CONTRATO)
    End Sub

    ''' <summary>
    ''' Assigns all three link columns without querying, so the inherited ID is left at its default.
    ''' </summary>
    Sub New(
            pID_IMPORT_DETALHAMENTO_CONTRATO As Integer,
            pID_ITEM_DETALHAMENTO_CONTRATO As Integer,
            pNUMERO_ITEM_PLANILHA As String
            )

        ID_IMPORT_DETALHAMENTO_CONTRATO = pID_IMPORT_DETALHAMENTO_CONTRATO
        ID_ITEM_DETALHAMENTO_CONTRATO = pID_ITEM_DETALHAMENTO_CONTRATO
        NUMERO_ITEM_PLANILHA = pNUMERO_ITEM_PLANILHA

    End Sub


    ' =====================================
    ' Propriedades do objeto
    ' =====================================
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_IMPORT_DETALHAMENTO_CONTRATO As Integer
        Get
            Return _ID_IMPORT_DETALHAMENTO_CONTRATO
        End Get
        Set(value As Integer)
            _ID_IMPORT_DETALHAMENTO_CONTRATO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_ITEM_DETALHAMENTO_CONTRATO As Integer
        Get
            Return _ID_ITEM_DETALHAMENTO_CONTRATO
        End Get
        Set(value As Integer)
            _ID_ITEM_DETALHAMENTO_CONTRATO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property NUMERO_ITEM_PLANILHA As String
        Get
            Return _NUMERO_ITEM_PLANILHA
        End Get
        Set(value As String)
            _NUMERO_ITEM_PLANILHA = value
        End Set
    End Property

    ''' <summary>
    ''' Table name the base class associates with this DAO.
    ''' </summary>
    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "IMPORT_ITEM_DETALHAMENTO_CONT"
        End Get
    End Property
End Class
