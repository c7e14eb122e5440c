''' <summary>
''' Represents a system expense nature: it wraps a Natureza initialised for a date, an optional
''' parent system nature and a linked NaturezaDespesaSiope. Public members read and write the same
''' fields as the explicit INaturezaNegocio members, so both views stay consistent. Inicializar
''' returns the result of the wrapped Natureza's own Inicializar.
''' </summary>
Public Class NaturezaDespesaSistema
    Implements INaturezaNegocio

    'Definição dos atributos das propriedades
    Private glfNaturezaDespesaSiope As New NaturezaDespesaSiope
    Private glfNaturezaPai As NaturezaDespesaSistema
    Private glfNaturezaBase As New Natureza
    Private glfNaturezasRelacionadas As New Collection
    Private glfNaturezasRelacionadasBaseOrigem As New Collection

    Private ReadOnly Property INaturezaNegocio_Natureza As Natureza Implements INaturezaNegocio.Natureza
        Get
            INaturezaNegocio_Natureza = glfNaturezaBase
        End Get
    End Property

    Private Property INaturezaNegocio_NaturezaPai As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            INaturezaNegocio_NaturezaPai = glfNaturezaPai
        End Get
        Set(NaturezaPai As INaturezaNegocio)
            ' DirectCast accepts Nothing or a NaturezaDespesaSistema; any other INaturezaNegocio
            ' implementation throws InvalidCastException, so a stored parent is always a system
            ' nature.
            glfNaturezaPai = DirectCast(NaturezaPai, NaturezaDespesaSistema)
        End Set
    End Property

    Private Function INaturezaNegocio_Inicializar(parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        INaturezaNegocio_Inicializar = glfNaturezaBase.Inicializar(parDataVigencia)
    End Function

    Public Function Inicializar(parDataVigencia As Date) As Boolean
        Inicializar = INaturezaNegocio_Inicializar(parDataVigencia)
    End Function

    'Definição das propriedades
    Public ReadOnly Property Natureza As Natureza
        Get
            Natureza = INaturezaNegocio_Natureza
        End Get
    End Property

    Public Property NaturezaPai As NaturezaDespesaSistema
        Get
            NaturezaPai = DirectCast(INaturezaNegocio_NaturezaPai, NaturezaDespesaSistema)
        End Get
        Set(value As NaturezaDespesaSistema)
            INaturezaNegocio_NaturezaPai = value
        End Set
    End Property

    Public Property NaturezaDespesaSiope As NaturezaDespesaSiope
        Get
            NaturezaDespesaSiope = glfNaturezaDespesaSiope
        End Get
        Set(value As NaturezaDespesaSiope)
            glfNaturezaDespesaSiope = value
        End Set
    End Property

    Private ReadOnly Property NaturezasRelacionadas As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Err.Raise(911, "NaturezaDespesaSistema", "Método não implementado.")
        End Get
    End Property

End Class
