''' <summary>
''' Classe principal rec. row do objeto json
''' </summary>
Public Class Json

    ''' <summary>
    ''' Constante que confirma se o Json tem Imagem
    ''' </summary>
    Const IMAGEM_JSON As Integer = 1

    ''' <summary>
    ''' Constante que confirma se o Json não tem Imagem
    ''' </summary>
    Const SEM_IMAGEM As Integer = 0

    Private _Imagem As Short
    Private _Texto As String

    ''' <summary>
    ''' Construtor com a definição das variáveis do Json
    ''' </summary>
    Public Sub New(texto As String)

        ' Only Nothing or "" count as no image: New("") gives Imagem 0, while New(" ") gives 1.
        If String.IsNullOrEmpty(texto) Then
            _Imagem = SEM_IMAGEM
        Else
            _Imagem = IMAGEM_JSON
        End If

        Me.Texto = texto

    End Sub

    ''' <summary>
    ''' Leaves Imagem at 0, the same as SEM_IMAGEM, and Texto as Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Propriedade que indica se o Json tem Imagem
    ''' </summary>
    Public Property Imagem As Short
        Get
            Return _Imagem
        End Get
        Set(value As Short)
            ' The setter ignores Texto, and setting Texto never updates Imagem, so the two can
            ' disagree.
            _Imagem = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade Texto pegando o texto do Json
    ''' </summary>
    Public Property Texto As String
        Get
            Return _Texto
        End Get
        Set(value As String)
            _Texto = value
        End Set
    End Property

    Public Overrides Function ToString() As String

        ' Yields the flag, not the text: "1" or "0".
        Return CStr(Imagem)

    End Function

End Class
