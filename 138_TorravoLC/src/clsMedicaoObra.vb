' Describes one measurement record of a work as a flat set of properties. ID_OBRA ties it to a
' work and ID_TIPO_MEDICAO_OBRA to a measurement type, whose description is carried beside its ID.
' It inherits clsBaseDAO and supplies the table name MEDICAO_OBRA through the NomeTabela override.
' Every data property carries the same two attributes used by the other entity classes here, and
' no value is computed or validated.
Imports [AS].Comum


Public Class clsMedicaoObra
    Inherits clsBaseDAO

#Region " Propriedades "

    Private _CODIGO As Integer
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property CODIGO() As Integer
        Get
            Return Me._CODIGO
        End Get
        Set(ByVal Value As Integer)
            Me._CODIGO = Value
        End Set
    End Property
    Private _ID_TIPO_MEDICAO_OBRA As Integer
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_TIPO_MEDICAO_OBRA() As Integer
        Get
            Return Me._ID_TIPO_MEDICAO_OBRA
        End Get
        Set(ByVal Value As Integer)
            Me._ID_TIPO_MEDICAO_OBRA = Value
        End Set
    End Property
    Private _ID_OBRA As Integer
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_OBRA() As Integer
        Get
            Return Me._ID_OBRA
        End Get
        Set(ByVal Value As Integer)
            Me._ID_OBRA = Value
        End Set
    End Property
    Private _DESCRICAO_TIPO_MEDICAO As String
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DESCRICAO_TIPO_MEDICAO() As String
        Get
            Return Me._DESCRICAO_TIPO_MEDICAO
        End Get
        Set(ByVal Value As String)
            Me._DESCRICAO_TIPO_MEDICAO = Value
        End Set
    End Property
    Private _DESCRICAO As String
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DESCRICAO() As String
        Get
            Return Me._DESCRICAO
        End Get
        Set(ByVal Value As String)
            Me._DESCRICAO = Value
        End Set
    End Property
    ''' <summary>
    ''' DATA, DATA_CADASTRO, DATA_INICIO and DATA_FIM are value-type Dates, so an unset one holds
    ''' Date's default rather than Nothing, and a test for Nothing cannot tell unset from set.
    ''' </summary>
    Private _DATA As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DATA() As Date
        Get
            Return Me._DATA
        End Get
        Set(ByVal Value As Date)
            Me._DATA = Value
        End Set
    End Property
    Private _DATA_CADASTRO As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DATA_CADASTRO() As Date
        Get
            Return Me._DATA_CADASTRO
        End Get
        Set(ByVal Value As Date)
            Me._DATA_CADASTRO = Value
        End Set
    End Property

    Private _DATA_INICIO As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DATA_INICIO() As Date
        Get
            Return Me._DATA_INICIO
        End Get
        Set(ByVal Value As Date)
            Me._DATA_INICIO = Value
        End Set
    End Property
    Private _DATA_FIM As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DATA_FIM() As Date
        Get
            Return Me._DATA_FIM
        End Get
        Set(ByVal Value As Date)
            Me._DATA_FIM = Value
        End Set
    End Property
    ''' <summary>
    ''' Decimal keeps amounts exact, with no binary rounding; an unset value is 0.
    ''' </summary>
    Private _VALOR As Decimal
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property VALOR() As Decimal
        Get
            Return Me._VALOR
        End Get
        Set(ByVal Value As Decimal)
            Me._VALOR = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only and constant, so every instance reports the same table name to the base class.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "MEDICAO_OBRA"
        End Get
    End Property


    ''' <summary>
    ''' Leaves every field at its type default: 0 for the integers and the amount, Nothing for the
    ''' strings.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

End Class
