' Provides the display and edit format masks for material quantities at four or two decimal
' places. The decimal count comes from the constructor (four by default) or from NrCasasDecimais.
' Each read of the default indexer rebuilds all four masks from that count and then returns the
' one for the requested type, so changing the count affects the next read.
Imports VB = Microsoft.VisualBasic

Public Class clsMascaraQtdeMaterial

    Public Const CNT_MASCARA_GRID_4 As String = "##,###,##0.0000"
    Public Const CNT_MASCARA_GRID_2 As String = "##,###,##0.00"

    Dim _edicaoCampo As String
    Dim _edicaoGrid As String
    Dim _visualizacaoSemPonto As String
    Dim _visualizacaoComPonto As String
    Dim _NrCasasDecimais As Short

    Public Sub New()
        Me.New(4)
    End Sub

    Public Sub New(ByVal parNumeroCasas As Short)
        Me.NrCasasDecimais = parNumeroCasas
    End Sub

    Default Public ReadOnly Property Mascara(ByVal parTipo As enuTipoMascara) As String

        Get
            ' Only exactly 4 gives the four-decimal masks. Any other value, such as 3 or 0, gives
            ' the two-decimal set, so 3 returns "0.00" for VisualizacaoSemPonto.
            If Me.NrCasasDecimais = 4 Then
                Me._edicaoCampo = "#######0,0000"
                Me._edicaoGrid = CNT_MASCARA_GRID_4
                Me._visualizacaoSemPonto = "0.0000"
                Me._visualizacaoComPonto = CNT_MASCARA_GRID_4

            Else

                Me._edicaoCampo = "#######0,00"
                Me._visualizacaoSemPonto = "0.00"
                Me._visualizacaoComPonto = CNT_MASCARA_GRID_2
                Me._edicaoGrid = CNT_MASCARA_GRID_2
            End If

            ' If parTipo matches no case, the getter falls through and returns Nothing.
            Select Case parTipo
                Case Is = enuTipoMascara.EdicaoCampo
                    Return Me._edicaoCampo

                Case Is = enuTipoMascara.EdicaoGrid
                    Return Me._edicaoGrid

                Case Is = enuTipoMascara.VisualizacaoComPonto
                    Return Me._visualizacaoComPonto

                Case Is = enuTipoMascara.VisualizacaoSemPonto
                    Return Me._visualizacaoSemPonto
            End Select
        End Get
    End Property

    Public Property NrCasasDecimais() As Short
        Get
            Return Me._NrCasasDecimais
        End Get
        Set(ByVal parValor As Short)
            Me._NrCasasDecimais = parValor
        End Set
    End Property

End Class
