' Runs the grid of fixed movements, whose data lives in LocMovimento, a two-dimensional array
' addressed as (field, row) with rows counted from 1. The Fetch handler maps each grid column to
' an array field. ColumnChange fills defaults, checks duplicates and redirects the cursor after
' each move. KeyPress discards keys for locked columns and rows, and RowInsert and RowDelete hand
' the work to IncluiNovaLinha and excluilinha. The options optMatricula, optVerba and optValor
' select the mode, and a row whose field 14 is "Sim" is treated as locked by ColumnChange,
' RowDelete and KeyPress.
Imports SULibrary
Imports SUControls
Imports GP.Dominio
Imports VBLibrary

Partial Public Class clrMovimentoFixo
    Inherits SUControlador

    'Declaração de variáveis.

#Region "Controles"

    ''' <summary>
    ''' Read in ColumnChange: when neither optMatricula nor optVerba is set and this box has Value
    ''' 1, field 12 takes its situation from cboSituacao.
    ''' </summary>
    Public WithEvents chkSuspenso As SUControls.ISUCheckBox

#End Region

#Region "Move do XXX.VB para cá (clrMovimentoFixo.vb)"

    'Encontrei no arquivo XXX.VB
    Sub trgMovimento_ColumnChange()
        ' Each stage below can end the call with Exit Sub, so the order matters. The hidden key
        ' columns are redirected first and the Ato Legal columns skipped, then locked rows stop,
        ' and only after that do the sequence default, duplicate check, reference date, dismissal
        ' check and value column defaults run.
        Try
            ' Row 0 is never processed, because the array loops and the Fetch rows both start at
            ' 1.
            If trgMovimento.Rows = 0 Then Exit Sub

            If trgMovimento.RowIndex = 0 Then Exit Sub

            'Se for matricula e a coluna da Verba estiver nula, mando o valor "0"
            'para a coluna Verba. Estou fazendo isto para tirar a mensagem de
            ' nulo.
            If optMatricula.Value Then
                ' Column 9 shows field 6 (see Fetch), so an empty field 6 becomes "0" while the
                ' cursor is there in matricula mode.
                If trgMovimento.ColumnIndex = 9 And LocMovimento(6, trgMovimento.RowIndex) & "" = "" Then
                    LocMovimento(6, trgMovimento.RowIndex) = "0"
                End If
            End If

            'Alterando a coluna de POST-Fetch da Coluna Verba/Matricula
            'Se for verba ( Campo(1,anyRow) ) , Matricula (Campo(4,AnyRow) )
            If optMatricula.Value = True Then
                ' In matricula mode the row key is field 4, shown in column 5; otherwise it is
                ' field 1, shown in column 1. Until the key is non-zero, the cursor is sent back
                ' to the key column and nothing else runs.
                If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 5 '5 esta oculta
                    Exit Sub
                End If
            Else
                If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 1 '1 esta oculta
                    Exit Sub
                End If
            End If

            'Escondendo a coluna do Ato Legal
            If trgMovimento.ColumnIndex = 16 And Not locUtilizaAtoLegal Then
                ' With locUtilizaAtoLegal off, column 16 is skipped to 17. Column 16 holds no data
                ' of its own; Fetch only returns "" or a single space for it.
                trgMovimento.ColumnIndex = 17
            End If

            '-- Se a coluna é a primeira "Ato Legal" da opção Duplo Detalhe, pular para o próximo campo
            ' Para que possa obrigar a pesquisa por Ato Legal
            If trgMovimento.ColumnIndex = 16 Then
                ' Columns 16 and 22 are jumped over with a TAB keystroke, and KeyPress also
                ' discards typing in them.
                SendKeys("{TAB}", False)
                Exit Sub
            End If
            If trgMovimento.ColumnIndex = 22 Then
                SendKeys("{TAB}", False)
                Exit Sub
            End If

            'Quando altera não pode permitir alterar a coluna de Verba Origem
            If LocMovimento(14, trgMovimento.RowIndex) = "Sim" Then
                ' Rows marked "Sim" or "Mov" in field 14 (column 15) stop here, so none of the
                ' defaults or checks below change them.
                Exit Sub
            End If
            If LocMovimento(14, trgMovimento.RowIndex) = "Mov" Then
                Exit Sub
            End If

            'Sempre que preencher o campo da Matricula, preencher o campo seqüencia c/ 1
            If trgMovimento.ColumnIndex = 2 Then
                ' When the cursor reaches column 2, the sequence in field 2 defaults to "1" once
                ' field 1 is filled; while field 1 is empty, the cursor goes back to column 1.
                If LocMovimento(1, trgMovimento.RowIndex) <> "" Then
                    If LocMovimento(2, trgMovimento.RowIndex) & "" = "" Then
                        LocMovimento(2, trgMovimento.RowIndex) = "1"
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    End If
                Else
                    trgMovimento.ColumnIndex = 1
                End If
            End If

            'Verifica se existe valores iguais, se for variável
            If Not trgMovimento.ColumnIndex = 1 And Not trgMovimento.ColumnIndex = 2 Then
                'Evitando a pergunta sobre repetição de matricula ou contratos.
                If optVerba.Value = True Then
                    Dim i As Short
                    ' Verba mode only: scans every row for another one with the same fields 1 and
                    ' 2, ignoring rows marked "Sim". For example, if rows 3 and 5 both hold the
                    ' same fields 1 and 2 and row 5 is edited, the message is shown, row 5's field
                    ' 2 is cleared and the cursor goes to column 2.
                    For i = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                        If LocMovimento(1, i) = LocMovimento(1, trgMovimento.RowIndex) And LocMovimento(2, i) = LocMovimento(2, trgMovimento.RowIndex) And Not i = trgMovimento.RowIndex And LocMovimento(14, i) <> "Sim" Then
                            Call supSMsgBox("Matrícula/Contrato já informado!", vbExclamation)
                            LocMovimento(2, trgMovimento.RowIndex) = ""
                            trgMovimento.ColumnIndex = 2
                            Exit Sub
                        End If
                    Next
                End If
            End If

            'Se não for verba
            If (optVerba.Value = False) AndAlso IsNullOrEmpty(LocMovimento(7, trgMovimento.RowIndex)) Then
                ' The reference (field 7, column 7) is taken from mskDtMov when "01/" plus its
                ' text forms a valid date; otherwise it is glbDtRef formatted as mm/yyyy.
                If VB6Methods.IsDate6("01/" & mskDtMov.FormattedText) Then
                    LocMovimento(7, trgMovimento.RowIndex) = mskDtMov.FormattedText
                Else
                    LocMovimento(7, trgMovimento.RowIndex) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                End If
                trgMovimento.Refresh(0)
            End If

            ' locMsgDemitido is compared as the text "False". After the warning it is set to True,
            ' so later calls skip this check while it stays True. A non-empty dtRescisao from
            ' BuscaInformacaoFuncionario is what triggers the warning.
            If Not LoccdMatricula = 0 And LocMovimento(2, trgMovimento.RowIndex) <> 0 And Trim(locMsgDemitido) = "False" Then
                If BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(2, trgMovimento.RowIndex), "dtRescisao") <> "" Then
                    supSMsgBox("Funcionário demitido!", vbExclamation)
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                    locMsgDemitido = True
                    Exit Sub
                End If
            End If

            'Atualizando as variáveis sempre que alterar no grid
            'Adicionei a condição se alterar a coluna de valor, pois estava ficando
            'defasado ao incluir novas linhas e alterar os campos de valor.
            If trgMovimento.ColumnIndex = 9 Then
                ' The value-column defaults run only when field 1, with hyphens removed, converts
                ' to a non-zero integer and field 4 is positive.
                If CInt(Replace(LocMovimento(1, trgMovimento.RowIndex), "-", "")) <> 0 AndAlso CInt(LocMovimento(4, trgMovimento.RowIndex)) > 0 Then
                    If optMatricula.Value = True Then
                        If LocMovimento(10, trgMovimento.RowIndex) & "" = "" Then
                            ' Field 10 (column 11) is the month count that is later used to work
                            ' out the end date. It defaults to "999" in matricula mode. In valor
                            ' mode it takes a positive msknrOcorrencia, falling back to "999".
                            LocMovimento(10, trgMovimento.RowIndex) = "999"
                        End If
                    ElseIf optValor.Value = True Then
                        If Not msknrOcorrencia.Text = "" And Val(msknrOcorrencia.Text) > 0 Then
                            LocMovimento(10, trgMovimento.RowIndex) = msknrOcorrencia.Text
                        Else
                            LocMovimento(10, trgMovimento.RowIndex) = "999"
                        End If
                        'Preenchimento da coluna valor grid.
                        If Not txtValor.Text = "" And Val(txtValor.Text) > 0 Then
                            ' txtValor fills field 6 (column 9) and field 13 (column 8, previous
                            ' value) only while field 6 is still blank, so a typed value is not
                            ' overwritten.
                            If Trim(LocMovimento(6, trgMovimento.RowIndex)) = "" Then
                                LocMovimento(6, trgMovimento.RowIndex) = txtValor.Text
                                LocMovimento(13, trgMovimento.RowIndex) = txtValor.Text    'Valor anterior.
                            End If
                        End If
                    End If

                    'Preenchendo o grid para cada mudança de tecla pelo usuario...

                    If CInt(Replace(LocMovimento(1, trgMovimento.RowIndex), "-", "")) <> 0 And trgMovimento.ColumnIndex = 9 Then
                        ' A return of 0 from VerificaFuncAfastamento only shows a warning; the
                        ' steps below still run.
                        If VerificaFuncAfastamento(LoccdMatricula, LocMovimento(2, trgMovimento.RowIndex), glbDtRef, glbDtRef) = 0 Then
                            supSMsgBox("Funcionário afastado!", vbExclamation)
                            trgMovimento.Refresh(0)
                        End If
                    End If
                    ' Puts field 6 back into the current cell text after the defaults above.
                    trgMovimento.Text = LocMovimento(6, trgMovimento.RowIndex)
                    trgMovimento.Refresh(0)

                    'Passando o valor da referência quando estiver em branco.
                    If Not optVerba.Value = True Then
                        If Trim(LocMovimento(7, trgMovimento.RowIndex)) = "" Then
                            If VB6Methods.IsDate6("01/" & mskDtMov.FormattedText) Then
                                LocMovimento(7, trgMovimento.RowIndex) = mskDtMov.FormattedText
                            Else
                                LocMovimento(7, trgMovimento.RowIndex) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                            End If
                            trgMovimento.Refresh(0)
                        End If
                    End If

                    'Colocando a Data de Início
                    If Not VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) Then 'Alteracao
                        ' The start date (field 8, column 10) is filled only when it is not
                        ' already a date, using the first day of mskDtMov's month. Otherwise it
                        ' uses glbDtRef, moved one month ahead when both
                        ' VerificaDataMovimentoFolha and VerificaCalculoFechado(0, 9) return true.
                        If VB6Methods.IsDate6("01/" & mskDtMov.FormattedText) Then
                            LocMovimento(8, trgMovimento.RowIndex) = "01/" & mskDtMov.FormattedText
                        Else
                            LocMovimento(8, trgMovimento.RowIndex) = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                            If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
                                If VerificaCalculoFechado(0, 9) Then
                                    LocMovimento(8, trgMovimento.RowIndex) = VB6VariantMethods.DateAdd6("m", 1, glbDtRef)
                                End If
                            End If
                        End If

                        'Colocando a Data de Fim
                        'Bug #781
                        LocMovimento(9, trgMovimento.RowIndex) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CShort(LocMovimento(10, trgMovimento.RowIndex)), LocMovimento(8, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
                        ' The end date is the start plus field 10 months, minus one day. For
                        ' example, a start on the 1st of a month with field 10 = 12 gives the last
                        ' day of the eleventh month after it.
                        LocMovimento(9, trgMovimento.RowIndex) = VB6VariantMethods.DateAdd6("d", -1, LocMovimento(9, trgMovimento.RowIndex))
                    End If

                    'Se a verba estiver cadastrada tipo "Verba Destino", mudar o Cd para Inc.
                    If BuscaDescricao("VinculoEmpregaticioVerba", LocMovimento(4, trgMovimento.RowIndex), "cdVerbaDestino", "cdVerbaOrigem", "") <> "" Then
                        ' Field 12 (column 14) becomes "I" when BuscaDescricao finds field 4's
                        ' verba in VinculoEmpregaticioVerba. Otherwise it is "N" in matricula mode
                        ' (only if blank), or the cboSituacao situation with "N" as fallback in
                        ' verba mode or when chkSuspenso is checked.
                        LocMovimento(12, trgMovimento.RowIndex) = "I"
                    Else
                        If optMatricula.Value = True Then
                            If Trim(LocMovimento(12, trgMovimento.RowIndex)) = "" Then
                                LocMovimento(12, trgMovimento.RowIndex) = "N"
                            End If
                        ElseIf optVerba.Value = True Then
                            LocMovimento(12, trgMovimento.RowIndex) = If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))
                        ElseIf chkSuspenso.Value = 1 Then
                            LocMovimento(12, trgMovimento.RowIndex) = If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))
                        End If
                    End If
                    ' The cursor is always put back on the value column once the defaults are
                    ' applied.
                    trgMovimento.ColumnIndex = 9
                End If
            End If

        Catch ex As Exception
            ' Field changes made before the error remain in LocMovimento.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

''' <summary>
''' Grid columns do not match field numbers one to one. For example, column 4 reads field 25, column
''' 5 field 4, column 8 field 13, column 9 field 6, and columns 10/11/12 read fields 8/10/9. A
''' column outside 1 to 22 leaves Value unchanged.
''' </summary>
Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgMovimento.Fetch
        Try
            Select Case Col
                Case 1
                    Value = LocMovimento(1, Row)
                Case 2
                    Value = LocMovimento(2, Row)
                Case 3
                    Value = LocMovimento(3, Row)
                Case 4
                    Value = LocMovimento(25, Row)
                Case 5
                    Value = LocMovimento(4, Row)
                Case 6
                    Value = Trim(LocMovimento(5, Row))
                Case 7
                    Value = Trim(LocMovimento(7, Row))
                Case 8
                    Value = LocMovimento(13, Row)
                Case 9
                    Value = LocMovimento(6, Row)
                Case 10
                    Value = LocMovimento(8, Row)
                Case 11
                    Value = LocMovimento(10, Row)
                Case 12
                    Value = LocMovimento(9, Row)
                Case 13
                    Value = LocMovimento(11, Row)
                Case 14
                    Value = LocMovimento(12, Row)
                Case 15
                    Value = LocMovimento(14, Row)
                Case 16
                    ' Columns 16 and 22 return "" while the row has no key (field 4 in matricula
                    ' mode, field 1 otherwise), and a single space once it does. For column 16,
                    ' the space also requires locUtilizaAtoLegal to be non-zero.
                    If optMatricula.Value Then
                        If Val(LocMovimento(4, Row)) = 0 Then
                            Value = ""
                        Else
                            Value = If(locUtilizaAtoLegal <> 0, " ", "")
                        End If
                    Else
                        If Val(LocMovimento(1, Row)) = 0 Then
                            Value = ""
                        Else
                            Value = If(locUtilizaAtoLegal <> 0, " ", "")
                        End If
                    End If
                Case 17
                    Value = Trim(LocMovimento(22, Row))
                Case 18
                    Value = Trim(LocMovimento(23, Row))
                Case 19
                    Value = Trim(LocMovimento(24, Row))
                Case 20
                    Value = Trim(LocMovimento(26, Row))
                Case 21
                    Value = Trim(LocMovimento(27, Row))
                Case 22
                    If optMatricula.Value Then
                        If Val(LocMovimento(4, Row)) = 0 Then
                            Value = ""
                        Else
                            Value = " "
                        End If
                    Else
                        If Val(LocMovimento(1, Row)) = 0 Then
                            Value = ""
                        Else
                            Value = " "
                        End If
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    Sub trgMovimento_RowInsert(ByVal Row As Integer)

        Try
            ' The inserted row number is not used; IncluiNovaLinha decides where the new row goes.
            Call IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Sub trgMovimento_RowDelete(ByVal Row As Integer)
        Try
            ' Only rows from 1 to the upper bound of LocMovimento's second dimension are handled.
            If Row = 0 Or Row > VB6ArrayMethods.UBound6(LocMovimento, 2) Then Exit Sub

            'Apresentando a mensagem do tipo de processo
            If fugidVerbaMovimentoGerado(Val(LocMovimento(4, Row))) Then
                ' Deletion is refused when fugidVerbaMovimentoGerado is true for the row's verba
                ' in field 4.
                supSMsgBox("A verba está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser excluída.", vbExclamation)
                Exit Sub
            End If

            ' This check and the ones after it read the grid's current RowIndex, while the checks
            ' above use the Row argument.
            If sbbButtonBar.Buttons("Exclui").Enabled = False Then Exit Sub

            If LocMovimento(14, trgMovimento.RowIndex) = "Sim" Then
                Exit Sub
            End If
            'Verifica se esta dentro da data de movimento da folha.
            If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) Then
                ' When VerificaDataMovimentoFolha accepts the row's start and end dates,
                ' LocAlterouGrid is set to -1 before excluilinha runs.
                If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                    LocAlterouGrid = -1
                End If
            End If

            Call excluilinha()

        Catch ex As Exception
            ' Unlike the other handlers, errors here are shown as a translated critical message
            ' instead of going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub
    Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Setting KeyAscii to 0 discards the key. Because And binds tighter than Or, every key
            ' in column 2 is discarded, and column 1 is blocked only in valor mode with chkGera or
            ' chkSubstitui checked.
            If optValor.Value = True And (chkGera.Value = CheckBoxConstants.vbChecked Or chkSubstitui.Value = CheckBoxConstants.vbChecked) And trgMovimento.ColumnIndex = 1 Or trgMovimento.ColumnIndex = 2 Then
                KeyAscii = 0
                Exit Sub
            End If

            ' Columns 17 to 20 (fields 22, 23, 24 and 26) take no typing. No Exit follows, so the
            ' later steps still run with KeyAscii at 0.
            If trgMovimento.ColumnIndex = 17 Or trgMovimento.ColumnIndex = 18 Or trgMovimento.ColumnIndex = 19 Or trgMovimento.ColumnIndex = 20 Then
                KeyAscii = 0
            End If

            If trgMovimento.Rows = 0 Then Exit Sub

            ' Locked rows discard the key and move on with TAB, matching the early exit in
            ' ColumnChange.
            If LocMovimento(14, trgMovimento.RowIndex) = "Sim" Then
                KeyAscii = 0
                SendKeys("{TAB}", False)
                Exit Sub
            Else
                ' supTGKeyPress sees the key before the Ato Legal columns are blocked below.
                supTGKeyPress(trgMovimento, KeyAscii)
            End If

            'Escondendo a coluna do Ato Legal
            If trgMovimento.ColumnIndex = 16 Or trgMovimento.ColumnIndex = 22 Then
                KeyAscii = 0
                Exit Sub
            End If

            If trgMovimento.ColumnIndex = 10 Or trgMovimento.ColumnIndex = 11 Or trgMovimento.ColumnIndex = 12 Then
                ' For the two verba codes listed, the start, months and end columns (10 to 12)
                ' cannot be typed into.
                If LocMovimento(4, trgMovimento.RowIndex) = 1039 Or LocMovimento(4, trgMovimento.RowIndex) = 1042 Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same LocAlterouGrid flag as RowDelete when the row's dates pass
    ''' VerificaDataMovimentoFolha.
    ''' </summary>
    Private Sub trgMovimento_EnterEdit()
        Try
            'Verifica se esta dentro da data de movimento da folha.
            If VB6Methods.IsDate6(LocMovimento(8, trgMovimento.RowIndex)) Then
                If VerificaDataMovimentoFolha(LocMovimento(8, trgMovimento.RowIndex), LocMovimento(9, trgMovimento.RowIndex)) Then
                    LocAlterouGrid = -1
                End If
            End If
            If LocMovimento(14, trgMovimento.RowIndex) = "Sim" Or LocMovimento(14, trgMovimento.RowIndex) = "Mov" Then
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    Sub trgMovimento_Leave()
        Try
            ' On leaving the grid, supValidaCampo runs against the whole grid control.
            supValidaCampo(trgMovimento)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

#End Region

End Class
