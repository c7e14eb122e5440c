' Imports vacation history into the PeriodoAquisicao and PeriodoConcessao tables from fixed-width
' text files in the folder selected in dirArquivo, and logs rejected lines to ErrFer.Rel under
' LocPathDataBase. The main path reads type-24 records from tab2.fpg. On the first such record it
' empties both tables, and for each valid line it inserts one acquisition period and up to two
' concession rows inside that line's own transaction. It then applies absence days and
' current-month payment flags from cadfp2.fpg and calls AtualizaSaldoFerias. When tab2.fpg is
' missing, or no type-24 record sets LocAus, the user may instead import Ferias2.fpg, which
' rebuilds each employee's periods through GravaFerias from a single start date. GoTo labels move
' control between these paths, which share file number 1 (input), file number 2 (error report) and
' class-level values such as locLinha, locArquivotxt and locdtCompetencia_Maior.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
    Inherits SUControlador

    ''' <summary>
    ''' Does the whole conversion without parameters or a return value. Its results are the rows
    ''' written, the ErrFer.Rel report, the progress shown in txtSequencia and the latest competence
    ''' month kept in locdtCompetencia_Maior. Each rejected tab2 line is logged with its
    ''' matricula/contract and LocSeq, the 1-based position of the line in the file, so a report
    ''' entry can be traced back to its source line. Any supCreateRecordset call that returns False
    ''' ends the routine at once through Exit Sub.
    ''' </summary>
    Private Sub ConversaoFerias()
        ' Holds the matricula from characters 3-8 of the previous accepted type-24 line. Only this
        ' matricula, not the contract in characters 11-12, decides when LocPeriodo restarts.
        Dim LocContrato As Integer
        Dim LocSeq As Integer
        ' Period ordinal within the current matricula: 1 for its first accepted line, then 2, 3
        ' and so on for the lines that follow. The input must therefore keep each employee's lines
        ' together and in period order. The value is written as nrPeriodo and SqHabilitacaoFicha.
        Dim LocPeriodo As Short
        ' Settings row for the vacation type held in LocTipoFerias. During tab2 it comes from a
        ' join with InstalacaoAusenciaFerias, and during cadfp2 from InstalacaoFerias type 1
        ' alone. The day counts and percentages in the inserts and updates are read from it.
        Dim snpInstalacaoFerias As DAORecordset
        ' Opened once before the tab2 loop. Only the current row's PcLimite is read, and only for
        ' concessions that come from characters 71-78.
        Dim snpInstalacao_13Salario As DAORecordset
        ' Start of the acquisition period as dd/mm/yyyy text. It is either read from characters
        ' 17-24 or derived from the end date.
        Dim LocIniPeriodoAquisicao As String
        ' Despite its name, this holds the end of the acquisition period (characters 25-32). It is
        ' written as DtFimPeriodo and compared with each concession start to choose CdTipoMedia.
        Dim LocIniPeriodoConcessao As String
        ' Becomes True once a type-24 line is reached or the Ferias2.fpg path starts. If it is
        ' still False at LabelFerias_FPG_end, the user is offered Ferias2.fpg.
        Dim LocAus As Boolean
        ' Vacation type currently loaded in snpInstalacaoFerias, and 0 before the first successful
        ' lookup. A following line with the same numeric type reuses the snapshot without a new
        ' query.
        Dim LocTipoFerias As Short
        Dim i As Short
        ' Stays True until the first type-24 line triggers the one-time delete of both period
        ' tables.
        Dim LocCriaConc As Boolean

        LocIniPeriodoAquisicao = ""
        LocIniPeriodoConcessao = ""

        ' Resume Next lets the open below report a missing file through Err.Number instead of
        ' raising. Error 53 is the runtime code for file not found. On the jump to LabelFerias_FPG
        ' this mode is still in force, because the reset after this If is bypassed.
        On Error Resume Next

        LocCriaConc = True
        ' tab2.fpg is read from the folder currently selected in dirArquivo and is always opened
        ' as file number 1, which the loop below reads by that number.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\tab2.fpg"

        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number = 53 Then
            ' Answering No ends the routine with nothing changed. Answering Yes opens Ferias2.fpg
            ' as file 1 and goes straight to the Ferias2 import, skipping the tab2 and cadfp2
            ' phases.
            If supFMsgBox("Utiliza data de aquisição de férias no arquivo Ferias2.fpg?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
            locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Ferias2.fpg"
            FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            GoTo LabelFerias_FPG
        End If

        ' Clears the trapped error and restores normal raising, so from here on a failure stops
        ' the routine instead of being ignored.
        Err.Number = 0
        On Error GoTo 0

        glbSQL = "Select * from Instalacao13Salario "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, _
           glbPlataforma, snpInstalacao_13Salario) Then
            Exit Sub
        End If
        ' With no 13th-salary settings nothing from tab2.fpg or cadfp2.fpg is imported. The jump
        ' leaves LocAus False, so the end label still offers the Ferias2.fpg path. File 1 is left
        ' open on this jump.
        If snpInstalacao_13Salario.EOF Then
            MsgBox6("Falta a Instalação do 13º Salário.", vbExclamation, Nothing)
            snpInstalacao_13Salario.Close()
            GoTo LabelFerias_FPG_end
        End If

        ' An empty tab2.fpg skips both the loop and the report file, and processing goes on to
        ' cadfp2.fpg.
        If FileLen(locArquivotxt) > 0 Then

            ' Opens ErrFer.Rel for output as file 2, which replaces any previous report. The
            ' header written next is the baseline that the size test at the end of the routine
            ' looks past.
            FileOpen6(2, LocPathDataBase & "ErrFer.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            FilePrintLine6(2, "Erros Importação Tabela 24 (Arquivo tab2.fpg)")

            While Not EOF6(1)

                DoEvents6()

                ' locLinha is class-level. The Mid assignments further down rewrite it in place,
                ' so corrections made to a day field carry through to every later read of the same
                ' line.
                locLinha = FileLineInput6(1)
                ' Counts every physical line, including non-24 and rejected lines, so the Seq
                ' value in the report matches the line's position in tab2.fpg.
                LocSeq += 1

                ' Characters 1-2 hold the record type. Only type 24 carries vacation periods;
                ' other types are handled in the Else branch at the bottom of the loop.
                If Mid(locLinha, 1, 2) = "24" Then
                    ' The first type-24 line deletes every row of PeriodoAquisicao and
                    ' PeriodoConcessao, for all employees, before anything is inserted. These
                    ' deletes run outside the per-line transactions, so a later failure or Exit
                    ' Sub does not bring the old rows back.
                    If LocCriaConc Then
                        glbSQL = "DELETE FROM PeriodoAquisicao "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, _
                           glbPlataforma) Then
                            Exit Sub
                        End If

                        glbSQL = "DELETE FROM PeriodoConcessao "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, _
                         glbPlataforma) Then
                            Exit Sub
                        End If

                        LocCriaConc = False

                    End If
                    ' Marks that tab2 produced vacation data, which stops the Ferias2.fpg offer at
                    ' the end. The start is cleared so a value left from the previous line cannot
                    ' leak into this one.
                    LocAus = True
                    LocIniPeriodoAquisicao = ""

                    '------------------
                    ' Testando Inicio Período Aquisição
                    '------------------
                    If Mid(locLinha, 17, 8) = "00000000" Or Trim(Mid(locLinha, 17, 8)) = "" Then
                        ' Data Zerada ALL Right
                    Else
                        ' Characters 17-24 are ddmmyyyy; all zeros or blanks mean no start. An
                        ' impossible day is retried one day lower before the line is rejected. For
                        ' example, day 31 of a 30-day month becomes day 30, and day 29 of February
                        ' in a common year becomes 28. A day two or more past the month end still
                        ' fails, and the line is logged and skipped.
                        If Not IsDate6(Mid(locLinha, 17, 2) & "/" & Mid(locLinha, 19, 2) & "/" & Mid(locLinha, 21, 4)) Then
                            ' Writing through Mid changes locLinha itself, so the corrected
                            ' two-digit day is what the derivation and the inserts read later.
                            Mid(locLinha, 17, 2) = Format6((Val(Mid(locLinha, 17, 2)) - 1), "00")
                            If Not IsDate6(Mid(locLinha, 17, 2) & "/" & Mid(locLinha, 19, 2) & "/" & Mid(locLinha, 21, 4)) Then
                                FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                          " Data Inválida pos. 17-24 Seq. " & LocSeq)
                                Continue While
                            End If
                        End If
                        ' The start is kept as dd/mm/yyyy text built from the possibly corrected
                        ' characters.
                        LocIniPeriodoAquisicao = Mid(locLinha, 17, 2) & "/" & Mid(locLinha, 19, 2) & "/" & Mid(locLinha, 21, 4)
                    End If
                    '------------------
                    ' Testando Fim Período Aquisição
                    '------------------
                    If Not IsNumeric6(Mid(locLinha, 25, 8)) Then
                        ' The end of acquisition (characters 25-32) is mandatory. Unlike the start
                        ' it has no zero exemption and no day correction, so blanks fail
                        ' IsNumeric6 and eight zeros fail the date test; both are rejected.
                        FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                  " Data Inválida pos. 25-32 Seq. " & LocSeq)
                        Continue While
                    ElseIf Not IsDate6(Mid(locLinha, 25, 2) & "/" & Mid(locLinha, 27, 2) & "/" & Mid(locLinha, 29, 4)) Then
                        FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                  " Data Inválida pos. 25-32 Seq. " & LocSeq)
                        Continue While
                    Else
                        ' Stored as dd/mm/yyyy text for the DtFimPeriodo column and for the
                        ' CdTipoMedia comparisons.
                        LocIniPeriodoConcessao = Mid(locLinha, 25, 2) & "/" & Mid(locLinha, 27, 2) & "/" & _
                                                 Mid(locLinha, 29, 4)

                        ' When no start was given, it is derived as one year back plus a day. For
                        ' example, an end on day 15 of a month gives a start on day 16 of the same
                        ' month in the previous year.
                        If Not IsDate6(LocIniPeriodoAquisicao) Then
                            LocIniPeriodoAquisicao = DateAdd6("d", 1, DateAdd6("m", -12, Mid(locLinha, 25, 2) & "/" & Mid(locLinha, 27, 2) & "/" & Mid(locLinha, 29, 4)))
                        End If

                    End If
                    '------------------
                    ' Testando Período Concessão 
                    '------------------
                    If Mid(locLinha, 34, 8) <> "00000000" Then
                        ' The first concession start (34-41) and end (42-49) get the same
                        ' one-day-back retry. Only the literal eight zeros count as absent, so a
                        ' blank field fails the date test and rejects the line.
                        If Not IsDate6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4)) Then
                            Mid(locLinha, 34, 2) = Format6((Val(Mid(locLinha, 34, 2)) - 1), "00")
                            If Not IsDate6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4)) Then
                                FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                          " Data Inválida pos. 34-41 Seq. " & LocSeq)
                                Continue While
                            End If
                        End If
                    End If
                    If Mid(locLinha, 42, 8) <> "00000000" Then
                        If Not IsDate6(Mid(locLinha, 42, 2) & "/" & Mid(locLinha, 44, 2) & "/" & Mid(locLinha, 46, 4)) Then
                            Mid(locLinha, 42, 2) = Format6((Val(Mid(locLinha, 42, 2)) - 1), "00")
                            If Not IsDate6(Mid(locLinha, 42, 2) & "/" & Mid(locLinha, 44, 2) & "/" & Mid(locLinha, 46, 4)) Then
                                FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                          " Data Inválida pos. 42-49 Seq. " & LocSeq)
                                Continue While
                            End If
                        End If
                    End If

                    ' The progress box shows LocSeq only for lines that got past the date checks
                    ' above.
                    txtSequencia.Text = LocSeq

                    ' A new matricula restarts the count at 1, and the same matricula on the next
                    ' accepted line gets the next number. The counter moves before the checks
                    ' below, so a line rejected after this point still uses up a period number.
                    If LocContrato <> Val(Mid(locLinha, 3, 6)) Then
                        LocContrato = CInt(Mid(locLinha, 3, 6))
                        LocPeriodo = 1
                    Else
                        LocPeriodo += 1
                    End If

                    '--------------------------------------------------------
                    ' Testando Instalação Férias
                    '--------------------------------------------------------
                    If Mid(locLinha, 120, 8) <> "" Then
                        ' Characters 119-127 are a flag and a ddmmyyyy date. A line too short to
                        ' reach 120 gives an empty Mid and skips the check, and all zeros means no
                        ' date. Any other value must be a valid date, and the flag must then be S
                        ' or N. The flag is checked only when a real date is present.
                        If Mid(locLinha, 120, 8) = "00000000" Then
                            'OK
                        ElseIf Not IsDate6(Mid(locLinha, 120, 2) & "/" & Mid(locLinha, 122, 2) & "/" & Mid(locLinha, 124, 4)) Then
                            FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                      " Data Inválida pos. 120-127 Seq. " & LocSeq)
                            Continue While
                        ElseIf Not (Trim(Mid(locLinha, 119, 1)) = "S" Or Trim(Mid(locLinha, 119, 1)) = "N") Then
                            FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                      " Opção Inválida pos. 119-119 Seq. " & LocSeq)
                            Continue While
                        End If
                    End If
                    '--------------------------------------------------------
                    ' Testando Instalação 13º Salário
                    '--------------------------------------------------------
                    If Mid(locLinha, 129, 8) <> "" Then
                        ' Same rule for the 13th-salary payroll flag (128) and date (129-136),
                        ' which later drive the payment block of the first concession.
                        If Mid(locLinha, 129, 8) = "00000000" Then
                            'OK
                        ElseIf Not IsDate6(Mid(locLinha, 129, 2) & "/" & Mid(locLinha, 131, 2) & "/" & Mid(locLinha, 133, 4)) Then
                            FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                      " Data Inválida pos. 129-136 Seq. " & LocSeq)
                            Continue While
                        ElseIf Not (Trim(Mid(locLinha, 128, 1)) = "S" Or Trim(Mid(locLinha, 128, 1)) = "N") Then
                            FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                      " Opção Inválida pos. 128-128 Seq. " & LocSeq)
                            Continue While
                        End If
                    End If
                    '--------------------------------------------------------
                    ' Testando Instalação Média Férias
                    '--------------------------------------------------------
                    If Mid(locLinha, 138, 8) <> "" Then
                        ' Same rule for the average flag (137) and date (138-145), which later
                        ' drive the payment block of the second concession.
                        If Mid(locLinha, 138, 8) = "00000000" Then
                            'OK
                        ElseIf Not IsDate6(Mid(locLinha, 138, 2) & "/" & Mid(locLinha, 140, 2) & "/" & Mid(locLinha, 142, 4)) Then
                            FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                      " Data Inválida pos. 138-145 Seq. " & LocSeq)
                            Continue While
                        ElseIf Not (Trim(Mid(locLinha, 137, 1)) = "S" Or Trim(Mid(locLinha, 137, 1)) = "N") Then
                            FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                      " Opção Inválida pos. 137-137 Seq. " & LocSeq)
                            Continue While
                        End If
                    End If

                    ' Rejects acquisition periods that start after the day before the date two
                    ' months past glbDtRef. If glbDtRef is day 1 of month M, the limit is the last
                    ' day of M+1; if it is day 10, the limit is day 9 of M+2. yyyy/mm/dd text
                    ' sorts in date order, so the string comparison works. A rejected line still
                    ' keeps its period number.
                    If Format6(LocIniPeriodoAquisicao, "yyyy/mm/dd") >
                        Format6(DateAdd6("d", -1, (DateAdd6("m", 2, glbDtRef))), "yyyy/mm/dd") Then
                        FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                  " Período Excedente Seq. " & LocSeq & " Data Início = " & LocIniPeriodoAquisicao)
                    ElseIf (Mid(locLinha, 34, 8)) = (Mid(locLinha, 53, 8)) And
                        (Mid(locLinha, 34, 8) <> "00000000" And Mid(locLinha, 53, 8) <> "00000000") Then
                        ' Two concessions with the same start (34-41 and 53-60, both non-zero) are
                        ' logged as a duplicate. In that case the acquisition row is not inserted
                        ' either.
                        FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                  " Período Concessão Igual. Seq:" & LocSeq & " Data = " & Mid(locLinha, 34, 8))
                    Else

                        '------------------------------------
                        ' Necessita estar em ordem Crescente Pelo 146/147 +
                        ' se estiver em branco o numérico igual a anterior
                        '------------------------------------
                        If IsNumeric6(Mid(locLinha, 147, 2)) Then
                            ' Settings are re-queried only when the numeric type differs from the
                            ' cached one. The type must have an InstalacaoAusenciaFerias row with
                            ' SqAusencia 1, or the line is rejected. Lines grouped by type
                            ' therefore need fewer queries.
                            If LocTipoFerias <> Val(Mid(locLinha, 147, 2)) Then
                                'Existe?
                                glbSQL = "Select * From InstalacaoFerias, InstalacaoAusenciaFerias "
                                glbSQL &= " Where InstalacaoFerias.cdTipoFerias =" & Mid(locLinha, 147, 2)
                                glbSQL &= " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                                glbSQL &= " and InstalacaoAusenciaFerias.SqAusencia = 1"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, _
                                    glbPlataforma, snpInstalacaoFerias) Then
                                    Exit Sub
                                End If
                                If snpInstalacaoFerias.EOF Then
                                    snpInstalacaoFerias.Close()
                                    FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                    " Período Férias Inválido:" & Mid(locLinha, 147, 2))
                                    Continue While
                                Else
                                    LocTipoFerias = Val(Mid(locLinha, 147, 2))
                                End If
                            End If
                        Else

                            ' For a non-numeric type field Val normally gives 0, so this test is
                            ' true whatever type is cached. The type 1 settings are re-read for
                            ' each such line, and LocTipoFerias becomes 1.
                            If LocTipoFerias <> Val(Mid(locLinha, 147, 2)) Or LocTipoFerias = 0 Then

                                'Existe?
                                glbSQL = "Select * From InstalacaoFerias, InstalacaoAusenciaFerias "
                                glbSQL &= " Where InstalacaoFerias.cdTipoFerias = 1"
                                glbSQL &= " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                                glbSQL &= " and InstalacaoAusenciaFerias.SqAusencia = 1"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, _
                                    glbPlataforma, snpInstalacaoFerias) Then
                                    Exit Sub
                                End If

                                If snpInstalacaoFerias.EOF Then
                                    snpInstalacaoFerias.Close()
                                    FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 3, 6) & "/" & Mid(locLinha, 11, 2) & _
                                    " Período Férias Inválido: 1")
                                    Continue While
                                Else
                                    LocTipoFerias = 1
                                End If

                            End If

                        End If

                        ' Each accepted line gets its own transaction, committed after its
                        ' acquisition row and any concession rows are written. The only explicit
                        ' rollback is for a missing 13th-salary payroll date further down.
                        supBeginTrans()

                        glbSQL = "INSERT INTO PeriodoAquisicao ("
                        glbSQL &= "CdMatricula, "
                        glbSQL &= "sqContrato, "
                        glbSQL &= "nrPeriodo, "
                        glbSQL &= "DtInicioPeriodo, "
                        glbSQL &= "DtFimPeriodo, "
                        glbSQL &= "dtInicioSuspensao, "
                        glbSQL &= "dtFimSuspensao, "
                        glbSQL &= "NrDiasAdquiridos, "
                        glbSQL &= "NrDiasSaldoAquisicao, "
                        glbSQL &= "nrDiasFeriasDireito, "
                        glbSQL &= "NrDiasAbonoDireito, "
                        glbSQL &= "NrDiasAusencia, "
                        glbSQL &= "nrDiasPerdeAusencia, "
                        glbSQL &= "nrDiasAfastamento, "
                        glbSQL &= "nrDiasPerdeAfastamento, "
                        glbSQL &= "NrDiasFeriasCalculadas, "
                        glbSQL &= "NrDiasAbonoCalculadas, "
                        glbSQL &= "NrDiasFeriasProgramadas, "
                        glbSQL &= "NrDiasAbonoProgramadas, "
                        glbSQL &= "NrDiasAbonoAusencia, "
                        glbSQL &= "NrDiasAbonoAfastamento, "
                        glbSQL &= "NrDiasSaldoFeriasPeriodo, "
                        glbSQL &= "NrDiasSaldoAbonoPeriodo, "
                        glbSQL &= "cdTipoFerias)"
                        glbSQL &= "VALUES ("
                        ' Called with the numeric matricula (3-8) and contract (11-12) before
                        ' LocMatriculaAux is read. That value becomes CdMatricula here and in
                        ' every concession insert for this line.
                        ProcuraCdPessoa(Val(Mid(locLinha, 3, 6)), Val(Mid(locLinha, 11, 2)))

                        glbSQL &= LocMatriculaAux
                        ' Val drops leading zeros, so a contract of 01 is written as 1.
                        glbSQL &= ", " & CStr(Val(Mid(locLinha, 11, 2)))
                        glbSQL &= ", " & CInt(LocPeriodo)

                        ' Dates go in as # literals in month-first order, while the file and the
                        ' working strings are day-first.
                        glbSQL &= ", #" & Format6(LocIniPeriodoAquisicao, "mm/dd/yyyy") & "#"
                        glbSQL &= ", #" & Format6(LocIniPeriodoConcessao, "mm/dd/yyyy") & "#"
                        ' dtInicioSuspensao and dtFimSuspensao are always null on import.
                        glbSQL &= ", null"
                        glbSQL &= ", null"

                        '-----------------------

                        If Format6(LocIniPeriodoConcessao, "yyyy/mm") <= Format6(glbDtRef, "yyyy/mm") Then
                            ' NrDiasAdquiridos and NrDiasSaldoAquisicao get the type's full days
                            ' only when the acquisition period ends in or before glbDtRef's month,
                            ' compared as yyyy/mm text. A period ending in a later month starts
                            ' with 0 acquired days.
                            glbSQL &= ", " & snpInstalacaoFerias("QtDiasFerias").Value
                            glbSQL &= ", " & snpInstalacaoFerias("QtDiasAbono").Value
                        Else
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                        End If


                        ' nrDiasFeriasDireito and NrDiasAbonoDireito always take the type's full
                        ' QtDiasFerias and QtDiasAbono, whether or not the period has ended.
                        glbSQL &= ", " & snpInstalacaoFerias("QtDiasFerias").Value
                        glbSQL &= ", " & snpInstalacaoFerias("QtDiasAbono").Value

                        ' Ten columns, from NrDiasAusencia through NrDiasAbonoAfastamento, start
                        ' at zero. Of these, only NrDiasAusencia and nrDiasPerdeAusencia can be
                        ' filled afterwards, from cadfp2.fpg.
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & 0

                        ' Remaining balances. With 'F' at character 146, any days taken in the
                        ' first concession (50-51), second concession (69-70) or 71-78 concession
                        ' (114-115) set both balances to zero; otherwise the full entitlement
                        ' remains. Without 'F', the vacation balance is QtDiasFerias minus the
                        ' days at 50-51, e.g. 30 - 20 = 10, and the abono balance is 0 when
                        ' character 29 is 'A'.
                        If Mid(locLinha, 146, 1) = "F" Then

                            If Val(Mid(locLinha, 50, 2)) > 0 Or Val(Mid(locLinha, 69, 2)) > 0 Or Val(Mid(locLinha, 114, 2)) > 0 Then
                                glbSQL &= ", 0"
                                glbSQL &= ", 0"
                            Else
                                glbSQL &= ", " & snpInstalacaoFerias("QtDiasFerias").Value
                                glbSQL &= ", " & snpInstalacaoFerias("QtDiasAbono").Value
                            End If

                        Else

                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("QtDiasFerias").Value -
                            Val(Mid(locLinha, 50, 2)))
                            If Mid(locLinha, 29, 1) = "A" Then
                                glbSQL &= ", 0"
                            Else
                                glbSQL &= ", " & snpInstalacaoFerias("QtDiasAbono").Value
                            End If

                        End If

                        ' cdTipoFerias takes the two characters at 147-148 when they are a
                        ' positive number, and 1 otherwise, which matches the type used for the
                        ' settings lookup.
                        If IsNumeric6(Mid(locLinha, 147, 2)) Then
                            If Val(Mid(locLinha, 147, 2)) > 0 Then
                                glbSQL &= "," & Mid(locLinha, 147, 2)
                            Else
                                glbSQL &= ",1"
                            End If
                        Else
                            glbSQL &= ",1"
                        End If

                        glbSQL &= ")"

                        ' Builds the statement by plain concatenation, so a settings value or file
                        ' field with an unexpected format reaches the database as is. A False
                        ' return ends the routine with this line's transaction left open.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                            Exit Sub
                        End If

                        '-----------------------
                        If Format6(LocIniPeriodoAquisicao, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                            locdtCompetencia_Maior = Format6(LocIniPeriodoAquisicao, "dd/mm/yyyy")
                        End If

                        ' A first concession at 34-41 gives one row and possibly a second from
                        ' 53-60. Only when 34-41 is zero is a concession at 71-78 inserted
                        ' instead. A line with none of these leaves only the acquisition row.
                        If Mid(locLinha, 34, 8) <> "00000000" Then

                            glbSQL = "INSERT INTO PeriodoConcessao ("
                            glbSQL &= "CdMatricula, "
                            glbSQL &= "sqContrato, "
                            glbSQL &= "nrPeriodo, "
                            glbSQL &= "DtInicioPeriodo, "
                            glbSQL &= "dtInicioConcessao, "
                            glbSQL &= "dtFimConcessao, "
                            glbSQL &= "NrDiasFeriasConcedidas, "
                            glbSQL &= "NrDiasConcedidasPeriodo, "
                            glbSQL &= "NrDiasAbonoConcedidas, "
                            glbSQL &= "InTipoConcessao, "
                            glbSQL &= "InSituacaoConcessao, "
                            glbSQL &= "inPgto13Salario, "
                            glbSQL &= "inPgtoFerias, "
                            glbSQL &= "inPgtoAbono, "
                            glbSQL &= "inPgtoMediaFerias, "
                            glbSQL &= "inPgtoSalarioMesFerias, "
                            glbSQL &= "vlPercTercoFerias, "
                            glbSQL &= "vlPercTercoAbono, "
                            glbSQL &= "vlPercTercoMedia, "
                            glbSQL &= "vlPerc13Salario, "
                            glbSQL &= "vlBaseFerias, "
                            glbSQL &= "VlBaseMedia, "
                            glbSQL &= "SqHabilitacaoFicha, "
                            glbSQL &= "CdTipoMedia, "
                            glbSQL &= "InPagtoFolha, "
                            glbSQL &= "DtPgtoFolha, "
                            glbSQL &= "inPagarComoAdto,"
                            glbSQL &= "dtPagamento, "
                            glbSQL &= "InTransicaoVerbas, "
                            glbSQL &= "InColetivo, "
                            glbSQL &= "inVerbasProcesso20, "
                            glbSQL &= "inFeriasProporcional,"
                            glbSQL &= "inMediaProporcional,"
                            glbSQL &= "inPgtoMediaAbono) "

                            glbSQL &= "VALUES ("

                            ' The key repeats matricula, contract, period number and acquisition
                            ' start, tying this concession to the acquisition row just inserted.
                            glbSQL &= LocMatriculaAux
                            glbSQL &= ", " & CStr(Val(Mid(locLinha, 11, 2)))
                            glbSQL &= ", " & CStr(LocPeriodo)

                            glbSQL &= ", #" & Format6(LocIniPeriodoAquisicao, "mm/dd/yyyy") & "#"
                            ' Start and end come straight from characters 34-41 and 42-49, with
                            ' any day correction already applied.
                            glbSQL &= ", #" & Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "mm/dd/yyyy") & "#"
                            glbSQL &= ", #" & Format6(Mid(locLinha, 42, 2) & "/" & Mid(locLinha, 44, 2) & "/" & Mid(locLinha, 46, 4), "mm/dd/yyyy") & "#"

                            ' The day count at 50-51 fills both the days granted in this
                            ' concession and the days granted for the period.
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(Val(Mid(locLinha, 50, 2)))
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(Val(Mid(locLinha, 50, 2)))

                            ' Abono days are the type's full QtDiasAbono when character 33 is 'A',
                            ' and zero otherwise.
                            If Mid(locLinha, 33, 1) = "A" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("QtDiasAbono").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            ' InTipoConcessao is always 'N' for imported concessions. Text values
                            ' are wrapped in double quotes.
                            glbSQL &= ", " & """" & supDuplicaAspas("N") & """"

                            '--------------------------
                            ' Necessário testar se trata-se da concessão da folha atual
                            '  isto é mês/ano da concessão igual ao mês/ano da folha atual e neste caso
                            '   trata-se de uma concessão Corrente, maior de uma concessão Futura
                            '--------------------------
                            If Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                                ' Compared as yyyy/mm text, so the day is ignored. A concession in
                                ' glbDtRef's month gets 'C', a later month 'P' and an earlier
                                ' month 'F'.
                                glbSQL &= ", " & """" & supDuplicaAspas("C") & """"
                            ElseIf Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                                glbSQL &= ", " & """" & supDuplicaAspas("P") & """"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("F") & """"
                            End If
                            '------------------
                            ' Variável impede que seja concedido o pagto do 13 sem que tenha as férias e abono
                            '    Não pode inserir no banco é só na memória, quando for calcular o pagto
                            '------------------
                            If Mid(locLinha, 71, 8) <> "00000000" Then
                                ' The five payment flags come from the file only when characters
                                ' 71-78 hold a date. Character 80 gives the 13th salary, 117
                                ' vacation, 79 abono, 116 average and 118 salary of the vacation
                                ' month. Each is 'S' only for a literal S and 'N' otherwise.
                                ' Without that date all five are 'N'.
                                If Trim(Mid(locLinha, 80, 1)) = "S" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                End If

                                If Trim(Mid(locLinha, 117, 1)) = "S" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                End If

                                If Trim(Mid(locLinha, 79, 1)) = "S" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                End If

                                If Trim(Mid(locLinha, 116, 1)) = "S" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                End If

                                If Trim(Mid(locLinha, 118, 1)) = "S" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                End If
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            End If

                            ' The one-third percentages follow flags 117, 79 and 116 even when
                            ' 71-78 is zero, in which case the matching payment flags were forced
                            ' to 'N' just above.
                            If Trim(Mid(locLinha, 117, 1)) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("VlPercTercoFerias").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            If Trim(Mid(locLinha, 79, 1)) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoAbono").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            If Trim(Mid(locLinha, 116, 1)) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoMedia").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            ' vlPerc13Salario, vlBaseFerias and VlBaseMedia start at zero.
                            ' SqHabilitacaoFicha repeats the period number.
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL &= ", " & LocPeriodo

                            ' CdTipoMedia is 2 when the acquisition period ended on or before the
                            ' concession start (compared as yyyy/mm/dd text), and 1 when the
                            ' concession starts before the period ends.
                            If Format6(LocIniPeriodoConcessao, "yyyy/mm/dd") <= Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "yyyy/mm/dd") Then
                                glbSQL &= ", " & 2
                            Else
                                glbSQL &= ", " & 1
                            End If

                            ' Flag 128 and date 129-136 fill InPagtoFolha, DtPgtoFolha,
                            ' inPagarComoAdto and dtPagamento. A blank flag means no payroll
                            ' payment, and dtPagamento is the concession start.
                            If Trim(Mid(locLinha, 128, 1)) = "" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & "null"
                                glbSQL &= ",0"
                                glbSQL &= ", #" & Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "mm/dd/yyyy") & "#"
                            ElseIf Trim(Mid(locLinha, 128, 1)) = "S" Then
                                ' 'S' needs a valid payroll date. Without one, the line is logged
                                ' and the transaction rolled back, which also undoes this line's
                                ' acquisition row, before moving on.
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                If IsDate6(Mid(locLinha, 129, 2) & "/" & Mid(locLinha, 131, 2) & "/" & Mid(locLinha, 133, 4)) Then
                                    'OK
                                Else
                                    FilePrintLine6(2, "Data pagamento Folha não informado, informar data mesmo mês início concessão. pos. 129-136 Seq. " & LocSeq)
                                    supRollback()
                                    Continue While
                                End If
                                glbSQL &= ", #" & Format6(Mid(locLinha, 129, 2) & "/" & Mid(locLinha, 131, 2) & "/" & Mid(locLinha, 133, 4), "mm/dd/yyyy") & "#"
                                ' inPagarComoAdto is -1 when the payroll month comes before the
                                ' concession month, e.g. paid in month M for a concession starting
                                ' in M+1. The same month or a later one gives 0.
                                If Format6(Mid(locLinha, 129, 2) & "/" & Mid(locLinha, 131, 2) & "/" & Mid(locLinha, 133, 4), "yyyy/mm") < Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "yyyy/mm") Then
                                    glbSQL &= ",-1"
                                Else
                                    glbSQL &= ",0"
                                End If
                                glbSQL &= ", " & "null"
                            Else
                                ' Any other flag, such as N, records no payroll payment.
                                ' dtPagamento is the 129-136 date when it is valid, and the
                                ' concession start otherwise.
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & "null"
                                glbSQL &= ",0"
                                If IsDate6(Mid(locLinha, 129, 2) & "/" & Mid(locLinha, 131, 2) & "/" & Mid(locLinha, 133, 4)) Then
                                    glbSQL &= ", #" & Format6(Mid(locLinha, 129, 2) & "/" & Mid(locLinha, 131, 2) & "/" & Mid(locLinha, 133, 4), "mm/dd/yyyy") & "#"
                                Else
                                    glbSQL &= ", #" & Format6(Mid(locLinha, 34, 2) & "/" & Mid(locLinha, 36, 2) & "/" & Mid(locLinha, 38, 4), "mm/dd/yyyy") & "#"
                                End If

                            End If

                            ' InTransicaoVerbas is 'I'. InColetivo gets the text False from string
                            ' conversion, and the last four indicators are 0.
                            glbSQL &= ", " & """" & supDuplicaAspas("I") & """"

                            glbSQL &= ", " & False
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"

                            glbSQL &= ")"


                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                                Exit Sub
                            End If

                            ' Procura maior mês de crédito
                            If Format6(LocIniPeriodoAquisicao, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                                locdtCompetencia_Maior = Format6(LocIniPeriodoAquisicao, "dd/mm/yyyy")
                            End If

                            '------------------
                            ' Início Período Concessão 2

                            If Mid(locLinha, 53, 8) <> "00000000" Then

                                ' Second concession of the same period, starting at 53-60. It is
                                ' considered only when a first concession exists. Its end is
                                ' computed rather than read: start plus the days at 69-70, minus
                                ' one.
                                glbSQL = "INSERT INTO PeriodoConcessao ("
                                glbSQL &= "CdMatricula, "
                                glbSQL &= "sqContrato, "
                                glbSQL &= "nrPeriodo, "
                                glbSQL &= "DtInicioPeriodo, "
                                glbSQL &= "dtInicioConcessao, "
                                glbSQL &= "dtFimConcessao, "
                                glbSQL &= "NrDiasFeriasConcedidas, "
                                glbSQL &= "NrDiasConcedidasPeriodo, "
                                glbSQL &= "NrDiasAbonoConcedidas, "
                                glbSQL &= "InTipoConcessao, "
                                glbSQL &= "InSituacaoConcessao, "
                                glbSQL &= "inPgto13Salario, "
                                glbSQL &= "inPgtoFerias, "
                                glbSQL &= "inPgtoAbono, "
                                glbSQL &= "inPgtoMediaFerias, "
                                glbSQL &= "inPgtoSalarioMesFerias, "
                                glbSQL &= "vlPercTercoFerias, "
                                glbSQL &= "vlPercTercoAbono, "
                                glbSQL &= "vlPercTercoMedia, "
                                glbSQL &= "vlPerc13Salario, "
                                glbSQL &= "vlBaseFerias, "
                                glbSQL &= "VlBaseMedia, "
                                glbSQL &= "SqHabilitacaoFicha, "
                                glbSQL &= "CdTipoMedia, "
                                glbSQL &= "InPagtoFolha, "
                                glbSQL &= "DtPgtoFolha, "
                                glbSQL &= "inPagarComoAdto,"
                                glbSQL &= "dtPagamento, "
                                glbSQL &= "InTransicaoVerbas, "
                                glbSQL &= "InColetivo, "
                                glbSQL &= "inVerbasProcesso20, "
                                glbSQL &= "inFeriasProporcional,"
                                glbSQL &= "inMediaProporcional,"
                                glbSQL &= "inPgtoMediaAbono) "

                                glbSQL &= "VALUES ("

                                glbSQL &= LocMatriculaAux
                                glbSQL &= ", " & CStr(Val(Mid(locLinha, 11, 2)))
                                glbSQL &= ", " & CInt(LocPeriodo)

                                glbSQL &= ", #" & Format6(LocIniPeriodoAquisicao, "mm/dd/yyyy") & "#"
                                glbSQL &= ", #" & Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4), "mm/dd/yyyy") & "#"
                                ' Mid(...) - 1 turns the two digits into a number before
                                ' subtracting. For example, 20 days from day 1 end on day 20,
                                ' counting the start as the first day.
                                glbSQL &= ", #" & Format6(DateAdd6("d", Val(Mid(locLinha, 69, 2) - 1),
                                    Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4)), "mm/dd/yyyy") & "#"

                                ' NrDiasFeriasConcedidas uses this concession's own days (69-70),
                                ' while NrDiasConcedidasPeriodo repeats the first concession's
                                ' days at 50-51.
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(Val(Mid(locLinha, 69, 2)))
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(Val(Mid(locLinha, 50, 2)))

                                ' Abono days come from the type when character 52 is 'A'.
                                If Mid(locLinha, 52, 1) = "A" Then
                                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("QtDiasAbono").Value)
                                Else
                                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                End If

                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"

                                '--------------------------
                                ' Necessário testar se trata-se da concessão da folha atual
                                '  isto é mês/ano da concessão igual ao mês/ano da folha atual e neste caso
                                '   trata-se de uma concessão Corrente, maior de uma concessão Futura
                                '--------------------------
                                If Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & _
                                    Mid(locLinha, 57, 4), "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Or _
                                   Format6(DateAdd6("d", Val(Mid(locLinha, 69, 2) - 1), Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4)), "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Then
                                    ' Unlike the first concession, this one is 'C' when either its
                                    ' start or its computed end falls in glbDtRef's month. A
                                    ' concession running from the previous month into the
                                    ' reference month therefore counts as current.
                                    glbSQL &= ", " & """" & supDuplicaAspas("C") & """"
                                ElseIf Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4), "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("P") & """"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("F") & """"
                                End If

                                ' The second concession always gets 'N' for all five payment flags
                                ' and zero for all three one-third percentages, vlPerc13Salario
                                ' and both bases.
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                                glbSQL &= ", " & LocPeriodo
                                ' CdTipoMedia is compared against this concession's own start at
                                ' 53-60.
                                If Format6(LocIniPeriodoConcessao, "yyyy/mm/dd") <= Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4), "yyyy/mm/dd") Then
                                    glbSQL &= ", " & 2
                                Else
                                    glbSQL &= ", " & 1
                                End If
                                ' Uses flag 137 and date 138-145 like the first concession's
                                ' payment block. The 'S' case relies on the earlier check of
                                ' 138-145 and has no rollback branch.
                                If Trim(Mid(locLinha, 137, 1)) = "" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                    glbSQL &= ", " & "null"
                                    glbSQL &= ",0"
                                    glbSQL &= ", #" & Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4), "mm/dd/yyyy") & "#"
                                ElseIf Trim(Mid(locLinha, 137, 1)) = "S" Then
                                    glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                    glbSQL &= ", #" & Format6(Mid(locLinha, 138, 2) & "/" & Mid(locLinha, 140, 2) & "/" & Mid(locLinha, 142, 4), "mm/dd/yyyy") & "#"
                                    If Format6(Mid(locLinha, 138, 2) & "/" & Mid(locLinha, 140, 2) & "/" & Mid(locLinha, 142, 4), "yyyy/mm") < Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4), "yyyy/mm") Then
                                        glbSQL &= ",-1"
                                    Else
                                        glbSQL &= ",0"
                                    End If
                                    glbSQL &= ", " & "null"
                                Else
                                    glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                    glbSQL &= ", " & "null"
                                    glbSQL &= ",0"

                                    If IsDate6(Mid(locLinha, 138, 2) & "/" & Mid(locLinha, 140, 2) &
                                        "/" & Mid(locLinha, 142, 4)) Then
                                        glbSQL &= ", #" & Format6(Mid(locLinha, 138, 2) & "/" & Mid(locLinha, 140, 2) & "/" & Mid(locLinha, 142, 4), "mm/dd/yyyy") & "#"
                                    Else
                                        glbSQL &= ", #" & Format6(Mid(locLinha, 53, 2) & "/" & Mid(locLinha, 55, 2) & "/" & Mid(locLinha, 57, 4), "mm/dd/yyyy") & "#"
                                    End If
                                End If

                                glbSQL &= ", " & """" & supDuplicaAspas("I") & """"
                                glbSQL &= ", " & False
                                glbSQL &= ", 0"
                                glbSQL &= ", 0"
                                glbSQL &= ", 0"
                                glbSQL &= ", 0"

                                glbSQL &= ")"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                                    Exit Sub
                                End If

                                ' Procura maior mês de crédito
                                If Format6(LocIniPeriodoAquisicao, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                                    locdtCompetencia_Maior = Format6(LocIniPeriodoAquisicao, "dd/mm/yyyy")
                                End If
                            End If
                            ' Fim Período Concessão 2
                            '------------------

                        ElseIf Mid(locLinha, 71, 8) <> "00000000" Then

                            ' Concession given only by characters 71-78, used when 34-41 is zero.
                            ' Its situation is always 'P', its end is the start plus the days at
                            ' 114-115 minus one, and its five payment flags are read directly from
                            ' 80, 117, 79, 116 and 118.
                            glbSQL = "INSERT INTO PeriodoConcessao ("
                            glbSQL &= "CdMatricula, "
                            glbSQL &= "sqContrato, "
                            glbSQL &= "nrPeriodo, "
                            glbSQL &= "DtInicioPeriodo, "
                            glbSQL &= "dtInicioConcessao, "
                            glbSQL &= "dtFimConcessao, "
                            glbSQL &= "NrDiasFeriasConcedidas, "
                            glbSQL &= "NrDiasConcedidasPeriodo, "
                            glbSQL &= "NrDiasAbonoConcedidas, "
                            glbSQL &= "InTipoConcessao, "
                            glbSQL &= "InSituacaoConcessao, "
                            glbSQL &= "inPgto13Salario, "
                            glbSQL &= "inPgtoFerias, "
                            glbSQL &= "inPgtoAbono, "
                            glbSQL &= "inPgtoMediaFerias, "
                            glbSQL &= "inPgtoSalarioMesFerias, "
                            glbSQL &= "vlPercTercoFerias, "
                            glbSQL &= "vlPercTercoAbono, "
                            glbSQL &= "vlPercTercoMedia, "
                            glbSQL &= "vlPerc13Salario, "
                            glbSQL &= "vlBaseFerias, "
                            glbSQL &= "VlBaseMedia, "
                            glbSQL &= "SqHabilitacaoFicha, "
                            glbSQL &= "CdTipoMedia, "
                            glbSQL &= "InPagtoFolha, "
                            glbSQL &= "DtPgtoFolha, "
                            glbSQL &= "inPagarComoAdto,"
                            glbSQL &= "dtPagamento, "
                            glbSQL &= "InTransicaoVerbas, "
                            glbSQL &= "InColetivo, "
                            glbSQL &= "inVerbasProcesso20, "
                            glbSQL &= "inFeriasProporcional,"
                            glbSQL &= "inMediaProporcional,"
                            glbSQL &= "inPgtoMediaAbono) "

                            glbSQL &= "VALUES ("

                            glbSQL &= LocMatriculaAux
                            glbSQL &= ", " & CStr(Val(Mid(locLinha, 11, 2)))
                            glbSQL &= ", " & CInt(LocPeriodo)

                            glbSQL &= ", #" & Format6(LocIniPeriodoAquisicao, "mm/dd/yyyy") & "#"
                            glbSQL &= ", #" & Format6(Mid(locLinha, 71, 2) & "/" & Mid(locLinha, 73, 2) & "/" & Mid(locLinha, 75, 4), "mm/dd/yyyy") & "#"
                            glbSQL &= ", #" & Format6(DateAdd6("d", Val(Mid(locLinha, 114, 2) - 1),
                                Mid(locLinha, 71, 2) & "/" & Mid(locLinha, 73, 2) & "/" & Mid(locLinha, 75, 4)), "mm/dd/yyyy") & "#"

                            ' NrDiasFeriasConcedidas is the day count at 114-115, and
                            ' NrDiasConcedidasPeriodo again uses 50-51.
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(Val(Mid(locLinha, 114, 2)))
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(Val(Mid(locLinha, 50, 2)))

                            ' Abono days come from the type when character 79 is 'S', the same
                            ' flag that sets inPgtoAbono.
                            If Mid(locLinha, 79, 1) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("QtDiasAbono").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If
                            glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            glbSQL &= ", " & """" & supDuplicaAspas("P") & """"

                            If Trim(Mid(locLinha, 80, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            End If

                            If Trim(Mid(locLinha, 117, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            End If

                            If Trim(Mid(locLinha, 79, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            End If

                            If Trim(Mid(locLinha, 116, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            End If

                            If Trim(Mid(locLinha, 118, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                            End If

                            ' Here vlPercTercoFerias is always the type's value. The abono and
                            ' average percentages follow 79 and 116, and vlPerc13Salario takes
                            ' PcLimite from the 13th-salary settings when 80 is 'S'.
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("VlPercTercoFerias").Value)

                            If Mid(locLinha, 79, 1) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoAbono").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            If Mid(locLinha, 116, 1) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoMedia").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            If Mid(locLinha, 80, 1) = "S" Then
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpInstalacao_13Salario("PcLimite").Value)
                            Else
                                glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            End If

                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(0)
                            glbSQL &= ", " & LocPeriodo

                            ' CdTipoMedia is compared against the start at 71-78.
                            If Format6(LocIniPeriodoConcessao, "yyyy/mm/dd") <= Format6(Mid(locLinha, 71, 2) & "/" &
                                Mid(locLinha, 73, 2) & "/" & Mid(locLinha, 75, 4), "yyyy/mm/dd") Then
                                glbSQL &= ", " & 2
                            Else
                                glbSQL &= ", " & 1
                            End If

                            ' Flag 119 and date 120-127 drive the payment block, with the same
                            ' blank, 'S' and other cases as the first concession.
                            If Trim(Mid(locLinha, 119, 1)) = "" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & "null"
                                glbSQL &= ",0"
                                glbSQL &= ", #" & Format6(Mid(locLinha, 71, 2) & "/" & Mid(locLinha, 73, 2) & "/" & Mid(locLinha, 75, 4), "mm/dd/yyyy") & "#"
                            ElseIf Trim(Mid(locLinha, 119, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("S") & """"
                                glbSQL &= ", #" & Format6(Mid(locLinha, 120, 2) & "/" & Mid(locLinha, 122, 2) & "/" & Mid(locLinha, 124, 4), "mm/dd/yyyy") & "#"
                                If Format6(Mid(locLinha, 120, 2) & "/" & Mid(locLinha, 122, 2) & "/" & Mid(locLinha, 124, 4), "yyyy/mm") < Format6(Mid(locLinha, 71, 2) & "/" & Mid(locLinha, 73, 2) & "/" & Mid(locLinha, 75, 4), "yyyy/mm") Then
                                    ' For an early payroll date, the advance flag comes from the
                                    ' type's inPagarComoAdto setting instead of being forced to
                                    ' -1.
                                    If snpInstalacaoFerias("inPagarComoAdto").Value Then
                                        glbSQL &= ",-1"
                                    Else
                                        glbSQL &= ",0"
                                    End If
                                Else
                                    glbSQL &= ",0"
                                End If
                                glbSQL &= ", " & "null"
                            Else
                                glbSQL &= ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL &= ", " & "null"
                                glbSQL &= ",0"
                                If IsDate6(Mid(locLinha, 120, 2) & "/" & Mid(locLinha, 122, 2) & "/" & Mid(locLinha, 124, 4)) Then
                                    glbSQL &= ", #" & Format6(Mid(locLinha, 120, 2) & "/" & Mid(locLinha, 122, 2) & "/" & Mid(locLinha, 124, 4), "mm/dd/yyyy") & "#"
                                Else
                                    glbSQL &= ", #" & Format6(Mid(locLinha, 71, 2) & "/" & Mid(locLinha, 73, 2) & "/" & Mid(locLinha, 75, 4), "mm/dd/yyyy") & "#"
                                End If
                            End If

                            ' InTransicaoVerbas is 'I' when VerificaVinculoFuncionario returns 'C'
                            ' for this matricula/contract and vacation is paid (117 = 'S').
                            ' Otherwise character 149 is copied, with single quotes doubled.
                            If VerificaVinculoFuncionario(LocMatriculaAux, CShort(Val(Mid(locLinha, 11, 2)))) = "C" And _
                                Trim(Mid(locLinha, 117, 1)) = "S" Then
                                glbSQL &= ", " & """" & supDuplicaAspas("I") & """"
                            Else
                                glbSQL &= ", " & "'" & Replace(Mid(locLinha, 149, 1), "'", "''") & "'"
                            End If

                            glbSQL &= ", " & False
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"
                            glbSQL &= ", 0"


                            glbSQL &= ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                                Exit Sub
                            End If
                            ' Procura maior mês de crédito
                            If Format6(LocIniPeriodoAquisicao, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                                locdtCompetencia_Maior = Format6(LocIniPeriodoAquisicao, "dd/mm/yyyy")
                            End If
                        End If

                        ' Commits this line's acquisition and concession rows together.
                        supCommitTrans()

                    End If

                Else

                    ' For non-24 records, a numeric type above 24 ends the loop, so tab2.fpg must
                    ' be ordered by record type. Lower or non-numeric types are passed over.
                    If Val(Mid(locLinha, 1, 2)) > 24 Then
                        Exit While
                    End If

                End If

            End While

            ' The tab2 report is closed here only when the file was non-empty and the report was
            ' opened.
            FileClose6(2)

        End If

        FileClose6(1)
        '-----------------------
        ' Processar Ausência
        '-----------------------

        If LocTipoFerias > 0 Then
            ' A snapshot exists only after a successful type lookup, which LocTipoFerias > 0
            ' shows.
            snpInstalacaoFerias.Close()
        End If

        lblMsg.Caption = "Atualizando Férias (Cadfp2)"

        ' The cadfp2.fpg phase uses only type 1 settings, read from InstalacaoFerias alone.
        ' Without them the routine ends with a message before AtualizaSaldoFerias runs.
        glbSQL = "Select * from InstalacaoFerias "
        glbSQL &= " where cdTipoFerias = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot,
            glbPlataforma, snpInstalacaoFerias) Then
            Exit Sub
        End If
        If snpInstalacaoFerias.EOF Then
            snpInstalacaoFerias.Close()
            MsgBox6("Período de Férias 1 não cadastrado.", vbExclamation, Nothing)
            Exit Sub
        End If

        ' No error trap is active here, so opening a missing cadfp2.fpg raises an error instead of
        ' being skipped.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\cadfp2.fpg"
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If FileLen(locArquivotxt) > 0 Then

            ' Unlike tab2.fpg, all updates from cadfp2.fpg share one transaction, committed after
            ' the last line. A failing query exits without that commit.
            supBeginTrans()

            ' LocX counts cadfp2 lines only for the progress display. LocSeq keeps its tab2 value.
            LocX = 0

            While Not EOF6(1)

                DoEvents6()

                locLinha = FileLineInput6(1)
                LocX += 1

                DoEvents6()

                txtSequencia.Text = LocX

                ' 1-Ocorrência
                '----------------
                If Val(Mid(locLinha, 1306, 2)) > 0 Then
                    '------------------
                    glbSQL = "select * from PeriodoAquisicao "
                    ' Runs when the two digits at 1306-1307 are positive. The period is found by
                    ' matricula (1-7, padded to seven digits), contract (23-24) and period number
                    ' (1349-1350), which must match the numbering given during the tab2 import.
                    glbSQL &= " where cdMatricula = " & Format6(Val(Mid(locLinha, 1, 7)), "0000000")
                    glbSQL &= " and sqContrato =" & CStr(Val(Mid(locLinha, 23, 2)))
                    glbSQL &= " and nrPeriodo = " & Format6(Val(Mid(locLinha, 1349, 2)), "00")

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot,
                                            glbPlataforma, snpWk) Then
                        Exit Sub
                    End If


                    ' When no period matches, the line's absence data is skipped and nothing is
                    ' written to ErrFer.Rel.
                    If snpWk.RecordCount > 0 Then

                        glbSQL = "UPDATE PeriodoAquisicao SET "
                        'OK
                        i = VerificaDiasPerdeAusencia(1, Val(Mid(locLinha, 1346, 2)))
                        ' NrDiasAusencia takes the day count at 1346-1347. nrDiasPerdeAusencia is
                        ' the period's NrDiasFeriasDireito minus what VerificaDiasPerdeAusencia
                        ' returns for type 1 and those days; for example, a 30-day right and a
                        ' returned 24 store 6.
                        glbSQL &= "NrDiasAusencia = " & CStr(Val(Mid(locLinha, 1346, 2)))
                        glbSQL &= ", nrDiasPerdeAusencia = " & snpWk("NrDiasFeriasDireito").Value - i

                        glbSQL &= " WHERE "
                        glbSQL &= "CdMatricula = " & snpWk("cdMatricula").Value
                        glbSQL &= " AND SqContrato = " & snpWk("Sqcontrato").Value
                        glbSQL &= " AND NrPeriodo = " & snpWk("NrPeriodo").Value
                        glbSQL &= " AND DtInicioPeriodo = " & snpWk("dtInicioPeriodo").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' Absence updates also count toward the latest competence month, using the
                        ' period's stored start.
                        If Format6(snpWk("dtInicioPeriodo").Value, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                            locdtCompetencia_Maior = Format6(snpWk("dtInicioPeriodo").Value, "dd/mm/yyyy")
                        End If

                    End If

                    ' Closed whether or not a period matched.
                    snpWk.Close()

                End If

                '-----------------------
                ' Processar Férias
                '-----------------------

                If Format6(Format6(Mid(locLinha, 1390, 8), "00/00/0000"), "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then

                    ' Applies when the eight digits at 1390-1397, shaped into dd/mm/yyyy by the
                    ' 00/00/0000 mask, fall in glbDtRef's month and year. The matching concessions
                    ' get their five payment flags from 1439, 1438, 1408, 1410 and 1409, situation
                    ' 'C', and the type 1 percentages.
                    glbSQL = "UPDATE PeriodoConcessao SET"

                    If Mid(locLinha, 1439, 1) = "S" Then
                        glbSQL &= " InPgtoSalarioMesFerias =" & """" & supDuplicaAspas("S") & """"
                    Else
                        glbSQL &= " InPgtoSalarioMesFerias =" & """" & supDuplicaAspas("N") & """"
                    End If

                    If Mid(locLinha, 1438, 1) = "S" Then
                        glbSQL &= ", InPgtoFerias =" & """" & supDuplicaAspas("S") & """"
                    Else
                        glbSQL &= ", InPgtoFerias =" & """" & supDuplicaAspas("N") & """"
                    End If

                    If Mid(locLinha, 1408, 1) = "S" Then
                        glbSQL &= ", InPgtoAbono =" & """" & supDuplicaAspas("S") & """"
                    Else
                        glbSQL &= ", InPgtoAbono =" & """" & supDuplicaAspas("N") & """"
                    End If

                    If Mid(locLinha, 1410, 1) = "S" Then
                        glbSQL &= ", InPgto13Salario =" & """" & supDuplicaAspas("S") & """"
                    Else
                        glbSQL &= ", InPgto13Salario =" & """" & supDuplicaAspas("N") & """"
                    End If

                    If Mid(locLinha, 1409, 1) = "S" Then
                        glbSQL &= ", InPgtoMediaFerias =" & """" & supDuplicaAspas("S") & """"
                    Else
                        glbSQL &= ", InPgtoMediaFerias =" & """" & supDuplicaAspas("N") & """"
                    End If
                    glbSQL &= ", InSituacaoConcessao =" & """" & supDuplicaAspas("C") & """"
                    glbSQL &= ", vlPercTercoFerias =" & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("VlPercTercoFerias").Value)
                    glbSQL &= ", vlPercTercoAbono =" & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoAbono").Value)
                    glbSQL &= ", vlPercTercoMedia =" & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoMedia").Value)

                    glbSQL &= " where CdMatricula = " & Val(Mid(locLinha, 1, 7))
                    glbSQL &= " AND SqContrato = " & Val(Mid(locLinha, 23, 2))
                    ' The concession is matched by matricula, contract and start date only, so
                    ' every concession of that contract starting on that date is updated, whatever
                    ' its period number.
                    glbSQL &= " AND DtInicioConcessao = #" & Format6(Format6(Mid(locLinha, 1390, 8), "00/00/0000"), "mm/dd/yyyy") & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                        Exit Sub
                    End If
                    '-----------------------
                    ' Procura maior mês de crédito
                    '----------------------
                    If Format6(Format6(Mid(locLinha, 1390, 8), "00/00/0000"), "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                        ' A current-month concession moves the latest competence month to its
                        ' start date.
                        locdtCompetencia_Maior = Format6(Format6(Mid(locLinha, 1390, 8), "00/00/0000"), "dd/mm/yyyy")
                    End If

                End If

            End While

            ' Reached only after every cadfp2 line; this commit is the single point at which that
            ' phase's updates are committed.
            supCommitTrans()

        End If

        FileClose6(1)

        ' Both settings snapshots are closed only on the tab2 path; the Ferias2 path jumps past
        ' this.
        snpInstalacao_13Salario.Close()
        snpInstalacaoFerias.Close()

        DoEvents6()

        lblMsg.Caption = ""
        ' AtualizaSaldoFerias runs once both files have been applied, and only on this path, not
        ' after a Ferias2.fpg import.
        AtualizaSaldoFerias()

        FileClose6(2)

        ' Skips the Ferias2 block. At the end label, LocAus decides whether Ferias2.fpg is still
        ' offered.
        GoTo LabelFerias_FPG_end
        '------------------

LabelFerias_FPG:

        ' Setting LocAus here stops the end label from offering Ferias2.fpg again, so this block
        ' runs at most once per call.
        LocAus = True
        txtSequencia.Clear()
        ' Reopening the report for output discards any tab2 errors already written in this call.
        FileOpen6(2, LocPathDataBase & "ErrFer.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        FilePrintLine6(2, "Erros Importação Data Início Período de Férias (Arquivo Ferias2.fpg)")

        While Not EOF6(1)

            DoEvents6()

            locLinha = FileLineInput6(1)

            ' LocSeq starts at 0 when this block is entered from the missing-file path and is
            ' reset to 0 when it is entered from the end label.
            LocSeq += 1

            txtSequencia.Text = LocSeq

            ' Lines whose matricula (1-7) evaluates to 0, such as blank lines, are skipped without
            ' a report entry.
            If Val(Mid(locLinha, 1, 7)) = 0 Then
                GoTo LabelFerias_FPG_Next
            End If

            ' Matricula 1-7 and contract 8-9 must be numeric, and characters 10-19 must form a
            ' date in the local format. The raw text is used in the queries and passed to
            ' GravaFerias.
            If Not IsNumeric6(Mid(locLinha, 1, 7)) Or Not IsNumeric6(Mid(locLinha, 8, 2)) Then
                FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & _
                          Mid(locLinha, 8, 2) & " Campo Matrícula/Contrato não numérico")
                GoTo LabelFerias_FPG_Next
            ElseIf Not IsDate6(Mid(locLinha, 10, 10)) Then
                FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & _
                          Mid(locLinha, 8, 2) & " Campo Data Início Períodos de Férias não Numérico")
                GoTo LabelFerias_FPG_Next
            End If

            glbSQL = "Select * from Funcionario"
            glbSQL &= " where cdMatricula =" & Mid(locLinha, 1, 7)
            glbSQL &= "   and sqContrato =" & Mid(locLinha, 8, 2)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot,
                                    glbPlataforma, snpWork) Then
                Exit Sub
            End If

            ' For a known employee, the contract's acquisition and concession rows are deleted
            ' first, so GravaFerias starts from no existing periods for that matricula/contract.
            ' These statements run without a transaction.
            If Not snpWork.EOF Then

                glbSQL = "DELETE FROM PeriodoAquisicao "
                glbSQL &= " where cdMatricula =" & Mid(locLinha, 1, 7)
                glbSQL &= "   and sqContrato =" & Mid(locLinha, 8, 2)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "DELETE FROM PeriodoConcessao "
                glbSQL &= " where cdMatricula =" & Mid(locLinha, 1, 7)
                glbSQL &= "   and sqContrato =" & Mid(locLinha, 8, 2)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                    Exit Sub
                End If
                ' GravaFerias receives the CdTipoFerias read before the update below, which may
                ' still be 0.
                GravaFerias(Mid(locLinha, 1, 7), Mid(locLinha, 8, 2), Mid(locLinha, 10, 10),
                            snpWork("CdTipoFerias").Value)

                ' dtUltPerFerGoz takes the file date. An employee with no vacation type is moved
                ' to type 1 and marked inFerias 'S'.
                glbSQL = "Update Funcionario set "
                glbSQL &= " dtUltPerFerGoz = #" & Format6(Mid(locLinha, 10, 10), "mm/dd/yyyy") & "#"

                If snpWork("CdTipoFerias").Value = 0 Then
                    glbSQL &= ", cdTipoFerias = 1"
                    glbSQL &= ", inFerias = 'S'"
                End If

                glbSQL &= " where cdMatricula =" & Mid(locLinha, 1, 7)
                glbSQL &= "   and sqContrato =" & Mid(locLinha, 8, 2)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trExecuteSql, glbPlataforma) Then
                    Exit Sub
                End If

            Else
                ' Matricula/contract pairs not found in Funcionario are reported and leave the
                ' database untouched.
                FilePrintLine6(2, "Erro - Matr. = " & Mid(locLinha, 1, 7) & "/" & Mid(locLinha, 8, 2) & " Matrícula Inválida")
            End If

            ' Lines skipped before the query jump past this, so snpWork is closed only when it was
            ' opened.
            snpWork.Close()

LabelFerias_FPG_Next:

        End While
        FileClose6(2)
        FileClose6(1)

LabelFerias_FPG_end:

        ' Reached with LocAus False when tab2.fpg was present but gave no type-24 line, or when
        ' the 13th-salary settings were missing. The user may then import Ferias2.fpg, with the
        ' sequence counter restarted.
        If Not LocAus Then
            If supFMsgBox("Utiliza data de aquisição de férias no Ferias2.fpg?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
            locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Ferias2.fpg"
            FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            LocSeq = 0
            GoTo LabelFerias_FPG
        End If

        lblMsg.Caption = ""
        MostraMensagemTempoExecucao()

        ' A header line plus its line break stays within 70 bytes in a single-byte encoding, so
        ' the report is shown only when error lines follow the header.
        If FileLen(LocPathDataBase & "ErrFer.Rel") > 70 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFer.Rel.", vbCritical)
            supVisualizacaoRelatorio(True, "ErrFer.Rel")
        End If

    End Sub


End Class
