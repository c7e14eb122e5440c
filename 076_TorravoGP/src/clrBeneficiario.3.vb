' Maintains an employee's beneficiaries on this screen: lookup buttons fill code fields, a delete
' removes a beneficiary with its pension history, and a clear resets the form. The lookups call
' ConsultaTabela and read the chosen value from the shared glbItemSelect. Deletion uses two
' transactions. The first removes the Beneficiario and HISTORICOBENEFICIARIOPENSAO rows. The
' second clears the Funcionario judicial-pension flag when no pension beneficiary remains, and
' deletes the type 9 calculation for glbDtRef. Every query is keyed by the matricula and contract
' held in SelecaoFuncionario.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrBeneficiario
    Inherits SULibrary.SUControlador

#Region " Campos Frame Validacao "

    Public WithEvents mskcdTipoContaCorrente As SUControls.ISUMask
    Public WithEvents MskDtInclusao As SUControls.ISUMask

#End Region

#Region " Campos Painel Botoes "

    ''' <summary>
    ''' Declared WithEvents so the handlers below can be bound to these controls' events.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdBeneficiarioAnterior As SUControls.ISUCommandButton
    Public WithEvents mskCdBeneficiario As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents panExporta As SUControls.ISUPictureBox
    Public WithEvents mskNrBanco As SUControls.ISUMask
    Public WithEvents MskNrBancoCheque As SUControls.ISUMask
    Public WithEvents mskDtNascimento As SUControls.ISUMask
    Public WithEvents mskcdGrauDependencia As SUControls.ISUMask
    Public WithEvents mskCdVerba As SUControls.ISUMask
    Public WithEvents mskcdVerba13Slr As SUControls.ISUMask
    Public WithEvents mskcdVerbaFerias As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtNmBeneficiario As SUControls.ISUMask
    Public WithEvents mskNrCpf As SUControls.ISUMask
    Public WithEvents fraImprime As SUControls.ISUFrame
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents cmdPrimeiroBeneficiario As SUControls.ISUCommandButton
    Public WithEvents cmdProximoBeneficiario As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoBeneficiario As SUControls.ISUCommandButton

#End Region


    ''' <summary>
    ''' Shows the hourglass during the lookup. The Finally block restores the default pointer even
    ''' when the lookup or the description read fails.
    ''' </summary>
    Sub mskcdTipoContaCorrente_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Tipo de Conta Corrente", "")

            ' If glbItemSelect is empty, the field keeps its old value and focus returns to it.
            ' Otherwise the description is reloaded from the chosen code.
            If glbItemSelect <> "" Then
                mskcdTipoContaCorrente.Text = glbItemSelect
                mskcdTipoContaCorrente.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente.Text)
                ' Queues a TAB without waiting, so focus moves on as if the user had tabbed out of
                ' the field.
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdTipoContaCorrente)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup pattern as the account type, but it resets glbItemSelect to Null6 after copying
    ''' it and loads no description.
    ''' </summary>
    Sub mskcdVerba_ButtonClick()

        Try

            ' Lets pending window messages run before the lookup opens.
            VB6Methods.DoEvents6()

            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                mskCdVerba.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

            ' Runs whether or not a value was chosen. A TAB queued above is processed after this
            ' call returns.
            Call supVoltaCampo(mskCdVerba)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as mskcdVerba_ButtonClick, writing the chosen code into the 13th-salary code
    ''' field.
    ''' </summary>
    Sub mskcdVerba13Slr_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                mskcdVerba13Slr.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(mskcdVerba13Slr)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as mskcdVerba_ButtonClick, writing the chosen code into the vacation code field.
    ''' </summary>
    Sub mskcdVerbaFerias_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                mskcdVerbaFerias.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

            Call supVoltaCampo(mskcdVerbaFerias)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub sbbButtonBar_Exclui()

        'Declaracao de variaveis
        Dim lcsqlFC As String

        ' Any runtime error jumps to Sub_Erro, where supVerificaErro decides between retrying and
        ' clearing the form.
        On Error GoTo Sub_Erro

        'Verifica se data de movimentacao ja foi fechada

        If VerificaDataMovimentoFolha(glbDtRef, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
            ' The window checked above runs from glbDtRef to the day before the next month. For
            ' example, 01/03 gives 01/03 to 31/03. If that window falls in the payroll movement
            ' and calculation type 9 is closed, nothing is deleted.
            If VerificaCalculoFechado(True, 9) Then
                Exit Sub
            End If
        End If

        ' -------- Valida se funcionario já possui Ficha Financeira gerada

        lcsqlFC = "Select top 1 vlMensal from FichaFinanceira"
        ' Val turns a non-numeric matricula into 0, so the query still runs and simply matches no
        ' employee.
        lcsqlFC = lcsqlFC & " where cdMatricula = " & Val(SelecaoFuncionario.Matricula)
        lcsqlFC = lcsqlFC & " and sqContrato = " & SelecaoFuncionario.Contrato
        ' The date is written as a #mm/dd/yyyy# literal, whatever the display format of glbDtRef.
        lcsqlFC = lcsqlFC & " and dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        lcsqlFC = lcsqlFC & " and tpCalculo = 9"

        ' Read-only query into snpWork. If it fails, the routine exits before any change is made.
        If Not supCreateRecordset(lcsqlFC, 0, glbDataBaseEmpresa,
                         glbDatabaseEmpresaODBC, SOMENTE_LEITURA,
                                     glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' A monthly sheet already exists, so the user must confirm. Yes continues the deletion; No
        ' closes snpWork and stops. With no rows, control falls straight through.
        If Not snpWork.EOF Then
            If supFMsgBox("Funcionário já possui folha mensal, excluir a ficha financeira?", MB_YESNO + MB_QUESTION, 0) = IDYES Then
                GoTo continua
            Else
                snpWork.Close()
                Exit Sub
            End If
        End If

continua:
        ' Reached by both the confirmed path and the no-rows path, so snpWork is closed exactly
        ' once.
        snpWork.Close()

        'Inicializacao
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Comportamento
        If supConfirmaExclusao Then

            'Verifica rotinas de contagem de acesso
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            'Incializa LOG de atualizacao
            Call InicializaLogCadastro("Beneficiario", "cdMatricula =" & Val(SelecaoFuncionario.Matricula) & " and sqContrato =" & SelecaoFuncionario.Contrato & " and cdBeneficiario =" & Val(mskCdBeneficiario.Text))

            ' Both deletes share this transaction. If either fails, the rollback leaves the
            ' beneficiary and its pension history untouched.
            supBeginTrans()

            'Adiciona informação de log
            supLogAtualizacao(sbbButtonBar.Menu, "EXC Beneficiario-CdMatricula:" & txtCdMatricula.Text & "; SqContrato: " & mskSqContrato.Text & "; CdBeneficiario: " & mskCdBeneficiario.Text)


            'SQL para exclusao do registro
            lcsqlFC = "Delete from Beneficiario where "

            ' The key combines the selected employee with the beneficiary code typed in
            ' mskCdBeneficiario.
            lcsqlFC = lcsqlFC & "CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and "
            lcsqlFC = lcsqlFC & "SqContrato = " & SelecaoFuncionario.Contrato & " and "
            lcsqlFC = lcsqlFC & "CdBeneficiario = " & Val(mskCdBeneficiario.Text)

            If Not supCreateRecordset(lcsqlFC, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, EDICAO, _
                                  glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' Removes the pension history rows for the same beneficiary key.
            lcsqlFC = "Delete from HISTORICOBENEFICIARIOPENSAO where "

            lcsqlFC = lcsqlFC & "CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and "
            lcsqlFC = lcsqlFC & "SqContrato = " & SelecaoFuncionario.Contrato & " and "
            lcsqlFC = lcsqlFC & "CdBeneficiario = " & Val(mskCdBeneficiario.Text)

            If Not supCreateRecordset(lcsqlFC, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, EDICAO, _
                                  glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' The beneficiary removal is committed before the flag and calculation cleanup, which
            ' runs in its own transaction.
            supCommitTrans()

            ' ---------- Remove flag na tabela Funcionario, para indicar que não há mais pensão judicial.
            '            será reativado novamente se ainda existir outro beneficiário com indicação de
            '            pensão judicial.

            supBeginTrans()

            ' No recordset is passed, so the result is read from glbSnapShot. It lists any
            ' beneficiaries left with tpPensao = 1.
            lcsqlFC = "Select * from Beneficiario "
            lcsqlFC = lcsqlFC & " Where CdMatricula = " & Val(SelecaoFuncionario.Matricula)
            lcsqlFC = lcsqlFC & " and SqContrato = " & SelecaoFuncionario.Contrato
            lcsqlFC = lcsqlFC & " and tpPensao = 1"

            If Not supCreateRecordset(lcsqlFC, 0, glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, SOMENTE_LEITURA, _
                                     glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' If none remain, InPensaoJudicial is set to 0. If another pension beneficiary still
            ' exists, the flag stays as it is.
            If glbSnapShot.EOF Then
                lcsqlFC = " update Funcionario"
                lcsqlFC = lcsqlFC & " set InPensaoJudicial = 0"

                lcsqlFC = lcsqlFC & " Where CdMatricula = " & Val(SelecaoFuncionario.Matricula)
                lcsqlFC = lcsqlFC & " and SqContrato = " & SelecaoFuncionario.Contrato

                If Not supCreateRecordset(lcsqlFC, 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, EDICAO, _
                                      glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
            End If

            glbSnapShot.Close()

            ' Deletes the type 9 calculation for this person, matricula and contract in glbDtRef,
            ' using the cdPessoa looked up from the employee.
            DeletaCalculoMatricula(CStr(BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "cdPessoa")), Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)

            supCommitTrans()

            'Incializa LOG de atualizacao
            Call GravaLogCadastro("Beneficiario", "cdMatricula =" & Val(SelecaoFuncionario.Matricula) & " and sqContrato =" & SelecaoFuncionario.Contrato & " and cdBeneficiario =" & Val(mskCdBeneficiario.Text), SelecaoFuncionario.Matricula & " " & SelecaoFuncionario.Contrato)

            ' Deleta o filtro resultado daquele emprego
            DeletaFiltroResultadoCod(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, 0)
        End If

        ' Runs after a completed deletion and also when supConfirmaExclusao returns false.
        txtCdMatricula.Clear()
        supLimpaForm(Form)

        Exit Sub

Sub_Erro:

        ' Result 1 retries the statement that failed. Result 2 clears the form. Any other result
        ' leaves the routine with no further action.
        Select Case supVerificaErro(Err)

            ' Erro de tabela nao cadastrada
            Case 1
                Resume

                ' Em caso de cancelar na senha do CALIBER
            Case 2
                txtCdMatricula.Text = ""
                supLimpaForm(Form)

        End Select

    End Sub

    ''' <summary>
    ''' Enables Seleciona and runs its click handler. It then shows the export and print panels and
    ''' moves focus to cboinPagamento.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Try

            sbbButtonBar.Buttons("Seleciona").Enabled = True
            cmdSeleciona_Click()
            panExporta.Visible = True
            fraImprime.Visible = True
            Call supVoltaCampo(cboinPagamento)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry, keeping the enabled state the matricula field had
    ''' beforehand.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            ' CShort turns True into -1 and False into 0. Assigning it back below restores the
            ' original Boolean state.
            Dim liMatriculaHabilitada As Short = CShort(txtCdMatricula.Enabled)

            Try
                SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()
                ' Object edits are enabled only while the form is cleared. The Finally block
                ' disables them again even if LimpaFormNovo fails.
                LimpaFormNovo(Form)
            Finally
                SelecaoFuncionario.DesabilitarAlterarDadosNosObjetos()
            End Try

            SelecaoFuncionario.LimparObjetos(True)

            txtCdMatricula.Enabled = liMatriculaHabilitada

            ' If the matricula was editable, the employee fields are emptied and focus goes to the
            ' name. Otherwise the employee lookup is re-enabled and focus goes to the matricula.
            If txtCdMatricula.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                Call supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                Call supVoltaCampo(txtCdMatricula)
            End If

            txtNmBeneficiario.Enabled = True
            mskNrCpf.Enabled = True
            mskcdGrauDependencia.Enabled = True
            CboTpSexo.Enabled = True
            mskDtNascimento.Enabled = True
            MskDtInclusao.Enabled = True

            ' Both bank fields go back to code "0" with no description.
            MskNrBancoCheque.Description = ""
            MskNrBancoCheque.Text = "0"
            mskNrBanco.Description = ""
            mskNrBanco.Text = "0"

            ' Beneficiary code, record navigation and the three verba fields stay disabled after a
            ' clear.
            mskCdBeneficiario.Enabled = False
            cmdPrimeiroBeneficiario.Enabled = False
            cmdBeneficiarioAnterior.Enabled = False
            cmdProximoBeneficiario.Enabled = False
            cmdUltimoBeneficiario.Enabled = False

            mskCdVerba.Enabled = False
            mskcdVerbaFerias.Enabled = False
            mskcdVerba13Slr.Enabled = False

            ' Resets glbCdAtivo to 0, and Grava and Exclui are disabled below.
            glbCdAtivo = 0

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Clears the flag so it holds no value left from a previously loaded beneficiary.
            glfBeneficiarioDirf_31122499 = False

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
