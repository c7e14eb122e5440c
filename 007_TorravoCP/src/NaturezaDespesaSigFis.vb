''' <summary>
''' Wraps one Natureza and a VB Collection of related naturezas, both created when the object is
''' built, and exposes them through the INaturezaNegocio members and through matching public
''' read-only properties. Each interface property and its public twin read the same field.
''' </summary>
Public Class NaturezaDespesaSigFis
    Implements INaturezaNegocio
    ''' <summary>
    ''' Assigned only here, so the interface and public Natureza properties both return this field's
    ''' value.
    ''' </summary>
    Private glfNaturezaBase As Natureza = New Natureza()
    ''' <summary>
    ''' Both NaturezasRelacionadas properties return this one Collection object, so items added or
    ''' removed through either property show up in the other.
    ''' </summary>
    Private glfNaturezasRelacionadas As Collection = New Collection
    Private glfNaturezasRelacionadasBaseOrigem As Collection = New Collection
    Private Function INaturezaNegocio_Inicializar(ByVal parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaDespesaSigFis", "Método não implementado.")
    End Function

    Private ReadOnly Property INaturezaNegocio_Natureza As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return (glfNaturezaBase)
        End Get
    End Property

    Private Property INaturezaNegocio_NaturezaPai As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaDespesaSigFis", "Método não implementado.")
        End Get
        Set(ByVal RHS As INaturezaNegocio)
            Err.Raise(911, "NaturezaDespesaSigFis", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return (glfNaturezasRelacionadas)
        End Get
    End Property

    Public ReadOnly Property Natureza As Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    Public ReadOnly Property NaturezasRelacionadas As Collection
        Get
            Return (glfNaturezasRelacionadas)
        End Get
    End Property
End Class
