' Edits the rows of the salary band grid trgLotacao and the header fields that frame it. Each grid
' row maps by index to an entry of glfArrayFaixa, and trgLotacao_CellValidate writes each accepted
' cell into that entry. A band code is built from the prefix in txtcdLotacao plus the typed value,
' then checked against the mask, against the other rows and against the database. VerificaFaixa
' tells whether an existing band is referenced elsewhere. VerificaMascaraZerada rejects codes
' whose last segment is all zeros.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrSalarioFaixa
	Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Adds a row through IncluiNovaLinha and fills its code column with the new row number,
    ''' formatted with glfMascaraNivel, by running the same validation a typed entry gets. Cancel is
    ''' passed as the literal False, so a rejection only shows its message and leaves the array
    ''' entry unchanged.
    ''' </summary>
    Public Shadows Sub trgLotacao_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()

            Call trgLotacao_CellValidate(trgLotacao.RowIndex + 1, 1, supEditaMascara(VB6Methods.Format6(trgLotacao.RowIndex + 1, glfMascaraNivel, 0, 0), glfMascaraNivel), False)
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Shadows Sub trgLotacao_RowDelete(ByVal Row As Integer)
        Try
            ' Deleting follows the toolbar: when the Exclui button is disabled, the delete key in
            ' the grid does nothing.
            If Not (sbbButtonBar.Buttons("Exclui").Enabled) Then Exit Sub

            Call ExcluiLinha()
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Public Shadows Sub trgLotacao_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Setting KeyAscii to 0 discards the keystroke. The code column is locked for rows
            ' flagged "S" in campo12. The other columns are locked when there is no prefix and the
            ' chosen level is the last one above 1.
            If trgLotacao.ColumnIndex = 1 Then
                If glfArrayFaixa(trgLotacao.RowIndex).campo12 = "S" Then KeyAscii = 0
            ElseIf txtcdLotacao.Text = "" And Val(mskcdnivel.Text) = glfUltimoNivel And glfUltimoNivel > 1 Then
                KeyAscii = 0
            End If

            ' Columns 5 and 6 write campo9 and campo10, which VerificaFaixa uses to find a band's
            ' use, so they are also locked for flagged rows.
            If trgLotacao.ColumnIndex = 5 Or trgLotacao.ColumnIndex = 6 Then
                If glfArrayFaixa(trgLotacao.RowIndex).campo12 = "S" Then KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Shadows Sub trgLotacao_Leave()
        Try
            Call supValidaCampo(trgLotacao)
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one cell and, when it is accepted, copies it into glfArrayFaixa(Row). Setting
    ''' Cancel to True rejects the edit. Paths that Exit Sub without setting Cancel leave the array
    ''' entry unchanged and skip the final Refresh.
    ''' </summary>
    Public Shadows Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Const tabCdLotacao As Short = 1
        Const tabNmLotacao As Short = 2
        Const tabMotivo As Short = 3
        Const tabSalarioBase As Short = 4
        Const tabHoras As Short = 5
        Const tabGrupo As Short = 6
        Const tabSequencia As Short = 7
        Const tabSequenciaMatricula As Short = 8
        Const tabGrade As Short = 9

        Dim rsCampos As DAORecordset

        Try
            If Not (supValidaCampo(trgLotacao)) Then Exit Sub
            Select Case Col
                Case tabCdLotacao
                    ' An unchanged code skips every check, including the in-use check, so
                    ' revisiting a cell never raises messages.
                    If glfArrayFaixa(Row).campo1 = Value Then Exit Sub

                    If Value = "" Then
                        glfCdLotacao = ""
                    Else
                        ' A typed value containing "." is neither stored nor rejected; only the
                        ' part after the prefix is meant to be typed here.
                        If InStr(Value, ".") > 0 Then
                            Exit Sub
                        End If
                        ' The prefix is stripped of its mask and the typed value is appended, then
                        ' CompletaMascara fits the result to glfMascara.
                        glfCdLotacao = supTiraMascara(txtcdLotacao.Text, glfRetorno) & Value
                        glfCdLotacao = CompletaMascara(glfCdLotacao, glfMascara)
                        ' A "*" left by CompletaMascara is treated as a code that does not fit the
                        ' mask.
                        If InStr(glfCdLotacao, "*") > 0 Then
                            Call supSMsgBox("Faixa não está de acordo com a máscara estabelecida.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        glfCdLotacao = supEditaMascara(glfCdLotacao, glfMascara)
                        If VerificaMascaraZerada(glfCdLotacao) Then
                            Call supSMsgBox("Faixa inválida.", 48)
                            Cancel = True
                            Exit Sub
                        End If


                        ' The duplicate search skips empty rows and the row itself, so
                        ' revalidating a row never conflicts with its own stored code.
                        For glfContador = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
                            If glfArrayFaixa(glfContador).campo1 <> "" Then
                                If (glfArrayFaixa(glfContador).campo1 = glfCdLotacao And glfContador <> Row) Then
                                    Call supSMsgBox("Faixa já informada.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        ' Only glfRetorno matters here: after the strip it is compared with the
                        ' level number. glfTeste is overwritten below before it is read.
                        glfTeste = supTiraMascara(glfCdLotacao, glfRetorno)

                        ' A blank or zero level skips the depth check.
                        If Val(mskcdnivel.Text) > 0 Then
                            If glfRetorno <> Val(mskcdnivel.Text) Then
                                Call supSMsgBox("Faixa não está de acordo com a máscara estabelecida.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' A dotted code has a parent, and supDesceNivelMascara yields that parent
                        ' code in glfTeste. When the parent appears in another grid row, glfTeste
                        ' is emptied and the database lookup is skipped.
                        If InStr(glfCdLotacao, ".") <> 0 Then
                            glfTeste = supDesceNivelMascara(glfCdLotacao, glfMascara)

                            For glfContador = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
                                If glfArrayFaixa(glfContador).campo1 <> "" Then
                                    If (glfArrayFaixa(glfContador).campo1 = glfTeste) And (glfContador <> Row) Then
                                        glfTeste = ""
                                        Exit For
                                    End If
                                End If
                            Next

                            If glfTeste <> "" Then

                                ' When ProcuraOrgaoPai returns False, glfTeste becomes a single
                                ' space. campo7 receives glfRetorno as refreshed by the strip
                                ' inside that call.
                                If Not ProcuraOrgaoPai(supTiraMascara(glfCdLotacao, glfRetorno)) Then glfTeste = " "
                                glfArrayFaixa(Row).campo7 = CStr(glfRetorno)

                            End If

                            ' An empty glfTeste at this point stops the edit with the
                            ' missing-parent message.
                            If glfTeste = "" Then
                                Call supSMsgBox("Falta cadastrar o nível superior.", 48)
                                Cancel = True
                                Exit Sub
                            End If

                        End If

                        ' Like with a trailing "*" requires the full code to start with the prefix
                        ' exactly as typed. Characters such as "#", "?" or "[" in the prefix act
                        ' as Like patterns.
                        If Not glfCdLotacao Like txtcdLotacao.Text & "*" Then
                            Call supSMsgBox("O Código da Faixa está incompatível com a máscara informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' With chkVerifica checked, only rows that existed in glfArrayFaixaAnterior
                    ' are checked against the database, using their previous code, group and
                    ' sequence. For example, with an upper bound of 5, rows up to 5 are checked
                    ' and a new row 6 is not. Unchecked, the stored campo12 flag decides alone.
                    If CBool(chkVerifica.Checked) Then
                        If Row < VB6ArrayMethods.UBound6(glfArrayFaixaAnterior, 1) + 1 Then
                            If VerificaFaixa(mskcdEstrutura.Text, glfArrayFaixaAnterior(Row).campo8, Val(mskcdnivel.Text), glfArrayFaixaAnterior(Row).campo9, glfArrayFaixaAnterior(Row).campo10) Then
                                Call supSMsgBox("A faixa não pode ser alterada porque está sendo utilizada no sistema.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    ElseIf glfArrayFaixa(Row).campo12 = "S" Then
                        Call supSMsgBox("A faixa não pode ser alterada porque está sendo utilizada no sistema.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The required-value check comes after the in-use check, so clearing a band
                    ' that is in use reports the in-use message first.
                    If Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' campo8 keeps the code without upper-casing. campo1, used for the duplicate
                    ' and parent searches and for display, holds the upper-cased, mask-edited
                    ' form.
                    glfArrayFaixa(Row).campo8 = glfCdLotacao
                    glfCdLotacao = UCase(supEditaMascara(glfCdLotacao, glfMascara))
                    glfArrayFaixa(Row).campo1 = glfCdLotacao

                Case tabNmLotacao
                    If Value = "" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfArrayFaixa(Row).campo2 = Value

                Case tabMotivo
                    ' A blank reason is stored as a single space, not as an empty string.
                    If Trim(Value) = "" Then
                        Value = " "
                    End If
                    glfArrayFaixa(Row).campo3 = Value

                Case tabSalarioBase
                    ' The salary base is stored as text formatted with four decimals and digit
                    ' grouping, not as a number.
                    glfArrayFaixa(Row).campo4 = VB6Methods.Format6(Value, "#,##0.0000", 0, 0)

                ' This column fills campo9, which the messages in the next case call the group. A
                ' row with the same structure, level and group whose code does not start with the
                ' current prefix means the group already belongs to another branch.
                Case tabHoras
                    If Val(Value) > 0 Then
                        modComum.glbParametro = UCase(supTiraMascara(txtcdLotacao.Text, glfRetorno))
                        ' glbParametro is a shared module field. It holds the unmasked,
                        ' upper-cased prefix whose length and text limit the Mid comparison. If
                        ' the recordset cannot be opened, the sub exits without rejecting and
                        ' without storing.
                        If Not supCreateRecordset($"SELECT * 
                            FROM SalarioFaixa
                            WHERE cdEstruturaSalarial = {Val(mskcdEstrutura.Text)}
                                AND cdGrupoFaixaSalarial = {Val(Value)}
                                AND mid(cdFaixaSalarial, 1, {VB6Methods.Len6(modComum.glbParametro)}) <> ""{supDuplicaAspas(modComum.glbParametro)}""
                                AND nrNivelSalarial = {Val(mskcdnivel.Text)}", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, rsCampos) Then
                            Exit Sub
                        End If
                        ' The Finally closes the recordset on the early Exit Sub as well.
                        Try
                            If Not rsCampos.EOF Then
                                Call supSMsgBox("Grupo já utilizado em outro nível.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Finally
                            rsCampos.Close()
                        End Try

                        ' The group and sequence pair (campo9, campo10) must be unique among the
                        ' non-empty rows. The group is compared as text and the sequence as a
                        ' number.
                        For glfContador = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
                            If glfArrayFaixa(glfContador).campo1 <> "" Then
                                If glfArrayFaixa(glfContador).campo9 = Value And Val(glfArrayFaixa(glfContador).campo10) = Val(glfArrayFaixa(Row).campo10) And glfContador <> Row Then
                                    Call supSMsgBox("Sequência e Grupo já informados.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If


                    ' Only a literal "0" is refused. An empty value has Val 0, skips the checks
                    ' above and is stored as empty.
                    If Value = "0" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfArrayFaixa(Row).campo9 = Value

                Case tabGrupo
                    ' The sequence needs a group first. Here the pair is compared the other way
                    ' round: the group as a number, the sequence as text.
                    If Val(Value) > 0 Then
                        If Val(glfArrayFaixa(Row).campo9) = 0 Then
                            Call supSMsgBox("Informe o Grupo da Faixa Salarial.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        For glfContador = 1 To VB6ArrayMethods.UBound6(glfArrayFaixa, 1)
                            If glfArrayFaixa(glfContador).campo1 <> "" Then
                                If Val(glfArrayFaixa(glfContador).campo9) = Val(glfArrayFaixa(Row).campo9) And glfArrayFaixa(glfContador).campo10 = Value And glfContador <> Row Then
                                    Call supSMsgBox("Sequência e Grupo já informados.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                    If Value = "0" Then
                        Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfArrayFaixa(Row).campo10 = Value

                Case tabSequencia
                    glfArrayFaixa(Row).campo11 = Value

                Case tabSequenciaMatricula
                    'Não é permitido edição

                Case tabGrade
                    glfArrayFaixa(Row).campo13 = Value

            End Select
            ' Redraws the grid so the stored, reformatted values replace what was typed.
            trgLotacao.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Shadows Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Delete is suppressed and replaced by Chr(255) sent as a keystroke. It therefore
            ' reaches supDigitaMascara through the KeyPress handler instead of editing the masked
            ' text directly.
            If KeyCode = vbKeyDelete Then
                KeyCode = 0
                modRotinas.SendKeys(VB6VariantMethods.Chr6(255), False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Shadows Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short)
        Try
            Call supDigitaMascara(txtcdLotacao, KeyAscii, glfMascaraN)
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Shadows Sub txtcdLotacao_Leave()
        Try
            ' A hidden field is not validated, and moving focus to chkVerifica skips the load, so
            ' the checkbox can be toggled before the bands are read.
            If Not (CBool(txtcdLotacao.Visible)) Then Exit Sub

            If Me.Form.ActiveControl6 Is chkVerifica Then
                Exit Sub
            End If

            If Not (supValidaCampo(txtcdLotacao)) Then Exit Sub

            ' A prefix and a level are both required before leLotacao loads the bands. Each
            ' failure returns focus to the field that is missing.
            If Trim(txtcdLotacao.Text) <> "" Then
                If Trim(mskcdnivel.Text) = "" Then
                    Call supSMsgBox("Nível não cadastrado.", 48)
                    Call supVoltaCampo(mskcdnivel)
                    Exit Sub
                End If
            Else
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                Call supVoltaCampo(txtcdLotacao)
                Exit Sub
            End If

            Call leLotacao()
            ' The warning panel and its cancel button are hidden only after a successful load.
            picAviso.Visible = False
            cmdCancelaProcesso.Visible = False
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Shadows Sub txtnrHorasReferencia_Enter()
        Try
            ' The mask is removed on entry so the raw digits can be edited.
            txtnrHorasReferencia.Text = supTiraMascara(txtnrHorasReferencia.Text, glfRetorno)
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Shadows Sub txtnrHorasReferencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call supVerificaTeclasEspeciais(txtnrHorasReferencia, KeyCode)
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Shadows Sub txtnrHorasReferencia_Leave()
        Try
            If Not (supValidaCampo(txtnrHorasReferencia)) Then
                Exit Sub
            End If

            ' An empty hours field becomes "0,00", with a comma as the decimal separator.
            If txtnrHorasReferencia.Text = "" Then
                txtnrHorasReferencia.Text = "0,00"
            End If
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the band or any band below it is referenced. It reads every SalarioFaixa
    ''' row of the structure whose code starts with PFaixa. Each row's structure, group and sequence
    ''' are then looked up in four tables, and the first hit ends the search. If any recordset
    ''' cannot be opened, the result is False, as if the band were unused.
    ''' </summary>
    Private Function VerificaFaixa(ByVal PEstrutura As Short, ByVal PFaixa As String, ByVal PNivel As Short, ByVal parGrupo As Object, ByVal parNrSequencia As Object) As Short
        Dim rsCampos As DAORecordset
        Dim rsMatricula As DAORecordset
        Dim rsHistorico As DAORecordset

        ' The level filter decides which levels count. With PNivel 2 and a last level of 3, the
        ' condition is "> 2", so only levels below 2 are examined. With PNivel equal to the last
        ' level, ">=" includes the band's own level. Quotes in PFaixa are doubled so the LIKE
        ' prefix stays one literal.
        If Not supCreateRecordset($"SELECT * 
            FROM SalarioFaixa
            WHERE SalarioFaixa.cdEstruturaSalarial = {PEstrutura}
                AND SalarioFaixa.cdFaixaSalarial like '{Replace(PFaixa, "'", "''")}%'
                AND SalarioFaixa.nrNivelSalarial {If(glfUltimoNivel = PNivel, ">=", ">")} {PNivel}", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, rsCampos) Then
            VerificaFaixa = False
            Exit Function
        End If

        Try
            Do While Not rsCampos.EOF
                ' On the last level, every reference query also requires nrSequenciaFaixa > 0, so
                ' sequence-zero references are ignored there.
                If Not supCreateRecordset($"SELECT 
                        nrSequenciaFaixa 
                    FROM Funcionario
                    WHERE cdEstruturaSalarial = {rsCampos!cdEstruturaSalarial.Value}
                        AND cdGrupoFaixaSalarial = {rsCampos!cdGrupoFaixaSalarial.Value}
                        AND nrSequenciaFaixa = {rsCampos!nrSequenciaFaixa.Value}
                        {If(glfUltimoNivel = PNivel, "  AND nrSequenciaFaixa > 0", "")}", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, rsMatricula) Then
                    VerificaFaixa = False
                    Exit Function
                End If

                Try
                    If Not rsMatricula.EOF Then
                        VerificaFaixa = True
                        Exit Function
                    End If
                Finally
                    rsMatricula.Close()
                End Try


                ' rsHistorico is reused for the last three queries. Each Finally closes it before
                ' the next query reopens it.
                If Not supCreateRecordset($"SELECT 
                        nrSequenciaFaixa 
                    FROM HistoricoSalarial
                    WHERE cdEstruturaSalarial = {rsCampos!cdEstruturaSalarial.Value}
                        AND cdGrupoFaixaSalarial = {rsCampos!cdGrupoFaixaSalarial.Value}
                        AND nrSequenciaFaixa = {rsCampos!nrSequenciaFaixa.Value}
                        {If(glfUltimoNivel = PNivel, "  AND nrSequenciaFaixa > 0", "")}", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, rsHistorico) Then
                    VerificaFaixa = False
                    Exit Function
                End If

                Try
                    If Not rsHistorico.EOF Then
                        VerificaFaixa = True
                        Exit Function
                    End If
                Finally
                    rsHistorico.Close()
                End Try

                ' A movement counts when the band appears either as its sequence or as its
                ' sequence limit.
                If Not supCreateRecordset($"SELECT 
                        nrSequenciaFaixa 
                    FROM MovimentoFuncao
                    WHERE cdEstruturaSalarial = {rsCampos!cdEstruturaSalarial.Value}
                        AND cdGrupoFaixaSalarial = {rsCampos!cdGrupoFaixaSalarial.Value}
                        AND (nrSequenciaFaixa = {rsCampos!nrSequenciaFaixa.Value} OR nrSequenciaFaixaLimite = {rsCampos!nrSequenciaFaixa.Value})
                        {If(glfUltimoNivel = PNivel, "  AND nrSequenciaFaixa > 0", "")}", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, rsHistorico) Then
                    VerificaFaixa = False
                    Exit Function
                End If

                Try
                    If Not rsHistorico.EOF Then
                        VerificaFaixa = True
                        Exit Function
                    End If
                Finally
                    rsHistorico.Close()
                End Try

                If Not supCreateRecordset($"SELECT * 
                    FROM CONC_Cargo
                    WHERE cdEstruturaSalarial = {rsCampos!cdEstruturaSalarial.Value}
                        AND cdGrupoFaixaSalarial = {rsCampos!cdGrupoFaixaSalarial.Value}
                        AND nrSequenciaFaixa = {rsCampos!nrSequenciaFaixa.Value}
                {If(glfUltimoNivel = PNivel, "  AND nrSequenciaFaixa > 0", "")}", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, rsHistorico) Then
                    VerificaFaixa = False
                    Exit Function
                End If

                Try
                    If Not rsHistorico.EOF Then
                        VerificaFaixa = True
                        Exit Function
                    End If
                Finally
                    rsHistorico.Close()
                End Try

                rsCampos.MoveNext()
            Loop
            ' Reached only after every matching band row was checked with no reference found.
            VerificaFaixa = False
        Finally
            ' Runs on every exit from the loop, including the early returns inside it.
            rsCampos.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the code ends in an all-zero segment. The parameter shadows the form's
    ''' txtcdLotacao control. The result depends on glfRetorno as left by the caller's last mask
    ''' call. When it is 1, the code is never treated as zeroed.
    ''' </summary>
    Private Function VerificaMascaraZerada(ByVal txtcdLotacao) As Boolean
        Dim i As Short
        Dim flagMascaraZerada As Short

        Dim mySubString As String : mySubString = CStr(txtcdLotacao)

        'eliminando os zeros que acompanha a primeira letra diferente de zero
        If glfRetorno = 1 Then
            VerificaMascaraZerada = False
            Exit Function
        Else
            VerificaMascaraZerada = True
            ' Each pass scans the current code from its end back to the nearest "." or the start.
            ' For "01.00", the scan meets "0", "0", then "." with the flag still -1, so the
            ' function returns True.
            Do While mySubString <> ""
                i = VB6Methods.Len6(mySubString)
                flagMascaraZerada = -1
                Do While i <> 0
                    If Mid(mySubString, i, 1) = "." Then
                        Exit Do
                    ElseIf Mid(mySubString, i, 1) <> "0" Then
                        flagMascaraZerada = 0
                        Exit Do
                    End If
                    i -= 1
                Loop

                ' A non-zero digit in the last segment drops one level and rescans. "01.02"
                ' becomes "01" and then continues to shorten. When the string reaches empty, the
                ' loop ends and the result is False.
                If flagMascaraZerada = 0 Then
                    mySubString = supEditaMascara(supDesceNivelMascara(supTiraMascara(mySubString, glfRetorno), glfMascara), glfMascara)
                Else
                    Exit Function
                End If
            Loop
            VerificaMascaraZerada = False
        End If
    End Function

End Class
