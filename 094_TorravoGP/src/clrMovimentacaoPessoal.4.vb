' Validates the options chosen on a personnel-movement report screen, then prints, clears the
' screen and removes rows from its entry grids. sbbButtonBar_Imprime runs its checks in a fixed
' order and stops at the first rule that fails, showing a message and often making the related
' frame visible. When every check passes, it may build a temporary work table, calls
' ImpressaoMovimentos, drops that table and resets the screen through sbbButtonBar_Limpa.
' cmdSeleciona_Click fills dadosSelecaoFuncionario, which the print path later reads. glbSQL is
' reused as a plain flag during validation, and the excluilinha routines keep each array's upper
' bound equal to its grid's row count.
#If DESKTOP_APP Then
Imports SULibrary.Interfaces
Imports SULibrary
Imports VBLibrary
Imports GP.Comum.Interfaces

Imports SUControls

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Each rule below ends the routine with Exit Sub, so the user sees only the first failing
    ''' rule. Later rules may assume that earlier ones have passed.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try

            ' The cancelled flag is cleared before any checks, so a value left from an earlier run
            ' does not carry into this one.
            modSUPRINT.glbRelatorioCancelado = False

            'Se nenhuma das opções for selecionada
            If Not chkAdmissao.Value = vbChecked And Not chkDemitidos.Value = vbChecked And Not chkCedenciaLocal.Value = vbChecked And _
               Not chkCedenciaEntidade.Value = vbChecked And Not chkFaltas.Value = vbChecked And Not chkSalario.Value = vbChecked And _
               Not chkAgenteNocivo.Value = vbChecked And Not chkVinculo.Value = vbChecked And Not chkAfastamento.Value = vbChecked And _
               Not chkCargo.Value = vbChecked And Not chk13Slr.Value = vbChecked And Not chkFerias.Value = vbChecked And Not chkEscala.Value = vbChecked And _
               Not chkMvtoFxaTempo.Value = vbChecked And Not chkTransferencia.Value = vbChecked And Not chkMvtoFuncao.Value = vbChecked And _
               Not chkMvtoFixo.Value = vbChecked And Not chkMvtoVariavel.Value = vbChecked Then

                ' Reached only when all 18 movement checkboxes tested above are unchecked.
                supSMsgBox("Nenhum tipo de movimentação foi selecionado.", vbExclamation)
                Exit Sub

            End If


            'verifica se DATA ATE menor que DATA DE
            If VBLibrary.VB6Methods.Format6(mskDtAte.Text, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(mskDtDe.Text, "yyyy/mm/dd", 0, 0) Then
                ' Both dates are turned into year-first text before the string comparison. With
                ' day-first text, "31/01" would sort after "01/02" even though it is the earlier
                ' date. Putting the year, month and day in that order makes text order match
                ' calendar order.
                supSMsgBox("A Data (De) não pode ser maior que a Data (Até).", vbExclamation)
                Exit Sub
            End If

            ' glbSQL is used here only as a marker. It is set to "Existe" when at least one reason
            ' is selected and stays empty otherwise.
            If chkAfastamento.Value = vbChecked Then
                'Verificação para a necessidade de selecionar um motivo de afastamento
                glbSQL = ""

                ' The loop stops at the first selected item, because one selected reason is
                ' enough.
                For a As Short = 0 To lstAfastamento.ListCount - 1
                    If lstAfastamento.Selected(a) Then
                        glbSQL = "Existe"
                        Exit For
                    End If
                Next

                ' This check comes after the loop because an empty list also leaves glbSQL empty.
                ' Testing the count first gives a different message for "nothing to select" than
                ' for "nothing selected".
                If lstAfastamento.ListCount < 1 Then
                    supSMsgBox("Não há nenhum motivo de afastamento para selecionar.", vbExclamation)
                    Exit Sub
                End If

                If Trim(glbSQL) = "" Then
                    supSMsgBox("Não há nenhum motivo de afastamento selecionado.", vbExclamation)
                    ' Runs the checkbox's own click handler again, then hands lstAfastamento to
                    ' supVoltaCampo before leaving.
                    chkAfastamento_Click()
                    SULibrary.modSULIB.supVoltaCampo(lstAfastamento)
                    Exit Sub
                End If
            End If

            ' Same pattern as the absence block above, applied to lstFaltas.
            If chkFaltas.Value = vbChecked Then
                'Verificação para a necessidade de selecionar um motivo de ausência
                glbSQL = ""

                For a As Short = 0 To lstFaltas.ListCount - 1
                    If lstFaltas.Selected(a) Then
                        glbSQL = "Existe"
                        Exit For
                    End If
                Next

                If lstFaltas.ListCount < 1 Then
                    supSMsgBox("Não há nenhum motivo de ausência para selecionar.", vbExclamation)
                    Exit Sub
                End If

                If Trim(glbSQL) = "" Then
                    supSMsgBox("Não há nenhum motivo de ausência selecionado.", vbExclamation)
                    chkFaltas_Click()
                    SULibrary.modSULIB.supVoltaCampo(lstFaltas)
                    Exit Sub
                End If
            End If

            'verificação para caso a lista de admissão esteja vazia, não permite que seja selecionada
            If chkAdmissao.Value = vbChecked Then
                ' Admission needs no selected reason here, only a list that is not empty.
                If lstMotivoAdmissao.ListCount < 1 Then
                    supSMsgBox("Não há nenhum motivo de admissão para selecionar.", vbExclamation)
                    Exit Sub
                End If
            End If

            'verificação para caso a lista de desligamento esteja vazia, não permite que seja selecionada
            If chkDemitidos.Value = vbChecked Then
                If lstMotivoDemissao.ListCount < 1 Then
                    supSMsgBox("Não há nenhum motivo de desligamento para selecionar", vbExclamation)
                    Exit Sub
                End If
            End If

            ' The cedido/recebido pair is tested before the ônus pair. A form with neither pair
            ' checked therefore gets the cedência message and its frames first.
            If chkCedenciaEntidade.Value = vbChecked Then
                If Not chkCedido.Value = vbChecked And Not chkRecebido.Value = vbChecked Then
                    supSMsgBox("Não há nenhuma opção de cedência selecionada.", vbExclamation)
                    fraCedencia.Visible = True
                    fraCedenciaRecebido.Visible = True
                    lstEntidades.Visible = True
                    lstMotivoCedencia.Visible = True
                    fraPagto.Visible = True
                    lblMotivoCedencia.Visible = True
                    lblEntidade.Visible = True
                    fraFaixaTempo.Visible = False
                    fraAfastamento.Visible = False
                    SULibrary.modSULIB.supVoltaCampo(chkCedido)
                    Exit Sub
                ElseIf Not chkOnusEmpresa.Value = vbChecked And Not chkOnusEntidade.Value = vbChecked Then
                    supSMsgBox("Não há nenhuma opção de ônus selecionada.", vbExclamation)
                    fraCedencia.Visible = True
                    Exit Sub
                End If
            End If

            ' Repeats the cedido/recebido test and then requires at least one entity to be
            ' selected in lstEntidades.
            If chkCedenciaEntidade.Value = vbChecked Then
                If Not chkCedido.Value = vbChecked And Not chkRecebido.Value = vbChecked Then
                    supSMsgBox("Não há nenhuma opção de cedência selecionada.", vbExclamation)
                    SULibrary.modSULIB.supVoltaCampo(chkCedido)
                    Exit Sub
                End If

                If chkCedenciaEntidade.Value = vbChecked Then
                    glbSQL = ""
                    For a As Short = 0 To lstEntidades.ListCount - 1
                        If lstEntidades.Selected(a) Then
                            glbSQL = "Existe"
                            Exit For
                        End If
                    Next
                    ' An empty glbSQL here means no entry in lstEntidades is selected.
                    If glbSQL = "" Then
                        supSMsgBox("Selecione a Cedência.", vbExclamation)
                        SULibrary.modSULIB.supVoltaCampo(chkCedido)
                        Exit Sub
                    End If

                    glbSQL = ""
                    For a As Short = 0 To lstMotivoCedencia.ListCount - 1
                        If lstMotivoCedencia.Selected(a) Then
                            glbSQL = "Existe"
                            Exit For
                        End If
                    Next
                End If
            End If


            ' Local cedência uses the same chkCedido and chkRecebido boxes as entity cedência, so
            ' either box satisfies this rule.
            If chkCedenciaLocal.Value = vbChecked Then
                If Not chkCedido.Value = vbChecked And Not chkRecebido.Value = vbChecked Then
                    supSMsgBox("Selecione pelo menos uma opção de Cedência Local.", vbExclamation)
                    fraCedencia.Visible = True
                    Exit Sub
                End If
            End If


            ' A salary change needs at least one of the current or retroactive options.
            If chkSalario.Value = vbChecked Then
                If Not chkAtual.Value = vbChecked And Not chkRetroativo.Value = vbChecked Then
                    supSMsgBox("Selecione pelo menos uma opção.", vbExclamation)
                    fraAltSalarial.Visible = True
                    SULibrary.modSULIB.supVoltaCampo(chkAtual)
                    Exit Sub
                End If
            End If


            'Verificação para definir se as verbas estão selecionadas ou não
            If optSeleciona.Value = True Then
                fraAdmitidos.Visible = False
                fraDemitidos.Visible = False
                fraCedencia.Visible = False
                fraVerbas.Visible = True
                fraAltSalarial.Visible = False
                fraCedenciaRecebido.Visible = False
                lstEntidades.Visible = False
                lstMotivoCedencia.Visible = False
                fraPagto.Visible = False
                lblMotivoCedencia.Visible = False
                lblEntidade.Visible = False
                fraFaixaTempo.Visible = False

                ' Slot 1 is the first data row of LocVerbas. The grid routines below use indexes
                ' from 1 up to the array's upper bound, so a blank slot 1 means no verba was
                ' entered.
                If Trim(LocVerbas(1).campo1) = "" Then
                    supSMsgBox("Selecione verbas do movimento fixo.", vbExclamation)

                    Exit Sub
                End If
            End If

            ' Same rule as above for the variable-movement grid backed by LocVerbas1.
            If optSeleciona1.Value = True Then
                fraAdmitidos.Visible = False
                fraDemitidos.Visible = False
                fraCedencia.Visible = False
                fraVerbas.Visible = True
                fraAltSalarial.Visible = False
                fraCedenciaRecebido.Visible = False
                lstEntidades.Visible = False
                lstMotivoCedencia.Visible = False
                fraPagto.Visible = False
                lblMotivoCedencia.Visible = False
                lblEntidade.Visible = False
                fraFaixaTempo.Visible = False

                If Trim(LocVerbas1(1).campo1) = "" Then
                    supSMsgBox("Selecione verbas do movimento variável.", vbExclamation)

                    Exit Sub
                End If
            End If

            ' The time-range movement needs at least one of the four status boxes. On failure,
            ' only the time-range frame is left visible.
            If chkMvtoFxaTempo.Value = vbChecked Then
                If Not chkAberto.Value = vbChecked And Not chkFechadoSemPort.Value = vbChecked And Not chkLiberadoPgto.Value = vbChecked _
                    And Not chkPerdido.Value = vbChecked Then
                    supSMsgBox("Seleciona a opção de Faixa de Tempo.", vbExclamation)
                    fraFaixaTempo.Visible = True
                    fraAdmitidos.Visible = False
                    fraDemitidos.Visible = False
                    fraCedencia.Visible = False
                    fraVerbas.Visible = False
                    fraAltSalarial.Visible = False
                    fraCedenciaRecebido.Visible = False
                    lstEntidades.Visible = False
                    lstMotivoCedencia.Visible = False
                    fraPagto.Visible = False
                    lblMotivoCedencia.Visible = False
                    lblEntidade.Visible = False
                    Exit Sub
                End If
                ' Each period pair is compared only when its "De" field holds a valid date. The
                ' "01/" prefix turns month/year text into a full day/month/year value, which
                ' Format6 can reorder to year-first text for a correct string comparison.
                If chkAberto.Value = vbChecked Then
                    If VBLibrary.VB6Methods.IsDate6(mskdtDePagtoLiberado.FormattedText) Then
                        If VBLibrary.VB6Methods.Format6("01/" & mskdtAtePagtoLiberado.FormattedText, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6("01/" & mskdtDePagtoLiberado.FormattedText, "yyyy/mm/dd", 0, 0) Then
                            supSMsgBox("Data (Até) Pagamento (Liberado para Pagto) menor que Data (De).", vbExclamation)
                            Exit Sub
                        End If
                    End If
                End If
                If chkFechadoSemPort.Value = vbChecked Then
                    If VBLibrary.VB6Methods.IsDate6(mskdtDeFechado.FormattedText) Then
                        If VBLibrary.VB6Methods.Format6("01/" & mskdtAteFechado.FormattedText, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6("01/" & mskdtDeFechado.FormattedText, "yyyy/mm/dd", 0, 0) Then
                            supSMsgBox("Data (Até) Fechamento (Fechado Sem Portaria) menor que Data (De).", vbExclamation)
                            Exit Sub
                        End If
                    End If
                End If
                If chkLiberadoPgto.Value = vbChecked Then
                    If VBLibrary.VB6Methods.IsDate6(mskdtDeAberto.FormattedText) Then
                        If VBLibrary.VB6Methods.Format6("01/" & mskdtAteAberto.FormattedText, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6("01/" & mskdtDeAberto.FormattedText, "yyyy/mm/dd", 0, 0) Then
                            supSMsgBox("Data (Até) Fechamento (Aberto) menor que Data (De).", vbExclamation)
                            Exit Sub
                        End If
                    End If
                End If
                If chkPerdido.Value = vbChecked Then
                    If VBLibrary.VB6Methods.IsDate6(mskdtDeSuspenso.FormattedText) Then
                        If VBLibrary.VB6Methods.Format6("01/" & mskdtAteSuspenso.FormattedText, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6("01/" & mskdtDeSuspenso.FormattedText, "yyyy/mm/dd", 0, 0) Then
                            supSMsgBox("Data (Até) Suspensão (Perdido/Suspenso) menor que Data (De).", vbExclamation)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            'inicia processamento
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' The permanent table name is the default. It is replaced only when the conditions
            ' below require a filtered copy.
            locTabelaWork = "Funcionario"

            ' A work table is built when the period's end month differs from the reference month
            ' in glbDtRef, or when cedência or função filtering is on.
            If (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or _
                dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                'Carrega a tabela com as informações necessárias para a impressão da listagem
                locTabelaWork = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)

                ' The three False arguments are passed as given to subTabWorkFuncionarioCriacao
                ' together with the current selection.
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            ' locTabelaWork is set before this call and is tested again after it to decide on
            ' cleanup.
            ImpressaoMovimentos()  'Imprime a movimentação do mês.

            'deleta tabela Work
            If locTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

            ' After printing, the screen is reset to its starting state through the same routine
            ' as the clear button.
            sbbButtonBar_Limpa()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Any exception goes to supTrataErro, which receives the VB Err object rather than ex.
            supTrataErro(Err, vbNullString)

        End Try

    End Sub
    ''' <summary>
    ''' Resets the screen to its starting state: it clears the form, reloads the variables, then
    ''' applies the default classification settings.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try


            ' Limpa_form runs before Carrega_Variaveis, so the defaults set just below are applied
            ' last and are not overwritten by either call.
            Limpa_form()

            Carrega_Variaveis()


            chkClassificaOcorrencia.Enabled = False

            optClassificaCodigo.Value = True

            ' The refresh is done only in a desktop environment, as reported by
            ' supAmbienteDesktop.
            If supAmbienteDesktop() Then
                Form.Refresh()
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Sets up the employee-selection dialog and then copies the chosen period back onto this
    ''' screen.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try


            ' Each "S" flag asks the selection dialog to show one of its sections, and the
            ' organogram break is set to -1.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1


            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' These values are read right after Show returns. The same dates fill both the masked
            ' fields and LocDataInicio/LocDataFim, so the two stay in step.
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte

            LocDataInicio = dadosSelecaoFuncionario.dtDe
            LocDataFim = dadosSelecaoFuncionario.dtAte

        Catch ex As Exception
            supTrataErro(Err, vbNullString)

        End Try
    End Sub
    Private Sub DestroiTabelaTemp()

        'destroi tabela temporária
        On Error Resume Next
        ' Errors are suppressed by On Error Resume Next, so dropping a table that is already gone
        ' does not raise. The function's result is not acted on.
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then
        End If


    End Sub
    Private Sub EntradaCampo(ByVal Control)

    End Sub
    ''' <summary>
    ''' Deletes the grid's current row from LocVerbas. Rows run from index 1 to the upper bound, and
    ''' row index 0 is ignored by the guard.
    ''' </summary>
    Private Sub excluilinha()

        If trgVerbas.RowIndex > 0 Then
            ' Moves each later entry up one slot over the deleted one. For example, with 4 rows
            ' and row 2 deleted, entry 3 moves to slot 2 and entry 4 moves to slot 3, and the
            ' ReDim then cuts the array to 3.
            For locLoop As Short = trgVerbas.RowIndex + 1 To trgVerbas.Rows
                LocVerbas(locLoop - 1).campo1 = LocVerbas(locLoop).campo1
                LocVerbas(locLoop - 1).campo2 = LocVerbas(locLoop).campo2
            Next
            ReDim Preserve LocVerbas(VBLibrary.VB6ArrayMethods.UBound6(LocVerbas, 1) - 1)
            ' When the last row has been removed, a new blank line is added instead, so the grid
            ' always keeps a row for entry.
            If VBLibrary.VB6ArrayMethods.UBound6(LocVerbas, 1) = 0 Then
                IncluiNovaLinha()
            Else
                ' The grid's row count is set to the new upper bound, then the grid is redrawn.
                trgVerbas.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocVerbas, 1)
                trgVerbas.Refresh(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same deletion for LocVerbas1 and trgVerbas1. This version also checks the bound before
    ''' shrinking, so it never reduces an upper bound that is already 0.
    ''' </summary>
    Private Sub excluilinha1()

        If trgVerbas1.RowIndex > 0 Then
            For locLoop As Short = trgVerbas1.RowIndex + 1 To trgVerbas1.Rows
                LocVerbas1(locLoop - 1).campo1 = LocVerbas1(locLoop).campo1
                LocVerbas1(locLoop - 1).campo2 = LocVerbas1(locLoop).campo2
            Next
            If VBLibrary.VB6ArrayMethods.UBound6(LocVerbas1, 1) > 0 Then ReDim Preserve LocVerbas1(VBLibrary.VB6ArrayMethods.UBound6(LocVerbas1, 1) - 1)
            If VBLibrary.VB6ArrayMethods.UBound6(LocVerbas1, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgVerbas1.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocVerbas1, 1)
                trgVerbas1.Refresh(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same deletion for locCID, which has only one field per entry. Removing the last entry adds a
    ''' blank CID line.
    ''' </summary>
    Private Sub excluilinhaCID()
        If trgCID.RowIndex > 0 Then
            For locLoop As Short = trgCID.RowIndex + 1 To trgCID.Rows
                locCID(locLoop - 1).campo1 = locCID(locLoop).campo1
            Next
            ReDim Preserve locCID(VBLibrary.VB6ArrayMethods.UBound6(locCID, 1) - 1)
            If VBLibrary.VB6ArrayMethods.UBound6(locCID, 1) = 0 Then
                IncluiNovaLinhaCID()
            Else
                trgCID.Rows = VBLibrary.VB6ArrayMethods.UBound6(locCID, 1)
                trgCID.Refresh(0)
            End If
        End If
    End Sub
End Class
#End If
