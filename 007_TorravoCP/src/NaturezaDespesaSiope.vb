''' <summary>
''' Holds one Natureza and a collection of related items, exposed both through INaturezaNegocio and
''' through public properties that return the same instances. Inicializar and NaturezaPai raise
''' error 911 instead of working, so callers must handle that error.
''' </summary>
Public Class NaturezaDespesaSiope
    Implements INaturezaNegocio

    ''' <summary>
    ''' Created with the object and never reassigned here, so the Natureza properties never return
    ''' Nothing.
    ''' </summary>
    Private glfNaturezaBase As Natureza = New Natureza
    ''' <summary>
    ''' Returned by reference, so items a caller adds or removes change this object's list.
    ''' </summary>
    Private glfNaturezasRelacionadas As Collection = New Collection
    Private glfNaturezasRelacionadasBaseOrigem As Collection = New Collection

    ''' <summary>
    ''' Raises error 911 rather than returning a value.
    ''' </summary>
    Private Function INaturezaNegocio_Inicializar(parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaDespesaSiope", "Método não implementado.")
    End Function

    Private ReadOnly Property INaturezaNegocio_Natureza As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    ''' <summary>
    ''' Reading or assigning NaturezaPai raises error 911.
    ''' </summary>
    Private Property INaturezaNegocio_NaturezaPai As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaDespesaSiope", "Método não implementado.")
        End Get
        Set(value As INaturezaNegocio)
            Err.Raise(911, "NaturezaDespesaSiope", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

    ''' <summary>
    ''' Returns the same instance as the interface property.
    ''' </summary>
    ReadOnly Property Natureza As Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    ReadOnly Property NaturezasRelacionadas As Collection
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

End Class
