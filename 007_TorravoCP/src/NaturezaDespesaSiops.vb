''' <summary>
''' Wraps a Natureza and a Collection of related naturezas behind INaturezaNegocio, whose members
''' are implemented as Private and so are reachable only through the interface. The public Natureza
''' and NaturezasRelacionadas properties forward to those implementations and return the instances
''' created with the object. Inicializar and both accessors of NaturezaPai raise error 911 instead
''' of returning.
''' </summary>
Public Class NaturezaDespesaSiops
    Implements INaturezaNegocio

    Private glfNaturezaBase As New Natureza
    Private glfNaturezasRelacionadas As New Collection
    Private glfNaturezasRelacionadasBaseOrigem As New Collection

    ''' <summary>
    ''' Err.Raise makes every call through the interface fail with error 911, so no caller can get a
    ''' Boolean from it.
    ''' </summary>
    Private Function inicializar(ByVal parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaDespesaSiops", "Método não implementado.")
    End Function

    Private ReadOnly Property NaturezaBase() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return Me.glfNaturezaBase
        End Get
    End Property

    Private Property naturezaPai() As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaDespesaSiops", "Método não implementado.")
        End Get
        Set(ByVal value As INaturezaNegocio)
            Err.Raise(911, "NaturezaDespesaSiops", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property NaturezasRelacionadasBase() As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return Me.glfNaturezasRelacionadas
        End Get
    End Property

    Public ReadOnly Property Natureza() As Natureza
        Get
            Return Me.NaturezaBase
        End Get
    End Property

    Public ReadOnly Property NaturezasRelacionadas() As Collection
        Get
            Return Me.NaturezasRelacionadasBase
        End Get
    End Property

End Class
