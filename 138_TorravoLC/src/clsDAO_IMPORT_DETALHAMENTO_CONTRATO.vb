' Maps one row of IMPORT_DETALHAMENTO_CONTRATO, recording the user ID and the operation time of an
' import run. Like the other DAOs here, it either loads a row by ID through the base class or
' takes its column values directly.
Imports [AS].Comum

Public Class clsDAO_IMPORT_DETALHAMENTO_CONTRATO
    Inherits Global.[AS].Comum.clsBaseDAO

#Region "Chaves primárias"
    Private pIdImportacao As Nullable(Of Integer)
#End Region


#Region "Campos da tabela"
    Private _ID_USUARIO As Integer
    Private _DATA_OPERACAO As DateTime
#End Region

    '----------------------------------------
    'Construtor padrão
    Sub New()

    End Sub

    ''' <summary>
    ''' The ID is handed to the inherited InicializaPorID, and the columns are filled only by what
    ''' that call reads.
    ''' </summary>
    Sub New(pID As Integer)
        InicializaPorID(pID)
    End Sub

    ''' <summary>
    ''' Sets the user and the timestamp in memory only, and does no lookup or write.
    ''' </summary>
    Sub New(
            pID_USUARIO As Integer,
            pDATA_OPERACAO As DateTime
            )

        ID_USUARIO = pID_USUARIO
        DATA_OPERACAO = pDATA_OPERACAO

    End Sub

    ' =====================================
    ' Propriedades do objeto
    ' =====================================
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_USUARIO() As Integer
        Get
            Return _ID_USUARIO
        End Get
        Set(value As Integer)
            _ID_USUARIO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property DATA_OPERACAO() As DateTime
        Get
            Return _DATA_OPERACAO
        End Get
        Set(value As DateTime)
            _DATA_OPERACAO = value
        End Set
    End Property

    ''' <summary>
    ''' Table name exposed to clsBaseDAO for this row type.
    ''' </summary>
    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "IMPORT_DETALHAMENTO_CONTRATO"
        End Get
    End Property


End Class
