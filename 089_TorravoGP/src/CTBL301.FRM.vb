' Maintains the accounting events (verbas contábeis) of one exercise month, entered in the grid
' tgrnrCampo. The grid mirrors glfTabelaCampo, and glfTabelaCampoAnt holds the rows as they were
' before editing. Saving runs one transaction: it rewrites every ICEvento row of the month from
' the grid, and it deletes ICLotacao rows only for keys that left the grid. Clearing the form
' reloads the open integration period from ICTipo into snpTipoIntegracao, and the report reads
' that recordset, so Limpa must have run before Imprime.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Partial Public Class frmEventoContabil
    Inherits frmBase

    ''' <summary>
    ''' Grid rows, 1-based. The INSERT reads campo1 as the event code, campo2 as the description,
    ''' campo3 as the expense type, campo5 as the retention event, campo7 as the reference, campo8
    ''' as the economic category and campo9 as the nature flag.
    ''' </summary>
    Private glfTabelaCampo() As typQualquer
    ''' <summary>
    ''' Rows as they were before editing; Grava compares them with glfTabelaCampo to find deleted
    ''' keys.
    ''' </summary>
    Private glfTabelaCampoAnt() As typQualquer
    ''' <summary>
    ''' Loop index shared by several methods, so a call made inside one of these loops would move
    ''' the caller's position.
    ''' </summary>
    Private glfIndice As Short
    ''' <summary>
    ''' Last event code printed; it lets repeated codes print blank instead of being reprinted.
    ''' </summary>
    Private glfCdEventoAnt As Short
    Private glfImprimeCabecalho As Short
    Private glfContador As Short

    Private snpRelatorio As DAORecordset

    Private glfLinha As String

    Private locNrAnoExercicio As Short
    Private locNrMesExercicio As Short
    Private snpTipoIntegracao As DAORecordset


    ''' <summary>
    ''' Validates the grid, then replaces the month's events in one transaction; every database
    ''' failure rolls back and jumps to FimGrava, which clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim iIndice1 As Short
        Dim iAchou As Short

        On Error GoTo TrataErro

        ' Only the first row is checked: an empty or zero code there means nothing was entered.
        If UBound6(glfTabelaCampo, 1) > 0 Then
            If Val(glfTabelaCampo(1).campo1) = 0 Then
                supSMsgBox("Verbas Contábeis não cadastradas.", vbExclamation)
                tgrnrCampo.RowIndex = 1
                tgrnrCampo.ColumnIndex = 1
                supVoltaCampo(tgrnrCampo)
                Exit Sub
            End If
        End If

        ' Both sides are four-digit strings, so the text comparison orders them the same way
        ' numbers would.
        If Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0) >= "2013" Then
            For glfIndice = 1 To UBound6(glfTabelaCampo, 1)
                If glfTabelaCampo(glfIndice).campo3 = "5" Or glfTabelaCampo(glfIndice).campo3 = "45" Then
                    supSMsgBox("Tipos de Registro 5 e 45 não são permitidos a partir do Exercício de 2013.", vbExclamation)
                    tgrnrCampo.RowIndex = 1
                    tgrnrCampo.ColumnIndex = 1
                    supVoltaCampo(tgrnrCampo)
                    Exit Sub
                End If
            Next
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The hourglass is already set here, so an unauthorized user leaves with the busy cursor
        ' still showing.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()

        ' The ICTipo row of the edited month takes the management unit code from ocxUGPM.
        glbSQL = "UPDATE ICTipo SET cdUnidadeGestoraPM = " & ocxUGPM.FormattedText
        glbSQL = glbSQL & " where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
        glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDypaset, glbPlataforma) Then
            'TRATAMENTO DE ERRO
            supRollback()
            GoTo FimGrava
        End If

        ' All events of the month are deleted and reinserted below, so rows removed from the grid
        ' simply are not written back.
        glbSQL = "DELETE FROM ICEvento WHERE nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
        glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDypaset, glbPlataforma) Then
            'TRATAMENTO DE ERRO
            supRollback()
            GoTo FimGrava
        End If

        ' Each old row whose key (code, expense type, reference) is missing from the current grid
        ' has its ICLotacao rows deleted; rows with an empty code are skipped.
        For iIndice1 = 1 To UBound6(glfTabelaCampoAnt, 1)
            ' -1 means not found; a match sets it to False (0), so the If below passes only for
            ' unmatched rows.
            iAchou = -1

            For glfIndice = 1 To UBound6(glfTabelaCampo, 1)
                If Val(glfTabelaCampo(glfIndice).campo1) = Val(glfTabelaCampoAnt(iIndice1).campo1) And _
                    Val(glfTabelaCampo(glfIndice).campo3) = Val(glfTabelaCampoAnt(iIndice1).campo3) And _
                    Val(glfTabelaCampo(glfIndice).campo7) = Val(glfTabelaCampoAnt(iIndice1).campo7) Then
                    iAchou = False
                End If
            Next

            If iAchou And glfTabelaCampoAnt(iIndice1).campo1 <> "" Then

                glbSQL = "DELETE * FROM ICLotacao"
                glbSQL = glbSQL & " WHERE cdVerba = " & Val(glfTabelaCampoAnt(iIndice1).campo1)
                ' The period here comes from locNrAnoExercicio/locNrMesExercicio, not from the
                ' mask as in the other statements.
                glbSQL = glbSQL & "   AND nrAnoExercicio =" & locNrAnoExercicio
                glbSQL = glbSQL & "   AND nrMesExercicio =" & locNrMesExercicio
                glbSQL = glbSQL & "   AND cdtpRegistro = " & Val(glfTabelaCampoAnt(iIndice1).campo3)
                glbSQL = glbSQL & "   AND cdReferencia = " & Val(glfTabelaCampoAnt(iIndice1).campo7)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDypaset, glbPlataforma) Then
                    'TRATAMENTO DE ERRO
                    supRollback()
                    GoTo FimGrava
                End If
            End If
        Next iIndice1

        ' Rows whose code is 0 or blank, such as a fresh empty line, are not inserted.
        For glfIndice = 1 To UBound6(glfTabelaCampo, 1)
            If Val(glfTabelaCampo(glfIndice).campo1) > 0 Then
                glbSQL = "INSERT INTO ICEvento ("
                glbSQL = glbSQL & "cdEvento, "
                glbSQL = glbSQL & "cdReferencia, "
                glbSQL = glbSQL & "nrAnoExercicio, "
                glbSQL = glbSQL & "nrMesExercicio, "
                glbSQL = glbSQL & "dsEvento, "
                glbSQL = glbSQL & "cdTipoDespesa, "
                glbSQL = glbSQL & "inNaturezaConta, "
                glbSQL = glbSQL & "inDeduzirRetificacaoD,"
                glbSQL = glbSQL & "inEventoTotalizacao, "
                glbSQL = glbSQL & "cdEventoRetencao, "
                glbSQL = glbSQL & "cdCategoriaEconomica "
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & Val(glfTabelaCampo(glfIndice).campo1) & ", "
                glbSQL = glbSQL & Val(glfTabelaCampo(glfIndice).campo7) & ", "
                glbSQL = glbSQL & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0) & ", "
                glbSQL = glbSQL & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0) & ", "
                glbSQL = glbSQL & "'" & TrataNulo(glfTabelaCampo(glfIndice).campo2, "S") & "'" & ", "
                glbSQL = glbSQL & "'" & TrataNulo(glfTabelaCampo(glfIndice).campo3, "S") & "'" & ", "
                ' The nature flag becomes inNaturezaConta: blank gives 0, "D" gives -1 (printed as
                ' Débito), and any other value gives 1 (Crédito).
                If glfTabelaCampo(glfIndice).campo9 = "" Then
                    glbSQL = glbSQL & "0,"
                Else
                    If glfTabelaCampo(glfIndice).campo9 = "D" Then
                        glbSQL = glbSQL & "-1,"
                    Else
                        glbSQL = glbSQL & "1,"
                    End If
                End If
                ' inDeduzirRetificacaoD is always written as 0.
                glbSQL = glbSQL & "0,"
                ' Only "S" marks the event as a totalizer; such a row also gets natureza 1 from
                ' the step above.
                If glfTabelaCampo(glfIndice).campo9 = "S" Then
                    glbSQL = glbSQL & "-1, "
                Else
                    glbSQL = glbSQL & "0, "
                End If
                glbSQL = glbSQL & "'" & TrataNulo(glfTabelaCampo(glfIndice).campo5, "V") & "'" & ", "
                glbSQL = glbSQL & "'" & TrataNulo(funUnformatCatEconomica(glfTabelaCampo(glfIndice).campo8), "S") & "'"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDypaset, glbPlataforma) Then
                    'TRATAMENTO DE ERRO
                    supRollback()
                    GoTo FimGrava
                End If
            End If
        Next

        ' Clears the work rows of levels 5, 12, 16 and 20 inside the same transaction.
        glbSQL = "Delete * from ICLotacaoWork"
        glbSQL = glbSQL & " where cdNivelEstruturaLancamento in(5,12,16,20)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDypaset, glbPlataforma) Then
            'TRATAMENTO DE ERRO
            Exit Sub
        End If

        ' The log action is "ALT" when the active button is Altera, otherwise "INC".
        supLogAtualizacao(sbbButtonBar.Menu, (If(sbbButtonBar.ActiveButton.Name = "Altera", "ALT", "INC")) & " VERBA CONTABIL")

        supCommitTrans()
FimGrava:
        supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the grid row at the cursor by shifting later rows up one place. With three rows and
    ''' row 2 selected, row 3 moves into slot 2 and the array shrinks to 2.
    ''' </summary>
    Private Sub subExcluiLinha()
        For glfIndice = CType(tgrnrCampo.RowIndex, Short) To UBound6(glfTabelaCampo, 1) - 1
            glfTabelaCampo(glfIndice) = glfTabelaCampo(glfIndice + 1)
        Next

        ' ReDim Preserve keeps the surviving rows; the last slot, now a duplicate, is dropped.
        ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) - 1)
        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

        For glfIndice = 1 To tgrnrCampo.Rows
            tgrnrCampo.RefreshRow = glfIndice
        Next
        ' An emptied grid gets one blank row back, and the old-rows array is resized to the same
        ' bound.
        If UBound6(glfTabelaCampo, 1) = 0 Then
            subIncluiNovaLinha()
            ReDim Preserve glfTabelaCampoAnt(UBound6(glfTabelaCampo, 1))
        Else
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
            tgrnrCampo.Refresh(0)
        End If
        ' The cursor moves to the last row, first column.
        tgrnrCampo.RowIndex = tgrnrCampo.Rows
        tgrnrCampo.ColumnIndex = 1
    End Sub

    ''' <summary>
    ''' Prints the saved ICEvento rows of the month, ordered by event and expense type, as
    ''' fixed-width lines, followed by a total count.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim sDummy As String

        Dim sNomeRecurso As String

        Try
            glfCdEventoAnt = 0
            glfContador = 0
            glfImprimeCabecalho = True

            glbSQL = "SELECT * FROM ICEvento where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
            glbSQL = glbSQL & " ORDER BY cdEvento, cdTipoDespesa"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelatorio) Then Exit Sub

            If snpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbInformation)
            Else

                glbSQL = "UPDATE ParametrosRelatorio SET nmRelatorio = 'Integração Contábil' WHERE cdRelatorio = 234"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDypaset, glbPlataforma) Then Exit Sub

                sNomeRecurso = ""
                ' The column title in the header follows the integration type: "V" prints VINCULO
                ' and "I" prints INDICADOR.
                If snpTipoIntegracao("inReferencia").Value = "V" Then
                    sNomeRecurso = "  VINCULO"
                ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                    sNomeRecurso = "INDICADOR"
                End If

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                If supInicializaRelatorio(234, _
                                          "<@" & glbNomeEmpresa & "@><@" & _
                                          "Verba Contábil" & "@><@" & _
                                          Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                          "<@VERBA CONTÁBIL" & _
                                          "                        TIPO DESPESA " & _
                                          "                                " & sNomeRecurso & _
                                          "                          NATUREZA         @>", _
                                          Nothing) Then

                    Do While Not snpRelatorio.EOF
                        If glbRelatorioCancelado Then Exit Do

                        ' After a page break a blank line is printed first.
                        If glbSaltouPagina Then
                            sDummy = ""
                            supImprimeLinha(sDummy, "")
                        End If

                        glfLinha = ""
                        ' A new code is right-aligned in 4 characters, followed by " - " and up to
                        ' 30 characters of description padded to 30 plus a space. That makes 38
                        ' characters, which is why repeats get Space(38).
                        If glfCdEventoAnt = 0 Or glfCdEventoAnt <> snpRelatorio("cdEvento").Value Then
                            glfCdEventoAnt = snpRelatorio("cdEvento").Value
                            glfLinha = glfLinha & Space(4 - Len6(Format6(snpRelatorio("cdEvento").Value, "####", 0, 0)))
                            glfLinha = glfLinha & Format6(snpRelatorio("cdEvento").Value, "####", 0, 0) & " - "
                            glfLinha = glfLinha & Mid$(snpRelatorio("dsEvento").Value, 1, 30)
                            glfLinha = glfLinha & Space(30 - Len6(Mid$(snpRelatorio("dsEvento").Value, 1, 30))) & " "
                        Else
                            glfLinha = glfLinha & Space(38)
                        End If

                        ' A positive expense type prints as a 2-character code, " - " and a
                        ' description looked up and cut or padded to 41 characters plus a space.
                        If Trim(snpRelatorio("cdTipoDespesa").Value) <> "" And Val(snpRelatorio("cdTipoDespesa").Value) > 0 Then
                            glfLinha = glfLinha & Mid$(Trim(snpRelatorio("cdTipoDespesa").Value), 1, 2)
                            glfLinha = glfLinha & Space(2 - Len6(Mid$(Trim(snpRelatorio("cdTipoDespesa").Value), 1, 2))) & " - "

                            glbItemSelect = funBuscaDescricaoTipoDespesa("ICEstruturaLancamentoCodigo ", CStr(snpRelatorio("cdTipoDespesa").Value), "cdCodigoNivel", "dsCodigoNivel")

                            glfLinha = glfLinha & Mid$(Trim(glbItemSelect), 1, 41)
                            glfLinha = glfLinha & Space(41 - Len6(Mid$(Trim(glbItemSelect), 1, 41))) & " "
                        Else
                            glfLinha = glfLinha & Space(79)
                        End If

                        glfLinha = glfLinha & Space(2)

                        ' The reference is cut to 4 characters and right-aligned in 5, so "12"
                        ' prints as three spaces then "12".
                        glfLinha = glfLinha & Space(5 - Len6(Mid$(Trim(snpRelatorio("cdReferencia").Value), 1, 4)))
                        glfLinha = glfLinha & Mid$(Trim(snpRelatorio("cdReferencia").Value), 1, 4)

                        glfLinha = glfLinha & Space(26)

                        ' Uses the values written by Grava: True (-1) prints Débito, 1 prints
                        ' Crédito, and 0 prints blanks.
                        If snpRelatorio("inNaturezaConta").Value = True Then
                            glfLinha = glfLinha & "Débito    "
                        ElseIf snpRelatorio("inNaturezaConta").Value = 1 Then
                            glfLinha = glfLinha & "Crédito   "
                        Else
                            glfLinha = glfLinha & "          "
                        End If
                        glfLinha = glfLinha & "   "

                        supImprimeLinha(glfLinha, "")
                        ' Counts printed lines, not distinct events, for the closing total.
                        glfContador += 1

                        snpRelatorio.MoveNext()
                    Loop

                    sDummy = ""
                    supImprimeLinha(sDummy, "")
                    sDummy = "Total de Verbas Contábeis listadas........... " & CStr(glfContador)
                    supImprimeLinha(sDummy, "")

                    supFinalizaRelatorio(Nothing)
                End If
            End If

            snpRelatorio.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault
            Me.SetFocus()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to the open integration period and disables the buttons that need a loaded
    ''' month.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Imprime") = False
            sbbButtonBar.ButtonEnabled("Atualiza Verbas") = False

            msknrAnoExercicio.Enabled = True

            subLimpaForm()

            ' ICTipo is queried only when the cached recordset is at EOF; otherwise the earlier
            ' snapshot is reused.
            If snpTipoIntegracao.EOF Then

                ' Ordering by inSituacao puts an 'A' row ahead of an 'F' row, so the first record
                ' wins.
                glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpTipoIntegracao) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' Builds "MM/YYYY" from the record's month (two digits) and year (four digits) for the
            ' mask.
            msknrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)

            supVoltaCampo(msknrAnoExercicio)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
