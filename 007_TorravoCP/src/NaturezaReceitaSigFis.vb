''' <summary>
''' Holds one SIGFIS revenue nature for the INaturezaNegocio contract: a Natureza record and a
''' Collection of its related natures, both created empty by the constructor. The interface members
''' and the public Natureza and NaturezasRelacionadas properties return these same instances and
''' have no setters, so callers can only fill the objects in place. Service code such as
''' subCriaDicionarioIdNaturezaSistema and GerarRelacionamentoDesdobramentoBaseOrigem reads them
''' back when building and writing relationships.
''' </summary>
Public Class NaturezaReceitaSigFis
    Implements INaturezaNegocio

    Private glfNaturezaBase As Natureza
    Private glfNaturezasRelacionadas As Collection
    Private glfNaturezasRelacionadasBaseOrigem As Collection

    Sub New()
        glfNaturezaBase = New Natureza
        glfNaturezasRelacionadas = New Collection
        glfNaturezasRelacionadasBaseOrigem = New Collection
    End Sub

    Private Function INaturezaNegocio_Inicializar(parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaReceitaSigFis", "Método não implementado.")
    End Function

    Private ReadOnly Property INaturezaNegocio_Natureza() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    Private Property INaturezaNegocio_NaturezaPai As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaReceitaSigFis", "Método não implementado.")
        End Get
        Set(RHS As INaturezaNegocio)
            Err.Raise(911, "NaturezaReceitaSigFis", "Método não implementado.")
        End Set
    End Property

    Private ReadOnly Property INaturezaNegocio_NaturezasRelacionadas() As Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

    Public ReadOnly Property Natureza() As Natureza
        Get
            Return glfNaturezaBase
        End Get
    End Property

    Public ReadOnly Property NaturezasRelacionadas() As Collection
        Get
            Return glfNaturezasRelacionadas
        End Get
    End Property

End Class
