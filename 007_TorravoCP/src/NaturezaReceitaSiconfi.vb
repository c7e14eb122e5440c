''' <summary>
''' Wraps one Natureza record and a collection of related items behind INaturezaNegocio, exposing
''' both through public read-only properties that forward to the private interface members. Only the
''' record and the collection return data; initialization and the parent lookup raise error 911, so
''' a caller that holds this type as INaturezaNegocio must not depend on them.
''' </summary>
Public Class NaturezaReceitaSiconfi
    Implements INaturezaNegocio

    Dim glfNaturezaBase As New Natureza
    ''' <summary>
    ''' Created with the instance and handed out as the same object each time, so items a caller
    ''' adds through NaturezasRelacionadas stay in this instance.
    ''' </summary>
    Dim glfNaturezasRelacionadas As New Collection
    Dim glfNaturezasRelacionadasBaseOrigem As New Collection

    Private Function Inicializar(ByVal parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaReceitaSiconfi", "Método não implementado.")
    End Function

    Private ReadOnly Property NaturezaBase() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    Private ReadOnly Property NaturezaPai() As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaReceitaSiconfi", "Método não implementado.")
        End Get
    End Property
    Private Sub DefinirNaturezaPai(ByVal RHS As INaturezaNegocio)
        Err.Raise(911, "NaturezaReceitaSiconfi", "Método não implementado.")
    End Sub

    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas() As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

    Public ReadOnly Property Natureza() As Natureza
        Get
            Return NaturezaBase
        End Get
    End Property

    Public ReadOnly Property NaturezasRelacionadas() As Collection
        Get
            Return INaturezaNegocio_NaturezasRelacionadas
        End Get
    End Property

End Class
