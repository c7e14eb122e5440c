' Holds one row of table PROPONENTE_OCORRENCIA for clsBaseDAO. A row records the proponent, the
' kind of occurrence, its date, a free-text reason and the user code. The properties are plain
' accessors over private fields. The five-value constructor writes those fields directly, so no
' setter runs during construction.
Imports [AS].Comum

Public Class clsDAO_Proponente_Ocorrencia
    Inherits Global.[AS].Comum.clsBaseDAO


#Region " Atributos "
    ''' <summary>
    ''' Kept in a field and returned by the NomeTabela override below.
    ''' </summary>
    Private _NomeTabela As String = "PROPONENTE_OCORRENCIA"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return _NomeTabela
        End Get
    End Property

    Private _ID_PROPONENTE As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_PROPONENTE() As Int32
        Get
            Return _ID_PROPONENTE
        End Get
        Set(ByVal value As Int32)
            _ID_PROPONENTE = value
        End Set
    End Property

    ''' <summary>
    ''' Named like clsTabelaFixa_Tipo_Ocorrencia_Credenciamento, whose fixed rows carry codes 1 and
    ''' 2.
    ''' </summary>
    Private _ID_TIPO_OCORRENCIA_CREDENCIAMENTO As Int32
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_TIPO_OCORRENCIA_CREDENCIAMENTO() As Int32
        Get
            Return _ID_TIPO_OCORRENCIA_CREDENCIAMENTO
        End Get
        Set(ByVal value As Int32)
            _ID_TIPO_OCORRENCIA_CREDENCIAMENTO = value
        End Set
    End Property

    Private _DATA As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property [DATA]() As Date
        Get
            Return _DATA
        End Get
        Set(ByVal value As Date)
            _DATA = value
        End Set
    End Property

    Private _DESCRICAO_MOTIVO_DESCREDENCIAMENTO As String
    ''' <summary>
    ''' This field and CODIGO_USUARIO carry AttributeCampoGravaExclui without AttributeHash, unlike
    ''' the three fields above.
    ''' </summary>
    <AttributeCampoGravaExclui()>
    Public Property DESCRICAO_MOTIVO_DESCREDENCIAMENTO() As String
        Get
            Return _DESCRICAO_MOTIVO_DESCREDENCIAMENTO
        End Get
        Set(ByVal value As String)
            _DESCRICAO_MOTIVO_DESCREDENCIAMENTO = value
        End Set
    End Property

    ''' <summary>
    ''' Int16 here, whereas the user code in clsDAO_Manutencao_Valor_Referencia is Int32.
    ''' </summary>
    Private _CODIGO_USUARIO As Int16
    <AttributeCampoGravaExclui()>
    Public Property CODIGO_USUARIO() As Int16
        Get
            Return _CODIGO_USUARIO
        End Get
        Set(ByVal value As Int16)
            _CODIGO_USUARIO = value
        End Set
    End Property

#End Region

#Region " Construtores "

    Public Sub New()

    End Sub

    Public Sub New(ByVal ID_PROPONENTE As Int32,
                   ByVal ID_TIPO_OCORRENCIA_CREDENCIAMENTO As Int32,
                   ByVal DATA As Date,
                   ByVal DESCRICAO_MOTIVO_DESCREDENCIAMENTO As String,
                   ByVal CODIGO_USUARIO As Int16)

        _ID_PROPONENTE = ID_PROPONENTE
        _ID_TIPO_OCORRENCIA_CREDENCIAMENTO = ID_TIPO_OCORRENCIA_CREDENCIAMENTO
        ' The parameters share the property names and shadow them, so [DATA] on the right is the
        ' argument, not the property.
        _DATA = [DATA]
        _DESCRICAO_MOTIVO_DESCREDENCIAMENTO = DESCRICAO_MOTIVO_DESCREDENCIAMENTO
        _CODIGO_USUARIO = CODIGO_USUARIO

    End Sub


#End Region


End Class
