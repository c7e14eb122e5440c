''' <summary>
''' Carries the data of one Orgao as plain read-write properties backed by private fields, with no
''' validation or logic: names, codes, a year, administrative-process number, year and month,
''' protocol and requisition numbers, and a document id with its key. Fields start at their type
''' defaults, so the strings are Nothing, the numbers zero and IdModulo1Doc empty until assigned.
''' clsINSCON_ObjOrgaoInsCon.Equals matches an instance by its Ano and CodigoReduzido pair, so both
''' should be set before such a comparison.
''' </summary>
Public Class clsINSCON_ObjOrgao

    Private _ProcessoAdministrativoPrincipal As Int16
    Private _NumeroProcessoAdministrativo As Integer
    Private _AnoProcessoAdministrativo As Int16
    Private _MesProcessoAdministrativo As Int16
    Private _NumeroProtocolo As String
    Private _NumeroRequisicao As String
    Private _NomeOrgaoReduzido As String
    Private _NomeOrgao As String
    Private _CodigoReduzido As Integer
    Private _CodigoOrgao As String
    Private _Ano As Int16
    Private _IdModulo1Doc As Nullable(Of Integer)
    Private _Chave1Doc As String

    Public Property ProcessoAdministrativoPrincipal() As Int16
        Get
            Return _ProcessoAdministrativoPrincipal
        End Get
        Set(ByVal value As Int16)
            _ProcessoAdministrativoPrincipal = value
        End Set
    End Property

    Public Property NumeroProcessoAdministrativo() As Integer
        Get
            Return _NumeroProcessoAdministrativo
        End Get
        Set(ByVal value As Integer)
            _NumeroProcessoAdministrativo = value
        End Set
    End Property

    Public Property AnoProcessoAdministrativo() As Int16
        Get
            Return _AnoProcessoAdministrativo
        End Get
        Set(ByVal value As Int16)
            _AnoProcessoAdministrativo = value
        End Set
    End Property

    Public Property MesProcessoAdministrativo() As Int16
        Get
            Return _MesProcessoAdministrativo
        End Get
        Set(ByVal value As Int16)
            _MesProcessoAdministrativo = value
        End Set
    End Property

    Public Property NumeroProtocolo() As String
        Get
            Return _NumeroProtocolo
        End Get
        Set(ByVal value As String)
            _NumeroProtocolo = value
        End Set
    End Property

    Public Property NumeroRequisicao() As String
        Get
            Return _NumeroRequisicao
        End Get
        Set(ByVal value As String)
            _NumeroRequisicao = value
        End Set
    End Property

    Public Property NomeOrgaoReduzido() As String
        Get
            Return _NomeOrgaoReduzido
        End Get
        Set(ByVal value As String)
            _NomeOrgaoReduzido = value
        End Set
    End Property

    Public Property NomeOrgao() As String
        Get
            Return _NomeOrgao
        End Get
        Set(ByVal value As String)
            _NomeOrgao = value
        End Set
    End Property

    Public Property CodigoReduzido() As Integer
        Get
            Return _CodigoReduzido
        End Get
        Set(ByVal value As Integer)
            _CodigoReduzido = value
        End Set
    End Property

    Public Property CodigoOrgao() As String
        Get
            Return _CodigoOrgao
        End Get
        Set(ByVal value As String)
            _CodigoOrgao = value
        End Set
    End Property

    Public Property Ano() As Int16
        Get
            Return _Ano
        End Get
        Set(ByVal value As Int16)
            _Ano = value
        End Set
    End Property

    Public Property IdModulo1Doc() As Nullable(Of Integer)
        Get
            Return _IdModulo1Doc
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _IdModulo1Doc = value
        End Set
    End Property

    Public Property Chave1Doc() As String
        Get
            Return _Chave1Doc
        End Get
        Set(ByVal value As String)
            _Chave1Doc = value
        End Set
    End Property

End Class
