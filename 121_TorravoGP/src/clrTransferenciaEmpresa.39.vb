' Validates and fills in the rows of a grid that lists employees being moved to a destination
' company, and handles the box that holds the first number for new destination registrations. The
' grid's cell handler branches on the column being edited. It reads and writes the shared row
' array glfMatricula and several form-level values, such as the current registration, contract
' sequence, check digit and branch and location codes. The lookup helpers it calls depend on these
' values being set first, so the order in which they are assigned matters. Each check digit is
' computed by one of three routines, chosen by the registration number and the digit-module
' setting.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    'Matricula Inicial do Grid

    Public Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgMatricula.CellValidate

        Dim fDtRescisao As String = ""

        Try

            ' When supValidaCampo rejects the grid, the handler leaves without setting Cancel.
            If Not supValidaCampo(TrgMatricula) Then

                Exit Sub

            End If

            ' A zero glfCdEmpresa means no destination company has been chosen, and every column
            ' check below needs one.
            If glfCdEmpresa = 0 Then

                supSMsgBox("Falta informar a Empresa Destino!", 48)
                Exit Sub

            End If

            Select Case Col

                Case 1

                    ' If the typed registration equals what the row already holds, the grid is
                    ' redrawn and all lookups are skipped.
                    If glfMatricula(Row).campo1 = Value Then

                        TrgMatricula.Refresh(0)

                        Exit Sub

                    End If

                    If Value = "" Then
                        Exit Select
                    Else
                        ' Removes the dash before the last digit, so "1234567-8" becomes
                        ' Mid("1234567-8",1,7) & "8" = "12345678".
                        If InStr(Value, "-") Then
                            glfCdMatricula = Mid(Value, 1, Len6(Value) - 2) & Mid(Value, Len6(Value), 1)
                        Else
                            glfCdMatricula = Value
                        End If
                    End If

                    ' campo11 stores the result of ProcuraPessoa, and an empty result makes the
                    ' registration invalid.
                    glfMatricula(Row).campo11 = ProcuraPessoa(glfCdMatricula)

                    If glfMatricula(Row).campo11 = "" Then
                        supSMsgBox("Matrícula Inválida!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' ProcuraNumeroSequencia returns "F" when nothing is found and "S" for a case
                    ' handled on its own below. Any other value is taken as the contract sequence
                    ' for the later checks.
                    glfSqContrato = ProcuraNumeroSequencia(glfCdMatricula)

                    If glfSqContrato = "F" Then

                        supSMsgBox("Funcionário não Encontrado!", 48)
                        Cancel = True
                        Exit Sub

                    ElseIf glfSqContrato = "S" Then

                        ' In the "S" case the row gets the formatted registration and a default
                        ' destination number, F2 is sent, and the handler exits before the
                        ' duplicate, date and transfer checks.
                        glfMatricula(Row).campo1 = Format6(Value, "#######-#", 0, 0)
                        glbCdMatricula = glfCdMatricula

                        ' When glfNroInscricaoTalraTor equals this fixed value, the digit is the
                        ' module-11 digit of the last five characters. Otherwise
                        ' glfInModuloCalculoDigito picks module 10 or 11 with the weights glfPesos
                        ' and the remainder rule glfInDVResto, applied to the number without its
                        ' last character.
                        If glfNroInscricaoTalraTor = "76002641000147" Then
                            glfDigito = supCalculaDigitoModulo11(Right(glbCdMatricula, 5), False)
                        Else
                            If glfInModuloCalculoDigito = 10 Then
                                glfDigito = CalculaDigitoModulo10(Left(glbCdMatricula, Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                            Else
                                glfDigito = CalculaDigitoModulo11(Left(glbCdMatricula, Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                            End If
                        End If

                        If glfMatricula(Row).campo5 = "" Then
                            glfMatricula(Row).campo5 = Format6(Left(glbCdMatricula, Len6(glbCdMatricula) - 1) & glfDigito, "#######-#", 0, 0)
                        End If

                        SendKeys("{F2}", False)

                        TrgMatricula.Refresh(0)

                        Exit Sub

                    End If

                    'Procura Matricula no Arquivo
                    LeFuncionario()

                    'Rotina que evita matrículas repetidas
                    For I As Integer = 1 To UBound6(glfMatricula, 1)
                        ' A duplicate needs the same formatted registration and the same contract
                        ' sequence on some other row, checked from index 1 to the upper bound.
                        If glfMatricula(I).campo1 = Format6(Value, "#######-#", 0, 0) And glfMatricula(I).campo2 = glfSqContrato And I <> Row Then
                            supSMsgBox("Matrícula já informada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next I

                    ' The termination and admission-date checks run only when OptLegal is selected
                    ' and chkVolta is not set to 1.
                    If OptLegal.Value And chkVolta.Value <> 1 Then

                        fDtRescisao = BuscaInformacaoFuncionario(Value, glfSqContrato, "dtRescisao")

                        If IsDate6(fDtRescisao) = True Then
                            ' Both dates are formatted as yyyy/mm/dd, so comparing the strings
                            ' gives the same result as comparing the dates.
                            If Format6(fDtRescisao, "yyyy/mm/dd", 0, 0) < Format6(glfDtTrans, "yyyy/mm/dd", 0, 0) Then
                                supSMsgBox("Funcionário demitido!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        glfDtAdmissao = BuscaInformacaoFuncionario(Value, glfSqContrato, "dtAdmissao")
                        ' The left side is the day before one month after glbDtRef. If that day
                        ' falls after the transfer date, a hire after the transfer date is
                        ' rejected. Otherwise any hire in glbDtRef's month and year is rejected.
                        If Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "yyyy/mm/dd", 0, 0) > Format6(glfDtTrans, "yyyy/mm/dd", 0, 0) Then
                            If Format6(glfDtAdmissao, "yyyy/mm/dd", 0, 0) > Format6(glfDtTrans, "yyyy/mm/dd", 0, 0) Then
                                supSMsgBox("Funcionário admitido no Mês!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            If Year(glbDtRef) = Year(glfDtAdmissao) And Month(glbDtRef) = Month(glfDtAdmissao) Then
                                supSMsgBox("Funcionário admitido no Mês!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                    End If

                    If chkVolta.Value <> 1 Then

                        If TemTransferencia() = True Then

                            supSMsgBox("Funcionário já transferido no Mês!", 48)
                            Cancel = True
                            Exit Sub

                        Else

                            If OptLegal.Value Then

                                ' glbSQL is reused to hold what TemAfastFerias returns. A
                                ' non-empty text names the condition and is put into the message.
                                glbSQL = TemAfastFerias()
                                If glbSQL <> "" Then
                                    supSMsgBox("Funcionário com " & glbSQL & "!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                            End If

                        End If

                    End If

                    ' After all checks pass, the row stores the formatted registration, its
                    ' sequence, and the origin branch and location as "code-description".
                    glfMatricula(Row).campo1 = Format6(Value, "#######-#", 0, 0)
                    glfMatricula(Row).campo2 = glfSqContrato
                    glfMatricula(Row).campo3 = glfCdFilialOrigem & "-" & LeituraFilial(glfCdFilialOrigem)
                    glfMatricula(Row).campo4 = glfCdLocalOrigem & "-" & ProcuraLocal(glfCdLocalOrigem)

                    glbCdMatricula = glfCdMatricula

                    If glfNroInscricaoTalraTor = "76002641000147" Then
                        glfDigito = supCalculaDigitoModulo11(Right(glbCdMatricula, 5), False)
                    Else
                        If glfInModuloCalculoDigito = 10 Then
                            glfDigito = CalculaDigitoModulo10(Left(glbCdMatricula, Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                        Else
                            glfDigito = CalculaDigitoModulo11(Left(glbCdMatricula, Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                        End If
                    End If

                    ' When a starting number is set, MatriculaLivre supplies the destination
                    ' number from the value in txtCdMatriculaIni. Here the digit is computed over
                    ' the whole returned number, because that number has no digit of its own yet.
                    If Trim(glfCdMatriculaInicial) <> "" Then

                        glbRetorno = MatriculaLivre(0, TrgMatricula.RowIndex, False, Val(txtCdMatriculaIni.Text))

                        If glfNroInscricaoTalraTor = "76002641000147" Then
                            glfDigito = supCalculaDigitoModulo11(Right(glbRetorno, 5), False)
                        Else
                            If glfInModuloCalculoDigito = 10 Then
                                glfDigito = CalculaDigitoModulo10(glbRetorno, glfPesos, glfInDVResto, 0)
                            Else
                                glfDigito = CalculaDigitoModulo11(glbRetorno, glfPesos, glfInDVResto, 0)
                            End If
                        End If

                        glfMatricula(Row).campo5 = Format6(glbRetorno & glfDigito, "#######-#", 0, 0)

                    Else

                        ' Without a starting number, the destination keeps the origin number and
                        ' gets a recomputed digit, but only if campo5 is still empty: "12345678"
                        ' becomes "1234567" & digit.
                        If glfMatricula(Row).campo5 = "" Then
                            glfMatricula(Row).campo5 = Format6(Left(glbCdMatricula, Len6(glbCdMatricula) - 1) & glfDigito, "#######-#", 0, 0)
                        End If

                    End If

                    ' The destination sequence defaults to the origin sequence when none has been
                    ' entered.
                    If glfMatricula(Row).campo6 = "" Then
                        glfMatricula(Row).campo6 = glfSqContrato
                    End If

                    TrgMatricula.Refresh(0)

                    SendKeys("{TAB}", False)

                    Exit Sub

                ' Column 2 is the origin contract sequence, checked against the registration
                ' already in campo1.
                Case 2

                    If Value <> "" Then

                        If InStr(glfMatricula(Row).campo1, "-") Then
                            glfCdMatricula = Mid(glfMatricula(Row).campo1, 1, Len6(glfMatricula(Row).campo1) - 2) & Mid(glfMatricula(Row).campo1, Len6(glfMatricula(Row).campo1), 1)
                        Else
                            glfCdMatricula = glfMatricula(Row).campo1
                        End If

                        If ProcuraFuncionario(glfCdMatricula, CShort(Value)) <> "" Then

                            For I As Integer = 1 To UBound6(glfMatricula, 1)
                                ' Trim(Str6(CShort(Value))) puts the sequence in the same form as
                                ' campo2, so "02" is compared as "2".
                                If glfMatricula(I).campo1 = Format6(glfCdMatricula, "#######-#", 0, 0) And glfMatricula(I).campo2 = Trim(Str6(CShort(Value))) And I <> Row Then
                                    supSMsgBox("Matrícula já informada!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next I

                        Else
                            supSMsgBox("Sequência Inválida!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        glfSqContrato = Value

                        If OptLegal.Value And Not chkVolta.Checked Then
                            If FuncionarioDemitido() <> 0 Then
                                supSMsgBox("Funcionário demitido!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        glfSqContrato = Value

                        LeFuncionario()

                        If Not chkVolta.Checked Then
                            If Year(glbDtRef) = Year(glfDtAdmissao) And Month(glbDtRef) = Month(glfDtAdmissao) Then
                                supSMsgBox("Funcionário Admitido no Mês!", 48)
                                Cancel = True
                                Exit Sub
                            End If

                            If TemTransferencia() = True Then
                                supSMsgBox("Funcionário já Transferido no Mês!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' When this check returns True, the edit is cancelled here without any
                        ' message of its own.
                        If EhFuncionarioSemVinculoEmpregaticioComAEmprera(CInt(glfCdMatricula), CShort(Value), True) Then
                            Cancel = True
                            Exit Sub
                        End If

                        glfMatricula(Row).campo2 = Value
                        glfMatricula(Row).campo3 = glfCdFilialOrigem & "-" & LeituraFilial(glfCdFilialOrigem)
                        glfMatricula(Row).campo4 = glfCdLocalOrigem & "-" & ProcuraLocal(glfCdLocalOrigem)

                    End If

                ' Column 5 is the destination registration number.
                Case 5

                    If Value <> "" Then
                        If Val(Value) = 0 Then
                            supSMsgBox("Matrícula Inválida!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        If InStr(Value, "-") Then
                            ' For "1234567-8", InStr gives 8 and Len6 gives 9, so seven characters
                            ' are kept and "8" is taken as the typed digit. For "1234567-", the
                            ' dash is the last character, so seven characters are kept and no
                            ' digit is read.
                            glfCdMatricula = Mid(Value, 1, If(InStr(Value, "-") = Len6(Value), Len6(Value) - 1, Len6(Value) - 2))
                            If IsNumeric6(Mid(Value, Len6(Value), 1)) Then
                                glfCdDigito = Mid(Value, Len6(Value), 1)
                            End If
                        Else
                            glfCdMatricula = Value
                        End If

                        If Val(glfCdMatricula) = 0 Then
                            supSMsgBox("Matrícula Inválida!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        glbCdMatricula = glfCdMatricula

                        If glfNroInscricaoTalraTor = "76002641000147" Then
                            glfDigito = CalculaDigitoModulo11(Right(glbCdMatricula, 5), glfPesos, glfInDVResto, 0)
                        Else
                            If glfInModuloCalculoDigito = 10 Then
                                glfDigito = CalculaDigitoModulo10(glbCdMatricula, glfPesos, glfInDVResto, 0)
                            Else
                                glfDigito = CalculaDigitoModulo11(glbCdMatricula, glfPesos, glfInDVResto, 0)
                            End If
                        End If

                        ' Whenever a dash is present, a typed digit that differs from the computed
                        ' one is replaced. Either way the stored number ends with the computed
                        ' digit.
                        If InStr(Value, "-") AndAlso glfDigito <> glfCdDigito Then
                            glfCdDigito = glfDigito
                        End If

                        If InStr(Value, "-") Then
                            glfCdMatricula = glbCdMatricula & glfCdDigito
                        Else
                            glfCdMatricula = glbCdMatricula & glfDigito
                        End If


                        glfMatricula(Row).campo5 = Format6(glfCdMatricula, "#######-#", 0, 0)

                        TrgMatricula.Refresh(0)

                        Exit Sub

                    Else
                        supSMsgBox("Matrícula Inválida!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                ' Column 6 is the destination contract sequence. Unless chkVolta is checked, the
                ' number plus sequence must not exist yet in the destination company or on another
                ' row.
                Case 6

                    If Value <> "" Then

                        If Val(Value) = 0 Then

                            supSMsgBox("Sequência Inválida!", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        If Not chkVolta.Checked Then

                            glfCdMatricula = LimpaString(glfMatricula(Row).campo5)

                            ' A result of -1 from ProcuraFuncionarioDestino means the pair is
                            ' already registered, and focus goes back to column 4.
                            If ProcuraFuncionarioDestino(CInt(glfCdMatricula), CShort(Value)) <> -1 Then

                                For I As Integer = 1 To UBound6(glfMatricula, 1)
                                    If glfMatricula(I).campo5 = glfCdMatricula And glfMatricula(I).campo6 = Trim(Str6(CShort(Value))) And I <> Row Then
                                        supSMsgBox("Matrícula já informada!", 48)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                Next I

                            Else
                                supSMsgBox("Matrícula já Cadastrada na Empresa Destino.", 48)
                                TrgMatricula.ColumnIndex = 4
                                Cancel = True
                                Exit Sub

                            End If

                        End If

                        glfMatricula(Row).campo5 = Format6(glfCdMatricula, "#######-#", 0, 0)
                        glfSqContrato = Value

                        glbCdMatricula = glfCdMatricula
                        glbSqContrato = CShort(Value)

                        If Not chkVolta.Checked Then

                            ' After the global registration and sequence are set,
                            ' LeFuncionarioDestino loads destination data. A positive
                            ' glfCdPessoaDestino1 means the number is taken: by another person if
                            ' the person codes differ, or by the same person if they match.
                            LeFuncionarioDestino()

                            If glfCdPessoaDestino1 > 0 Then

                                If glfCdPessoaOrigem <> glfCdPessoaDestino1 Then
                                    supSMsgBox("Pessoa já cadastrada!", 48)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    supSMsgBox("Matrícula ja está em uso!", 48)
                                    Cancel = True
                                    Exit Sub
                                End If

                            End If

                        End If

                        glfSqContrato = Value
                        glfMatricula(Row).campo6 = Value


                    Else
                        supSMsgBox("Sequência Inválida!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                ' For columns 7 and 9 the code is stored only after its destination description is
                ' found. An empty description cancels the edit.
                Case 7

                    If Value <> "" Then
                        glfCdFilialDestino = CShort(Val(Value))
                        glfMatricula(Row).campo8 = LeituraFilialDestino(CShort(Value))
                        If glfMatricula(Row).campo8 = "" Then
                            supSMsgBox("Filial destino não cadastrada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMatricula(Row).campo7 = Value
                    End If

                Case 9

                    If Value <> "" Then
                        glfCdLocalDestino = CShort(Val(Value))
                        glfMatricula(Row).campo10 = ProcuraLocalDestino(CShort(Value))
                        If glfMatricula(Row).campo10 = "" Then
                            supSMsgBox("Local destino não cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMatricula(Row).campo9 = Value
                    End If

            End Select

            ' Columns 2, 6, 7 and 9 reach this redraw, while columns 1 and 5 redraw before they
            ' exit.
            TrgMatricula.Refresh(0)

        Catch e As Exception

            ' Any exception goes to supTrataErro, and Cancel keeps whatever value it had.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Unless OptMatricula is selected, an empty box is filled with the stored starting number
    ''' minus its last character, which is the check digit: "12345" gives 1234.
    ''' </summary>
    Public Sub txtCdMatriculaIni_Enter()

        Try

            If OptMatricula.Value Then
                Exit Sub
            End If

            If txtCdMatriculaIni.Text = "" Then

                txtCdMatriculaIni.Text = Val(Mid(Trim(glfCdMatriculaInicial), 1, Len6(Trim(glfCdMatriculaInicial)) - 1))

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtCdMatriculaIni_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Setting KeyAscii to 0 drops the key, so only digits 0 to 9 and Backspace reach the
            ' box.
            If KeyAscii <> Keys.Back Then
                If (KeyAscii < Keys.D0 Or KeyAscii > Keys.D9) Then KeyAscii = 0
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtCdMatriculaIni_Leave()

        Try

            If Not supValidaCampo(txtCdMatriculaIni) Then
                Exit Sub
            End If

            ' A blank box sets glfCdMatriculaInicial to 0.
            If txtCdMatriculaIni.Text = "" Then
                glfCdMatriculaInicial = 0
                Exit Sub
            End If

            glbCdMatricula = txtCdMatriculaIni.Text

            If glfNroInscricaoTalraTor = "76002641000147" Then
                glfDigito = supCalculaDigitoModulo11(Right(glbCdMatricula, 5), False)
            Else
                If glfInModuloCalculoDigito = 10 Then
                    glfDigito = CalculaDigitoModulo10(glbCdMatricula, glfPesos, glfInDVResto, 0)
                Else
                    glfDigito = CalculaDigitoModulo11(glbCdMatricula, glfPesos, glfInDVResto, 0)
                End If
            End If

            ' The stored starting number is the typed base followed by its computed digit, so
            ' "1234" with digit 5 gives "12345".
            glfCdMatriculaInicial = txtCdMatriculaIni.Text & glfDigito

            ' When VerificaMatricula returns False, the user is told the number is already
            ' registered and supVoltaCampo is called on the box.
            If Not VerificaMatricula(CInt(glfCdMatriculaInicial)) Then

                supSMsgBox("Sequência de Matrícula já cadastrada!", 48)
                supVoltaCampo(txtCdMatriculaIni)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
