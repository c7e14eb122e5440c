' A modal dialog collects a justification text and an optional administrative process year and
' number for one settlement of a commitment. MostraTela clears the fields and fills the header
' labels from the managing unit lookup and the given numbers. It then shows the form modally and
' returns the view model that a successful save left in glfJustificativa. Saving runs the
' validations, builds that view model and unloads the form. The save path and the field Leave
' handlers share the same validation functions.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmJustificativaOCP

    ''' <summary>
    ''' Assigned only by SubGravarCadastro after validation passes, so MostraTela returns Nothing
    ''' when the dialog is closed on a fresh instance without saving.
    ''' </summary>
    Private glfJustificativa As OrdemCronologicaJustificativaViewModel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        'Torna labell transparente quando dentro de um frame.
        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)

        'CENTRALIZA FORMULÁRIO
        supCentralizaForm(Me)
        Call modFuncoesGerais.subPoeHelpContexIdObjetos(Me)

    End Sub

    Private Sub SubMontarCamposTela(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer)

        Dim flUgViewModel As UnidadeGestoraViewModel

        flUgViewModel = CType(New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False), IUnidadeGestoraServico).Obter(parCodigoUnidadeGestora, glbDatabaseMvtoODBC, False, False)

        ' The unit code is zero-padded to four digits, e.g. code 12 with description X shows "0012
        ' - X".
        lblUnidadeGestora.Text = String.Format("{0:0000} - {1}", flUgViewModel.CdUnidadeGestora, flUgViewModel.DsUnidadeGestora)
        lblNumeroDocumento.Text = String.Format("{0}/{1}", parAnoEmissao, parNumeroEmpenho)
        ' The format adds group separators, e.g. 12345 shows as "12,345" under a culture using
        ' commas.
        lblNumeroLiquidacao.Text = parNumeroSequenciaLiquidacao.ToString("#,##0")
    End Sub


    Private Sub SubLimparCampos()
        lblCaracteres.Visible = False
        mskJustificativa.Text = ""
        mskAnoProcessoAdmin.Text = ""
        mskNumeroProcessoAdmin.Text = ""
    End Sub


    Private Sub SubCalcularCaracteresRestantes()
        lblCaracteres.Visible = True
        ' Remaining count is MaxLength minus current length, e.g. MaxLength 500 with 120
        ' characters typed shows 380.
        lblCaracteres.Caption = "Caracteres restantes: " & mskJustificativa.MaxLength - VB6Methods.Len6(mskJustificativa.Text)
    End Sub

    Public Function MostraTela(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer) As OrdemCronologicaJustificativaViewModel
        Try
            Call SubLimparCampos()

            Call SubMontarCamposTela(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao)

            ' Modal show blocks until the form is unloaded, so the following Return reads whatever
            ' the save stored.
            Call Me.Show(1, Nothing)

            Return glfJustificativa

        Finally
            ' Unloads in Finally so the form is released both after a normal close and when the
            ' unit lookup throws.
            VB6Methods.Unload6(Me)
        End Try
    End Function

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Call SubGravarCadastro()

    End Sub


    Private Function FunValidaNumeroProcesso() As Boolean
        ' A positive year makes the number mandatory; this failure returns False without its own
        ' message.
        If Val(mskAnoProcessoAdmin.Text) > 0 AndAlso Not supCampoPreenchido(Me.mskNumeroProcessoAdmin) Then
            Return False
        Else
            Return True
        End If
    End Function


    Private Function FunValidaAnoProcesso() As Boolean
        ' A typed number makes the year mandatory; a positive year must lie between 1900 and
        ' glbExercicio inclusive, e.g. 1899 is rejected.
        If Not String.IsNullOrWhiteSpace(mskNumeroProcessoAdmin.Text) AndAlso Not supCampoPreenchido(Me.mskAnoProcessoAdmin) Then
            Return False
        Else
            If Val(mskAnoProcessoAdmin.Text) > 0 Then
                If Val(mskAnoProcessoAdmin.Text) > glbExercicio OrElse Val(mskAnoProcessoAdmin.Text) < 1900 Then
                    supSMsgBox("Ano do processo é inválido.", vbExclamation)
                    supVoltaCampo(Me.mskAnoProcessoAdmin)
                    Return False
                End If
            End If

            Return True
        End If
    End Function

    Private Function FunPodeGravar() As Boolean
        ' The justification text is required only in Justificativa control mode, while the process
        ' checks always run; the first failing check stops the rest.
        If glbidControlaOCP = ControleOCP.Justificativa AndAlso Not supCampoPreenchido(Me.mskJustificativa) Then
            Return False
        ElseIf Not FunValidaNumeroProcesso() Then
            Return False
        ElseIf Not FunValidaAnoProcesso() Then
            Return False
        End If

        Return True
    End Function

    Private Sub SubGravarCadastro()
        If FunPodeGravar() Then
            ' A blank year gives Val of 0, so AnoProcessoAdministrativo is stored as 0 rather than
            ' left empty.
            glfJustificativa = New OrdemCronologicaJustificativaViewModel() With
                                           {.AnoProcessoAdministrativo = CShort(Val(mskAnoProcessoAdmin.Text)),
                                           .NumeroProcessoAdministrativo = mskNumeroProcessoAdmin.Text.Trim(),
                                           .DescricaoJustificativa = mskJustificativa.Text.Trim()}

            sbbButtonBar.ClosingMessage = False
            VB6Methods.Unload6(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        SubLimparCampos()
    End Sub

    Private Sub mskAnoProcessoAdmin_Leave(sender As Object, e As System.EventArgs) Handles mskAnoProcessoAdmin.Leave
        ' Range checks on leaving the year only run when supValidaCampo accepts the field.
        If supValidaCampo(Me.mskAnoProcessoAdmin) Then
            Call FunValidaAnoProcesso()
        End If
    End Sub

    Private Sub mskJustificativa_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskJustificativa.KeyUp
        SubCalcularCaracteresRestantes()
    End Sub

    Private Sub mskJustificativa_Enter(sender As Object, e As System.EventArgs) Handles mskJustificativa.Enter
        SubCalcularCaracteresRestantes()
    End Sub

    Private Sub mskJustificativa_Leave(sender As Object, e As System.EventArgs) Handles mskJustificativa.Leave
        If supValidaCampo(Me.mskJustificativa) Then
            ' The counter hides on leaving only when the text is optional or already filled;
            ' otherwise it stays visible as a prompt.
            If glbidControlaOCP <> ControleOCP.Justificativa OrElse supCampoPreenchido(Me.mskJustificativa) Then
                lblCaracteres.Visible = False
            End If
        End If
    End Sub

End Class
