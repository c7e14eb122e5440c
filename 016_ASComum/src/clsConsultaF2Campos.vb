''' <summary>
''' Immutable description of one lookup column: field name, header, width, whether it is the default
''' search field and whether it shows a tooltip. The values are set once in the constructor and read
''' by clsConsultaF2 when it builds its parameter strings.
''' </summary>
Public Class clsConsultaF2Campos

    Private glfNmCampo As String = String.Empty
    Private glfDsColuna As String = String.Empty
    Private glfTamanhoColuna As Integer = 0
    Private glfCampoPadraoPesquisa As Boolean = False
    Private glfExibeToolTip As Boolean

    Public ReadOnly Property NmCampo As String
        Get
            Return Me.glfNmCampo
        End Get
    End Property

    Public ReadOnly Property DsColuna As String
        Get
            Return Me.glfDsColuna
        End Get
    End Property

    Public ReadOnly Property TamanhoColuna As Integer
        Get
            Return Me.glfTamanhoColuna
        End Get
    End Property

    Public ReadOnly Property CampoPadraoPesquisa As Boolean
        Get
            Return Me.glfCampoPadraoPesquisa
        End Get
    End Property

    Public ReadOnly Property ExibeToolTip As Boolean
        Get
            Return Me.glfExibeToolTip
        End Get
    End Property

    ''' <summary>
    ''' A width of 0 or less keeps the column out of the size string. Several fields may be flagged
    ''' as default search, but RetornaCampoPadraoString uses only the first.
    ''' </summary>
    Public Sub New(pNmCampo As String, pDsColuna As String, pTamanhoColuna As Integer, Optional ByVal pCampoPadraoPesquisa As Boolean = False, Optional ByVal pExibeToolTip As Boolean = False)
        Me.glfNmCampo = pNmCampo
        Me.glfDsColuna = pDsColuna
        Me.glfTamanhoColuna = pTamanhoColuna
        Me.glfCampoPadraoPesquisa = pCampoPadraoPesquisa
        Me.glfExibeToolTip = pExibeToolTip
    End Sub

End Class
