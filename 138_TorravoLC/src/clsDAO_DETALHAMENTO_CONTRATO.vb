' Maps one row of the DETALHAMENTO_CONTRATO table onto a clsBaseDAO subclass, holding a contract
' ID, an optional additive-term ID and a registration date. Callers either load an existing row by
' ID, which goes through the base class, or fill the three columns from values they already have.
Imports [AS].Comum

Public Class clsDAO_DETALHAMENTO_CONTRATO
    Inherits Global.[AS].Comum.clsBaseDAO


#Region "Chaves primárias"
    Private pIdDetalhamento As Integer
#End Region


#Region "Campos da tabela"
    Private _ID_CONTRATO As Integer
    Private _ID_TERMO_ADITIVO As Nullable(Of Integer)
    Private _DATA_CADASTRO As DateTime
#End Region

    '----------------------------------------
    'Construtor padrão
    Sub New()
    End Sub

    ''' <summary>
    ''' Loading is left to the inherited InicializaPorID, so the columns are filled only by what the
    ''' base class reads for pID.
    ''' </summary>
    Sub New(pID As Integer)
        InicializaPorID(pID)
    End Sub

    ''' <summary>
    ''' Only assigns the three columns and never touches the database, so the inherited ID keeps its
    ''' default until something else sets it.
    ''' </summary>
    Sub New(
            pID_CONTRATO As Integer,
            pID_TERMO_ADITIVO As Nullable(Of Integer),
            pDATA_CADASTRO As DateTime
            )

        ID_CONTRATO = pID_CONTRATO
        ' A Nothing here leaves the additive-term column without a value, which an Integer field
        ' could not express.
        ID_TERMO_ADITIVO = pID_TERMO_ADITIVO
        DATA_CADASTRO = pDATA_CADASTRO

    End Sub

    ' =====================================
    ' Propriedades do objeto
    ' =====================================
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_CONTRATO() As Integer
        Get
            Return _ID_CONTRATO
        End Get
        Set(value As Integer)
            _ID_CONTRATO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_TERMO_ADITIVO() As Nullable(Of Integer)
        Get
            Return _ID_TERMO_ADITIVO
        End Get
        Set(value As Nullable(Of Integer))
            _ID_TERMO_ADITIVO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property DATA_CADASTRO() As DateTime
        Get
            Return _DATA_CADASTRO
        End Get
        Set(value As DateTime)
            _DATA_CADASTRO = value
        End Set
    End Property

    ''' <summary>
    ''' Overriding this binds the class to its table name, which the base class can read for its own
    ''' statements.
    ''' </summary>
    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "DETALHAMENTO_CONTRATO"
        End Get
    End Property

End Class
