''' <summary>
''' Carries seven parameter values as a plain mutable object: six Integer identifiers (IdPlanilha,
''' IdTipoEnsinoSistema, IdSubFuncao, IdRelacao, IdRegra, IdRegraSubfuncao) and the string
''' CampoPadrao. Each value has its own private field and a property whose getter and setter pass it
''' straight through. No setter validates or converts anything, so callers must check ranges
''' themselves. A new instance reads 0 for every Integer and an empty string for CampoPadrao until a
''' setter assigns a value, and assigning Nothing to CampoPadrao stores Nothing.
''' </summary>
Public Class ParametroSiope
    Dim glfIdPlanilha As Integer
    Dim glfIdTipoEnsinoSistema As Integer
    Dim glfIdSubFuncao As Integer
    Dim glfCampoPadrao As String = ""
    Dim glfIdRelacao As Integer
    Dim glfIdRegra As Integer
    Dim glfIdRegraSubfuncao As Integer

    Public Property IdPlanilha() As Integer
        Get
            Return glfIdPlanilha
        End Get
        Set(ByVal value As Integer)
            glfIdPlanilha = value
        End Set
    End Property

    Public Property IdTipoEnsinoSistema() As Integer
        Get
            Return glfIdTipoEnsinoSistema
        End Get
        Set(ByVal value As Integer)
            glfIdTipoEnsinoSistema = value
        End Set
    End Property

    Public Property IdSubFuncao() As Integer
        Get
            Return glfIdSubFuncao
        End Get
        Set(ByVal value As Integer)
            glfIdSubFuncao = value
        End Set
    End Property

    Public Property CampoPadrao() As String
        Get
            Return glfCampoPadrao
        End Get
        Set(ByVal value As String)
            glfCampoPadrao = value
        End Set
    End Property

    Public Property IdRelacao() As Integer
        Get
            Return glfIdRelacao
        End Get
        Set(ByVal value As Integer)
            glfIdRelacao = value
        End Set
    End Property

    Public Property IdRegra() As Integer
        Get
            Return glfIdRegra
        End Get
        Set(ByVal value As Integer)
            glfIdRegra = value
        End Set
    End Property

    Public Property IdRegraSubfuncao() As Integer
        Get
            Return glfIdRegraSubfuncao
        End Get
        Set(ByVal value As Integer)
            glfIdRegraSubfuncao = value
        End Set
    End Property

End Class
