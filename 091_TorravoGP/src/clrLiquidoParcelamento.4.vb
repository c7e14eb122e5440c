' Handles the save, print and clear actions of the button bar for a form that edits "Liquido"
' entries, either for one matrícula or for a list of rows under a payment-date range. In value
' mode, saving hands off to GravaSeleciona. In the other mode it first writes audit log lines by
' comparing ArrayAnterior (rows as first loaded) with LocMovimento (rows as edited). It then runs
' DELETE and INSERT statements against Liquido between supBeginTrans and supCommitTrans. Printing
' fills in a default date range and either runs cmdOK_Click or switches to the print panel, and
' clearing resets the form and the grid.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador


#Region "Button Bar"

    ''' <summary>
    ''' Checks run in order before any database work: calculation type chosen, CalculoFechado for
    ''' the first day of the reference month, then at least one filled row in the grid of the active
    ''' mode. Each failing check shows a message and leaves without changes.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        'VERIFICA SE O CÁLCULO NÃO FOI FECHADO
        If Not supCampoPreenchido(cboTipoCalculo) Then
            supSMsgBox("Falta informar tipo cálculo!", 48)
            Exit Sub
        End If
        If Not CalculoFechado("01/" & mskDtRef.FormattedText, locTipoCalculo) Then Exit Sub
        If optValor.Value = True Then
            ' A grid with a single row whose first column is blank counts as having no entries.
            If trgDataControl.Rows = 1 And trgDataControl.ColumnText(1) = "" Then
                supSMsgBox("Falta informar Lançamento!", 48)
                supVoltaCampo(trgDataControl)
                Exit Sub
            End If
        Else
            If trgMovimento.Rows = 1 And trgMovimento.ColumnText(1) = "" Then
                supSMsgBox("Falta informar Lançamento!", 48)
                Exit Sub
            End If
        End If

        ' Value mode ends here in GravaSeleciona; everything below applies only to the movement
        ' grid.
        If optValor.Value = True Then
            GravaSeleciona()
        Else

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Leaves the sub before supBeginTrans when supVerificaAutorizacao returns False.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub


            supBeginTrans()

            Dim Encontrou As Short
            Dim i As Short
            Dim j As Short
            Encontrou = 0
            ' Deletion logging only happens in matrícula mode. Each earlier row is matched against
            ' the edited rows on campo1, campo2, campo7 and campo9. A row with no match keeps
            ' Encontrou = 3 and is logged as "EXC".
            If optMatricula.Value Then
                For j = 1 To UBound6(ArrayAnterior, 1)
                    Encontrou = 3
                    For i = 1 To UBound6(LocMovimento, 1)
                        If ArrayAnterior(j).campo1 = LocMovimento(i).campo1 And ArrayAnterior(j).campo2 = LocMovimento(i).campo2 And ArrayAnterior(j).campo7 = LocMovimento(i).campo7 And ArrayAnterior(j).campo9 = LocMovimento(i).campo9 Then
                            Encontrou = 0
                            Exit For
                        End If
                    Next i
                    If Encontrou = 3 Then
                        locDescricaoLog = "EXC MOVIMENTO VARIAVEL- Matrícula:" & ArrayAnterior(j).campo1
                        locDescricaoLog &= " ;Contrato:" & ArrayAnterior(j).campo2
                        locDescricaoLog &= " ;Verba:" & ArrayAnterior(j).campo7 & " - " & ArrayAnterior(j).campo8
                        locDescricaoLog &= " ;Retificação:" & ArrayAnterior(j).campo9
                        locDescricaoLog &= " ;Valor:" & ArrayAnterior(j).campo10
                        locDescricaoLog &= " ;Integração:" & ArrayAnterior(j).campo5

                        supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    End If
                Next j
            End If
            For i = 1 To UBound6(LocMovimento, 1)

                If optMatricula.Value = True Then
                    If LocMovimento(i).campo1 = "" Or LocMovimento(i).campo7 = "" Then GoTo proximo
                Else
                    If LocMovimento(i).campo1 = "" Then GoTo proximo
                End If
                ' Encontrou codes for this edited row: 1 means no earlier row matches on the four
                ' key fields ("INC"), 0 means a match with an equal campo10, and 2 means a match
                ' whose campo10 differs ("ALT"). Earlier rows marked "Sim" or "Mov" in campo14 are
                ' never taken as a match.
                Encontrou = 1
                For j = 1 To UBound6(ArrayAnterior, 1)
                    If ArrayAnterior(j).campo14 = "Sim" Or ArrayAnterior(j).campo14 = "Mov" Then GoTo prox
                    If ArrayAnterior(j).campo1 = LocMovimento(i).campo1 And ArrayAnterior(j).campo2 = LocMovimento(i).campo2 And ArrayAnterior(j).campo7 = LocMovimento(i).campo7 And ArrayAnterior(j).campo9 = LocMovimento(i).campo9 Then
                        Encontrou = 0
                        If ArrayAnterior(j).campo10 <> LocMovimento(i).campo10 Then Encontrou = 2
                        Exit For
                    End If
                Next j

                If Encontrou = 1 Then
                    locDescricaoLog = "INC MOVIMENTO VARIAVEL- Matrícula:" & LocMovimento(i).campo1
                    locDescricaoLog &= " ;Contrato:" & LocMovimento(i).campo2
                    locDescricaoLog &= " ;Verba:" & LocMovimento(i).campo7 & " - " & LocMovimento(i).campo8
                    locDescricaoLog &= " ;Retificação:" & LocMovimento(i).campo9
                    locDescricaoLog &= " ;Valor:" & LocMovimento(i).campo10
                    locDescricaoLog &= " ;Integração:" & LocMovimento(i).campo5

                    If supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) = False Then
                    End If
                ElseIf Encontrou = 2 Then
                    ' The ALT line is built from the earlier row at index j, where the inner loop
                    ' stopped, so it records the value as it was before the edit.
                    locDescricaoLog = "ALT MOVIMENTO VARIAVEL- Matrícula:" & ArrayAnterior(j).campo1
                    locDescricaoLog &= " ;Contrato:" & ArrayAnterior(j).campo2
                    locDescricaoLog &= " ;Verba:" & ArrayAnterior(j).campo7 & " - " & ArrayAnterior(j).campo8
                    locDescricaoLog &= " ;Retificação:" & ArrayAnterior(j).campo9
                    locDescricaoLog &= " ;Valor:" & ArrayAnterior(j).campo10
                    locDescricaoLog &= " ;Integração:" & ArrayAnterior(j).campo5

                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                End If

' Both labels sit on the loop's Next, so a GoTo to either one moves on to the next edited row.
prox:
proximo:
            Next i

            ' From here on, any runtime error jumps to PerdeuTheHand. The logging above runs
            ' before this handler is set.
            On Error GoTo PerdeuTheHand

            If optMatricula.Value = True Then
                'EXCLUI O MOVIMENTO ANTERIOR
                If InStr(txtCdMatricula.Text, "-") <> 0 Then
                    ' A matrícula containing "-" loses its second-to-last character. For example
                    ' "1234-5" becomes "1234" & "5" = "12345", the digits-only form used in the
                    ' SQL.
                    LoccdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
                Else
                    LoccdMatricula = txtCdMatricula.Text
                End If

                ' Removes every existing inLiquido = 1 row for this matrícula, contract,
                ' calculation type and competence month whose tpPensao is in dsLiquido. The
                ' sqHabilitacao filter is added only when the type is not 3. The loop below then
                ' reinserts the rows.
                glbSQL = "DELETE from Liquido where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL & " and TpCalculo = " & locTipoCalculo
                If locTipoCalculo <> 3 Then glbSQL = glbSQL & " and sqHabilitacao = " & CInt(cboSqHabilitacao.Text)
                glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"
                ' The date is built as day 01 of the reference month and formatted month-first
                ' inside # delimiters, the date-literal form the SQL text uses.
                glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and inLiquido = 1"
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo PerdeuTheHand
                ' Insertion starts at index 2 and stops at the first row with a blank campo5. Rows
                ' whose campo7 is blank or zero are skipped, so no zero-value parcel is stored.
                For i = 2 To UBound6(LocMovimento, 1)
                    If LocMovimento(i).campo5 = "" Then Exit For
                    If Trim(LocMovimento(i).campo7) = "" Then GoTo Plane24
                    If CDbl(LocMovimento(i).campo7) = 0 Then GoTo Plane24 'se o valor for zero, não salve no banco de dados
                    glbSQL = "INSERT INTO Liquido ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "tpPensao, "
                    glbSQL = glbSQL & "cdBeneficiario, "
                    glbSQL = glbSQL & "DtCompetencia, "
                    glbSQL = glbSQL & "TpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "dtPagamento, "
                    glbSQL = glbSQL & "inLiquido, "
                    glbSQL = glbSQL & "cdCriterio, "
                    glbSQL = glbSQL & "vlParcela, "
                    glbSQL = glbSQL & "inPago) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & CStr(LoccdMatricula)
                    glbSQL = glbSQL & ", " & CShort(mskSqContrato.Text)
                    glbSQL = glbSQL & ", " & Val(LocMovimento(i).campo13)
                    ' Val of a blank or non-numeric beneficiary field gives 0, so 0 is written in
                    ' that case.
                    glbSQL = glbSQL & ", " & IIf(Val(mskCdBeneficiario.Text) = 0, 0, Val(mskCdBeneficiario.Text))
                    glbSQL = glbSQL & ", #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & locTipoCalculo
                    glbSQL = glbSQL & ", " & CInt(cboSqHabilitacao.Text)
                    ' In matrícula mode the payment date comes from each row's campo9. In the
                    ' other mode it comes from the single mskDataPagtoParcelado field.
                    glbSQL = glbSQL & ", #" & Format6(LocMovimento(i).campo9, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", 1"
                    glbSQL = glbSQL & ", " & CShort(LocMovimento(i).campo5)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(LocMovimento(i).campo7))
                    ' An inPago value that is blank after trimming becomes "N". The text is passed
                    ' through supDuplicaAspas and wrapped in double quotes.
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas(IIf(Trim(LocMovimento(i).campo10) = "", "N", Trim(LocMovimento(i).campo10))) & """"
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo PerdeuTheHand
Plane24:
                Next i
            Else
                ' List mode deletes and reinserts one row at a time. Processing stops at the first
                ' blank campo1, and rows flagged "S" in campo11 or with a blank or zero campo7 are
                ' skipped. Contract, sqHabilitacao and beneficiary come from each row rather than
                ' from the header fields.
                For i = 1 To UBound6(LocMovimento, 1)
                    If LocMovimento(i).campo1 = "" Then Exit For
                    If LocMovimento(i).campo11 = "S" Then GoTo Plane23 'não pega registro do parcelamento
                    If Trim(LocMovimento(i).campo7) = "" Then GoTo Plane23
                    If CDbl(LocMovimento(i).campo7) = 0 Then GoTo Plane23 'se o valor for zero, não salve no banco de dados

                    'EXCLUI O MOVIMENTO ANTERIOR
                    glbSQL = "DELETE from Liquido where "
                    If InStr(LocMovimento(i).campo1, "-") <> 0 Then
                        LoccdMatricula = Mid(LocMovimento(i).campo1, 1, Len6(LocMovimento(i).campo1) - 2) & Mid(LocMovimento(i).campo1, Len6(LocMovimento(i).campo1), 1)
                    Else
                        LoccdMatricula = LocMovimento(i).campo1
                    End If

                    glbSQL = glbSQL & " CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(i).campo2)
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND TpCalculo = " & locTipoCalculo
                    glbSQL = glbSQL & " AND sqHabilitacao = " & CInt(LocMovimento(i).campo15)
                    ' Unlike matrícula mode, the delete here is limited to rows whose dtPagamento
                    ' lies between the two payment-date fields, both ends included.
                    glbSQL = glbSQL & " and dtPagamento between #" & Format6(mskDataPagamento.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and inLiquido = 1"
                    glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo PerdeuTheHand


                    glbSQL = "INSERT INTO Liquido ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "tpPensao, "
                    glbSQL = glbSQL & "cdBeneficiario, "
                    glbSQL = glbSQL & "DtCompetencia, "
                    glbSQL = glbSQL & "TpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "dtPagamento, "
                    glbSQL = glbSQL & "inLiquido, "
                    glbSQL = glbSQL & "cdCriterio, "
                    glbSQL = glbSQL & "vlParcela, "
                    glbSQL = glbSQL & "inPago) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & CStr(LoccdMatricula)
                    glbSQL = glbSQL & ", " & CShort(LocMovimento(i).campo2)
                    glbSQL = glbSQL & ", " & Val(LocMovimento(i).campo13)
                    glbSQL = glbSQL & ", " & IIf(Val(LocMovimento(i).campo12) = 0, 0, Val(LocMovimento(i).campo12))
                    glbSQL = glbSQL & ", #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & locTipoCalculo
                    glbSQL = glbSQL & ", " & CInt(LocMovimento(i).campo15)
                    glbSQL = glbSQL & ", #" & Format6(mskDataPagtoParcelado.Text, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", 1"
                    glbSQL = glbSQL & ", " & CShort(LocMovimento(i).campo5)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(LocMovimento(i).campo7))
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas(IIf(Trim(LocMovimento(i).campo10) = "", "N", Trim(LocMovimento(i).campo10))) & """"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo PerdeuTheHand

Plane23:
                Next i
            End If
            ' Commits only after every delete and insert has succeeded, then clears the form.
            supCommitTrans()
            Limpa_form()

            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub

' When supVerificaErro returns 1, Resume retries the statement that failed. When it returns 2, the
' form is cleared and the pointer reset. Any other result leaves the sub straight away.
PerdeuTheHand:
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Form)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Try


            ' An empty start date defaults to glbDTREF as dd/mm/yyyy.
            If Me.mskDataInicio.Text = "" Then Me.mskDataInicio.Text = Format6(glbDTREF, "dd/mm/yyyy", 0, 0)

            ' An empty end date becomes glbDTREF plus one month minus one day. For example, if
            ' glbDTREF is the 1st of a 30-day month, the end is the 30th of that month.
            If Me.mskDataFim.Text = "" Then Me.mskDataFim.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDTREF)), "dd/mm/yyyy", 0, 0)
            ' Copies the current calculation type into the print variable before either branch
            ' runs.
            locTipoCalculoImprime = locTipoCalculo
            ' Matrícula mode goes straight to cmdOK_Click. Otherwise the entry frames and both
            ' grids are hidden and pnlImprime is shown so print options can be chosen.
            If Me.optMatricula.Value Then
                cmdOK_Click()
            Else
                Me.fraInformar.Visible = False
                Me.fraGera.Visible = False
                Me.fraDados.Visible = False
                Me.trgMovimento.Visible = False
                Me.trgDataControl.Visible = False
                Me.pnlImprime.Visible = True
            End If

        Catch e As System.Exception
            ' Any exception is passed to supTrataErro with the legacy Err object and Nothing.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()


        Limpa_form()

        ' The warning panel and the cancel button are hidden only when supAmbienteDesktop returns
        ' True.
        If supAmbienteDesktop() Then
            Me.pnlAviso.Visible = False
            Me.cmdCancelaProcesso.Visible = False
        End If


        ' Errors from here to the end are ignored, so a grid that rejects the row reset or the
        ' Clear call does not stop the sub.
        On Error Resume Next
        ' Moves the grid back to row 0 before clearing it, but only when it has rows.
        If trgDataControl.Rows > 0 Then trgDataControl.RowIndex = 0
        trgDataControl.Clear()
    End Sub

#End Region

#Region "Variaveis Controles"


#End Region
End Class
