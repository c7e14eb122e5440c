' Acts as the view for a screen whose controller is a clrGeraCNAB: each control event handled here
' is passed straight to the object returned by Controlador, and no handler keeps state or logic of
' its own. Handlers that receive sender and e forward both unchanged, so the controller sees the
' exact control that raised the event. Handlers without arguments identify their control only by
' which controller method they call. Two handlers pass ByRef arguments, so the controller can
' change or cancel the pending keystroke or tab switch. Dispose frees the designer components
' before the base class tears the form down.
Imports VB = Microsoft.VisualBasic
Imports GP.Comum
Imports SULibrary
Imports SULibrary.Utils.ExtensionMethods
Imports System.ComponentModel
Imports Torravo.GP.Controller

Partial Public Class frmGeraCNAB
    Inherits frmBase
    Implements ISUFormControlado(Of clrGeraCNAB)

    ''' <summary>
    ''' The button bar's Limpa event is the only toolbar event wired in this class; the controller
    ''' decides which fields it resets.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' There is no Handles clause here, so this runs only when something calls it by name; all the
    ''' work happens in the controller's Form_Load.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Like Form_Load, this has no Handles clause and relies on being called directly; the
    ''' controller does any drawing or refresh.
    ''' </summary>
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Leave fires after focus has moved on, so any checks the controller makes on the branch field
    ''' run once editing of it is finished.
    ''' </summary>
    Private Sub mskcdAgencia_Leave() Handles mskcdAgencia.Leave
        Controlador.mskcdAgencia_Leave()
    End Sub

    ''' <summary>
    ''' Bank code checks also happen in the controller when focus leaves; the form does not read or
    ''' change the value itself.
    ''' </summary>
    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave
        Controlador.mskcdBanco_Leave()
    End Sub

    ''' <summary>
    ''' The payment date range has its own Enter and Leave pairs, so the controller can act both
    ''' when editing starts and when it ends.
    ''' </summary>
    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub

    ''' <summary>
    ''' Only the start of the range gets an Enter handler; the end date is handled on Leave alone.
    ''' </summary>
    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        Controlador.mskDataPagamentoDe_Enter()
    End Sub

    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub

    ''' <summary>
    ''' The credit date follows the same Enter/Leave pattern as the start date, giving the
    ''' controller both ends of the edit.
    ''' </summary>
    Private Sub mskDtCredito_Enter() Handles mskdtCredito.Enter
        Controlador.mskDtCredito_Enter()
    End Sub

    Private Sub mskDtCredito_Leave() Handles mskdtCredito.Leave
        Controlador.mskDtCredito_Leave()
    End Sub

    ''' <summary>
    ''' The field handlers from here to txtTpOperacaoConta pass no arguments, so each controller
    ''' method must already know which control it serves.
    ''' </summary>
    Private Sub txtCdCompensacao_Leave() Handles txtCdCompensacao.Leave
        Controlador.txtCdCompensacao_Leave()
    End Sub

    Private Sub txtDigitoAgencia_Leave() Handles txtDigitoAgencia.Leave
        Controlador.txtDigitoAgencia_Leave()
    End Sub

    ''' <summary>
    ''' This Enter/Leave pair for the combined branch-and-account digit field lets the controller
    ''' prepare the field and then validate it.
    ''' </summary>
    Private Sub txtDigitoAgenciaContaREAL_Enter() Handles txtDigitoAgenciaContaREAL.Enter
        Controlador.txtDigitoAgenciaContaREAL_Enter()
    End Sub

    Private Sub txtDigitoAgenciaContaREAL_Leave() Handles txtDigitoAgenciaContaREAL.Leave
        Controlador.txtDigitoAgenciaContaREAL_Leave()
    End Sub

    Private Sub txtDigitoConta_Leave() Handles txtDigitoConta.Leave
        Controlador.txtDigitoConta_Leave()
    End Sub

    ''' <summary>
    ''' The file name field is the only text box with Enter, KeyPress and Leave handlers, so the
    ''' controller sees every stage of editing it.
    ''' </summary>
    Private Sub txtNmArquivo_Enter() Handles txtNmArquivo.Enter
        Controlador.txtNmArquivo_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so a value the controller writes back, such as a replaced or
    ''' cleared key code, reaches the code that raised KeyPress and decides which key the text box
    ''' gets.
    ''' </summary>
    Private Sub txtNmArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNmArquivo.KeyPress
        Controlador.txtNmArquivo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub

    Private Sub txtNrAgenciadebito_Leave() Handles txtNrAgenciadebito.Leave
        Controlador.txtNrAgenciadebito_Leave()
    End Sub

    ''' <summary>
    ''' The debit account Leave handler forwards like its neighbours; the blank line before End Sub
    ''' has no effect.
    ''' </summary>
    Private Sub txtNrContaDebito_Leave() Handles txtNrContaDebito.Leave
        Controlador.txtNrContaDebito_Leave()

    End Sub

    ''' <summary>
    ''' Segment B account, agreement numbers and file sequence number each have an Enter/Leave pair,
    ''' so the controller can act both before and after each edit.
    ''' </summary>
    Private Sub txtNrContaSegB_Enter() Handles txtNrContaSegB.Enter
        Controlador.txtNrContaSegB_Enter()
    End Sub

    Private Sub txtNrContaSegB_Leave() Handles txtNrContaSegB.Leave
        Controlador.txtNrContaSegB_Leave()
    End Sub

    Private Sub txtNrConvenioEmpresa_Enter() Handles txtNrConvenioEmpresa.Enter
        Controlador.txtNrConvenioEmpresa_Enter()
    End Sub

    Private Sub txtNrConvenioEmpresa_Leave() Handles txtNrConvenioEmpresa.Leave
        Controlador.txtNrConvenioEmpresa_Leave()
    End Sub

    Private Sub txtNrConvenioLote_Enter() Handles txtNrConvenioLote.Enter
        Controlador.txtNrConvenioLote_Enter()
    End Sub

    Private Sub txtNrConvenioLote_Leave() Handles txtNrConvenioLote.Leave
        Controlador.txtNrConvenioLote_Leave()
    End Sub

    ''' <summary>
    ''' The sequence number field's pair works like the agreement fields above.
    ''' </summary>
    Private Sub txtNrSqArquivo_Enter() Handles txtNrSqArquivo.Enter
        Controlador.txtNrSqArquivo_Enter()
    End Sub

    Private Sub txtNrSqArquivo_Leave() Handles txtNrSqArquivo.Leave
        Controlador.txtNrSqArquivo_Leave()
    End Sub

    ''' <summary>
    ''' The three Leave-only handlers from here on validate after the user moves away, with no Enter
    ''' step.
    ''' </summary>
    Private Sub txtParTransmissao_Leave() Handles txtParTransmissao.Leave
        Controlador.txtParTransmissao_Leave()
    End Sub

    Private Sub txtTpCompromisso_Leave() Handles txtTpCompromisso.Leave
        Controlador.txtTpCompromisso_Leave()
    End Sub

    Private Sub txtTpOperacaoConta_Leave() Handles txtTpOperacaoConta.Leave
        Controlador.txtTpOperacaoConta_Leave()
    End Sub

    ''' <summary>
    ''' The message list gets focus and double-click events only; choosing an item is left to the
    ''' controller's DblClick method.
    ''' </summary>
    Private Sub lstMensagem_Enter() Handles lstMensagem.Enter
        Controlador.lstMensagem_Enter()
    End Sub

    Private Sub lstMensagem_DblClick() Handles lstMensagem.DblClick
        Controlador.lstMensagem_DblClick()
    End Sub

    ''' <summary>
    ''' The priority list handles only double-click; it has no focus handlers.
    ''' </summary>
    Private Sub lstPrioridade_DblClick() Handles lstPrioridade.DblClick
        Controlador.lstPrioridade_DblClick()
    End Sub

    ''' <summary>
    ''' The general-message field has a ButtonClick event and a Leave event, so the controller can
    ''' react both to its button and to typed input.
    ''' </summary>
    Private Sub mskcdMensagemGeral_ButtonClick() Handles mskcdMensagemGeral.ButtonClick
        Controlador.mskcdMensagemGeral_ButtonClick()
    End Sub

    Private Sub mskcdMensagemGeral_Leave() Handles mskcdMensagemGeral.Leave
        Controlador.mskcdMensagemGeral_Leave()
    End Sub

    ''' <summary>
    ''' The birthday-message field has the same ButtonClick/Leave pair as the general-message field.
    ''' </summary>
    Private Sub mskcdMensagemAniversario_ButtonClick() Handles mskcdMensagemAniversario.ButtonClick
        Controlador.mskcdMensagemAniversario_ButtonClick()
    End Sub

    Private Sub mskcdMensagemAniversario_Leave() Handles mskcdMensagemAniversario.Leave
        Controlador.mskcdMensagemAniversario_Leave()
    End Sub


    ''' <summary>
    ''' NextTab and Cancel are both ByRef: the controller can set Cancel to stop the tab switch, or
    ''' change NextTab to choose a different tab, before the tab control acts.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        ' The handler adds no checks of its own, so the tab switch goes ahead or is stopped solely
        ' on what the controller writes back.
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

#Region "Operação/Tipo de Conta"

    ''' <summary>
    ''' The region covers five rows, suffixes 000 to 004, each with an account-type field, a
    ''' selection button, a Forma check box and an operation code. Every row has its own handler
    ''' calling its own controller method, so a row added or removed must change both sides.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_000.Enter
        Controlador.mskcdTipoContaCorrente_000_Enter(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_001.Enter
        Controlador.mskcdTipoContaCorrente_001_Enter(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_002_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_002.Enter
        Controlador.mskcdTipoContaCorrente_002_Enter(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_003_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_003.Enter
        Controlador.mskcdTipoContaCorrente_003_Enter(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_004_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_004.Enter
        Controlador.mskcdTipoContaCorrente_004_Enter(sender, e)
    End Sub

    ''' <summary>
    ''' The Leave handlers forward sender and e as well, so a controller method can read the control
    ''' that lost focus from sender.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_000.Leave
        Controlador.mskcdTipoContaCorrente_000_Leave(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_001.Leave
        Controlador.mskcdTipoContaCorrente_001_Leave(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_002.Leave
        Controlador.mskcdTipoContaCorrente_002_Leave(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_003.Leave
        Controlador.mskcdTipoContaCorrente_003_Leave(sender, e)
    End Sub

    Private Sub mskcdTipoContaCorrente_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdTipoContaCorrente_004.Leave
        Controlador.mskcdTipoContaCorrente_004_Leave(sender, e)
    End Sub

    ''' <summary>
    ''' ButtonClick handlers take no arguments; the row is known only from which numbered controller
    ''' method is called.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente_000_ButtonClick() Handles mskcdTipoContaCorrente_000.ButtonClick
        Controlador.mskcdTipoContaCorrente_000_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente_001_ButtonClick() Handles mskcdTipoContaCorrente_001.ButtonClick
        Controlador.mskcdTipoContaCorrente_001_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente_002_ButtonClick() Handles mskcdTipoContaCorrente_002.ButtonClick
        Controlador.mskcdTipoContaCorrente_002_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente_003_ButtonClick() Handles mskcdTipoContaCorrente_003.ButtonClick
        Controlador.mskcdTipoContaCorrente_003_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente_004_ButtonClick() Handles mskcdTipoContaCorrente_004.ButtonClick
        Controlador.mskcdTipoContaCorrente_004_ButtonClick()
    End Sub

    ''' <summary>
    ''' A selection button click carries no arguments either, so the row again comes from the suffix
    ''' in the controller method's name.
    ''' </summary>
    Private Sub btnSelecaoTipoConta_000_Click() Handles btnSelecaoTipoConta_000.Click
        Controlador.btnSelecaoTipoConta_000_Click()
    End Sub

    Private Sub btnSelecaoTipoConta_001_Click() Handles btnSelecaoTipoConta_001.Click
        Controlador.btnSelecaoTipoConta_001_Click()
    End Sub

    Private Sub btnSelecaoTipoConta_002_Click() Handles btnSelecaoTipoConta_002.Click
        Controlador.btnSelecaoTipoConta_002_Click()
    End Sub

    Private Sub btnSelecaoTipoConta_003_Click() Handles btnSelecaoTipoConta_003.Click
        Controlador.btnSelecaoTipoConta_003_Click()
    End Sub

    Private Sub btnSelecaoTipoConta_004_Click() Handles btnSelecaoTipoConta_004.Click
        Controlador.btnSelecaoTipoConta_004_Click()
    End Sub

    ''' <summary>
    ''' The check boxes handle only Leave; state changes while the box keeps focus are seen by the
    ''' controller only after focus moves away.
    ''' </summary>
    Private Sub chkForma_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForma_000.Leave
        Controlador.chkForma_000_Leave(sender, e)
    End Sub

    Private Sub chkForma_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForma_001.Leave
        Controlador.chkForma_001_Leave(sender, e)
    End Sub

    Private Sub chkForma_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForma_002.Leave
        Controlador.chkForma_002_Leave(sender, e)
    End Sub

    Private Sub chkForma_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForma_003.Leave
        Controlador.chkForma_003_Leave(sender, e)
    End Sub

    Private Sub chkForma_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForma_004.Leave
        Controlador.chkForma_004_Leave(sender, e)
    End Sub

    ''' <summary>
    ''' Operation code fields forward Enter with sender and e, matching the account-type fields in
    ''' the same row.
    ''' </summary>
    Private Sub txtCdOperacao_000_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_000.Enter
        Controlador.txtCdOperacao_000_Enter(sender, e)
    End Sub

    Private Sub txtCdOperacao_001_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_001.Enter
        Controlador.txtCdOperacao_001_Enter(sender, e)
    End Sub

    Private Sub txtCdOperacao_002_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_002.Enter
        Controlador.txtCdOperacao_002_Enter(sender, e)
    End Sub

    Private Sub txtCdOperacao_003_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_003.Enter
        Controlador.txtCdOperacao_003_Enter(sender, e)
    End Sub

    Private Sub txtCdOperacao_004_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_004.Enter
        Controlador.txtCdOperacao_004_Enter(sender, e)
    End Sub

    ''' <summary>
    ''' On Leave the operation code is passed for the controller to check; the form does not hold
    ''' the value.
    ''' </summary>
    Private Sub txtCdOperacao_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_000.Leave
        Controlador.txtCdOperacao_000_Leave(sender, e)
    End Sub

    Private Sub txtCdOperacao_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_001.Leave
        Controlador.txtCdOperacao_001_Leave(sender, e)
    End Sub

    Private Sub txtCdOperacao_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_002.Leave
        Controlador.txtCdOperacao_002_Leave(sender, e)
    End Sub

    Private Sub txtCdOperacao_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_003.Leave
        Controlador.txtCdOperacao_003_Leave(sender, e)
    End Sub

    Private Sub txtCdOperacao_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCdOperacao_004.Leave
        Controlador.txtCdOperacao_004_Leave(sender, e)
    End Sub

    ''' <summary>
    ''' Leave is also wired on the selection buttons, so the controller knows when focus moves past
    ''' each row's button.
    ''' </summary>
    Private Sub btnSelecaoTipoConta_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecaoTipoConta_000.Leave
        Controlador.btnSelecaoTipoConta_000_Leave(sender, e)
    End Sub

    Private Sub btnSelecaoTipoConta_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecaoTipoConta_001.Leave
        Controlador.btnSelecaoTipoConta_001_Leave(sender, e)
    End Sub

    Private Sub btnSelecaoTipoConta_002_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecaoTipoConta_002.Leave
        Controlador.btnSelecaoTipoConta_002_Leave(sender, e)
    End Sub

    Private Sub btnSelecaoTipoConta_003_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecaoTipoConta_003.Leave
        Controlador.btnSelecaoTipoConta_003_Leave(sender, e)
    End Sub

    Private Sub btnSelecaoTipoConta_004_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelecaoTipoConta_004.Leave
        Controlador.btnSelecaoTipoConta_004_Leave(sender, e)
    End Sub


#End Region



    <DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()

        ' Esta chamada é exigida pelo Windows Form Designer.
        ObjectIsInitializing = True
        InitializeComponent()

        ObjectIsInitializing = False

    End Sub

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally ensures MyBase.Dispose runs even if freeing the components throws.
        Try
            ' When disposing is False, the call comes from finalization and the managed components
            ' are left alone.
            If disposing Then
                ' components stays Nothing when the designer created no components that need
                ' disposing, so this guard prevents a null reference.
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' The base class runs last, so its teardown happens after this form's own components
            ' are released.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
