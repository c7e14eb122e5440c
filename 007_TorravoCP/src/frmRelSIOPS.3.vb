' Builds the municipal revenue report into a spreadsheet. The report takes its rows from a source
' query, and from a temporary revenue table when that table exists. When the temporary-table load
' flags budgeted revenue, rows are merged into a per-user table named AcumuladoConsol plus the
' user code, keyed by cdNaturezaReceita. That table is joined to the PPA revenue catalog for
' descriptions. The merged or plain rows are printed line by line, followed by a SOMA total row,
' deductions and the net total. PulaLinha moves the sheet row forward and keeps glfMaxLinha in
' step with it.
Imports SULibrary
Imports VisualBasic6_Support

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

#Region "Declarações"

    '=========================================================================================
    '= VARIÁVEIS GLOBAIS
    '=========================================================================================

#End Region

#Region "Rotinas Principais"

    '=========================================================================================
    Private Sub subImprimeReceitasMunicipais()
        '=========================================================================================

        locTotalPrevisto = 0
        locTotalPrevistoAtualizado = 0
        locTotalRealizado = 0
        locvlZero = 0
        ' The flag starts False, so the consolidation branch below runs only if the
        ' temporary-table load turns it True during this call.
        locGerouReceitaOrcada = False

        ' If the temporary table cannot be created, a message is shown but the routine does not
        ' stop. It goes on to the flag test and then to the plain source query.
        If funCriaTabelaTemp(False) = True Then
            Call subCarregaTabelaTempProximo(False, False, False)
        Else
            supSMsgBox("Ocorreu um erro ao criar tabela temporária!", vbInformation)
        End If

        If locGerouReceitaOrcada = True Then
            ' The previous run's table is dropped before it is recreated, and a failed drop is
            ' ignored, so a first run with no existing table still proceeds. The user code in the
            ' name gives each user a separate table. Wrapping glbSQL in parentheses passes a copy
            ' of it, so the callee cannot change the variable.
            glbSQL = "DROP TABLE " & "AcumuladoConsol" & glbCdUsuario
            If Not supCreateRecordset((glbSQL), 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then

            End If

            ' One row per revenue code, holding four money columns: budgeted, updated forecast,
            ' realized, and the next-exercise amount.
            glbSQL = "CREATE TABLE " & "AcumuladoConsol" & glbCdUsuario & "("
            glbSQL = glbSQL & "cdNaturezaReceita VARCHAR(250), "
            glbSQL = glbSQL & "ReceitaPrevista MONEY, "
            glbSQL = glbSQL & "PrevisaoAtualizada MONEY, "
            glbSQL = glbSQL & "ReceitaRealizada MONEY, "
            glbSQL = glbSQL & "ReceitaProximoExercicio MONEY"

            glbSQL = glbSQL & ")"
            If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then Exit Sub

            ' The unique index on cdNaturezaReceita makes a second INSERT of the same code fail.
            ' If the index cannot be built, the just-created table is dropped.
            glbSQL = "CREATE UNIQUE INDEX " & "chAcumuladoConsol ON AcumuladoConsol" & glbCdUsuario
            glbSQL = glbSQL & " (" & "cdNaturezaReceita" & ")"
            If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                glbSQL = "DROP TABLE " & "AcumuladoConsol" & glbCdUsuario
                If Not supCreateRecordset((glbSQL), 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then Exit Sub
            End If

            ' The source rows to consolidate come from fugRetornaSQL(0, False). The same query
            ' feeds the plain report in the Else branch.
            If Not supCreateRecordset((fugRetornaSQL(0, False)), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpAcumulado) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Merges source rows by revenue code: the first row for a code is inserted and later
            ' rows are added onto it. For example, code X with ReceitaPrevista 100 and then 50 is
            ' inserted as 100 and updated to 150.
            While Not snpAcumulado.EOF

                glbSQL = "SELECT * FROM " & "AcumuladoConsol" & glbCdUsuario
                ' Single quotes in the code are doubled so the value stays inside its SQL string
                ' literal.
                glbSQL = glbSQL & " WHERE cdNaturezaReceita = '" & Replace(snpAcumulado("cdNaturezaReceita").Value & "", "'", "''") & "'"

                If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpCatEconomica) Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpCatEconomica.EOF Then

                    glbSQL = "INSERT" & " INTO " & "AcumuladoConsol" & glbCdUsuario & " (cdNaturezaReceita,"
                    glbSQL = glbSQL & " ReceitaPrevista, PrevisaoAtualizada, ReceitaRealizada, ReceitaProximoExercicio)"
                    glbSQL = glbSQL & "VALUES "
                    glbSQL = glbSQL & "("
                    glbSQL = glbSQL & "'" & Replace(snpAcumulado("cdNaturezaReceita").Value & "", "'", "''") & "'"
                    ' A Null column is written as 0, so the row never holds Null and the later
                    ' additions keep summing.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("PrevisaoAtualizada").Value), 0, snpAcumulado("PrevisaoAtualizada").Value))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("ReceitaRealizada").Value), 0, snpAcumulado("ReceitaRealizada").Value))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("ReceitaProximoExercicio").Value), 0, snpAcumulado("ReceitaProximoExercicio").Value))
                    glbSQL = glbSQL & ")"

                Else
                    ' The UPDATE adds only the first three amounts. ReceitaProximoExercicio keeps
                    ' the value from the row that inserted the code.
                    glbSQL = "UPDATE " & "AcumuladoConsol" & glbCdUsuario & " SET "
                    glbSQL = glbSQL & "ReceitaPrevista = ReceitaPrevista + " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value))
                    glbSQL = glbSQL & ", PrevisaoAtualizada = PrevisaoAtualizada + " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("PrevisaoAtualizada").Value), 0, snpAcumulado("PrevisaoAtualizada").Value))
                    glbSQL = glbSQL & ", ReceitaRealizada = ReceitaRealizada + " & supConverteNumeroFormatoAmericano(If(IsNull(snpAcumulado("ReceitaRealizada").Value), 0, snpAcumulado("ReceitaRealizada").Value))
                    glbSQL = glbSQL & " WHERE cdNaturezaReceita = '" & Replace(snpAcumulado("cdNaturezaReceita").Value & "", "'", "''") & "'"

                End If

                If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The lookup recordset is closed each pass because the next iteration reopens it
                ' into the same variable.
                snpCatEconomica.Close()

                snpAcumulado.MoveNext()

            End While

            snpAcumulado.Close()

            ' Picks temporary-table rows with a positive vlInicial whose code has no consolidated
            ' row yet. These rows only contribute a next-exercise amount.
            glbSQL = "SELECT * FROM " & glfNomeTabTemp & " As RecOrc"
            glbSQL = glbSQL & " WHERE vlInicial > 0"
            glbSQL = glbSQL & " AND Not Exists (SELECT * FROM " & "AcumuladoConsol" & glbCdUsuario & " As RecAcum"
            glbSQL = glbSQL & " WHERE RecOrc.cdNaturezaReceita = RecAcum.cdNaturezaReceita)"
            If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpRelatorio) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            While Not snpRelatorio.EOF

                glbSQL = "SELECT * FROM " & "AcumuladoConsol" & glbCdUsuario
                glbSQL = glbSQL & " WHERE cdNaturezaReceita = '" & Replace(snpRelatorio("cdNaturezaReceita").Value & "", "'", "''") & "'"

                ' The code is checked again row by row. A code that appears more than once in the
                ' temporary table is inserted only once, with the first row's vlInicial, rather
                ' than breaking the unique index.
                If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpCatEconomica) Then
                    Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpCatEconomica.EOF Then

                    glbSQL = "INSERT" & " INTO " & "AcumuladoConsol" & glbCdUsuario & " (cdNaturezaReceita,"
                    glbSQL = glbSQL & " ReceitaPrevista, PrevisaoAtualizada, ReceitaRealizada, ReceitaProximoExercicio)"
                    glbSQL = glbSQL & "VALUES "
                    glbSQL = glbSQL & "("
                    glbSQL = glbSQL & "'" & Replace(snpRelatorio("cdNaturezaReceita").Value & "", "'", "''") & "'"
                    ' The three current-year columns get zero, and vlInicial goes into
                    ' ReceitaProximoExercicio.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlZero)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlZero)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlZero)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpRelatorio("vlInicial").Value)
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
                        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                End If

                snpCatEconomica.Close()

                snpRelatorio.MoveNext()

            End While

            snpRelatorio.Close()

            ' Final report source: consolidated rows with the natural-revenue level. The
            ' description is cut to 200 characters and taken from the dated occurrence, falling
            ' back to the latest one. The INNER JOIN drops any code that has no entry in
            ' PPANaturezaReceita.
            glbSQL = "              SELECT a.*,"
            glbSQL = glbSQL & " coalesce(substring(NRO.dsDetalhadaNaturezaReceita,1,200),substring(NRO2.dsDetalhadaNaturezaReceita,1,200)) as dsDetalhadaNaturezaReceita,"
            glbSQL = glbSQL & " nr.idNaturezaReceitaNivel"
            glbSQL = glbSQL & " FROM " & "AcumuladoConsol" & glbCdUsuario & " A"

            glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceita NR"
            glbSQL = glbSQL & " ON NR.cdNaturezaReceita = A.cdNaturezaReceita"

            ' NRO matches the latest change dated in or before the year glbExercicio, so the
            ' description is the one valid for the report's exercise.
            glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia NRO"
            glbSQL = glbSQL & " ON NRO.idNaturezaReceita = nr.idNaturezaReceita"
            glbSQL = glbSQL & " AND NRO.dtAlteracao = (SELECT TOP 1 dtAlteracao"
            glbSQL = glbSQL & "                        FROM " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia"
            glbSQL = glbSQL & "                        Where idNaturezaReceita = NRO.idNaturezaReceita"
            glbSQL = glbSQL & "                        AND YEAR(dtAlteracao) <= " & glbExercicio
            glbSQL = glbSQL & "                        ORDER BY dtAlteracao DESC)"

            ' NRO2 matches the most recent change regardless of year. COALESCE uses it only when
            ' no change exists up to the exercise year.
            glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia NRO2"
            glbSQL = glbSQL & "         ON NRO2.idNaturezaReceita = nr.idNaturezaReceita"
            glbSQL = glbSQL & "            AND NRO2.dtAlteracao = (SELECT TOP 1 dtAlteracao"
            glbSQL = glbSQL & "                                 FROM " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia"
            glbSQL = glbSQL & "                                Where idNaturezaReceita = NRO2.idNaturezaReceita"
            glbSQL = glbSQL & "                                ORDER BY dtAlteracao DESC)"

            glbSQL = glbSQL & "   ORDER BY cdNaturezaReceita"
            If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpAcumulado) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        Else
            ' Without budgeted revenue, the source query is printed directly with no
            ' consolidation.
            If Not supCreateRecordset((fugRetornaSQL(0, False)), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpAcumulado) Then
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' With nothing to print, the report is flagged as cancelled and jumps to the exit label.
        ' That label skips the drop and the cursor reset when the report is cancelled.
        If snpAcumulado.EOF Then
            supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
            glbRelatorioCancelado = True
            GoTo SaidaSub
        End If

        Call subInicializaImpressao()
        ' subInicializaImpressao can cancel the report, and then nothing is written to the sheet.
        If glbRelatorioCancelado Then GoTo SaidaSub

        ' Column widths: code, a wide description, and four 20-wide money columns, matching the
        ' six columns of the SOMA row.
        Call supXLSAjustaColuna(1, 15)
        Call supXLSAjustaColuna(2, 55)
        Call supXLSAjustaColuna(3, 20)
        Call supXLSAjustaColuna(4, 20)
        Call supXLSAjustaColuna(5, 20)
        Call supXLSAjustaColuna(6, 20)

        ' The header is checked both before and after each line because printing a line can jump
        ' the page, and the next line must start under a fresh header.
        While Not snpAcumulado.EOF
            If glbSaltouPagina Then Call subImprimeCabecalho()

            Call subImprimeLinhasCategoria()

            If glbSaltouPagina Then Call subImprimeCabecalho()

            snpAcumulado.MoveNext()

        End While

        ' The SOMA label is merged across the code and description columns, so the totals line up
        ' under the four money columns.
        Call supXLSImprimeCelula("SOMA:", glfLinhaXLS, 1)
        Call supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
        Call supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 2)

        ' The four totals go into columns 3 to 6 in currency format. locTotalPrevisto,
        ' locTotalPrevistoAtualizado and locTotalRealizado were reset at the start of this
        ' routine; locTotalPrevistoAnoMais1 is not reset here.
        Call supXLSImprimeCelula(locTotalPrevisto, glfLinhaXLS, 3, , , , , , , , XL_FORMATO.xlMoeda)
        Call supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

        Call supXLSImprimeCelula(locTotalPrevistoAtualizado, glfLinhaXLS, 4, , , , , , , , XL_FORMATO.xlMoeda)
        Call supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

        Call supXLSImprimeCelula(locTotalRealizado, glfLinhaXLS, 5, , , , , , , , XL_FORMATO.xlMoeda)
        Call supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

        Call supXLSImprimeCelula(locTotalPrevistoAnoMais1, glfLinhaXLS, 6, , , , , , , , XL_FORMATO.xlMoeda)
        Call supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

        Call PulaLinha()

        If glbSaltouPagina Then Call subImprimeCabecalho()

        Call subImprimeDeducoes()
        Call subImprimeTotalLiquido(False, False)


' Cleanup runs only for a report that was not cancelled. It drops the per-user table when it was
' built and restores the default mouse pointer.
SaidaSub:

        If Not glbRelatorioCancelado Then

            If locGerouReceitaOrcada = True Then
                glbSQL = "DROP TABLE " & "AcumuladoConsol" & glbCdUsuario
                If Not supCreateRecordset((glbSQL), 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpExecuta, glbPlataforma) Then

                End If
            End If

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub
#End Region

#Region "Rotinas Auxiliares"

    ''' <summary>
    ''' Advances the spreadsheet row by linha (1 by default) and adds the same amount to
    ''' glfMaxLinha, so both counters stay in step.
    ''' </summary>
    Private Sub PulaLinha(Optional ByVal linha As Short = 1)

        Call supXLSPulaLinha(linha, glfLinhaXLS)
        glfMaxLinha += linha

    End Sub

#End Region

End Class
