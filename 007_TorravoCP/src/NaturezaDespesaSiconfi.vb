''' <summary>
''' Holds a Natureza and a collection of related natures, both created with the object and exposed
''' only as read-only references through INaturezaNegocio and the matching public properties.
''' Callers change their contents in place. The public and interface properties hand out the same
''' instances.
''' </summary>
Public Class NaturezaDespesaSiconfi
    Implements INaturezaNegocio

    'Definição dos atributos das propriedades
    Private glfNaturezaBase As New Natureza
    ''' <summary>
    ''' Assigned only here, so the collection reference stays the same for the object's lifetime and
    ''' additions made by callers are kept.
    ''' </summary>
    Private glfNaturezasRelacionadas As New Collection
    Private glfNaturezasRelacionadasBaseOrigem As New Collection

    Private Function INaturezaNegocio_Inicializar(parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaDespesaSiconfi", "Método não implementado.")
    End Function

    Private ReadOnly Property INaturezaNegocio_Natureza As Natureza Implements INaturezaNegocio.Natureza
        Get
            INaturezaNegocio_Natureza = glfNaturezaBase
        End Get
    End Property

    Private Property INaturezaNegocio_NaturezaPai As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaDespesaSiconfi", "Método não implementado.")
        End Get
        Set(RHS As INaturezaNegocio)
            Err.Raise(911, "NaturezaDespesaSiconfi", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            INaturezaNegocio_NaturezasRelacionadas = glfNaturezasRelacionadas
        End Get
    End Property

    'Definição das propriedades
    Public ReadOnly Property Natureza As Natureza
        Get
            Natureza = INaturezaNegocio_Natureza
        End Get
    End Property

    Public ReadOnly Property NaturezasRelacionadas As Collection
        Get
            NaturezasRelacionadas = INaturezaNegocio_NaturezasRelacionadas
        End Get
    End Property

End Class
