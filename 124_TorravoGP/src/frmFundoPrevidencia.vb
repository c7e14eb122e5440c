' Acts as a thin view in which every control event handler forwards straight to one controller
' object of type clrFundoPrevidencia, and that controller holds all the behaviour. The controller
' is built lazily the first time any handler reads Controlador. It receives the form itself plus a
' reference to each control it drives. Event order therefore does not matter for setup: whichever
' event fires first creates the controller, and all later events reuse that same instance and
' whatever state it keeps.
Option Strict Off

Imports SULibrary
Imports System.Data.OleDb
Imports Torravo.GP.clsFundoPrevidencia
Imports Torravo.GP.clrFundoPrevidencia

Imports GP.Comum
Imports GP.DAO

Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados

Partial Public Class frmFundoPrevidencia
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrFundoPrevidencia)

    ''' <summary>
    ''' Cached controller, Nothing until the first read of Controlador; nothing in this form assigns
    ''' it anywhere else or clears it back to Nothing.
    ''' </summary>
    Private glfControlador As clrFundoPrevidencia
    ''' <summary>
    ''' Lazy getter: the first read builds and caches the controller, and every later read returns
    ''' that same object, so state the controller keeps between events survives from one handler
    ''' call to the next.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrFundoPrevidencia Implements ISUFormControlado(Of clrFundoPrevidencia).Controlador
        Get
            ' Only the first read takes this branch; because the field is never reset, the
            ' controller is created at most once per form instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            ' Assigning to the property name is the VB way of setting the getter's result, so this
            ' line behaves like returning the cached field.
            Controlador = glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a brand-new controller on every call without touching the cached field, so calling
    ''' it directly gives a second instance that handlers never see; only the Controlador getter
    ''' stores its result.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFundoPrevidencia Implements ISUFormControlado(Of clrFundoPrevidencia).CriaAssociaControlador
        ' The object initializer runs after the constructor returns, so the control references
        ' below are not yet set while the constructor executes. A control left out of this list
        ' stays unset on the controller even though it exists on the form.
        Return New clrFundoPrevidencia(Me) With
            {
                .ocxFrameContribuicaoSuplementar = Me.ocxFrameContribuicaoSuplementar,
                .mskcdVerba10 = Me.mskcdVerba10,
                .mskcdVerba11 = Me.mskcdVerba11,
                .mskcdVerba12 = Me.mskcdVerba12,
                .mskcdVerba13 = Me.mskcdVerba13,
                .txtdssuplementar1 = Me.txtdssuplementar1,
                .txtdssuplementar2 = Me.txtdssuplementar2,
                .cboTipoPlano = Me.cboTipoPlano,
                .cboTipoPrevComplementar = Me.cboTipoPrevComplementar,
                .lblTipoFundoPrevidencia = Me.lblTipoFundoPrevidencia,
                .mskcdVerba0 = Me.mskcdVerba0,
                .mskcdVerba1 = Me.mskcdVerba1,
                .mskcdVerba2 = Me.mskcdVerba2,
                .mskcdVerba3 = Me.mskcdVerba3,
                .mskcdVerba4 = Me.mskcdVerba4,
                .mskcdVerba5 = Me.mskcdVerba5,
                .mskcdVerba6 = Me.mskcdVerba6,
                .mskcdVerba7 = Me.mskcdVerba7,
                .mskcdVerba8 = Me.mskcdVerba8,
                .mskcdVerba9 = Me.mskcdVerba9,
                .txtdsFundoPrevidencia = Me.txtdsFundoPrevidencia,
                .chkRppsPrincipal = Me.chkRppsPrincipal,
                .Frame1 = Me.Frame1,
                .Frame2 = Me.Frame2,
                .chkInDeduzIRRF = Me.chkInDeduzIRRF,
                .mskcdFundoPrevidencia = Me.mskcdFundoPrevidencia,
                .cmbtpPlanRP = Me.cmbtpPlanRP,
                .msknrCNPJ = Me.msknrCNPJ,
                .txtnmExecutavel = Me.txtnmExecutavel,
                .cmd = Me.cmd,
                .sbbButtonBar = Me.sbbButtonBar,
                .cmdFundoPrevidenciaAnterior = Me.cmdFundoPrevidenciaAnterior,
                .msknrContrato = Me.msknrContrato,
                .cmdPrimeiroFundoPrevidencia = Me.cmdPrimeiroFundoPrevidencia,
                .cmdProximoFundoPrevidencia = Me.cmdProximoFundoPrevidencia,
                .cmdUltimoFundoPrevidencia = Me.cmdUltimoFundoPrevidencia
            }
    End Function

    ''' <summary>
    ''' Change and Click on the same combo box go to separate controller methods, so any logic
    ''' wanted for both must be present in each of them.
    ''' </summary>
    Private Sub cboTipoPlano_Change() Handles cboTipoPlano.Change
        Controlador.cboTipoPlano_Change()
    End Sub

    Private Sub cboTipoPlano_Click() Handles cboTipoPlano.Click
        Controlador.cboTipoPlano_Click()
    End Sub

    Private Sub cboTipoPlano_Leave() Handles cboTipoPlano.Leave
        Controlador.cboTipoPlano_Leave()
    End Sub

    Private Sub cboTipoPrevComplementar_Leave() Handles cboTipoPrevComplementar.Leave
        Controlador.cboTipoPrevComplementar_Leave()
    End Sub

    Private Sub chkInDeduzIRRF_Leave() Handles chkInDeduzIRRF.Leave
        Controlador.chkInDeduzIRRF_Leave()
    End Sub

    Private Sub chkRppsPrincipal_Leave() Handles chkRppsPrincipal.Leave
        Controlador.chkRppsPrincipal_Leave()
    End Sub

    Private Sub cmbtpPlanRP_Leave() Handles cmbtpPlanRP.Leave
        Controlador.cmbtpPlanRP_Leave()
    End Sub

    ''' <summary>
    ''' Each of the fourteen verba mask controls, numbered 0 to 13, sends its button click to its
    ''' own dedicated controller method. A new control in this series needs a handler here and an
    ''' assignment in CriaAssociaControlador.
    ''' </summary>
    Private Sub mskcdVerba0_ButtonClick() Handles mskcdVerba0.ButtonClick
        Controlador.mskcdVerba0_ButtonClick()
    End Sub

    Private Sub mskcdVerba1_ButtonClick() Handles mskcdVerba1.ButtonClick
        Controlador.mskcdVerba1_ButtonClick()
    End Sub

    Private Sub mskcdVerba2_ButtonClick() Handles mskcdVerba2.ButtonClick
        Controlador.mskcdVerba2_ButtonClick()
    End Sub

    Private Sub mskcdVerba3_ButtonClick() Handles mskcdVerba3.ButtonClick
        Controlador.mskcdVerba3_ButtonClick()
    End Sub

    Private Sub mskcdVerba4_ButtonClick() Handles mskcdVerba4.ButtonClick
        Controlador.mskcdVerba4_ButtonClick()
    End Sub

    Private Sub mskcdVerba5_ButtonClick() Handles mskcdVerba5.ButtonClick
        Controlador.mskcdVerba5_ButtonClick()
    End Sub

    Private Sub mskcdVerba6_ButtonClick() Handles mskcdVerba6.ButtonClick
        Controlador.mskcdVerba6_ButtonClick()
    End Sub

    Private Sub mskcdVerba7_ButtonClick() Handles mskcdVerba7.ButtonClick
        Controlador.mskcdVerba7_ButtonClick()
    End Sub

    Private Sub mskcdVerba8_ButtonClick() Handles mskcdVerba8.ButtonClick
        Controlador.mskcdVerba8_ButtonClick()
    End Sub

    Private Sub mskcdVerba9_ButtonClick() Handles mskcdVerba9.ButtonClick
        Controlador.mskcdVerba9_ButtonClick()
    End Sub

    Private Sub mskcdVerba10_ButtonClick() Handles mskcdVerba10.ButtonClick
        Controlador.mskcdVerba10_ButtonClick()
    End Sub

    Private Sub mskcdVerba11_ButtonClick() Handles mskcdVerba11.ButtonClick
        Controlador.mskcdVerba11_ButtonClick()
    End Sub

    Private Sub mskcdVerba12_ButtonClick() Handles mskcdVerba12.ButtonClick
        Controlador.mskcdVerba12_ButtonClick()
    End Sub

    Private Sub mskcdVerba13_ButtonClick() Handles mskcdVerba13.ButtonClick
        Controlador.mskcdVerba13_ButtonClick()
    End Sub

    Private Sub msknrCNPJ_Leave() Handles msknrCNPJ.Leave
        Controlador.msknrCNPJ_Leave()
    End Sub

    Private Sub txtdsFundoPrevidencia_Leave() Handles txtdsFundoPrevidencia.Leave
        Controlador.txtdsFundoPrevidencia_Leave()
    End Sub

    Private Sub txtnmExecutavel_ButtonClick() Handles txtnmExecutavel.ButtonClick
        Controlador.txtnmExecutavel_ButtonClick()
    End Sub

    Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskcdFundoPrevidencia.ButtonClick
        Controlador.mskcdFundoPrevidencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar raises its delete, save, print and clear actions as separate events, and each
    ''' one is passed through unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' The four navigation buttons (previous, first, next, last) each forward to their own
    ''' controller method; this form keeps no position of its own.
    ''' </summary>
    Private Sub cmdFundoPrevidenciaAnterior_Click() Handles cmdFundoPrevidenciaAnterior.Click
        Controlador.cmdFundoPrevidenciaAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroFundoPrevidencia_Click() Handles cmdPrimeiroFundoPrevidencia.Click
        Controlador.cmdPrimeiroFundoPrevidencia_Click()
    End Sub

    Private Sub cmdProximoFundoPrevidencia_Click() Handles cmdProximoFundoPrevidencia.Click
        Controlador.cmdProximoFundoPrevidencia_Click()
    End Sub

    Private Sub cmdUltimoFundoPrevidencia_Click() Handles cmdUltimoFundoPrevidencia.Click
        Controlador.cmdUltimoFundoPrevidencia_Click()
    End Sub

    ''' <summary>
    ''' This method has no Handles clause, so this file does not attach it to any event; it forwards
    ''' only when something else invokes it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef through both calls, so any value the controller writes into it flows
    ''' back to whoever invoked Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdFundoPrevidencia_Leave() Handles mskcdFundoPrevidencia.Leave
        Controlador.mskcdFundoPrevidencia_Leave()
    End Sub

    ''' <summary>
    ''' The method name uses mskCdVerba while Handles names mskcdVerba. VB identifiers ignore case,
    ''' so both refer to the same control, and the controller's Leave methods follow the capitalised
    ''' spelling.
    ''' </summary>
    Private Sub mskCdVerba0_Leave() Handles mskcdVerba0.Leave
        Controlador.mskCdVerba0_Leave()
    End Sub

    Private Sub mskCdVerba1_Leave() Handles mskcdVerba1.Leave
        Controlador.mskCdVerba1_Leave()
    End Sub

    Private Sub mskCdVerba2_Leave() Handles mskcdVerba2.Leave
        Controlador.mskCdVerba2_Leave()
    End Sub

    Private Sub mskCdVerba3_Leave() Handles mskcdVerba3.Leave
        Controlador.mskCdVerba3_Leave()
    End Sub

    Private Sub mskCdVerba4_Leave() Handles mskcdVerba4.Leave
        Controlador.mskCdVerba4_Leave()
    End Sub

    Private Sub mskCdVerba5_Leave() Handles mskcdVerba5.Leave
        Controlador.mskCdVerba5_Leave()
    End Sub

    Private Sub mskCdVerba6_Leave() Handles mskcdVerba6.Leave
        Controlador.mskCdVerba6_Leave()
    End Sub

    Private Sub mskCdVerba7_Leave() Handles mskcdVerba7.Leave
        Controlador.mskCdVerba7_Leave()
    End Sub

    Private Sub mskCdVerba8_Leave() Handles mskcdVerba8.Leave
        Controlador.mskCdVerba8_Leave()
    End Sub

    Private Sub mskCdVerba9_Leave() Handles mskcdVerba9.Leave
        Controlador.mskCdVerba9_Leave()
    End Sub

    Private Sub mskCdVerba10_Leave() Handles mskcdVerba10.Leave
        Controlador.mskCdVerba10_Leave()
    End Sub

    Private Sub mskCdVerba11_Leave() Handles mskcdVerba11.Leave
        Controlador.mskCdVerba11_Leave()
    End Sub

    Private Sub mskCdVerba12_Leave() Handles mskcdVerba12.Leave
        Controlador.mskCdVerba12_Leave()
    End Sub

    Private Sub mskCdVerba13_Leave() Handles mskcdVerba13.Leave
        Controlador.mskCdVerba13_Leave()
    End Sub

    ''' <summary>
    ''' Like the other Leave handlers, this runs when focus leaves the field, and any checks on the
    ''' contract number happen in the controller.
    ''' </summary>
    Private Sub msknrContrato_Leave() Handles msknrContrato.Leave
        Controlador.msknrContrato_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a change the controller makes to the key code is visible to the caller
    ''' that raised the event.
    ''' </summary>
    Private Sub txtnmExecutavel_KeyPress(ByRef KeyAscii As Short) Handles txtnmExecutavel.KeyPress
        Controlador.txtnmExecutavel_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' The executable-name field forwards three separate events (button click, key press and
    ''' leave), each handled independently by the controller.
    ''' </summary>
    Private Sub txtnmExecutavel_Leave() Handles txtnmExecutavel.Leave
        Controlador.txtnmExecutavel_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True 'Required by the VB6 Migration Wizard
        InitializeComponent()
        ObjectIsInitializing = False 'Required by the VB6 Migration Wizard
    End Sub

End Class
