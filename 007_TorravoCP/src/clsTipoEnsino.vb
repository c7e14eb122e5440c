' Holds one teaching-type record: a numeric id, a description, a display order and references to
' an education expense group and subgroup, each exposed through a plain read/write property with
' no validation. Inicializar constructs the group and subgroup objects and reports whether both
' constructors ran without error.
Option Explicit On

Public Class clsTipoEnsino
    'Local variable(s) to hold property value(s)
    Private glfTipoEnsinoId As Short
    Private glfDescricao As String
    Private glfOrdemExibicao As Short
    Private glfGrupoDespesaEducacao As clsGrupoDespesaEducacao
    Private glfSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao

    ''' <summary>
    ''' Descricao starts as an empty string rather than Nothing, so reading it before any assignment
    ''' yields ""; the numeric fields start at 0 and the object references at Nothing.
    ''' </summary>
    Public Sub New()
        glfDescricao = ""
    End Sub

    Public Function Inicializar() As Boolean

        ' An error in either constructor jumps to Erro_Inicializar and then to SAI, so Inicializar
        ' is never set to True on that path and the function returns the Boolean default, False.
        On Error GoTo Erro_Inicializar
        glfGrupoDespesaEducacao = New clsGrupoDespesaEducacao
        glfSubGrupoDespesaEducacao = New clsSubGrupoDespesaEducacao
        Inicializar = True
SAI:

        glfGrupoDespesaEducacao = Nothing
        glfSubGrupoDespesaEducacao = Nothing
        Exit Function

Erro_Inicializar:
        GoTo SAI
    End Function

    Public Property TipoEnsinoId() As Short
        Get
            TipoEnsinoId = glfTipoEnsinoId
        End Get
        Set(ByVal Value As Short)
            glfTipoEnsinoId = Value
        End Set
    End Property

    Public Property GrupoDespesaEducacao() As clsGrupoDespesaEducacao
        Get
            GrupoDespesaEducacao = glfGrupoDespesaEducacao
        End Get
        Set(ByVal Value As clsGrupoDespesaEducacao)
            glfGrupoDespesaEducacao = Value
        End Set
    End Property

    Public Property SubGrupoDespesaEducacao() As clsSubGrupoDespesaEducacao
        Get
            SubGrupoDespesaEducacao = glfSubGrupoDespesaEducacao
        End Get
        Set(ByVal Value As clsSubGrupoDespesaEducacao)
            glfSubGrupoDespesaEducacao = Value
        End Set
    End Property

    ''' <summary>
    ''' The display position is stored exactly as given; no range, ordering or uniqueness rule is
    ''' enforced here.
    ''' </summary>
    Public Property OrdemExibicao() As Short
        Get
            OrdemExibicao = glfOrdemExibicao
        End Get
        Set(ByVal Value As Short)
            glfOrdemExibicao = Value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
        Set(ByVal Value As String)
            glfDescricao = Value
        End Set
    End Property

End Class
