''' <summary>
''' Holds one funding source record: an id, a validity window, a description, a mask and a numeric
''' origin code. Only DescricaoOrigem computes anything; it turns the origin code into a fixed
''' label.
''' </summary>
Public Class FonteDestinacaoVigencia
    Private glfId As Integer
    ''' <summary>
    ''' Date fields start at Date.MinValue until set, and nothing here checks that the start date
    ''' comes before the end date.
    ''' </summary>
    Private glfDataFinalVigencia As Date
    Private glfDataInicioVigencia As Date
    ''' <summary>
    ''' Starts as String.Empty so Descricao is not Nothing before it is assigned, though the setter
    ''' still accepts Nothing.
    ''' </summary>
    Private glfDescricao As String = ""
    Private glfIdFonteTipoOrigem As Short
    Private glfMascara As String = ""

    Public Property Id() As Integer
        Get
            Return glfId
        End Get
        Set(ByVal Value As Integer)
            glfId = Value
        End Set
    End Property
    Public Property DataFinalVigencia() As Date
        Get
            Return glfDataFinalVigencia
        End Get
        Set(ByVal Value As Date)
            glfDataFinalVigencia = Value
        End Set
    End Property
    Public Property DataInicioVigencia() As Date
        Get
            Return glfDataInicioVigencia
        End Get
        Set(ByVal Value As Date)
            glfDataInicioVigencia = Value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return glfDescricao
        End Get
        Set(ByVal Value As String)
            glfDescricao = Value
        End Set
    End Property
    ''' <summary>
    ''' Backs the same field that DescricaoOrigem switches on, so setting this changes that label.
    ''' </summary>
    Public Property IdFonteDestinacaoOrigem() As Short
        Get
            Return glfIdFonteTipoOrigem
        End Get
        Set(ByVal Value As Short)
            glfIdFonteTipoOrigem = Value
        End Set
    End Property
    Public Property Mascara() As String
        Get
            Return glfMascara
        End Get
        Set(ByVal Value As String)
            glfMascara = Value
        End Set
    End Property
    Public ReadOnly Property DescricaoOrigem As String
        Get

            ' For example, 5 yields "SIGFIS", while any code other than 2, 5 or 6, including the
            ' unset default of 0, yields String.Empty.
            Select Case glfIdFonteTipoOrigem

                Case 2 : Return "SICONFI"
                Case 5 : Return "SIGFIS"
                Case 6 : Return "Fonte de Recurso - TCE/PR"
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

End Class
