' A Windows form that forwards its load event, the change, button-click and leave events of two
' input fields, and the button bar's clear and save events to a controller of type
' clrTCPRGeraArquivosSIAPPar. Every handler reaches the controller through the Controlador
' property, which creates it once and reuses it afterwards.
Partial Public Class frmTCPRGeraArquivosSIAPPar
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCPRGeraArquivosSIAPPar)

    ''' <summary>
    ''' Holds Nothing until Controlador is first read.
    ''' </summary>
    Dim glfControlador As clrTCPRGeraArquivosSIAPPar

    Public ReadOnly Property Controlador() As clrTCPRGeraArquivosSIAPPar Implements SULibrary.ISUFormControlado(Of clrTCPRGeraArquivosSIAPPar).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller, and every
            ' later call shares that one instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCPRGeraArquivosSIAPPar Implements SULibrary.ISUFormControlado(Of clrTCPRGeraArquivosSIAPPar).CriaAssociaControlador
        ' The controller gets this form and the four controls themselves, so its changes act
        ' directly on what the user sees.
        Return New clrTCPRGeraArquivosSIAPPar(Me) With {.mskTipoDeFolha = Me.mskTipoDeFolha, .mskDtCompetencia = Me.mskDtCompetencia, .sbbButtonBar = Me.sbbButtonBar, .trgGrade = Me.trgGrade}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskDtCompetencia_Change() Handles mskDtCompetencia.Change
        Controlador.mskDtCompetencia_Change()
    End Sub

    Private Sub mskDtCompetencia_ButtonClick() Handles mskDtCompetencia.ButtonClick
        Controlador.mskDtCompetencia_ButtonClick()
    End Sub

    Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
        Controlador.mskDtCompetencia_Leave()
    End Sub

    Private Sub mskTipoDeFolha_Change() Handles mskTipoDeFolha.Change
        Controlador.mskTipoDeFolha_Change()
    End Sub

    Private Sub mskTipoDeFolha_ButtonClick() Handles mskTipoDeFolha.ButtonClick
        Controlador.mskTipoDeFolha_ButtonClick()
    End Sub

    Private Sub mskTipoDeFolha_Leave() Handles mskTipoDeFolha.Leave
        Controlador.mskTipoDeFolha_Leave()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

End Class
