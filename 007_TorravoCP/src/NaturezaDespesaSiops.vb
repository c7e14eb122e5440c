''' <summary>
''' The interface members are Private, so they are reached only through INaturezaNegocio. The public
''' Natureza and NaturezasRelacionadas return the same objects as the interface members.
''' </summary>
Public Class NaturezaDespesaSiops
    Implements GARMETIX.Financeira.Dominio.INaturezaNegocio

    Private glfNaturezaBase As New GARMETIX.Financeira.Dominio.Natureza
    Private glfNaturezasRelacionadas As New Collection
    Private glfNaturezasRelacionadasBaseOrigem As New Collection

    Private Function inicializar(ByVal parDataVigencia As Date) As Boolean Implements GARMETIX.Financeira.Dominio.INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaDespesaSiops", "Método não implementado.")
    End Function

    Private ReadOnly Property NaturezaBase() As GARMETIX.Financeira.Dominio.Natureza Implements GARMETIX.Financeira.Dominio.INaturezaNegocio.Natureza
        Get
            Return Me.glfNaturezaBase
        End Get
    End Property

    Private Property naturezaPai() As GARMETIX.Financeira.Dominio.INaturezaNegocio Implements GARMETIX.Financeira.Dominio.INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaDespesaSiops", "Método não implementado.")
        End Get
        Set(ByVal value As GARMETIX.Financeira.Dominio.INaturezaNegocio)
            Err.Raise(911, "NaturezaDespesaSiops", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property NaturezasRelacionadasBase() As Collection Implements GARMETIX.Financeira.Dominio.INaturezaNegocio.NaturezasRelacionadas
        Get
            Return Me.glfNaturezasRelacionadas
        End Get
    End Property

    Public ReadOnly Property Natureza() As GARMETIX.Financeira.Dominio.Natureza
        Get
            Return Me.NaturezaBase
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored Collection itself, not a copy. Items a caller adds or removes change this
    ''' object's related natures.
    ''' </summary>
    Public ReadOnly Property NaturezasRelacionadas() As Collection
        Get
            Return Me.NaturezasRelacionadasBase
        End Get
    End Property

End Class
