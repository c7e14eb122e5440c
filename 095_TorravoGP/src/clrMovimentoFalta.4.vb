' Saves the absence (falta) movements typed into the grid for the current registration and
' contract. Validation runs first and stops at the first problem. Inside a transaction the code
' then writes audit text, deletes the stored rows selected by glfSqlFaltas and inserts every grid
' row. After the commit it writes per-row and per-field change logs by comparing the table with a
' temporary table created before the transaction. ArrayAnterior holds the rows as they were loaded
' and LocMovimento holds the rows being saved, and the code compares the two throughout.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.SUConstante
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SUControls
Partial Public Class clrMovimentoFalta
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Handles the save button. Blocks that start a new stage must keep their order: validation,
    ''' authorization, temporary table, transaction, audit text, delete and insert, follow-up
    ''' updates, commit, change logging, cleanup.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' Recordsets that read the temporary table and MovimentoFrequencia in the change-logging
        ' stage after the commit.
        Dim snfTabelaTemp As VBLibrary.DAORecordset
        Dim snfTabela As VBLibrary.DAORecordset
        ' Set to True when some added, changed or removed period falls where a stored calculation
        ' must be discarded. It is checked once, just before the commit.
        Dim flgRecalcula As Short

        '   Índices
        Dim TBUV_Idx As Short
        ' TBUV_Idx walks ArrayAnterior, ID_Idx walks LocMovimento, and TMP_Idx is reused as a
        ' match marker in the two audit loops rather than as an index.
        Dim ID_Idx As Short
        Dim TMP_Idx As Short
        ' strFilial receives the value looked up under "dtRescisao". An empty string means no such
        ' date, and the date checks below are skipped.
        Dim strTabelaTemp As String
        Dim strFilial As String


        ' Builds a per-save temporary table name from the seconds since midnight, zero-padded to
        ' six digits. At 12:34:56, Timer is 45296 and the name is "TMP045296".
        strTabelaTemp = "TMP" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        strFilial = BuscaInformacaoFuncionario(glfCdMatricula, Val(mskSqContrato.Text), "dtRescisao")


        ' Só para prevenir se existe algo na grid
        If trgMovimento.Rows = 1 And Val(trgMovimento.ColumnText(1)) = 0 Then
            ' The grid counts as empty when it has only one row and that row's first column is
            ' zero or blank. In that case the save stops here with focus back on the grid.
            Call supSMsgBox("Falta informar o Movimento.", MB_ICONEXCLAMATION)
            Call supVoltaCampo(trgMovimento)
        Else

            ' Holds the result of the interval check for D, H and S rows. Any value other than
            ' "OK" blocks the save.
            Dim strRetorno As String
            strRetorno = ""

            ' Removed rows still affect recalculation. A loaded row whose dtInicioExclui is "-1"
            ' sets the flag if its period passes both period checks.
            For i As Short = 1 To VB6ArrayMethods.UBound6(ArrayAnterior, 1)
                If ArrayAnterior(i).dtInicioExclui = "-1" Then
                    ' VB's And does not short-circuit, so both VerificaDataMovimentoFolhaNovo and
                    ' PeriodoApuracao are always called. The flag is set only when both return
                    ' True.
                    If (VerificaDataMovimentoFolhaNovo(glfCdEscalaTrabalho, ArrayAnterior(i).dtInicio,
                                                       ArrayAnterior(i).dtFim) And
                        modMOVIMENT.PeriodoApuracao(ArrayAnterior(i).dtInicio, ArrayAnterior(i).dtFim,
                            glfDataInicioApuracao, glfDataFimApuracao)) Then
                        flgRecalcula = True
                    End If
                End If
            Next i

            ' Validation pass over the grid rows. It stops at the first row with a blank absence
            ' code, so rows after a blank one are not validated, although the later loops still
            ' process them.
            For i As Short = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
                If Trim(LocMovimento(i).CdAusencia) = "" Then
                    Exit For
                Else

                    ' Rows whose Status is "Sim" are skipped for recalculation. Other rows set the
                    ' flag only if their period passes both checks and
                    ' VerificaCalculoFechado(True, 9) returns False.
                    If LocMovimento(i).Status <> "Sim" Then
                        If (VerificaDataMovimentoFolhaNovo(glfCdEscalaTrabalho, LocMovimento(i).dtInicio,
                                                           LocMovimento(i).dtFim) And
                            modMOVIMENT.PeriodoApuracao(LocMovimento(i).dtInicio, LocMovimento(i).dtFim,
                                glfDataInicioApuracao, glfDataFimApuracao)) Then
                            If Not VerificaCalculoFechado(True, 9) Then
                                flgRecalcula = True
                            End If
                        End If
                    End If

                    ' Aqui começo a verificar se a data de inicio e fim não é maior que a rescisão 
                    If strFilial <> "" Then
                        ' Both dates are formatted as yyyymmdd strings, so plain string comparison
                        ' gives calendar order. A start date later than the rescission date
                        ' rejects the save and moves focus to column 4 of that row.
                        If VB6Methods.Format6(LocMovimento(i).dtInicio, "yyyymmdd", 0, 0) > VB6Methods.Format6(strFilial, "yyyymmdd", 0, 0) Then
                            Call supSMsgBox("Data Início não pode ser maior que data de rescisão.", MB_ICONEXCLAMATION)
                            trgMovimento.RowIndex = i
                            trgMovimento.ColumnIndex = 4
                            Call supVoltaCampo(trgMovimento)
                            Exit Sub
                        End If

                        ' The end date must fall strictly before the rescission date, so an equal
                        ' date is also rejected. Focus moves to column 6. The yyyy/mm/dd strings
                        ' sort in calendar order as well.
                        If VB6Methods.Format6(LocMovimento(i).dtFim, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(strFilial,
                                                                                           "yyyy/mm/dd", 0, 0) Then
                            Call supSMsgBox("Data Fim não pode ser maior ou igual que data de rescisão.",
                                MB_ICONEXCLAMATION)
                            trgMovimento.RowIndex = i
                            trgMovimento.ColumnIndex = 6
                            Call supVoltaCampo(trgMovimento)
                            Exit Sub
                        End If
                    End If
                    ' Aqui termino

                    If LocMovimento(i).nrHorasDiurnas = "" Then
                        ' Blank hour fields become "0.00" before the quantity test and the later
                        ' string comparisons and inserts, so those steps never see an empty value.
                        LocMovimento(i).nrHorasDiurnas = VB6Methods.Format6(0, "0.00", 0, 0)
                    End If
                    If LocMovimento(i).nrHorasNoturnas = "" Then
                        LocMovimento(i).nrHorasNoturnas = VB6Methods.Format6(0, "0.00", 0, 0)
                    End If
                    If LocMovimento(i).nrHorasExcedeDiurnas = "" Then
                        LocMovimento(i).nrHorasExcedeDiurnas = VB6Methods.Format6(0, "0.00", 0, 0)
                    End If
                    If LocMovimento(i).nrHorasExcedeNoturnas = "" Then
                        LocMovimento(i).nrHorasExcedeNoturnas = VB6Methods.Format6(0, "0.00", 0, 0)
                    End If

                    ' A row is accepted if its day count or any of its four hour fields is above
                    ' zero. Option Strict Off lets the hour strings be compared with 0
                    ' numerically. A row with 0 days and "0.00" in every hour field falls through
                    ' to the error.
                    If (Val(LocMovimento(i).nrDias) > 0) Or (LocMovimento(i).nrHorasDiurnas > 0) Or
                       (LocMovimento(i).nrHorasNoturnas > 0) Or (LocMovimento(i).nrHorasExcedeDiurnas > 0) Or _
                        (LocMovimento(i).nrHorasExcedeNoturnas > 0) Then
                    Else
                        Call supSMsgBox("Existem ocorrências que não foram informadas nem os dias e nem as horas",
                            MB_ICONEXCLAMATION)
                        trgMovimento.RowIndex = i
                        ' Focus goes to column 6 when it is editable, otherwise to column 7, so it
                        ' lands on a field the user can fill in.
                        If trgMovimento.Column(6).Editable Then
                            trgMovimento.ColumnIndex = 6
                        Else
                            trgMovimento.ColumnIndex = 7
                        End If
                        Exit Sub
                    End If

                    If LocMovimento(i).INSITUACAO = "D" Or LocMovimento(i).INSITUACAO = "H" Or _
                    LocMovimento(i).INSITUACAO = "S" Then
                        ' The extra parentheses pass i as a value, so the called function cannot
                        ' change the loop counter even if its parameter is ByRef.
                        strRetorno = Verifica_Intervalos_Grid((i))
                        If strRetorno <> "OK" Then
                            Call supSMsgBox("Existe conflito entre os Intervalos (Grade)", MB_ICONEXCLAMATION)
                            Exit Sub
                        End If
                    End If


                End If
            Next

            '   O que deve acontecer em caso de erro
            On Error GoTo Trata_Erro

            '   Dizer que está trabalhando
            VB6Methods.Screen6.MousePointer = 11
            'Verificação de Autorização
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            '   Dizer que está trabalhando
            VB6Methods.Screen6.MousePointer = 11
            '   Abertura do Progresso
            Call InstanciaProgressoCria("Processo de Gravação", 1, False, "Grava Movimento de Faltas", "", "", "", False)

            ' The temporary table is created before the transaction begins. The change-logging
            ' queries after the commit read its rows as the state before this save and join it to
            ' MovimentoFrequencia on matrícula, contract, absence code and start date.
            Call InstanciaProgressoAtualiza("Cria Tabela Auxiliar", "", "", "", 0)
            Call CriaTabelaTemp(strTabelaTemp)

            '   Início da transação
            Call supBeginTrans()

            ' The audit text below is written inside the transaction, before any row is deleted or
            ' inserted.
            Call InstanciaProgressoAtualiza("Prepara log", "", "", "", 0)

            Dim inInd As Short
            ' In the first audit loop, TMP_Idx = 3 means the loaded row has no grid row with the
            ' same start date, and 0 means a grid row with that start date was found.
            TMP_Idx = 0


            For TBUV_Idx = 1 To VB6ArrayMethods.UBound6(ArrayAnterior, 1)
                ' Each loaded row starts as "not found" and is cleared on the first grid row with
                ' an equal start date. Matching uses only the start date, not the absence code.
                TMP_Idx = 3
                For ID_Idx = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
                    If LocMovimento(ID_Idx).dtInicio = ArrayAnterior(TBUV_Idx).dtInicio Then
                        TMP_Idx = 0
                        Exit For
                    End If
                Next

                If TMP_Idx = 3 Then
                    If ArrayAnterior(TBUV_Idx).INSITUACAO = "I" Or ArrayAnterior(TBUV_Idx).INSITUACAO = "M" Then
                        Call AtualizaMovimentoVariavel(CInt(glfCdMatricula), CShort(mskSqContrato.Text),
                            "01/" & VB6Methods.Format6(
                                ArrayAnterior(TBUV_Idx).dtInicio, "mm/yyyy", 0, 0), CShort(ArrayAnterior(TBUV_Idx).CdAusencia),
                            ArrayAnterior(TBUV_Idx).nrHorasDiurnas, 0, ArrayAnterior(TBUV_Idx).INSITUACAO, True)
                    End If

                    ' The removal audit line lists every field of the loaded row, separated by "
                    ' ;", in the same order as the INC/ALT lines below.
                    glfDescricaoLog = "EXC MOVIMENTO FALTA - Matrícula:" & glfCdMatricula
                    glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                    glfDescricaoLog = glfDescricaoLog & " ;Ausência:" & ArrayAnterior(TBUV_Idx).CdAusencia & " - " & ArrayAnterior(TBUV_Idx).dsAusencia
                    glfDescricaoLog = glfDescricaoLog & " ;Data Início:" & ArrayAnterior(TBUV_Idx).dtInicio
                    glfDescricaoLog = glfDescricaoLog & " ;Data Fim:" & ArrayAnterior(TBUV_Idx).dtFim
                    glfDescricaoLog = glfDescricaoLog & " ;Situação:" & ArrayAnterior(TBUV_Idx).INSITUACAO
                    glfDescricaoLog = glfDescricaoLog & " ;Nro. Dias:" & ArrayAnterior(TBUV_Idx).nrDias
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Diurnas:" & ArrayAnterior(TBUV_Idx).nrHorasDiurnas
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Noturnas:" & ArrayAnterior(TBUV_Idx).nrHorasNoturnas
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Excede Diurna:" & ArrayAnterior(TBUV_Idx).nrHorasExcedeDiurnas
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Excede Noturna:" & ArrayAnterior(TBUV_Idx).nrHorasExcedeNoturnas

                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                End If
            Next

            ' Second audit loop: one INC or ALT line per non-blank grid row. TMP_Idx = 1 means no
            ' loaded row matched, 0 means a match with no field difference, and 2 means at least
            ' one field differs.
            For ID_Idx = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
                If LocMovimento(ID_Idx).CdAusencia <> "" Then


                    TMP_Idx = 1
                    For TBUV_Idx = 1 To VB6ArrayMethods.UBound6(ArrayAnterior, 1)
                        ' A grid row is paired with a loaded row through dtInicioExclui, which
                        ' holds the start date it had when loaded. This lets a row whose start
                        ' date was edited still find its original row.
                        If ArrayAnterior(TBUV_Idx).dtInicio = LocMovimento(ID_Idx).dtInicioExclui Then
                            TMP_Idx = 0
                            If ArrayAnterior(TBUV_Idx).CdAusencia <> LocMovimento(ID_Idx).CdAusencia Then
                                TMP_Idx = 2
                            End If
                            If ArrayAnterior(TBUV_Idx).dsAusencia <> LocMovimento(ID_Idx).dsAusencia Then
                                TMP_Idx = 2
                            End If
                            If ArrayAnterior(TBUV_Idx).dtInicio <> LocMovimento(ID_Idx).dtInicio Then
                                TMP_Idx = 2
                            End If
                            If ArrayAnterior(TBUV_Idx).dtFim <> LocMovimento(ID_Idx).dtFim Then
                                TMP_Idx = 2
                            End If
                            If ArrayAnterior(TBUV_Idx).INSITUACAO <> LocMovimento(ID_Idx).INSITUACAO Then
                                TMP_Idx = 2
                            End If
                            ' nrDias is compared numerically through Val. The four hour fields are
                            ' compared after supConverteNumeroFormatoAmericano, so the same number
                            ' written with a different decimal separator does not count as a
                            ' change.
                            If ArrayAnterior(TBUV_Idx).nrDias <> Val(LocMovimento(ID_Idx).nrDias) Then
                                TMP_Idx = 2
                            End If
                            If supConverteNumeroFormatoAmericano(ArrayAnterior(TBUV_Idx).nrHorasDiurnas) <> _
                            supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasDiurnas) Then
                                TMP_Idx = 2
                            End If
                            If supConverteNumeroFormatoAmericano(ArrayAnterior(TBUV_Idx).nrHorasNoturnas) <> _
                            supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasNoturnas) Then
                                TMP_Idx = 2
                            End If
                            If supConverteNumeroFormatoAmericano(ArrayAnterior(TBUV_Idx).nrHorasExcedeDiurnas) <> _
                              supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasExcedeDiurnas) Then
                                TMP_Idx = 2
                            End If
                            If supConverteNumeroFormatoAmericano(ArrayAnterior(TBUV_Idx).nrHorasExcedeNoturnas) <> _
                            supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasExcedeNoturnas) Then
                                TMP_Idx = 2
                            End If
                        End If
                    Next

                    ' Only an unmatched row is logged as INC. Any matched row, whether or not its
                    ' fields differ, is logged with the ALT prefix.
                    If TMP_Idx = 1 Then
                        glfDescricaoLog = "INC MOVIMENTO FALTA - Matrícula:" & glfCdMatricula
                    Else
                        glfDescricaoLog = "ALT MOVIMENTO FALTA - Matrícula:" & glfCdMatricula
                    End If

                    glfDescricaoLog = glfDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                    glfDescricaoLog = glfDescricaoLog & " ;Ausência:" & LocMovimento(ID_Idx).CdAusencia & " - " & LocMovimento(ID_Idx).dsAusencia
                    glfDescricaoLog = glfDescricaoLog & " ;Data Início:" & LocMovimento(ID_Idx).dtInicio
                    glfDescricaoLog = glfDescricaoLog & " ;Data Fim:" & LocMovimento(ID_Idx).dtFim
                    glfDescricaoLog = glfDescricaoLog & " ;Situação:" & LocMovimento(ID_Idx).INSITUACAO
                    glfDescricaoLog = glfDescricaoLog & " ;Nro. Dias:" & Val(LocMovimento(ID_Idx).nrDias)
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Diurnas:" & LocMovimento(ID_Idx).nrHorasDiurnas
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Noturnas:" & LocMovimento(ID_Idx).nrHorasNoturnas
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Excede Diurna:" & LocMovimento(ID_Idx).nrHorasExcedeDiurnas
                    glfDescricaoLog = glfDescricaoLog & " ;Horas Excede Noturna:" & LocMovimento(ID_Idx).nrHorasExcedeNoturnas

                    Call supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)

                End If
            Next

            '   Exclui todos os movimentos de ausência do período informado
            Call InstanciaProgressoAtualiza("Exclui movimento anterior", "", "", "", 0)


            ' Reopens the stored rows selected by glfSqlFaltas into snfMovimento. Each of those
            ' rows is deleted one by one below, and all grid rows are then inserted again, so a
            ' save replaces the whole set rather than updating rows in place.
            If Not supCreateRecordset(glfSqlFaltas, 0, glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, 2, glbPlataforma, _
               snfMovimento) Then
                GoTo Trata_Erro
            End If

            Dim sTexto As String ' Atencao com essa variavel
            Do While Not snfMovimento.EOF
                ' Each delete is keyed on matrícula, contract, absence code and start date, all
                ' read from the current recordset row.
                sTexto = "DELETE FROM MovimentoFrequencia WHERE "
                sTexto = sTexto & "CdMatricula = " & snfMovimento("cdMatricula").Value
                sTexto = sTexto & " AND SqContrato = " & snfMovimento("sqContrato").Value
                sTexto = sTexto & " AND CdAusencia = " & snfMovimento("CdAusencia").Value
                ' The #...# literal with month first is the date syntax the Jet/Access SQL dialect
                ' expects, whatever the regional format of the stored value.
                sTexto = sTexto & " AND DtInicio = #" & VB6Methods.Format6(snfMovimento("dtInicio").Value,
                        "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo Trata_Erro
                End If

                snfMovimento.MoveNext()
            Loop


            For ID_Idx = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)

                ' Rows with a blank absence code are skipped here, so an empty trailing grid row
                ' is never inserted.
                If Trim(LocMovimento(ID_Idx).CdAusencia) <> "" Then
                    sTexto = "INSERT INTO MovimentoFrequencia ("
                    sTexto = sTexto & "CdMatricula, "
                    sTexto = sTexto & "sqContrato, "
                    sTexto = sTexto & "cdAusencia, "
                    sTexto = sTexto & "dtInicio, "
                    sTexto = sTexto & "dtFim, "
                    sTexto = sTexto & "inSituacao, "
                    sTexto = sTexto & "NrDias, "
                    sTexto = sTexto & "nrHorasDiurnas, "
                    sTexto = sTexto & "nrHorasNoturnas, "
                    sTexto = sTexto & "nrHorasExcedeDiurnas, "
                    sTexto = sTexto & "nrHorasExcedeNoturnas, "
                    sTexto = sTexto & "DsObservacoes  ) "
                    sTexto = sTexto & "VALUES ("
                    sTexto = sTexto & Val(glfCdMatricula)
                    sTexto = sTexto & ", " & Val(mskSqContrato.Text)
                    sTexto = sTexto & ", " & CShort(LocMovimento(ID_Idx).CdAusencia)
                    ' The start and end dates get a zero time appended and are written as
                    ' month-first #...# literals. The stored rows therefore carry midnight times,
                    ' which lets the later start-date equality tests match.
                    sTexto = sTexto & ", #" & VB6Methods.Format6(
                            LocMovimento(ID_Idx).dtInicio & " " & VB6Methods.Format6(0, "00:00", 0, 0), "mm/dd/yyyy h:mm", 0, 0) & "#"
                    sTexto = sTexto & ", #" & VB6Methods.Format6(LocMovimento(ID_Idx).dtFim & " " & VB6Methods.Format6(0, "00:00", 0, 0),
                            "mm/dd/yyyy h:mm", 0, 0) & "#"
                    sTexto = sTexto & ", '" & LocMovimento(ID_Idx).INSITUACAO & "'"
                    ' The day count is truncated to Short through Val, so non-numeric text is
                    ' stored as 0.
                    sTexto = sTexto & ", " & CShort(Val(LocMovimento(ID_Idx).nrDias))
                    ' Hour values are converted to the decimal format the SQL text needs before
                    ' being concatenated into the statement.
                    sTexto = sTexto & ", " & supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasDiurnas)
                    sTexto = sTexto & ", " & supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasNoturnas)
                    sTexto = sTexto & ", " & _
                        supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasExcedeDiurnas)
                    sTexto = sTexto & ", " & _
                        supConverteNumeroFormatoAmericano(LocMovimento(ID_Idx).nrHorasExcedeNoturnas)
                    ' Observations are enclosed in double quotes, and supDuplicaAspas is applied
                    ' so that quotes typed by the user stay inside the text literal.
                    sTexto = sTexto & ", """ & supDuplicaAspas(LocMovimento(ID_Idx).DsObservacoes) & """"
                    sTexto = sTexto & ")"


                    If Not supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        GoTo Trata_Erro
                    End If

                    If LocMovimento(ID_Idx).INSITUACAO = "I" Or LocMovimento(ID_Idx).INSITUACAO = "M" Then
                        Call AtualizaMovimentoVariavel(CInt(glfCdMatricula), CShort(mskSqContrato.Text),
                            "01/" & VB6Methods.Format6(LocMovimento(ID_Idx).dtInicio, "mm/yyyy", 0, 0), CShort(LocMovimento(ID_Idx).CdAusencia),
                            LocMovimento(ID_Idx).nrHorasDiurnas, Val(LocMovimento(ID_Idx).nrDias),
                            LocMovimento(ID_Idx).INSITUACAO, False)
                    End If

                End If

            Next

            VB6Methods.Screen6.MousePointer = 11
            Call InstanciaProgressoAtualiza("Atualiza filtro", "", "", "", 0)
            ' Clears stored filter results for this matrícula and contract in MovimentoFrequencia
            ' after the rows have been rewritten.
            Call modFILTRO.DeletaFiltroResultado(glfCdMatricula, mskSqContrato.Text, "MovimentoFrequencia", 0)

            Call InstanciaProgressoAtualiza("Atualiza Faixa de Tempo e 13S", "", "", "", 0)
            ' A False return sends control to Trata_Erro before the commit, so none of the later
            ' steps run.
            If Not Atualiza_dtAltFxaTpo_dtAltFer13s(glbCdPessoa, glfCdMatricula, mskSqContrato.Text) Then
                GoTo Trata_Erro
            End If

            ' Discards the stored calculation only when one of the earlier checks set the flag.
            ' The reference date comes from glbDtRef.
            If flgRecalcula Then
                Call InstanciaProgressoAtualiza("Exclui Cálculo", "", "", "", 0)
                Call DeletaCalculoMatricula(glbCdPessoa, glfCdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
            End If

            ' snfMovimento is closed only after all deletes that depended on its rows have run.
            snfMovimento.Close()

            '   Fim da transação
            Call supCommitTrans()

            ' Everything from here on runs after the commit and only writes cadastral change logs.
            ' A failure in these steps leaves the saved data committed.
            Call InstanciaProgressoAtualiza("Grava log cadastral", "", "", "", 0)

            ' inInd numbers the log entries of this save across all categories and starts again
            ' from zero on every save.
            inInd = 0
            sTexto = "Select * from MovimentoFrequencia "
            sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
            sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
            sTexto = sTexto & " Order By dtInicio"
            If Not supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, 2, glbPlataforma, snfTabela) Then
                GoTo Trata_Erro
            End If

            ' With no rows left for this contract, every temporary-table row is logged as removed
            ' and the INC/EXC/ALT comparison is skipped.
            If snfTabela.EOF Then
                ' Todos os movimentos foram excluídos
                sTexto = "Select * from " & strTabelaTemp
                sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                sTexto = sTexto & " Order By dtInicio"
                Call supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, 2, glbPlataforma, snfTabelaTemp)

                ' Each removed row is logged under code 10 as "EXC", with its absence code and its
                ' start date formatted day first.
                Do While Not snfTabelaTemp.EOF
                    inInd = inInd + 1
                    Call GravaLogCadastroAtualizacao(10, "EXC", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                        VB6VariantMethods.Empty6, _
                        "cdAusencia=" & snfTabelaTemp("CdAusencia").Value & " Dt.Início:" & _
                        VB6Methods.Format6(snfTabelaTemp("dtInicio").Value, "DD/MM/YYYY", 0, 0), _
                        VB6VariantMethods.Empty6)
                    snfTabelaTemp.MoveNext()
                Loop

                snfTabela.Close()
                snfTabelaTemp.Close()
            Else
                ' Movimentos incluídos
                sTexto = "Select * from MovimentoFrequencia "
                ' Current rows with no temporary-table row of the same absence code and start date
                ' are logged as included. The correlated subquery ties the two tables together on
                ' dtInicio.
                sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                sTexto = sTexto & " And cdAusencia not in ("
                sTexto = sTexto & "  Select cdAusencia from " & strTabelaTemp
                sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                sTexto = sTexto & " And MovimentoFrequencia.dtInicio = " & strTabelaTemp & ".dtInicio"
                sTexto = sTexto & ")"
                Call supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, 2, glbPlataforma, snfTabelaTemp)

                Do While Not snfTabelaTemp.EOF
                    inInd = inInd + 1
                    Call GravaLogCadastroAtualizacao(10, "INC", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                        VB6VariantMethods.Empty6, VB6VariantMethods.Empty6, _
                        "cdAusencia = " & snfTabelaTemp("CdAusencia").Value & " Início:" & _
                        VB6Methods.Format6(snfTabelaTemp("dtInicio").Value, "DD/MM/YYYY", 0, 0))
                    snfTabelaTemp.MoveNext()
                Loop

                ' Movimentos excluídos
                sTexto = "Select * from " & strTabelaTemp
                ' The mirror query: temporary-table rows with no current row of the same absence
                ' code and start date are logged as removed.
                sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                sTexto = sTexto & " And cdAusencia not in ("
                sTexto = sTexto & "  Select cdAusencia from MovimentoFrequencia"
                sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                sTexto = sTexto & " And " & strTabelaTemp & ".dtInicio = MovimentoFrequencia.dtInicio"
                sTexto = sTexto & ")"
                Call supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, 2, glbPlataforma, snfTabelaTemp)

                Do While Not snfTabelaTemp.EOF
                    inInd = inInd + 1
                    Call GravaLogCadastroAtualizacao(10, "EXC", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                        VB6VariantMethods.Empty6, _
                        "cdAusencia = " & snfTabelaTemp("CdAusencia").Value & " Início:" & _
                        VB6Methods.Format6(snfTabelaTemp("dtInicio").Value, "DD/MM/YYYY", 0, 0), _
                        VB6VariantMethods.Empty6)
                    snfTabelaTemp.MoveNext()
                Loop

                ' Movimentos alterados
                sTexto = "Select * from MovimentoFrequencia "
                ' For each current row, the code looks up the temporary-table row with the same
                ' absence code and start date and logs every field that differs, old value first
                ' and new value second.
                sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                Call supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, 2, glbPlataforma, snfTabela)

                ' This issues one lookup query per stored row, so the number of queries grows with
                ' the number of movements on the contract.
                Do While Not snfTabela.EOF
                    sTexto = "Select cdAusencia, dtInicio, dtFim, nrDias, nrHorasDiurnas, nrHorasNoturnas, "
                    sTexto = sTexto & " nrHorasExcedeDiurnas , nrHorasExcedeNoturnas"
                    sTexto = sTexto & " From " & strTabelaTemp
                    sTexto = sTexto & " where CdMatricula = " & glfCdMatricula
                    sTexto = sTexto & " And SqContrato = " & Val(mskSqContrato.Text)
                    sTexto = sTexto & " And cdAusencia = " & snfTabela("CdAusencia").Value
                    sTexto = sTexto & " and dtInicio = #" & VB6Methods.Format6(snfTabela("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"
                    Call supCreateRecordset(sTexto, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, 2, glbPlataforma, snfTabelaTemp)

                    If Not snfTabelaTemp.EOF Then
                        ' inInd advances before each of the eight field tests, whether or not a
                        ' log is written, so every matched row uses eight sequence numbers. For
                        ' example, two matched rows with one change each produce entries numbered
                        ' from two separate blocks of eight.
                        inInd = inInd + 1
                        If snfTabela("CdAusencia").Value <> snfTabelaTemp("CdAusencia").Value Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "cdAusencia", snfTabelaTemp("CdAusencia").Value, snfTabela("CdAusencia").Value)
                        End If
                        inInd = inInd + 1
                        ' Dates are compared as dates after CDate6, so differences only in how the
                        ' value is formatted do not produce a log line.
                        If VB6Methods.CDate6(snfTabela("dtInicio").Value) <> VB6Methods.CDate6(snfTabelaTemp("dtInicio").Value) Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "dtInicio", VB6Methods.Format6(snfTabelaTemp("dtInicio").Value, "DD/MM/YYYY", 0, 0), _
                                VB6Methods.Format6(snfTabela("dtInicio").Value, "DD/MM/YYYY", 0, 0))
                        End If
                        inInd = inInd + 1
                        If VB6Methods.CDate6(snfTabela("dtFim").Value) <> VB6Methods.CDate6(snfTabelaTemp("dtFim").Value) Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "dtFim", VB6Methods.Format6(snfTabelaTemp("dtFim").Value, "DD/MM/YYYY", 0, 0), _
                                VB6Methods.Format6(snfTabela("dtFim").Value, "DD/MM/YYYY", 0, 0))
                        End If
                        inInd = inInd + 1
                        If snfTabela("nrDias").Value <> snfTabelaTemp("nrDias").Value Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "nrDias", snfTabelaTemp("nrDias").Value, snfTabela("nrDias").Value)
                        End If
                        inInd = inInd + 1
                        If snfTabela("nrHorasDiurnas").Value <> snfTabelaTemp("nrHorasDiurnas").Value Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "nrHorasDiurnas", snfTabelaTemp("nrHorasDiurnas").Value, snfTabela("nrHorasDiurnas").Value)
                        End If
                        inInd = inInd + 1
                        If snfTabela("nrHorasNoturnas").Value <> snfTabelaTemp("nrHorasNoturnas").Value Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "nrHorasNoturnas", snfTabelaTemp("nrHorasNoturnas").Value, snfTabela("nrHorasNoturnas").Value)
                        End If
                        inInd = inInd + 1
                        If snfTabela("nrHorasExcedeDiurnas").Value <> snfTabelaTemp("nrHorasExcedeDiurnas").Value Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "nrHorasExcedeDiurnas", snfTabelaTemp("nrHorasExcedeDiurnas").Value, snfTabela("nrHorasExcedeDiurnas").Value)
                        End If
                        inInd = inInd + 1
                        If snfTabela("nrHorasExcedeNoturnas").Value <> snfTabelaTemp("nrHorasExcedeNoturnas").Value Then
                            Call GravaLogCadastroAtualizacao(10, "ALT", inInd, glfCdMatricula & " " & mskSqContrato.Text, _
                                "nrHorasExcedeNoturnas", snfTabelaTemp("nrHorasExcedeNoturnas").Value, snfTabela("nrHorasExcedeNoturnas").Value)
                        End If
                    End If

                    snfTabela.MoveNext()
                Loop

                snfTabelaTemp.Close()
                snfTabela.Close()
            End If

            ' Marks vacation periods for recalculation from glbDtRef. Then the progress window is
            ' closed, the form is cleared and the temporary table is dropped.
            Call InstanciaProgressoAtualiza("Verificando período de férias", "", "", "", 0)
            '   Marca atualização de períodos de férias a recalcular
            Call MarcaAtualizacaoPeriodosFerias(glfCdMatricula, mskSqContrato.Text, glbDtRef)

            '   Fecha Progresso
            Call InstanciaProgressoDestroi()

            '   Limpa dados da tela
            Call supLimpaForm(Me.Form)

            'DESTROI ROTINA
            Call DestroiTabelaTemp(strTabelaTemp)

            ' Restores the default mouse pointer, replacing the hourglass (11) set at the start of
            ' the save.
            VB6Methods.Screen6.MousePointer = 0

            ' Leaves before the error label so that the normal path does not run the error
            ' cleanup.
            Exit Sub

Trata_Erro:

            ' The error path also closes the progress window and drops the temporary table, so
            ' neither is left behind after a failed save.
            Call InstanciaProgressoDestroi()

            'DESTROI ROTINA
            Call DestroiTabelaTemp(strTabelaTemp)

            VB6Methods.Screen6.MousePointer = 0

            ' supVerificaErro decides what happens next. A result of 1 retries the failing
            ' statement, 2 falls through and clears the form, and any other value leaves without
            ' clearing it.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume

                Case 2

                Case Else
                    Exit Sub

            End Select

            '   Recarrega a tela
            Call supLimpaForm(Me.Form)

        End If

    End Sub


End Class
