' Wires a Windows Forms screen to a controller of type clrSIOPEManutencaoCadastral. The controller
' is created on first use and is handed references to the button bar, masked inputs, text boxes,
' combo boxes, labels and the qualification frame with its check lists and buttons. Every handler
' here that has a body only passes the event on, so the real behaviour lives in the controller.
' Because Controlador builds the controller lazily, the first event that reads it creates it. All
' later events reuse that same instance and share its state.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Imports GP.Comum
Imports System.Windows.Forms

Partial Public Class frmSIOPEManutencaoCadastral
    Inherits frmBase
    Implements ISUFormControlado(Of clrSIOPEManutencaoCadastral)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read. After that it holds the single controller for
    ''' this form instance.
    ''' </summary>
    Private glfControlador As clrSIOPEManutencaoCadastral

    Public ReadOnly Property Controlador As clrSIOPEManutencaoCadastral Implements ISUFormControlado(Of clrSIOPEManutencaoCadastral).Controlador
        Get
            ' Without this check each event would build a new controller, losing any state kept
            ' between events and binding the controls again.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSIOPEManutencaoCadastral Implements ISUFormControlado(Of clrSIOPEManutencaoCadastral).CriaAssociaControlador
        ' Passes Me to the constructor and assigns each control through the object initializer, so
        ' the controller can read and change these controls directly. A control not assigned here
        ' is not reachable through these controller properties.
        Return New clrSIOPEManutencaoCadastral(Me) With {.sbbButtonBar = sbbButtonBar,
                                    .mskClassificaoProfissional = mskClassificaoProfissional,
            .mskLocalExercicio = mskLocalExercicio,
            .txtNmFuncionario = txtNmFuncionario,
            .txtCdMatricula = txtCdMatricula,
            .mskSqContrato = mskSqContrato,
            .cboSituacao = cboSituacao,
            .cboSegmentacao = cboSegmentacao,
            .lblFilial = lblFilial,
            .lblLota = lblLota,
            .lblDtAdmissao = lblDtAdmissao,
            .lblDtRescisao = lblDtRescisao,
            .lblDsCargo = lblDsCargo,
            .lblConformeCargo = lblConformeCargo,
            .lblConformeLocal = lblConformeLocal,
            .lblSituacaocfeCargo = lblSituacaocfeCargo,
            .lblRescisao = lblRescisao,
                                    .SuFrameQualificacaoProfissional = SuFrameQualificacaoProfissional,
                                    .SuButomOKQualProf = SuButomOKQualProf,
            .SuCheckListaQualificacaoProfissionalArt61 = SuCheckListaQualificacaoProfissionalArt61,
            .SuCheckListaQualificacaoProfissionalArt1 = SuCheckListaQualificacaoProfissionalArt1,
                                    .SuFechaListaQualifCadastral = SuFechaListaQualifCadastral}
    End Function


    ''' <summary>
    ''' Cancel and UnloadMode are ByRef, so any value the controller writes to them is seen by
    ''' whoever calls this method.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    ''' <summary>
    ''' The classification field forwards change, button click and leave as separate calls, so the
    ''' controller can react to typing, to the field's button and to focus leaving.
    ''' </summary>
    Private Sub mskClassificaoProfissional_Change() Handles mskClassificaoProfissional.Change
        Controlador.mskClassificaoProfissional_Change()
    End Sub

    Private Sub mskClassificaoProfissional_ButtonClick() Handles mskClassificaoProfissional.ButtonClick
        Controlador.mskClassificaoProfissional_ButtonClick()
    End Sub

    Private Sub mskClassificaoProfissional_Leave() Handles mskClassificaoProfissional.Leave
        Controlador.mskClassificaoProfissional_Leave()
    End Sub

    ''' <summary>
    ''' Same three-event forwarding as the classification field, for the exercise location field.
    ''' </summary>
    Private Sub mskLocalExercicio_Change() Handles mskLocalExercicio.Change
        Controlador.mskLocalExercicio_Change()
    End Sub

    Private Sub mskLocalExercicio_ButtonClick() Handles mskLocalExercicio.ButtonClick
        Controlador.mskLocalExercicio_ButtonClick()
    End Sub

    Private Sub mskLocalExercicio_Leave() Handles mskLocalExercicio.Leave
        Controlador.mskLocalExercicio_Leave()
    End Sub

    ''' <summary>
    ''' Delete, save and clear from the button bar each go to a matching controller method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller's value reaches the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub lblSegmentacao_Click() Handles lblSegmentacao.Click

    End Sub

    Private Sub lblQualificacao_Click() Handles lblQualificacao.Click

    End Sub

    Private Sub fraClassificacaoProfissional_Click() Handles fraClassificacaoProfissional.Click

    End Sub

    ''' <summary>
    ''' Both buttons of the qualification frame were also handed to the controller in
    ''' CriaAssociaControlador.
    ''' </summary>
    Private Sub SuButomOKQualProf_Click() Handles SuButomOKQualProf.Click
        Controlador.SuButomOKQualProf_Click()
    End Sub

    Private Sub SuFechaListaQualifCadastral_Click() Handles SuFechaListaQualifCadastral.Click
        Controlador.SuFechaListaQualifCadastral_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
