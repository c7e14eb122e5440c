' Exposes a base nature and its related natures through the INaturezaNegocio interface, handing
' callers the same object and collection held in private fields rather than copies.
Partial Public Class NaturezaReceitaSiops
    Implements INaturezaNegocio

    ''' <summary>
    ''' Created along with the instance, so Natureza never returns Nothing, and callers that change
    ''' the returned object change this field's object.
    ''' </summary>
    Private glfNaturezaBase As New Natureza
    Private glfNaturezasRelacionadas As New Collection
    Private glfNaturezasRelacionadasBaseOrigem As New Collection

#Region "Propriedades"

    Private Function INaturezaNegocio_Inicializar(parDataVigencia As Date) As Boolean Implements INaturezaNegocio.Inicializar
        Err.Raise(911, "NaturezaReceitaSiops", "Método não implementado.")
    End Function

    Public ReadOnly Property Natureza() As Natureza Implements INaturezaNegocio.Natureza
        Get
            Natureza = glfNaturezaBase
        End Get
    End Property

    'Torravo.CP.INaturezaNegocio.NaturezaPai
    Private Property INaturezaNegocio_NaturezaPai As INaturezaNegocio Implements INaturezaNegocio.NaturezaPai
        Get
            Err.Raise(911, "NaturezaReceitaSiops", "Método não implementado.")
        End Get

        Set(value As INaturezaNegocio)
            Err.Raise(911, "NaturezaReceitaSiops", "Método não implementado.")
        End Set
    End Property

    Public ReadOnly Property NaturezasRelacionadas() As Microsoft.VisualBasic.Collection Implements INaturezaNegocio.NaturezasRelacionadas
        Get
            ' Returns the live collection itself, so items any caller adds or removes are seen by
            ' every later reader of this property.
            NaturezasRelacionadas = glfNaturezasRelacionadas
        End Get
    End Property

#End Region

End Class
