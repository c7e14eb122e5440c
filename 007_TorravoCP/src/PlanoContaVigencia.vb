' Holds one chart-of-accounts validity period: start and end dates, description, origin id and
' mask. PlanoContaVigenciaDAO fills it, and the mask carries # where the stored mask had 9. No
' property validates its value.
Option Explicit On
Public Class PlanoContaVigencia

    Private glfDataFinalVigencia As Date
    Private glfDataInicioVigencia As Date
    Private glfIdPlanoContaOrigem As Short
    ''' <summary>
    ''' The description and mask start empty rather than Nothing.
    ''' </summary>
    Private glfDescricao As String = ""
    Private glfMascara As String = ""

    Public Property DataFinalVigencia As Date
        Get
            Return glfDataFinalVigencia
        End Get
        Set(value As Date)
            glfDataFinalVigencia = value
        End Set
    End Property
    Public Property DataInicioVigencia As Date
        Get
            Return glfDataInicioVigencia
        End Get
        Set(value As Date)
            glfDataInicioVigencia = value
        End Set
    End Property

    Public Property Descricao As String
        Get
            Return glfDescricao
        End Get
        Set(value As String)
            glfDescricao = value
        End Set
    End Property

    ''' <summary>
    ''' ID_PLANO_CONTA_ORIGEM is narrowed to Short when the DAO assigns it here.
    ''' </summary>
    Public Property IdPlanoContaOrigem As Short
        Get
            Return glfIdPlanoContaOrigem
        End Get
        Set(value As Short)
            glfIdPlanoContaOrigem = value
        End Set
    End Property
    Public Property Mascara As String
        Get
            Return glfMascara
        End Get
        Set(value As String)
            glfMascara = value
        End Set
    End Property
End Class
