''' <summary>
''' Runs a four-option export screen. On load it asks the export object whether only the
''' initial-load option applies or only the three incremental options do, and it enables the
''' checkboxes to match. Ticking a box enables the Gera button. Pressing Gera reaches
''' sbbButtonBar_Gera through OutrosEventos, which runs the closure, VerificaCargos and
''' VerificaVerbas checks, stores the menu name, loads parameters, then runs each ticked export in a
''' fixed order and shows its result on the warning panel. The export object created in Form_Load is
''' shared by every handler, so Form_Load must run before any export.
''' </summary>
Friend Class frmExportacaoGPparaEDU
    Inherits frmBase
#Region "Variaveis"
    ''' <summary>
    ''' Created once in Form_Load and reused for every Gera run; Gera and the checks read it, so it
    ''' must exist before the button is pressed.
    ''' </summary>
    Private glfExportacaoGPparaEDU As clsExportacaoGPparaEDU
#End Region

#Region "Methods Form"
    Private Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me)

            glfExportacaoGPparaEDU = New clsExportacaoGPparaEDU

            ' True leaves only the initial load selectable, and False leaves only the three
            ' incremental exports, so the two kinds can never be ticked together.
            If glfExportacaoGPparaEDU.ControleCheck Then
                chkCargaInicial.Enabled = True
                chkNovasInclusoes.Enabled = False
                chkAlterCadastralFuncional.Enabled = False
                chkDesligamentos.Enabled = False
            Else
                chkCargaInicial.Enabled = False
                chkNovasInclusoes.Enabled = True
                chkAlterCadastralFuncional.Enabled = True
                chkDesligamentos.Enabled = True
            End If


            ' Gera stays disabled until a checkbox click enables it.
            sbbButtonBar.Buttons("Gera").Enabled = False
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "Methods Button"
    Private Sub sbbButtonBar_Gera()
        Try

            ' A nonzero result stops the run before any check or export, shows the warning and
            ' clears the form.
            If VerificaCalculoFechado(0, 9) <> 0 Then
                supSMsgBox("Cálculo fechado para Exportação de Dados.", 48)
                supLimpaForm(Me)
                Exit Sub
            End If

            ' Each failing check aborts the whole run, so nothing is exported unless both checks
            ' pass.
            If Not glfExportacaoGPparaEDU.VerificaCargos Then
                supSMsgBox("Cargos não parametrizados para a Carga Inicial.", 48)
                supLimpaForm(Me)
                Exit Sub
            End If

            If Not glfExportacaoGPparaEDU.VerificaVerbas Then
                supSMsgBox("Verbas não parametrizadas para a Carga Inicial.", 48)
                supLimpaForm(Me)
                Exit Sub
            End If
            ' Set before BuscaParametros is called. If that call returns False the method leaves
            ' without a message, and the boxes stay ticked with Gera still enabled.
            glfExportacaoGPparaEDU.NmMenu = sbbButtonBar.Menu.Name
            If Not glfExportacaoGPparaEDU.BuscaParametros Then Exit Sub


            pnlAviso.Visible = True

            ' Exports run in this fixed order, and each one overwrites the panel caption. For
            ' example, with inclusions returning 2 and dismissals returning 0, the panel ends on
            ' the dismissals message. A code other than 0, 1 or 2 leaves the "Gerando" caption
            ' showing.
            If chkCargaInicial.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                pnlAviso.Caption = ""
                pnlAviso.Caption = "Gerando Carga Inicial"
                Select Case glfExportacaoGPparaEDU.GeraCargaInicial()
                    Case 0
                        pnlAviso.Caption = "Exportação da Carga Inicial concluída."
                    Case 1
                        pnlAviso.Caption = "Não há dados para Carga Inicial."
                    Case 2
                        pnlAviso.Caption = "Erro na exportação da Carga Inicial."
                End Select
            End If

            If chkNovasInclusoes.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                pnlAviso.Caption = ""
                pnlAviso.Caption = "Gerando Novas Inclusões"
                Select Case glfExportacaoGPparaEDU.GeraInclusao()
                    Case 0
                        pnlAviso.Caption = "Exportação das Novas Inclusões concluída."
                    Case 1
                        pnlAviso.Caption = "Não há dados para Novas Inclusões."
                    Case 2
                        pnlAviso.Caption = "Erro na exportação das Novas Inclusões."
                End Select
            End If

            If chkAlterCadastralFuncional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                pnlAviso.Caption = ""
                pnlAviso.Caption = "Gerando Alterações Cadastrais e Funcionais"
                Select Case glfExportacaoGPparaEDU.GeraAlteracao()
                    Case 0
                        pnlAviso.Caption = "Exportação das Alterações Cadastrais e Funcionais concluída."
                    Case 1
                        pnlAviso.Caption = "Não há dados para Alterações Cadastrais e Funcionais."
                    Case 2
                        pnlAviso.Caption = "Erro na exportação das Alterações Cadastrais e Funcionais."
                End Select
            End If

            If chkDesligamentos.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                pnlAviso.Caption = ""
                pnlAviso.Caption = "Gerando Desligamentos"
                Select Case glfExportacaoGPparaEDU.GeraDesligamento()
                    Case 0
                        pnlAviso.Caption = "Exportação dos Desligamentos concluída."
                    Case 1
                        pnlAviso.Caption = "Não há dados para Desligamentos."
                    Case 2
                        pnlAviso.Caption = "Erro na exportação dos Desligamentos."
                End Select
            End If

            ' Unticking every box and disabling Gera means the next run needs a fresh selection;
            ' the panel keeps the last caption.
            chkCargaInicial.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkNovasInclusoes.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkAlterCadastralFuncional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkDesligamentos.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

            sbbButtonBar.Buttons("Gera").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the screen to its post-load state but does not change which checkboxes are enabled.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            chkCargaInicial.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkNovasInclusoes.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkAlterCadastralFuncional.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            chkDesligamentos.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            pnlAviso.Caption = ""
            pnlAviso.Visible = False
            sbbButtonBar.Buttons("Gera").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Gera" key is dispatched, and other keys are ignored. An error escaping here is
    ''' shown as a translated message box, while errors inside sbbButtonBar_Gera go to its own
    ''' supTrataErro handler.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Gera"
                    sbbButtonBar_Gera()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
#End Region

#Region "Methods ChkBox"
    ''' <summary>
    ''' Any click enables Gera, including one that unticks the box. With nothing ticked, Gera still
    ''' runs the checks and shows the panel but exports nothing.
    ''' </summary>
    Private Sub chkCargaInicial_Click() Handles chkCargaInicial.Click
        Try

            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the initial-load box: any click enables Gera.
    ''' </summary>
    Private Sub chkNovasInclusoes_Click() Handles chkNovasInclusoes.Click
        Try

            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkAlterCadastralFuncional_Click() Handles chkAlterCadastralFuncional.Click
        Try

            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the other boxes: the click only enables Gera, and the export itself runs later in
    ''' sbbButtonBar_Gera.
    ''' </summary>
    Private Sub chkDesligamentos_Click() Handles chkDesligamentos.Click
        Try

            sbbButtonBar.Buttons("Gera").Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
