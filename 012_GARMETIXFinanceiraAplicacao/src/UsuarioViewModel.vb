' Holds one user record: two Short codes, name, full name and email strings, a TipoPlanilhaEnu
' value, raw and formatted document-number strings, and a FluentValidation ValidationResult and
' CascadeMode. Each property only returns and stores its private field, and the class itself runs
' no validation.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class UsuarioViewModel

    ''' <summary>
    ''' Short holds -32768 through 32767; copying a wider Int32 code, such as Codigo_Usuario of
    ''' 40000 in TransmissaoEFDReinfViewModel, throws OverflowException.
    ''' </summary>
    Private _cdUsuario As Short
    Public Property cdUsuario() As Short
        Get
            Return _cdUsuario
        End Get
        Set(ByVal value As Short)
            _cdUsuario = value
        End Set
    End Property

    Private _cdUsuarioSistema As Short
    Public Property cdUsuarioSistema() As Short
        Get
            Return _cdUsuarioSistema
        End Get
        Set(ByVal value As Short)
            _cdUsuarioSistema = value
        End Set
    End Property

    Private _nmUsuario As String
    Public Property nmUsuario() As String
        Get
            Return _nmUsuario
        End Get
        Set(ByVal value As String)
            _nmUsuario = value
        End Set
    End Property

    Private _nmCompletoUsuario As String
    Public Property nmCompletoUsuario() As String
        Get
            Return _nmCompletoUsuario
        End Get
        Set(ByVal value As String)
            _nmCompletoUsuario = value
        End Set
    End Property

    Private _dsEmail As String
    Public Property dsEmail() As String
        Get
            Return _dsEmail
        End Get
        Set(ByVal value As String)
            _dsEmail = value
        End Set
    End Property

    Private _nmUsuarioSistema As String
    Public Property nmUsuarioSistema() As String
        Get
            Return _nmUsuarioSistema
        End Get
        Set(ByVal value As String)
            _nmUsuarioSistema = value
        End Set
    End Property

    ''' <summary>
    ''' Enum-typed, so an unset value reads as the enum's zero value.
    ''' </summary>
    Private _inPlanilha As TipoPlanilhaEnu
    Public Property inPlanilha() As TipoPlanilhaEnu
        Get
            Return _inPlanilha
        End Get
        Set(ByVal value As TipoPlanilhaEnu)
            _inPlanilha = value
        End Set
    End Property

    ''' <summary>
    ''' nrCPFCGC and nrCPFFormatado are independent strings: setting one does not format or update
    ''' the other, so the two can fall out of step.
    ''' </summary>
    Private _nrCPFCGC As String
    Public Property nrCPFCGC() As String
        Get
            Return _nrCPFCGC
        End Get
        Set(ByVal value As String)
            _nrCPFCGC = value
        End Set
    End Property

    Private _nrCPFFormatado As String
    Public Property nrCPFFormatado() As String
        Get
            Return _nrCPFFormatado
        End Get
        Set(ByVal value As String)
            _nrCPFFormatado = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing, so reading Errors or IsValid before a result is assigned throws
    ''' NullReferenceException.
    ''' </summary>
    Private _ValidationResult As ValidationResult
    Public Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
        Set(ByVal value As ValidationResult)
            _ValidationResult = value
        End Set
    End Property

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
