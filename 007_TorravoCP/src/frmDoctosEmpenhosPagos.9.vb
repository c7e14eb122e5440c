' Lets the user pick a managing unit, a month and a date range and print a report of paid
' commitment documents for one or more document types chosen by checkboxes. The month field and
' its spinner fill the start and end date fields with the first and last day of that month in the
' movement year. The start and end fields can also be set by typing or from the calendar popup.
' Leave handlers validate each field into the form-level variables locdtInicial and locdtFinal,
' and the print handler validates them again before using them. Limpa resets everything to the
' movement month and the user's permitted unit.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Dominio
Imports System.Math
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods


Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Opens the unit lookup over all group types, filling mskcdUG with the chosen code.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' glbcdUGArgumento is set before the permission check, so it holds the typed code even
        ' when the unit is then rejected. A permission of 9999 lets the user pick any unit; any
        ' other value must equal the typed code.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

            glbcdUGArgumento = Val(mskcdUG.Text)

            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation + vbOKOnly)
                    supVoltaCampo(mskcdUG)
                End If
            End If

        End If

    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskDtFinal.ButtonClick

        ' The calendar is seeded with the movement date and opened modally; the chosen value comes
        ' back through glbDtCalendario once it closes.
        glbDtCalendario = VariaveisGlobais.glbDtMovimento

        ' Places the popup beside the field, using the field and form positions plus fixed
        ' offsets.
        glbTopCalendario = mskDtFinal.Top + Top + 1260
        glbLeftCalendario = (mskDtFinal.Left + mskDtFinal.Width + Left) + 270

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If


        CPGeral.frmCalendario.Show(VBRUN.FormShowConstants.vbModal)

        ' Only a valid date is copied back, so the field keeps its text when the calendar returns
        ' none.
        If IsDate6(glbDtCalendario) Then
            mskDtFinal.Text = CStr(glbDtCalendario)
        End If


    End Sub
    Private Sub mskdtFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtFinal.KeyDown

    End Sub
    Private Sub mskDtFinal_Leave() Handles mskDtFinal.Leave

        If supValidaCampo(mskDtFinal) Then
            If supCampoPreenchido(mskDtFinal) Then

                ' supValidaData stores the parsed value in locdtFinal. The order check compares it
                ' with locdtInicial, which comes from the start field's Leave handler or from an
                ' earlier print. A negative day difference means the end date is before the start
                ' date.
                If Not supValidaData(mskDtFinal, locdtFinal) Then
                    supVoltaCampo(mskDtFinal)
                Else
                    If DateDiff6("d", locdtInicial, locdtFinal) < 0 Then
                        supSMsgBox("M1696 - Data Inicial maior que a Data Final!", vbExclamation)
                        supVoltaCampo(mskDtFinal)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        ' Same popup flow as the end date button, applied to the start date field.
        glbDtCalendario = VariaveisGlobais.glbDtMovimento

        glbTopCalendario = mskdtInicial.Top + Top + 1260
        glbLeftCalendario = (mskdtInicial.Left + mskdtInicial.Width + Left) + 270

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If


        CPGeral.frmCalendario.Show(VBRUN.FormShowConstants.vbModal)

        If IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = CStr(glbDtCalendario)
        End If

    End Sub
    Private Sub mskdtInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicial.KeyDown

    End Sub
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then
                ' Fills locdtInicial, which the end date check and the print handler both read.
                If Not supValidaData(mskdtInicial, locdtInicial) Then
                    supVoltaCampo(mskdtInicial)
                End If
            End If
        End If

    End Sub
    Private Sub mskdtMes_Leave() Handles mskDtMes.Leave

        If supValidaCampo(mskDtMes) Then
            If supCampoPreenchido(mskDtMes) Then
                ' Months outside 1 to 12 are rejected and focus goes back to the field.
                If Val(mskDtMes.Text) < 1 Or Val(mskDtMes.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskDtMes)
                Else
                    lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(VariaveisGlobais.glbDtMovimento))

                    locExercicio = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))

                    ' Start is day 01 of the chosen month in the movement year. For month 04, the
                    ' end date is found by taking 01/04, adding one month to get 01/05, and
                    ' subtracting one day to get day 30, which gives 30/04.
                    mskdtInicial.Text = Format6(1, "00") & "/" & Format6(Val(mskDtMes.Text), "00") & "/" & Format6(Year(VariaveisGlobais.glbDtMovimento), "0000")
                    mskDtFinal.Text = CStr(CDate6(Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, Format6(1, "00") & "/" & Format6(Val(mskDtMes.Text), "00") & "/" & Format6(Year(VariaveisGlobais.glbDtMovimento), "0000")))), "00") & "/" & Format6(Val(mskDtMes.Text), "00") & "/" & Format6(Year(VariaveisGlobais.glbDtMovimento), "0000")))
                End If
            End If
        End If

    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim lidcdUnidadeGestora As Integer


        ' Val on an empty or non-numeric unit text gives 0.
        lidcdUnidadeGestora = Val(mskcdUG.Text)

        ' Each field must be filled and valid before the next is checked. If the month is empty,
        ' nothing happens and no message is shown.
        If supCampoPreenchido(mskDtMes) Then
            If supCampoPreenchido(mskdtInicial) Then
                If Not supValidaData(mskdtInicial, locdtInicial) Then
                    supVoltaCampo(mskdtInicial)
                Else
                    If supCampoPreenchido(mskDtFinal) Then
                        If Not supValidaData(mskDtFinal, locdtFinal) Then
                            supVoltaCampo(mskDtFinal)
                        Else
                            ' The period label is built before the dates are reformatted, so it
                            ' keeps the typed dd/mm format.
                            locPeriodo.Value = "De: " & locdtInicial & "  a: " & locdtFinal

                            ' From here on, locdtInicial and locdtFinal hold month-first strings,
                            ' which the log text converts back to dd/mm/yyyy.
                            locdtInicial = Format6(locdtInicial, "mm/dd/yyyy")
                            locdtFinal = Format6(locdtFinal, "mm/dd/yyyy")


                            If chkListaNotaFiscal.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkListaRecibo.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkListaBilhetePassagem.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkListaDiarias.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkListaFolhaPagamento.Value = VBRUN.CheckBoxConstants.vbUnchecked And chkListaDoctosDiversos.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                                supSMsgBox("M1697 - Nenhuma opção escolhida!", vbExclamation)
                                supVoltaCampo(chkListaNotaFiscal)
                            Else
                                ' The button is re-enabled only by Limpa, so it stays disabled
                                ' after this print, including when logging fails.
                                sbbButtonBar.ButtonEnabled("Imprime") = False

                                glbFuncao = Caption
                                glbServico = "Relatório: mês " & mskDtMes.Text & ", data " + Format6(locdtInicial, "dd/mm/yyyy") & " a " + Format6(locdtFinal, "dd/mm/yyyy")

                                ' Printing runs only if the query log entry is recorded.
                                If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

                                    ' The report configuration is read from a different ODBC
                                    ' connection depending on the entry system.
                                    If SISTEMA_ENTRADA = "IAcetil" Then
                                        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
                                    Else
                                        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
                                    End If

                                    ''Inicialização da Impressão
                                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                                    ' Counts the checked options. With more than one, a single
                                    ' shared report is opened here and closed after all sections
                                    ' print. With exactly one, these shared steps are skipped.
                                    locNrOpcoesEscolhidas = 0

                                    If chkListaNotaFiscal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        locNrOpcoesEscolhidas += 1
                                    End If

                                    If chkListaRecibo.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        locNrOpcoesEscolhidas += 1
                                    End If

                                    If chkListaBilhetePassagem.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        locNrOpcoesEscolhidas += 1
                                    End If

                                    If chkListaFolhaPagamento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        locNrOpcoesEscolhidas += 1
                                    End If

                                    If chkListaDiarias.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        locNrOpcoesEscolhidas += 1
                                    End If


                                    If chkListaDoctosDiversos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        locNrOpcoesEscolhidas += 1
                                    End If

                                    ' Names the shared report after the first checked type in this
                                    ' order. Diversos is not in the chain, but with two or more
                                    ' options at least one of the other five must be checked, so a
                                    ' name is always set.
                                    If locNrOpcoesEscolhidas > 1 Then
                                        If chkListaNotaFiscal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                            locNomeRelatorio = "Nota Fiscal"
                                        ElseIf chkListaRecibo.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                            locNomeRelatorio = "Recibo"
                                        ElseIf chkListaBilhetePassagem.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                            locNomeRelatorio = "Bilhete de Passagem"
                                        ElseIf chkListaFolhaPagamento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                            locNomeRelatorio = "Folha de Pagamento"
                                        ElseIf chkListaDiarias.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                            locNomeRelatorio = "Diárias"
                                        End If

                                        ' If the shared report cannot be initialized, all printing
                                        ' is skipped and the form is not cleared.
                                        If Not FunInicializarRelatorio(lidcdUnidadeGestora) Then
                                            GoTo SaidaImprimir
                                        End If
                                    End If

                                    'Impressão do Relatório Contábil não Padrão
                                    If chkListaNotaFiscal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        ' Each checked type prints its own section in this fixed
                                        ' order, whatever order the boxes were ticked in.
                                        ImprimeNotaFiscal()
                                    End If

                                    If chkListaRecibo.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        ImprimeRecibo()
                                    End If

                                    If chkListaBilhetePassagem.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        ImprimeBilhetePassagem()
                                    End If

                                    If chkListaFolhaPagamento.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        ImprimeFolhaPagamento()
                                    End If

                                    If chkListaDiarias.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        ImprimeDiarias()
                                    End If

                                    If chkListaDoctosDiversos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                                        imprimeDiversos()
                                    End If

                                    If locNrOpcoesEscolhidas > 1 Then
                                        CDate6(mskdtInicial.Text)
                                        CDate6(mskDtFinal.Text)

                                        ' The extra report information uses the raw text of the
                                        ' date fields, not the reformatted variables. When the
                                        ' call returns False, the closing comment is printed in
                                        ' its place.
                                        If Not modImpressaoRelatorios.fugImprimeInformacaoAdicionalRelatorio(lidcdUnidadeGestora, loccdRelatorio, enuTipoSaidaRelatorio.Impressora, CType(mskdtInicial.Text, Date), CType(mskDtFinal.Text, Date), 0, 0, Nothing, 0, CType(1, SULibrary.enuOrientacao), False, 0, 0, #12/30/1899#) Then
                                            ImprimeComentarioFinal()
                                        End If

                                        ' Footer and finalization run once for the combined
                                        ' report.
                                        modImpressaoRelatorios.ImprimeRodapeRelatorioRel()
                                        supFinalizaRelatorio()
                                    End If

                                    ''Finaliza a impressão
                                    supLimpaForm(Me)

SaidaImprimir:
                                End If

                            End If

                        End If
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Resets the month to the movement month and sets the start and end dates to its first and
    ''' last day, the same way the month Leave handler does.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskDtMes.Text = CStr(Month(VariaveisGlobais.glbDtMovimento))
        mskdtInicial.Text = Format6(1, "00") & "/" & Format6(Month(VariaveisGlobais.glbDtMovimento), "00") & "/" & Format6(Year(VariaveisGlobais.glbDtMovimento), "0000")
        mskDtFinal.Text = CStr(CDate6(Format6(Day(DateAdd6("d", -1, DateAdd6("m", 1, Format6(1, "00") & "/" & Format6(Month(VariaveisGlobais.glbDtMovimento), "00") & "/" & Format6(Year(VariaveisGlobais.glbDtMovimento), "0000")))), "00") & "/" & Format6(Month(VariaveisGlobais.glbDtMovimento), "00") & "/" & Format6(Year(VariaveisGlobais.glbDtMovimento), "0000")))
        lblDsMesExtenso.Caption = ""

        ' Report code 300 selects the configuration loaded at print time.
        loccdRelatorio = 300
        locdsTitulo1 = "Documentos de Empenhos Pagos"
        locdsTitulo2 = ""

        ' Users with permission 9999 default to their creation unit; other users are given their
        ' permitted unit.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loads the group record for the default unit so later lookups and validation start from
        ' it.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        sbbButtonBar.ButtonEnabled("Imprime") = True

        chkListaNotaFiscal.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkListaRecibo.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkListaBilhetePassagem.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkListaDiarias.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkListaFolhaPagamento.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkListaDoctosDiversos.Value = VBRUN.CheckBoxConstants.vbUnchecked

        supVoltaCampo(mskcdUG)


    End Sub
    ''' <summary>
    ''' Only the "Configura" event is handled. Any exception it raises is shown as a translated
    ''' error message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Going down, values above 12 snap to 12 and month 1 stays at 1. Only the label is
        ' refreshed; the start and end dates are left unchanged.
        If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        ElseIf Val(mskDtMes.Text) > 1 Then
            mskDtMes.Text = CStr(Val(mskDtMes.Text) - 1)
        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(VariaveisGlobais.glbDtMovimento))

    End Sub
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Going up, the value increases only below 12, and anything still above 12 is then clamped
        ' to 12.
        If Val(mskDtMes.Text) < 12 Then
            mskDtMes.Text = CStr(Val(mskDtMes.Text) + 1)
        End If

        If Val(mskDtMes.Text) > 12 Then
            mskDtMes.Text = "12"
        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(VariaveisGlobais.glbDtMovimento))

    End Sub

End Class
