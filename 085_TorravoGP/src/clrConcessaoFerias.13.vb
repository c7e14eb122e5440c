' Switches the vacation-grant screen to programming by organizational unit, and checks that
' program before it is saved. OptLotacao_Click closes any open individual receipt and opens the
' employee selection dialog through the shared dadosSelecaoFuncionario object. It copies the
' chosen start date into both the start and end fields and resets the payment options. Only when a
' unit is chosen does it set LocProgramacaoLotacao, enlarge the form and allow saving.
' ProgramacaoLotacaoTemCriticas runs its checks in a fixed order and returns True at the first
' blocking problem, after a message and a focus move.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports Torravo.GP.GPForms.frmSeleciona

Partial Public Class clrConcessaoFerias
    Inherits SUControlador

    Public Sub OptLotacao_Click()

        Dim rsVerba As DAORecordset

        Try

            ' Saving is switched off first and switched back on only at the end of the unit path,
            ' so a cancelled selection or a failed query leaves Grava disabled.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            chkHistoricos.Visible = False


            If optLotacao.Value Then

                'finaliza recibo individual
                FinalizaReciboConcessao()

                modSULIB.supFormHeight(Form, 1600)

                mskDtInicioConcLot.Enabled = False
                frmIndividual.Visible = False

                ' These "S"/"N" flags are read by the selection dialog; the date range is hidden,
                ' and dtAte is fixed to glbDtRef formatted as dd/mm/yyyy.
                dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
                dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

                ' Only the exact string "-1" from the InstalacaoFerias setting enables the
                ' double-payment checkbox, and the box always starts unchecked whichever way it
                ' goes.
                If BuscaDescricao("InstalacaoFerias", "-1", "InPagtoFeriasDobro", "InPagtoFeriasDobro", "") = "-1" Then
                    chkInPagtoFeriasDobro.Enabled = True
                Else
                    chkInPagtoFeriasDobro.Enabled = False
                End If

                chkInPagtoFeriasDobro.Value = False

                Dim obj As New clsGPCustomizacao

                ' When the customization is active, it fills matriculas into the same selection
                ' object before the dialog opens.
                If obj.CustomizacaoLorvoriaAtiva Then
                    obj.SelecionaMatriculas(dadosSelecaoFuncionario)
                End If

                GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

                ' Both concession fields take dtDe, so the end date starts equal to the start date
                ' until it is edited.
                mskDtInicioConcLot.Text = dadosSelecaoFuncionario.dtDe
                mskDtFimConcLot.Text = dadosSelecaoFuncionario.dtDe

                'Pagar como Adto
                chkPgtoAdiantamento.Value = False
                chkinPagarComoAdto.Enabled = True
                chkInPagtoFolha.Enabled = True
                optTransitaVerbasPgto.Enabled = True
                optTransitaVerbasPgto.Value = True

                ' Both sides are formatted as "yyyy/mm" so that string comparison follows calendar
                ' order by month; only a start month after the reference month keeps the
                ' advance-payment options available, and any other start disables and clears them.
                If VB6Methods.Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    chkinPagarComoAdto.Enabled = True
                    chkinPagaAdtoAnalitico.Enabled = True
                    chkInPagtoFolha.Value = False
                Else
                    chkinPagarComoAdto.Value = False
                    chkinPagaAdtoAnalitico.Value = False
                    chkinPagaAdtoAnalitico.Enabled = False
                    chkinPagarComoAdto.Enabled = False
                    chkInPagtoFolha.Enabled = True
                    chkInPagtoFolha.Value = False
                End If

                sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                ' A cdOrganograma of zero or less means no unit was selected, so the method leaves
                ' with Grava still disabled and the unit frame hidden.
                If dadosSelecaoFuncionario.cdOrganograma > 0 Then
                    LocProgramacaoLotacao = True

                    SULibrary.modSULIB.supFormHeight(Form, 6160)
                    frmLotacao.Visible = True

                    ' Looks for at least one verba tied to process type 20, and enables
                    ' chkInVerbasProcesso20 only if a row exists; if the query cannot be built,
                    ' the method exits before saving is re-enabled.
                    SULibrary.modSULIB.glbSQL = "Select TOP 1 cdVerba from VerbaTipoProcesso"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdTipoProcesso = 20"
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supROForwardOnly, SULibrary.modSUSQL.glbPlataforma, rsVerba) Then
                        Exit Sub
                    End If

                    If rsVerba.EOF() Then
                        chkInVerbasProcesso20.Enabled = False
                    Else
                        chkInVerbasProcesso20.Enabled = True
                    End If
                    rsVerba.Close()

                    ' Grava follows whatever supPermiteGravacao returns for this form, not simply
                    ' True.
                    sbbButtonBar.Buttons.Item("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Form, False, False)

                    SULibrary.modSULIB.supVoltaCampo(mskDiasFeriasLot)
                Else
                    '08/02/2005 - Alterado para impedir que o sistema prossiga com o cálculo de férias quando não houver uma matrícula selecionada
                    Exit Sub
                End If
            End If


        Catch ex As Exception

            ' Every exception in the handler goes to supTrataErro with the VB Err object, so the
            ' screen state may be left partly set.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub optTransitaVerbasInicio_Leave()

        Try

            SULibrary.modSULIB.supValidaCampo(optTransitaVerbasInicio)


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub optTransitaVerbasPgto_Leave()

        Try

            SULibrary.modSULIB.supValidaCampo(optTransitaVerbasPgto)


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the unit program must not be saved; checks run top to bottom and the first
    ''' failure ends the function.
    ''' </summary>
    Private Function ProgramacaoLotacaoTemCriticas() As Boolean

        ' The payroll period is built as "01/" plus mm/yyyy; if the folha field is not a valid
        ' month, the month of the concession start is used instead.
        If VB6Methods.IsDate6("01/" & mskDtFolha.FormattedText) Then
            glbParametro = "01/" & mskDtFolha.FormattedText
        Else

            glbParametro = "01/" & VB6Methods.Format6(mskDtInicioConcLot.FormattedText, "mm/yyyy", 0, 0)
        End If

        ' A closed calculation for the movement period blocks the program with no message shown
        ' here.
        If modGPLIB.VerificaDataMovimentoFolha(glbParametro, glbParametro) Then
            If modGPLIB.VerificaCalculoFechado(-1, 9) Then
                ProgramacaoLotacaoTemCriticas = True
                Exit Function
            End If
        End If

        If Not VB6Methods.IsDate6(mskDtInicioConcLot.FormattedText) Then
            SULibrary.modSULIB.supSMsgBox("Falta a data de início das férias.", 48)
            SULibrary.modSULIB.supVoltaCampo(optLotacao)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function
        End If

        ' Fails only when both vacation days and bonus days are zero; either one alone is enough
        ' to go on to the transition-option check.
        If Val(mskDiasFeriasLot.Text) = 0 And Val(mskDiasAbonoLot.Text) = 0 Then
            SULibrary.modSULIB.supSMsgBox("Faltam os dias de férias ou abono.", 48)

            SULibrary.modSULIB.supVoltaCampo(mskDiasFeriasLot)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function

        Else
            If (optTransitaVerbasPgto.Value = False) And (optTransitaVerbasInicio.Value = False) Then
                SULibrary.modSULIB.supSMsgBox("Falta a opção de transição das verbas.", 48)

                SULibrary.modSULIB.supVoltaCampo(optTransitaVerbasPgto)

                ProgramacaoLotacaoTemCriticas = True
                Exit Function
            End If
        End If


        ' When not paid through payroll, a valid payment date is required; otherwise a valid
        ' payroll month/year is required.
        If chkInPagtoFolha.Value = False Then
            If mskDtPagamentoLot.Text = "" Then
                SULibrary.modSULIB.supSMsgBox("Falta informar a data de pagamento.", 48)
                mskDtPagamentoLot.Enabled = True

                SULibrary.modSULIB.supVoltaCampo(mskDtPagamentoLot)

                ProgramacaoLotacaoTemCriticas = True
                Exit Function
            Else
                If Not VB6Methods.IsDate6(mskDtPagamentoLot.FormattedText) Then
                    SULibrary.modSULIB.supSMsgBox("Falta informar a data de pagamento.", 48)
                    mskDtPagamentoLot.Enabled = True

                    SULibrary.modSULIB.supVoltaCampo(mskDtPagamentoLot)

                    ProgramacaoLotacaoTemCriticas = True
                    Exit Function
                End If
            End If
        Else
            If mskDtFolha.Text = "" Then
                SULibrary.modSULIB.supSMsgBox("Falta informar o Mês/Ano da folha.", 48)

                SULibrary.modSULIB.supVoltaCampo(mskDtFolha)

                ProgramacaoLotacaoTemCriticas = True
                Exit Function

            ElseIf Not VB6Methods.IsDate6(mskDtFolha.FormattedText) Then
                SULibrary.modSULIB.supSMsgBox("Falta informar o Mês/Ano da folha.", 48)

                SULibrary.modSULIB.supVoltaCampo(mskDtFolha)

                ProgramacaoLotacaoTemCriticas = True
                Exit Function
            End If
        End If

        If mskDtInicioConcLot.Text = "" Then
            SULibrary.modSULIB.supSMsgBox("Falta informar a data de início de concessão.", 48)
            SULibrary.modSULIB.supVoltaCampo(optLotacao)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function
        ElseIf Not VB6Methods.IsDate6(mskDtInicioConcLot.FormattedText) Then
            SULibrary.modSULIB.supSMsgBox("Falta informar a data de início de concessão.", 48)
            SULibrary.modSULIB.supVoltaCampo(optLotacao)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function
        ElseIf Not VB6Methods.IsDate6(mskDtFimConcLot.FormattedText) Then
            SULibrary.modSULIB.supSMsgBox("Falta informar a data de fim de concessão.", 48)
            SULibrary.modSULIB.supVoltaCampo(optLotacao)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function
        ElseIf cboParcela.ListIndex < 1 Then
            SULibrary.modSULIB.supSMsgBox("Opção inválida para programação.", 48)
            SULibrary.modSULIB.supVoltaCampo(cboParcela)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function

        ElseIf VB6Methods.CDate6(mskDtInicioConcLot.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
            SULibrary.modSULIB.supSMsgBox("Data de início de férias menor que a data da folha.", 48)

            ProgramacaoLotacaoTemCriticas = True
            Exit Function
        End If


        ' With Sunday as first day, 1 is Sunday and 7 is Saturday; a weekend start only warns and
        ' does not block.
        If VB6Support.Weekday6(CDate(mskDtInicioConcLot.FormattedText), 1) = 1 Or VB6Support.Weekday6(CDate(mskDtInicioConcLot.FormattedText), 1) = 7 Then
            SULibrary.modSULIB.supSMsgBox("Data de início de Concessão não é um dia útil.", 48)
        End If

        ' With full transition in the start month checked, vacation plus bonus days must reach 30:
        ' for example 20 + 10 passes, while 20 + 9 = 29 blocks. Reaching the Else is the only way
        ' the function returns False.
        If chkinTransitarIntegMesInicio.Value = 1 AndAlso Val(mskDiasFeriasLot.Text) + Val(mskDiasAbonoLot.Text) < 30 Then
            SULibrary.modSULIB.supSMsgBox("Dias de férias + abono não deve ser menor que 30, para a opção Transitar Verbas de Férias Integral no Mês de Início", 48)
            ProgramacaoLotacaoTemCriticas = True
        Else
            ProgramacaoLotacaoTemCriticas = False
        End If

    End Function

End Class
