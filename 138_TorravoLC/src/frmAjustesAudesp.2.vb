' Declares the form's controls with WithEvents, grouped by section, so the form can bind their
' events through Handles clauses. It also exposes a pending-changes flag that reads and writes the
' enabled state of the button bar's "Grava" button, and a routine that runs the button bar's clear
' action once whenever the shared flag glfExecutaLimpa is set.
Imports [AS].Comum.fncFuncoes

Partial Class frmAjustesAudesp
    Inherits SUControls.SUForm

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents asPainelProcesso As Torravo.AS.asPainelProcesso

    ''' <summary>
    ''' Each signer block below pairs a combo box with a mask field and a focusless button inside
    ''' its own frame.
    ''' </summary>
    Public WithEvents fraTermoAditivo As SUControls.SUFrame
    Public WithEvents cboTermoAditivoExisteAutorizacao As SUControls.SUComboBox
    Public WithEvents cboTermoAditivoExigenciaReforcoGarantia As SUControls.SUComboBox
    Public WithEvents mskTermoAditivoDataAutorizacao As SUControls.SUMask
    Public WithEvents fraContratanteTermoAditivo As SUControls.SUFrame
    Public WithEvents fbnCadastroResponsavelTA As SUControls.SUFocuslessButton
    Public WithEvents cboTermoAditivoResponsavelAssinou As SUControls.SUComboBox
    Public WithEvents mskTermoAditivoResponsavel As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents fraContratada As SUControls.SUFrame
    Public WithEvents flbTermoAditivoCadastroRepresentante As SUControls.SUFocuslessButton
    Public WithEvents cboTermoAditivoRepresentanteAssinou As SUControls.SUComboBox
    Public WithEvents mskTermoAditivoRepresentante As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblTermoAditivoExisteAutorizacao As SUControls.SULabel
    Public WithEvents lblTermoAditivoExigenciaReforcoGarantia As SUControls.SULabel

    Public WithEvents fraNotaEmpenho As SUControls.SUFrame
    Public WithEvents fraContratadaEmpenho As SUControls.SUFrame
    Public WithEvents flbNotaEmpenhoCadastroRepresentante As SUControls.SUFocuslessButton
    Public WithEvents cboNotaEmpenhoRepresentanteAssinou As SUControls.SUComboBox
    Public WithEvents mskNotaEmpenhoCPFRepresentante As SUControls.SUMask
    Public WithEvents lblNotaEmpenhoRepresentanteAssinou As SUControls.SULabel
    Public WithEvents fraContratanteEmpenho As SUControls.SUFrame
    Public WithEvents fbnCadastroOrdenador As SUControls.SUFocuslessButton
    Public WithEvents cboNotaEmpenhoOrdenadorAssinou As SUControls.SUComboBox
    Public WithEvents mskNotaEmpenhoOrdenador As SUControls.SUMask
    Public WithEvents lblNotaEmpenhoOrdenadorAssinou As SUControls.SULabel
    Public WithEvents mskNotaEmpenhodtOrdemServico As SUControls.SUMask

    Public WithEvents btnCadGestor As SUControls.SUFocuslessButton
    Public WithEvents mskGestor As SUControls.SUMask

    Public WithEvents cboContratoResponsavelAssinou As SUControls.SUComboBox
    Public WithEvents flbContratoCadastroResponsavel As SUControls.SUFocuslessButton
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents mskContratoResponsavel As SUControls.SUMask

    ''' <summary>
    ''' No backing field exists: the enabled state of the "Grava" button is the only storage. Any
    ''' code that enables or disables that button directly changes what this property returns, and
    ''' setting True makes the button clickable.
    ''' </summary>
    Private Property HouveAlteracao() As Boolean
        Get
            Return sbbButtonBar.ButtonEnabled("Grava")
        End Get
        Set(ByVal value As Boolean)
            sbbButtonBar.ButtonEnabled("Grava") = value
        End Set
    End Property

    Private Sub frmAjustesAudesp_Paint()

        ' The flag is cleared only after sbbButtonBar_Limpa runs, so each time it is set the clear
        ' happens on just one call. If the reset were removed, every later call would clear the
        ' form again.
        If glfExecutaLimpa Then
            sbbButtonBar_Limpa()
            glfExecutaLimpa = False
        End If

    End Sub

End Class
