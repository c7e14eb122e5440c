' Exposes a Natureza object and a Collection of related natures, both through the INaturezaNegocio
' interface and through public read-only properties that return the same fields. Initialization
' and parent access through the interface raise error 911 instead of returning.
Imports GARMETIX.Financeira.Dados

Public Class NaturezaReceitaSiope
    Implements INaturezaNegocio

#Region "[ Declarações de cabeçalho ]"
    ''' <summary>
    ''' Created with the instance, so the interface's Natureza and the public Natureza return this
    ''' same object.
    ''' </summary>
    Private glfNaturezaBase As New Natureza
    Private glfNaturezasRelacionadas As New Collection
    Private glfNaturezasRelacionadasBaseOrigem As New Collection
#End Region

#Region "[ INaturezaNegocio - Métodos e Funções ]"
    ''' <summary>
    ''' Every call raises error 911, so interface callers must handle it; the date is never read.
    ''' </summary>
    Private Function Inicializar(ByVal parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaReceitaSiope", "Método não implementado.")
    End Function
#End Region

#Region "[ INaturezaNegocio - Propriedades ]"
    Private ReadOnly Property NaturezaBase() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    ''' <summary>
    ''' Both get and set raise error 911, so no parent is read or stored.
    ''' </summary>
    Private Property INaturezaNegocio_NaturezaPai() As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaReceitaSiope", "Método não implementado.")
        End Get
        Set(ByVal RHS As INaturezaNegocio)
            Err.Raise(911, "NaturezaReceitaSiope", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas() As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

#End Region

    Public ReadOnly Property Natureza() As Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    ''' <summary>
    ''' Returns the same Collection as the interface property, so changes through either are seen by
    ''' both.
    ''' </summary>
    Public ReadOnly Property NaturezasRelacionadas() As Collection
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property
End Class
