' Maps RESPONSAVEL_OBRA, which records who is responsible for a work. Each row holds the work, the
' responsible party, a responsibility type code, an ART/RRT number, a start date and a reference
' to a council-membership record. Rows are created empty or loaded by ID through the base class.
' It has no column-filling constructor, so callers must set each property themselves before using
' the object.
Imports [AS].Comum

Public Class clsDAO_RESPONSAVEL_OBRA
    Inherits Global.[AS].Comum.clsBaseDAO

#Region "Campos da tabela"
    Private _ID_OBRA As Integer
    Private _ID_RESPONSAVEL As Integer
    Private _CODIGO_TIPO_RESPONSABILIDADE As Integer
    ''' <summary>
    ''' Held as Long, so the number must be purely numeric and any leading zeros are not kept.
    ''' </summary>
    Private _NUMERO_ART_RRT As Long
    ''' <summary>
    ''' Date is the same type as DateTime, so time of day is kept if supplied.
    ''' </summary>
    Private _DATA_INICIO As Date
    ''' <summary>
    ''' Plain integer reference, and this class does not check that the referenced record exists.
    ''' </summary>
    Private _ID_INTEGRANTE_CONSELHO_PROF As Integer
#End Region

    ' Constructor
    Public Sub New()
        ' An explicit call to the base constructor, which behaves the same as the implicit one.
        MyBase.New()
    End Sub

    Public Sub New(id As Integer)
        MyBase.New()
        ' The base constructor runs before InicializaPorID, so the base state is ready when the
        ' load starts.
        InicializaPorID(id)
    End Sub

#Region "PROPERTIES DO OBJETO"
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_OBRA As Integer
        Get
            Return _ID_OBRA
        End Get
        Set(value As Integer)
            _ID_OBRA = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_RESPONSAVEL As Integer
        Get
            Return _ID_RESPONSAVEL
        End Get
        Set(value As Integer)
            _ID_RESPONSAVEL = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property CODIGO_TIPO_RESPONSABILIDADE As Integer
        Get
            Return _CODIGO_TIPO_RESPONSABILIDADE
        End Get
        Set(value As Integer)
            _CODIGO_TIPO_RESPONSABILIDADE = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property NUMERO_ART_RRT As Long
        Get
            Return _NUMERO_ART_RRT
        End Get
        Set(value As Long)
            _NUMERO_ART_RRT = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property DATA_INICIO As Date
        Get
            Return _DATA_INICIO
        End Get
        Set(value As Date)
            _DATA_INICIO = value
        End Set
    End Property
    <AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_INTEGRANTE_CONSELHO_PROF As Integer
        Get
            Return _ID_INTEGRANTE_CONSELHO_PROF
        End Get
        Set(value As Integer)
            _ID_INTEGRANTE_CONSELHO_PROF = value
        End Set
    End Property

    ''' <summary>
    ''' Table name, declared inside the properties region.
    ''' </summary>
    Overrides ReadOnly Property NomeTabela As String
        Get
            Return "RESPONSAVEL_OBRA"
        End Get
    End Property

#End Region

End Class
