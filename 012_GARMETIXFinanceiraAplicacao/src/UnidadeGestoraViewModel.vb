' Holds one UnidadeGestora record: numeric codes and ids, a description, an enuTipoBaseDados
' value, a text idRPPS, a numeric nrCNPJ, and a FluentValidation ValidationResult and CascadeMode
' stored next to them. Each property only returns and stores its private field. The
' FluentValidation imports provide those two types; the class does not derive from a validator, so
' it runs no validation itself.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Serializable marks the class for runtime serialization, which works on the private backing
''' fields, so every field type, including ValidationResult, has to be serializable for serializing
''' an instance to succeed.
''' </summary>
<Serializable()>
Public Class UnidadeGestoraViewModel

    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    Private _CdUnidadeGestora As Integer
    Public Property CdUnidadeGestora() As Integer
        Get
            Return _CdUnidadeGestora
        End Get
        Set(ByVal value As Integer)
            _CdUnidadeGestora = value
        End Set
    End Property

    Private _DsUnidadeGestora As String
    Public Property DsUnidadeGestora() As String
        Get
            Return _DsUnidadeGestora
        End Get
        Set(ByVal value As String)
            _DsUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Enum-typed, so an unset value reads as the enum's zero value.
    ''' </summary>
    Private _IdFormaContabilizacao As enuTipoBaseDados
    Public Property IdFormaContabilizacao() As enuTipoBaseDados
        Get
            Return _IdFormaContabilizacao
        End Get
        Set(ByVal value As enuTipoBaseDados)
            _IdFormaContabilizacao = value
        End Set
    End Property

    Private _IdPrestacaoContas As Integer
    Public Property IdPrestacaoContas() As Integer
        Get
            Return _IdPrestacaoContas
        End Get
        Set(ByVal value As Integer)
            _IdPrestacaoContas = value
        End Set
    End Property

    ''' <summary>
    ''' A String, unlike the Integer id fields beside it, so it starts as Nothing rather than 0.
    ''' </summary>
    Private _idRPPS As String
    Public Property idRPPS() As String
        Get
            Return _idRPPS
        End Get
        Set(ByVal value As String)
            _idRPPS = value
        End Set
    End Property

    Private _idSegregacaoMassa As Integer
    Public Property idSegregacaoMassa() As Integer
        Get
            Return _idSegregacaoMassa
        End Get
        Set(ByVal value As Integer)
            _idSegregacaoMassa = value
        End Set
    End Property

    Private _TipoInstituicao As Integer
    Public Property TipoInstituicao() As Integer
        Get
            Return _TipoInstituicao
        End Get
        Set(ByVal value As Integer)
            _TipoInstituicao = value
        End Set
    End Property

    Private _TipoInstituicaoES As Integer
    Public Property TipoInstituicaoES() As Integer
        Get
            Return _TipoInstituicaoES
        End Get
        Set(ByVal value As Integer)
            _TipoInstituicaoES = value
        End Set
    End Property

    Private _idSequenciaEmpenhoUG As Integer
    Public Property idSequenciaEmpenhoUG() As Integer
        Get
            Return _idSequenciaEmpenhoUG
        End Get
        Set(ByVal value As Integer)
            _idSequenciaEmpenhoUG = value
        End Set
    End Property

    ''' <summary>
    ''' As a Double, whole numbers up to 2^53 (about 9.0e15) are kept exactly, but leading zeros are
    ''' not: 01234 is stored as 1234, so turning it back into text has to pad it.
    ''' </summary>
    Private _nrCNPJ As Double
    Public Property nrCNPJ() As Double
        Get
            Return _nrCNPJ
        End Get
        Set(ByVal value As Double)
            _nrCNPJ = value
        End Set
    End Property

    Private _ValidationResult As ValidationResult
    Public Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
        Set(ByVal value As ValidationResult)
            _ValidationResult = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored; nothing in this class reads it, so setting it changes no behaviour here.
    ''' </summary>
    Private _CascadeMode As CascadeMode
    Public Property CascadeMode() As CascadeMode
        Get
            Return _CascadeMode
        End Get
        Set(ByVal value As CascadeMode)
            _CascadeMode = value
        End Set
    End Property

End Class
