' Converts employee absence records from the fixed-width text file afast2.fpg into the
' HistoricoAfastamento table, one line at a time, and writes each rejected line with its sequence
' number to the report ErrAfast.Rel. Each line is checked against Funcionario, MotivoAfastamento,
' TipoEspecieBeneficioINSS, MovimentoFrequencia and the employee's existing HistoricoAfastamento
' rows before an INSERT is built as text and run through supCreateRecordset. After each insert the
' absence intervals are rebuilt by one of two RefazHistoricoAfastamentoIntervalo routines, chosen
' by the reason's inDesconsideraAfastAnt flag. When the user agrees, both history tables are
' emptied first, and the TCMG_HISTORICO_AFASTAMENTO table may be dropped at the start and
' recreated after the loop.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

#Region "Conversões"

    ''' <summary>
    ''' Column layout read from each line: 1-7 matricula, 8-9 contract sequence, 10-19 start date,
    ''' 20-29 optional end date, 30-31 reason code, 32-51 Cid, 52-53 INSS benefit species, 54-63
    ''' benefit number, 64 onward observations. A failed data check logs the line and jumps to
    ''' Proximo_Banco so the next line is read. Most failed database calls end the routine with Exit
    ''' Sub.
    ''' </summary>
    Private Sub ConverteAfastamentosOutros()
        '* Tabela Antiga   = AFAST2.FPG
        '* Tabela Origem   = Funcionario
        '* Tabela Destino  = HistoricoAfastamento

        '* Declaração de Variáveis
        '* ------------------------
        Dim locSequencia As Integer
        ' Used for both lookups into the employee's existing HistoricoAfastamento rows, and closed
        ' on every path that leaves those checks.
        Dim locRs As DAORecordset
        ' Stays zero unless the user confirms the wipe, in which case it becomes -1. The duplicate
        ' check later applies VB's bitwise Not to it.
        Dim locInOrdem As Short
        ' Holds the Funcionario row for the current line. Its dtAdmissao sets the earliest allowed
        ' start date, and its cdPessoa, cdMatricula and Sqcontrato feed the update made after each
        ' insert.
        Dim locRsFunc As DAORecordset

        ' Holds the raw text line. Every field is cut from it with Mid at fixed positions.
        Dim locStrData As Object
        Dim locStrDtInicio As String
        ' The literal text "null" marks an absence with no end date. IsDate6 rejects that text, so
        ' the later branches fall back to the reference-month bound or to SQL null.
        Dim locStrDtFim As String
        Dim locStrObs As String

        ' True only when the migration table was dropped at the start, so the closing block knows
        ' it has to rebuild it.
        Dim locCriouMig As Boolean


        '------------------------------------------------------------------------------
        '* Inicialização de Variáveis
        '* --------------------------
        locStrData = Nothing
        locStrDtInicio = ""
        locStrDtFim = ""
        locStrObs = ""

        '* Inicializa Campo
        '------------------------------------------------------------------------------
        locCriouMig = False
        '------------------------------------------------------------------------------
        '* Rotina
        '* ------

        Call RefazHistoricoAfastamentoIntervalo_VIGENCIA_DROP()

        '* Leitura do Arquivo Texto
        '* -------------------------
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\afast2.fpg"

        '* Abre Arquivo para Leitura
        '* -------------------------
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        '* Abre Arquivo Para Gravação
        '* ---------------------------
        FileOpen6(2, LocPathDataBase & "ErrAfast.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The wipe prompt appears only for a non-empty file. An empty file skips it, and the loop
        ' below ends at once because EOF6 is already true.
        If FileLen(locArquivotxt) > 0 Then
            ' Answering No keeps the existing history rows and leaves locInOrdem at zero, so
            ' duplicates are then matched by exact start date.
            If supFMsgBox("Exclui todos os afastamentos?", MB_YESNO + MB_ICONQUESTION, 0) = IDYES Then

                '* Audita o Banco de Dados Migração
                '* ---------------------------------
                If AuditaBaseDados_AuditaDB("GP", "TCMG_HISTORICO_AFASTAMENTO", " ", " ", 0) Then
                    ' A True result from this check is what leads to the DROP. The flag makes the
                    ' end of the routine recreate the table.
                    locCriouMig = True

                    '* Apaga a TABELA TEMPORARIA
                    '* --------------------------
                    glbSQL = "DROP TABLE TCMG_HISTORICO_AFASTAMENTO "
                    ' The table as created at the end holds a foreign key into
                    ' HistoricoAfastamento, so it is removed before the DELETE below empties the
                    ' rows it would point at.
                    Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

                End If

                '* Refaz Tabela HistoricoAfastamento
                '* ---------------------------------
                glbSQL = "DELETE FROM HistoricoAfastamento "

                '* Cria SnapShot
                '* -------------
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.DBRSNORMAL, glbPlataforma) Then
                    Exit Sub
                End If

                '* Refaz Tabela HistoricoAfastamentoIntervalo
                '* ------------------------------------------
                glbSQL = "DELETE FROM HistoricoAfastamentoIntervalo "

                '* Cria SnapShot
                '* -------------
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.DBRSNORMAL, glbPlataforma) Then
                    Exit Sub
                End If

                ' -1 is VB's True. With the tables emptied, each later duplicate check looks at
                ' the employee's latest absence instead of one with the same start date.
                locInOrdem = -1

            End If
        End If

        ' Each pass reads one line. DoEvents6 keeps the form responsive while txtSequencia shows
        ' how many lines have been read.
        Do While Not EOF6(1)
            '* Executa Outros Eventos
            '* ----------------------
            DoEvents6()

            ' Counts every line, valid or not, so the seq. value in each report message points to
            ' the matching line of afast2.fpg.
            locSequencia = locSequencia + 1
            txtSequencia.Text = locSequencia

            locStrData = FileLineInput6(1)

            ' The matricula in columns 1-7 must be numeric before any lookup is made. Val later
            ' turns text such as "0000123" into 123.
            If Not IsNumeric6(Mid(locStrData, 1, 7)) Then
                '* Matrícula Incorreta
                '* -------------------

                FilePrintLine6(2, "Matrícula Inválida = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) &
                              " seq. = " & CStr(locSequencia))

            Else
                '* Verifica Seq Contrato
                '* ---------------------
                If Not IsNumeric6(Mid(locStrData, 8, 2)) Then

                    ' Same check for the two-digit contract sequence in columns 8-9.
                    FilePrintLine6(2, "Seq. Contrato Inválida = " & Format6(Mid(locStrData, 8, 2), "0000000", 0, 0) &
                                  " seq. = " & CStr(locSequencia))

                Else
                    '* Lê Funcionário
                    '* ---------------
                    glbSQL = "Select * from Funcionario"
                    ' Employee lookup by matricula and contract. Val strips leading zeros and
                    ' gives 0 for blanks, which simply finds no row.
                    glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locStrData, 1, 7))
                    glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locStrData, 8, 2))

                    '* Cria SnapShot
                    '* -------------
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.DBRSSNAPSHOT, glbPlataforma, locRsFunc) Then
                        ' A failed lookup query ends the whole conversion here rather than
                        ' skipping the line.
                        Exit Sub
                    End If

                    ' No matching employee: the line is logged and skipped.
                    If locRsFunc.EOF Then
                        '* Matrícula Não Cadastrada
                        '* ------------------------
                        FilePrintLine6(2, "Matrícula não Cadastrada = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) &
                                                                   "/" & Mid(locStrData, 8, 2) &
                                                                   " seq. = " & CStr(locSequencia))
                    Else

                        ' The start date in columns 10-19 is required, and an unreadable one skips
                        ' the line.
                        If Not IsDate6(Mid(locStrData, 10, 10)) Then
                            FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                             " seq. = " & locSequencia & " Data Início Inválida")

                            GoTo Proximo_Banco
                        End If

                        '* Verifica Se a Data Inicial é maior que a Data de Admissão
                        '* ---------------------------------------------------------
                        If Format6(Mid(locStrData, 10, 10), "yyyy/mm/dd", 0, 0) < Format6(locRsFunc("dtAdmissao").Value, "yyyy/mm/dd", 0, 0) Then
                            ' The start date is compared with dtAdmissao as year-first,
                            ' zero-padded text, which sorts in date order, so a plain string
                            ' comparison works. In dd/mm order, 31/01 would sort after 01/02.
                            ' Every date comparison below uses the same method.
                            FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                             " seq. = " & locSequencia & " Data Início Menor que Data Admissão")

                            GoTo Proximo_Banco
                        End If

                        ' A blank end date is allowed and means the absence has no return yet.
                        ' Only a non-blank, unreadable one is rejected.
                        If Trim(Mid(locStrData, 20, 10)) <> "" Then
                            If Not IsDate6(Mid(locStrData, 20, 10)) Then
                                FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                 " seq. = " & locSequencia & " Data Fim Inválida")
                                GoTo Proximo_Banco
                            End If
                        End If

                        '* Verifica Código do Motivo
                        '* -------------------------
                        If Not IsNumeric6(Mid(locStrData, 30, 2)) Then
                            ' The reason code in columns 30-31 must be numeric and must also exist
                            ' in MotivoAfastamento.
                            FilePrintLine6(2, "Erro - Matr.= " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                             " seq. = " & locSequencia & " Código do Motivo Inválido")

                            GoTo Proximo_Banco

                        Else
                            '* Verifica se o Cod.do Motivo Cadastrado
                            '* --------------------------------------
                            glbSQL = "Select * from MotivoAfastamento"
                            ' Matched by Val, so "05" and "5" find the same reason row.
                            glbSQL = glbSQL & " where CdAfastamento = " & Val(Mid(locStrData, 30, 2))

                            '* Cria SnapShot
                            '* -------------
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                      TipoRecordset.DBRSSNAPSHOT, glbPlataforma) Then
                                Exit Sub
                            End If

                            ' This lookup is read through glbSnapShot, the shared snapshot that
                            ' supCreateRecordset fills when no recordset variable is passed.
                            If glbSnapShot.EOF Then
                                FilePrintLine6(2, "Cód. do Motivo não Cadastrado = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) &
                                                                                   "/" & Mid(locStrData, 8, 2) &
                                                 " seq. = " & CStr(locSequencia) & " Motivo = " & CStr(Val(Mid(locStrData, 30, 3))))

                            Else
                                ' The shared snapshot is closed before the benefit lookup reuses
                                ' it.
                                glbSnapShot.Close()

                                ' A benefit species of zero or blank skips the INSS check, so that
                                ' code is optional on a line.
                                If Val(Mid(locStrData, 52, 2)) <> 0 Then

                                    '* Verifica Cod Beneficio
                                    '* -----------------------
                                    glbSQL = "Select * from TipoEspecieBeneficioINSS"
                                    glbSQL = glbSQL & " where cdEspecieBeneficioINSS = " & Val(Mid(locStrData, 52, 2))

                                    '* Cria SnapShot
                                    '* -------------
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                              TipoRecordset.DBRSSNAPSHOT, glbPlataforma) Then
                                        ' Unlike the other lookups, a failure here is logged and
                                        ' the line is skipped instead of ending the routine.
                                        FilePrintLine6(2, "Ocorreu erro na leitura Tipo Especie Beneficio INSS = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) &
                                                                                                               "/" & Mid(locStrData, 8, 2) &
                                                           " seq. = " & CStr(locSequencia) & " Motivo = " & CStr(Val(Mid(locStrData, 30, 3))))
                                        GoTo Proximo_Banco
                                    End If

                                    If glbSnapShot.EOF Then
                                        FilePrintLine6(2, "Cód. Benefício INSS não Cadastrado = " & Format6(Mid(locStrData, 52, 2), "00", 0, 0))

                                        GoTo Proximo_Banco

                                    Else
                                        glbSnapShot.Close()

                                    End If
                                End If
                                '* Inicializa Data Fim de Afastamento
                                '* ----------------------------------
                                locStrDtInicio = Mid(locStrData, 10, 10)

                                ' Sets locStrDtFim on every path for this line, so a value left
                                ' from the previous line is never used. The result is either a
                                ' valid end date not earlier than the start, or "null".
                                If Trim(Mid(locStrData, 20, 10)) <> "" Then
                                    If IsDate6(Mid(locStrData, 20, 10)) Then
                                        '* Verifica Se a Data Inicial é maior que a Data Final
                                        '* ----------------------------------------------------
                                        If Format6(Mid(locStrData, 20, 10), "yyyy/mm/dd", 0, 0) < Format6(locStrDtInicio, "yyyy/mm/dd", 0, 0) Then
                                            ' An end date earlier than the start rejects the line.
                                            ' The same day is accepted.
                                            FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                             " seq. = " & locSequencia & " Data Fim Menor que Início")
                                            GoTo Proximo_Banco
                                        Else
                                            locStrDtFim = Mid(locStrData, 20, 10)
                                        End If
                                    Else
                                        locStrDtFim = "null"
                                    End If
                                Else
                                    locStrDtFim = "null"
                                End If


                                '* Verifica Se Existe Faltas neste Período
                                '* ---------------------------------------
                                glbSQL = " select * from MovimentoFrequencia "
                                ' Looks for MovimentoFrequencia rows whose start or end falls
                                ' inside the absence. Any overlap rejects the line. The matricula
                                ' is sent with leading zeros, which is still a valid numeric
                                ' literal.
                                glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0)
                                glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locStrData, 8, 2))
                                ' The two BETWEEN tests are joined by OR inside parentheses, so
                                ' the employee and contract filters apply to both. Dates are
                                ' embedded as #mm/dd/yyyy# literals, with the month first.
                                glbSQL = glbSQL & " and ( dtInicio between #" & Format6(locStrDtInicio, "mm/dd/yyyy", 0, 0) & "#"

                                If IsDate6(locStrDtFim) Then
                                    ' When the line has an end date, that date closes the window.
                                    glbSQL = glbSQL & " and #" & Format6(locStrDtFim, "mm/dd/yyyy", 0, 0) & "#"
                                Else
                                    ' With no end date, the window closes one day before the date
                                    ' one month after glbDtRef. For a glbDtRef on the first of a
                                    ' 31-day month, that is the 31st of the same month.
                                    glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                                End If

                                ' Second half of the overlap test: records whose end date falls
                                ' inside the same window.
                                glbSQL = glbSQL & "  or dtFim between #" & Format6(locStrDtInicio, "mm/dd/yyyy", 0, 0) & "#"

                                If IsDate6(locStrDtFim) Then
                                    glbSQL = glbSQL & " and #" & Format6(locStrDtFim, "mm/dd/yyyy", 0, 0) & "#)"
                                Else
                                    glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                                End If


                                '* Cria SnapShot
                                '* -------------
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                          TipoRecordset.DBRSSNAPSHOT, glbPlataforma) Then
                                    Exit Sub
                                End If

                                ' Any row found means an attendance record overlaps the absence,
                                ' and the line is rejected.
                                If Not glbSnapShot.EOF Then
                                    FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                     " seq. = " & CStr(locSequencia) & " Existe Falta neste Período")

                                    glbSnapShot.Close()

                                    GoTo Proximo_Banco
                                Else
                                    ' Closed here so glbSnapShot is free for the later lookups.
                                    glbSnapShot.Close()

                                    '* Faz Verificação de Margem
                                    '* --------------------------

                                    '* Verifica se Tem Afastamento com Mesma Data de Início na HistoricoAfastamento
                                    '* --------------------------------------------------------------
                                    glbSQL = " select * from HistoricoAfastamento "
                                    ' First lookup into the employee's existing absences, newest
                                    ' start first, so the first row is either the latest absence
                                    ' or the same-start match.
                                    glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0)
                                    glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locStrData, 8, 2))

                                    ' Because locInOrdem is a Short, Not works bitwise. Not 0 = -1
                                    ' (true) adds the same-start filter, and Not -1 = 0 (false)
                                    ' leaves it out. After a wipe, the query therefore returns all
                                    ' of the employee's absences, and the first row is the latest
                                    ' one.
                                    If Not locInOrdem Then
                                        '* Verificação com Mesma Data de Início
                                        '* ------------------------------------
                                        glbSQL = glbSQL & " and dtInicioAfastamento = #" & Format6(locStrDtInicio, "mm/dd/yyyy", 0, 0) & "#"
                                    End If

                                    '* Verificação do Maior Período de Afastamento
                                    '* -------------------------------------------
                                    glbSQL = glbSQL & " order by dtInicioAfastamento Desc"

                                    '* Cria SnapShot
                                    '* -------------
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                              TipoRecordset.DBRSSNAPSHOT, glbPlataforma,
                                                              locRs) Then
                                        Exit Sub
                                    End If

                                    ' With no earlier absence found, the checks below are skipped
                                    ' and the second lookup runs.
                                    If Not locRs.EOF Then
                                        ' The same start date is already stored. If the line
                                        ' carries an end date, the existing row is closed with it
                                        ' and nothing is inserted. Otherwise the line repeats an
                                        ' open absence and is rejected.
                                        If locRs("dtInicioAfastamento").Value = locStrDtInicio Then
                                            '* Há Data Fim=null?
                                            '* ------------------------------------------------
                                            If IsDate6(locStrDtFim) Then
                                                '* Faz Update
                                                '* ----------
                                                glbSQL = "update  HistoricoAfastamento "
                                                ' Only dtFimAfastamento changes. The row is matched
                                                ' by the full key of matricula, contract and start
                                                ' date.
                                                glbSQL = glbSQL & " set dtFimAfastamento =#" & Format6(locStrDtFim, "mm/dd/yyyy", 0, 0) & "#"
                                                glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0)
                                                glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locStrData, 8, 2))
                                                glbSQL = glbSQL & " and dtInicioAfastamento = #" & Format6(locStrDtInicio, "mm/dd/yyyy", 0, 0) & "#"

                                                '* Cria SnapShot
                                                '* -------------
                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                                          TipoRecordset.DBRSNORMAL, glbPlataforma) Then
                                                    Exit Sub
                                                End If

                                                Call locRs.Close()
                                                ' The update path also skips the interval rebuild
                                                ' and the employee update that follow an insert.
                                                GoTo Proximo_Banco

                                            Else
                                                FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                                 " seq. = " & CStr(locSequencia) & " Data de Afastamento já Informada(Sem Data Fim)")
                                                Call locRs.Close()
                                                GoTo Proximo_Banco

                                            End If
                                        ElseIf Format6(locStrDtInicio, "yyyy/mm/dd", 0, 0) <= Format6(locRs("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) Then
                                            ' The new start must come after the previous absence's
                                            ' end. A start on the same day as that end counts as
                                            ' an overlap and is rejected.
                                            FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                             " seq. = " & CStr(locSequencia) & " Data de Afastamento Menor ou Igual que Fim Anterior")
                                            Call locRs.Close()
                                            GoTo Proximo_Banco

                                        ElseIf IsNull(locRs("dtFimAfastamento").Value) Then
                                            ' Reached when the comparison above did not reject the
                                            ' line and the previous end is Null. An earlier
                                            ' absence is still open, so a new one may not start.
                                            FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                             " seq. = " & CStr(locSequencia) & " Existe Afastamento sem Retorno")
                                            Call locRs.Close()
                                            GoTo Proximo_Banco
                                        End If
                                    End If

                                    Call locRs.Close()

                                    ' The second lookup never uses the start-date filter, so the
                                    ' line is always checked against the employee's latest
                                    ' absence, even when the first lookup was limited to a
                                    ' same-start match.
                                    glbSQL = " select * from HistoricoAfastamento "
                                    glbSQL = glbSQL & " where CdMatricula = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0)
                                    glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locStrData, 8, 2))

                                    '* Verificação do Maior Período de Afastamento
                                    '* -------------------------------------------
                                    glbSQL = glbSQL & " order by dtInicioAfastamento Desc"

                                    '* Cria SnapShot
                                    '* -------------
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                              TipoRecordset.DBRSSNAPSHOT, glbPlataforma,
                                                              locRs) Then
                                        Exit Sub
                                    End If

                                    If Not locRs.EOF Then
                                        ' A same-start row found here, with an end date on the
                                        ' line, leads to a skip with no message and nothing
                                        ' written.
                                        If locRs("dtInicioAfastamento").Value = locStrDtInicio Then
                                            '* Há Data Fim=null?
                                            '* ------------------------------------------------
                                            If IsDate6(locStrDtFim) Then
                                                Call locRs.Close()
                                                GoTo Proximo_Banco
                                            Else
                                                FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                             " seq. = " & CStr(locSequencia) & " Data de Afastamento já Informada(Sem Data Fim)")
                                                Call locRs.Close()
                                                GoTo Proximo_Banco

                                            End If
                                        ElseIf Format6(locStrDtInicio, "yyyy/mm/dd", 0, 0) <= Format6(locRs("dtFimAfastamento").Value, "yyyy/mm/dd", 0, 0) Then
                                            FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                             " seq. = " & CStr(locSequencia) & " Data de Afastamento Menor ou Igual que Fim Anterior")
                                            Call locRs.Close()
                                            GoTo Proximo_Banco

                                        ElseIf IsNull(locRs("dtFimAfastamento").Value) Then
                                            FilePrintLine6(2, "Erro - Matr. = " & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0) & "/" & Mid(locStrData, 8, 2) &
                                                             " seq. = " & CStr(locSequencia) & " Existe Afastamento sem Retorno")
                                            Call locRs.Close()
                                            GoTo Proximo_Banco
                                        End If
                                    End If

                                    ' Every check passed. The INSERT lists its twelve columns
                                    ' first and then the values in the same order.
                                    Call locRs.Close()

                                    '* Grava Novo Registro de Afastamento
                                    '* ----------------------------------
                                    glbSQL = "INSERT INTO HistoricoAfastamento ("
                                    '* CdMatricula
                                    '* -----------
                                    glbSQL = glbSQL & "CdMatricula, "

                                    '* sqContrato
                                    '* ----------
                                    glbSQL = glbSQL & "sqContrato, "

                                    '* dtInicioAfastamento
                                    '* --------------------
                                    glbSQL = glbSQL & "dtInicioAfastamento, "

                                    '* dtFimAfastamento
                                    '* -----------------
                                    glbSQL = glbSQL & "dtFimAfastamento, "

                                    '* CdMotivoAfastamento
                                    '* --------------------
                                    glbSQL = glbSQL & "CdMotivoAfastamento, "

                                    '* Cid
                                    '* ----
                                    glbSQL = glbSQL & "cdCid,"

                                    '* inParticipaSefip
                                    '* -----------------
                                    glbSQL = glbSQL & "inParticipaSefip,"

                                    '* cdEspecieBeneficioINSS
                                    '* -----------------------
                                    glbSQL = glbSQL & "cdEspecieBeneficioINSS,"

                                    '* nrBeneficioINSS
                                    '* ----------------
                                    glbSQL = glbSQL & "nrBeneficioINSS,"

                                    '* dtGravacao
                                    '* -----------
                                    glbSQL = glbSQL & "dtGravacao,"

                                    '* dsObservacao
                                    '* -------------
                                    glbSQL = glbSQL & "dsObservacao"

                                    '* DsObservacoes
                                    '* -------------
                                    glbSQL = glbSQL & ", DsObservacoes"

                                    glbSQL = glbSQL & ") "
                                    '* ------------------------------------------------------------------------

                                    '* Values
                                    '* ------
                                    glbSQL = glbSQL & "VALUES ("

                                    '* CdMatricula
                                    '* -----------
                                    glbSQL = glbSQL & Format6(Mid(locStrData, 1, 7), "0000000", 0, 0)

                                    '* sqContrato
                                    '* ----------
                                    glbSQL = glbSQL & ", " & Format6(Mid(locStrData, 8, 2), "00", 0, 0)

                                    '* dtInicioAfastamento
                                    '* --------------------
                                    glbSQL = glbSQL & ", #" & Format6(locStrDtInicio, "mm/dd/yyyy", 0, 0) & "#"

                                    '* dtFimAfastamento
                                    '* -----------------
                                    If IsDate6(locStrDtFim) Then
                                        ' Open absences store SQL null in dtFimAfastamento.
                                        glbSQL = glbSQL & ", #" & Format6(locStrDtFim, "mm/dd/yyyy", 0, 0) & "#"
                                    Else
                                        glbSQL = glbSQL & ", null"
                                    End If

                                    '* CdMotivoAfastamento
                                    '* -------------------
                                    glbSQL = glbSQL & ", " & Format6(Mid(locStrData, 30, 2), "00", 0, 0)

                                    '* Cid
                                    '* ---
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(TrataNulo(Mid(locStrData, 32, 20), "S")) & """"

                                    '---------------------------------------------------------------------
                                    '* inParticipaSefip
                                    '* ----------------
                                    glbRetorno = "0"

                                    '* inParticipaSEFIP
                                    '* -----------------
                                    glbRetorno = BuscaDescricao("MotivoAfastamento", Val(Mid(locStrData, 30, 2)),
                                                                "cdAfastamento", "inParticipaSefip", "")
                                    ' inParticipaSefip is copied from the reason's
                                    ' MotivoAfastamento row through BuscaDescricao and inserted
                                    ' without quotes, so the lookup has to return numeric text.
                                    glbSQL = glbSQL & ", " & glbRetorno

                                    '* cdEspecieBeneficioINSS
                                    '* -----------------------
                                    glbSQL = glbSQL & ", " & Val(Mid(locStrData, 52, 2))

                                    '* nrBeneficioINSS
                                    '* ----------------
                                    glbSQL = glbSQL & ", " & Val(Mid(locStrData, 54, 10))

                                    '* dtGravacao
                                    '* -----------
                                    glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#"

                                    '* dsObservacao
                                    '* -------------
                                    glbSQL = glbSQL & ",  """ & Space(1) & """"

                                    '* DsObservacoes
                                    '* -------------
                                    locStrObs = Mid(locStrData, 64, 255)
                                    locStrObs = Converte_Texto_UTF8(locStrObs)
                                    ' The observations from column 64 (up to 255 characters) pass
                                    ' through Converte_Texto_UTF8 and supDuplicaAspas before being
                                    ' placed in a double-quoted literal. The Cid from columns
                                    ' 32-51 gets supDuplicaAspas without the conversion, and
                                    ' dsObservacao receives a single space.
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(locStrObs) & """"

                                    ' Closes the VALUES list. There are twelve values, one for
                                    ' each column named above.
                                    glbSQL = glbSQL & ")"
                                    '* ------------------------------------------------------------------------

                                    '* Cria SnapShot
                                    '* -------------
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                              TipoRecordset.DBRSNORMAL, glbPlataforma) Then
                                        Exit Sub
                                    End If

                                    ' A reason whose inDesconsideraAfastAnt reads "-1" (VB True as
                                    ' text) rebuilds the intervals with
                                    ' RefazHistoricoAfastamentoIntervaloDesconsideraAnt, and any
                                    ' other reason uses RefazHistoricoAfastamentoIntervalo. Both
                                    ' receive a 7-digit matricula and 2-digit contract and reason,
                                    ' and a False result goes to TrataErro.
                                    If BuscaDescricao("MotivoAfastamento", Format6(Mid(locStrData, 30, 2), "00", 0, 0),
                                                      "cdAfastamento", "inDesconsideraAfastAnt", "") = "-1" Then
                                        If Not RefazHistoricoAfastamentoIntervaloDesconsideraAnt(Format6(Mid(locStrData, 1, 7), "0000000", 0, 0),
                                                                                  Format6(Mid(locStrData, 8, 2), "00", 0, 0),
                                                                                  Format6(Mid(locStrData, 30, 2), "00", 0, 0)) Then
                                            GoTo TrataErro
                                        End If
                                    Else
                                        If Not RefazHistoricoAfastamentoIntervalo(Format6(Mid(locStrData, 1, 7), "0000000", 0, 0),
                                                                                  Format6(Mid(locStrData, 8, 2), "00", 0, 0),
                                                                                  Format6(Mid(locStrData, 30, 2), "00", 0, 0)) Then
                                            GoTo TrataErro
                                        End If
                                    End If

                                    ' locdtCompetencia_Maior keeps the latest start month among
                                    ' the inserted absences. Months are compared as yyyymm text
                                    ' and stored as dd/mm/yyyy.
                                    If Format6(locStrDtInicio, "yyyymm", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                                        locdtCompetencia_Maior = Format6(locStrDtInicio, "dd/mm/yyyy", 0, 0)

                                    End If

                                    ' The result is ignored, so the line counts as converted
                                    ' whatever this call returns.
                                    If Not Atualiza_dtAltFxaTpo_dtAltFer13s(locRsFunc("cdPessoa").Value,
                                                                               locRsFunc("cdMatricula").Value,
                                                                               locRsFunc("Sqcontrato").Value) Then
                                    End If

                                    ' The employee recordset is closed here, at the end of a
                                    ' successful insert.
                                    Call locRsFunc.Close()

                                End If
                            End If
                        End If
                    End If
                End If
' Target of every skip. Execution falls through to the next pass of the loop.
Proximo_Banco:
            End If
        Loop

        '* Fecha Arquivos
        '* --------------
        FileClose6(1)
        ' The report file is closed before FileLen reads its size below.
        FileClose6(2)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The rebuild runs only when the migration table was dropped at the start.
        If locCriouMig Then

            ' When this check now returns False, the table is recreated. First,
            ' HistoricoAfastamento gets its primary key if AuditaCampoChave does not report one,
            ' because the new table's foreign key references exactly those key columns.
            If Not AuditaBaseDados_AuditaDB("GP", "TCMG_HISTORICO_AFASTAMENTO", " ", " ", 0) Then

                '* Audita o Campo Chave  [Contrato] na tabela Temporária
                '* ------------------------------------------------------
                If Not AuditaCampoChave("HistoricoAfastamento", "CDMATRICULA", 0) Then
                    ' A clustered primary key on matricula, contract and start date, the same
                    ' three columns the foreign key below points to.
                    glbSQL = "ALTER TABLE HistoricoAfastamento  WITH NOCHECK ADD CONSTRAINT PK_HistoricoAfastamento PRIMARY KEY CLUSTERED (CDMATRICULA, SQCONTRATO,DTINICIOAFASTAMENTO)"

                    '* Cria SnapShot
                    '* -------------
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.DBRSNORMAL, glbPlataforma) Then
                    End If
                End If

                ' The table is created empty. Each row has an IDENTITY(1,1) ID, a required
                ' DATA_PREVISTA_RETORNO, and links to one absence through the composite key.
                glbSQL = " CREATE TABLE TCMG_HISTORICO_AFASTAMENTO ("
                glbSQL = glbSQL & "      ID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,"
                glbSQL = glbSQL & "      DATA_PREVISTA_RETORNO datetime NOT NULL,"
                glbSQL = glbSQL & "      CDMATRICULA INT NOT NULL,"
                glbSQL = glbSQL & "      SQCONTRATO smallint NOT NULL,"
                glbSQL = glbSQL & "      DTINICIOAFASTAMENTO datetime NOT NULL,"
                ' A composite foreign key: each row has to match an existing HistoricoAfastamento
                ' row by matricula, contract and start date.
                glbSQL = glbSQL & "     Foreign Key (CDMATRICULA, SQCONTRATO,DTINICIOAFASTAMENTO) references HistoricoAfastamento (CDMATRICULA, SQCONTRATO,DTINICIOAFASTAMENTO),"
                glbSQL = glbSQL & "  )"

                '* Cria SnapShot
                '* -------------
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.DBRSNORMAL, glbPlataforma) Then
                End If
            End If
        End If


        ' A non-empty report means at least one line was rejected. The user is told, and the
        ' report is opened.
        If FileLen(LocPathDataBase & "ErrAfast.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrAfast.Rel.", vbCritical)
            supVisualizacaoRelatorio(True, "ErrAfast.Rel")
        End If

        Call MostraMensagemTempoExecucao()

        ' A normal run ends here and never reaches TrataErro.
        Exit Sub
' Reached by GoTo when an interval rebuild returns False. It closes the input file, clears
' glbRotinaBeginTrans and restores the mouse pointer.
TrataErro:
        FileClose6(1)

        glbRotinaBeginTrans = ""

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The code returned by supVerificaErro chooses the outcome: 1 runs Resume, 2 clears the
        ' form through zzzLimpaForm, and any other value just ends the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call zzzLimpaForm()

        End Select

    End Sub

#End Region

End Class
