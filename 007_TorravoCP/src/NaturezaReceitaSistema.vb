''' <summary>
''' Represents one Natureza entry in a parent-child chain: each instance holds its own Natureza
''' record and a link to a parent of the same type, which DefinirNaturezaPai sets. Public members
''' forward to the private INaturezaNegocio members, and Inicializar passes the effective date on to
''' the record. Related items are not served here, because that interface property raises error 911.
''' </summary>
Public Class NaturezaReceitaSistema
    Implements INaturezaNegocio

    ''' <summary>
    ''' Stays Nothing until DefinirNaturezaPai assigns it, so NaturezaPai returns Nothing for a root
    ''' entry.
    ''' </summary>
    Dim glfNaturezaPai As NaturezaReceitaSistema
    Dim glfNaturezaBase As New Natureza
    Dim glfNaturezasRelacionadas As New Collection
    Dim glfNaturezasRelacionadasBaseOrigem As New Collection

    Private ReadOnly Property NaturezaBase() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    Private ReadOnly Property INaturezaNegocio_NaturezaPai() As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Return glfNaturezaPai
        End Get
    End Property
    Private Sub DefinirNaturezaPai(ByVal NaturezaPai As INaturezaNegocio)
        glfNaturezaPai = NaturezaPai
    End Sub

    Private Function INaturezaNegocio_Inicializar(ByVal parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        ' The result comes straight from Natureza.Inicializar, and this wrapper keeps no state of
        ' its own about it.
        Return glfNaturezaBase.Inicializar(parDataVigencia)
    End Function

    Public ReadOnly Property NaturezaPai() As NaturezaReceitaSistema
        Get
            Return INaturezaNegocio_NaturezaPai
        End Get
    End Property

    Public ReadOnly Property Natureza() As Natureza
        Get
            Return NaturezaBase
        End Get
    End Property

    Public Function Inicializar(ByVal parDataVigencia As Date) As Boolean
        Return INaturezaNegocio_Inicializar(parDataVigencia)
    End Function


    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas() As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Err.Raise(911, "NaturezaReceitaSistema", "Método não implementado.")
        End Get
    End Property

End Class
