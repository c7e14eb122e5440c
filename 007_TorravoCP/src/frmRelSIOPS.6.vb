' Writes the deductions block of the report sheet through the supXLS helpers, placing each row at
' the shared cursor glfLinhaXLS, which PulaLinha moves down. A temporary table is built and loaded
' first. When locGerouReceitaOrcada is set, the rows from fugRetornaSQL(4) are then merged by
' revenue code into a per-user scratch table, which is joined to revenue-nature descriptions
' before printing. After the FUNDEB rows, the temporary table is rebuilt for the "other
' deductions" query from fugRetornaSQL(5). The four form-level locTotalFundeb* fields collect
' every printed amount and feed the closing total row.
Imports Microsoft.office.interop
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Dados
Imports VB = Microsoft.VisualBasic
Imports JALVIVIK.Xbrl.Importador
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modDate
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary.modString
Imports JALVIVIK.Xbrl.App
Imports GARMETIX.Financeira.Aplicacao.SICONFI
Imports GARMETIX.Financeira.Aplicacao.Modelos
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Columns 3 to 6 hold forecast, updated forecast, realized and next-year amounts, in both the
    ''' detail rows and the total row. Every failed recordset resets the mouse pointer and leaves
    ''' the routine part-way, so the sheet keeps whatever rows were already written. Any exception
    ''' is caught and dropped without a message.
    ''' </summary>
    Private Sub subImprimeDeducoes()

        ' Local cursor for the single "other deductions" query. The other cursors are shared with
        ' the rest of the form.
        Dim snpAcumuladoReceita As DAORecordset

        Try

            'SDS 49329
            If funCriaTabelaTemp(False) Then
                ' The temporary table must be loaded before fugRetornaSQL(4) and the
                ' glfNomeTabTemp query below read it. If creation fails, only a message is shown
                ' and the section is still printed.
                subCarregaTabelaTempProximo(False, False, True)
            Else
                supSMsgBox("Ocorreu um erro ao criar tabela temporária!", vbInformation)
            End If

            ' The header cell is merged and bordered across the full report width, up to
            ' glfNrColunaFinalXLS.
            supXLSImprimeCelula("Deduções:", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_NEGRITO)
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

            PulaLinha(1)

            ' In this branch, the FUNDEB rows are summed per revenue code into AcumuladoConsol
            ' before printing. Otherwise they are printed directly as fugRetornaSQL(4) returns
            ' them.
            If locGerouReceitaOrcada Then

                ' The table name carries glbCdUsuario, so users running the report at the same
                ' time each get their own scratch table. Dropping it first clears rows left from
                ' an earlier run.
                glbSQL = "DROP TABLE AcumuladoConsol" & glbCdUsuario
                supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

                ' Only cdNaturezaReceita and the four amount columns are stored. Descriptions and
                ' level are joined in later.
                glbSQL = "CREATE TABLE AcumuladoConsol" & glbCdUsuario & "("
                glbSQL = glbSQL & "cdNaturezaReceita VARCHAR(250), FundebReceitaPrevista MONEY, FundebPrevisaoAtualizada MONEY, FundebReceitaRealizada MONEY, FundebReceitaProximoExercicio MONEY"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC) Then Exit Sub

                ' The unique index on cdNaturezaReceita enforces one row per revenue code,
                ' matching the lookup-then-insert-or-update loop below.
                glbSQL = "CREATE UNIQUE INDEX chAcumuladoConsol ON AcumuladoConsol" & glbCdUsuario
                glbSQL = glbSQL & " (cdNaturezaReceita)"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
                    glbSQL = "DROP TABLE AcumuladoConsol" & glbCdUsuario
                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC) Then Exit Sub
                End If

                'Cria o cursor Principal:
                If Not supCreateRecordset(fugRetornaSQL(4), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpAcumulado) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Consolidation works as a manual upsert: for each source row, look up its code in
                ' the scratch table, then insert it or add to it.
                Do While Not snpAcumulado.EOF
                    glbSQL = "SELECT * FROM AcumuladoConsol" & glbCdUsuario
                    ' Single quotes in the code are doubled so the value can be embedded as an SQL
                    ' string literal. A null code becomes an empty string through the
                    ' concatenation with "".
                    glbSQL = glbSQL & " WHERE cdNaturezaReceita = '" & Replace(snpAcumulado("cdNaturezaReceita").Value & "", "'", "''") & "'"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpCatEconomica) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' This is the first occurrence of the code. A null amount is stored as 0, and
                    ' the number is rendered in dot-decimal form for the SQL text.
                    If snpCatEconomica.EOF Then
                        glbSQL = "INSERT INTO AcumuladoConsol" & glbCdUsuario & " (cdNaturezaReceita,"
                        glbSQL = glbSQL & " FundebReceitaPrevista, FundebPrevisaoAtualizada, FundebReceitaRealizada, FundebReceitaProximoExercicio)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "'" & Replace(snpAcumulado("cdNaturezaReceita").Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebReceitaPrevista").Value), 0, snpAcumulado("FundebReceitaPrevista").Value))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebPrevisaoAtualizada").Value), 0, snpAcumulado("FundebPrevisaoAtualizada").Value))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebReceitaRealizada").Value), 0, snpAcumulado("FundebReceitaRealizada").Value))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebReceitaProximoExercicio").Value), 0, snpAcumulado("FundebReceitaProximoExercicio").Value))
                        glbSQL = glbSQL & ")"
                    Else
                        ' Later occurrences of a code add their amounts to the existing row. For
                        ' example, forecasts of 100 and 50 for the same code end up as 150.
                        glbSQL = "UPDATE AcumuladoConsol" & glbCdUsuario & " SET "
                        glbSQL = glbSQL & "FundebReceitaPrevista = FundebReceitaPrevista + " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebReceitaPrevista").Value), 0, snpAcumulado("FundebReceitaPrevista").Value))
                        glbSQL = glbSQL & ", FundebPrevisaoAtualizada = FundebPrevisaoAtualizada + " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebPrevisaoAtualizada").Value), 0, snpAcumulado("FundebPrevisaoAtualizada").Value))
                        glbSQL = glbSQL & ", FundebReceitaRealizada = FundebReceitaRealizada + " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpAcumulado("FundebReceitaRealizada").Value), 0, snpAcumulado("FundebReceitaRealizada").Value))
                        glbSQL = glbSQL & " WHERE cdNaturezaReceita = '" & Replace(snpAcumulado("cdNaturezaReceita").Value & "", "'", "''") & "'"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_DYNAMIC) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' The lookup cursor is reopened on every pass, so it is closed each time
                    ' before the next row.
                    snpCatEconomica.Close()

                    snpAcumulado.MoveNext()
                Loop

                snpAcumulado.Close()

                ' This selects temp-table revenues with a positive vlInicial whose code has no
                ' FUNDEB row yet, so those codes are added with only a next-year amount.
                glbSQL = "SELECT * FROM " & glfNomeTabTemp & " As RecOrc"
                glbSQL = glbSQL & " WHERE vlInicial > 0"
                glbSQL = glbSQL & " AND Not Exists (SELECT * FROM AcumuladoConsol" & glbCdUsuario & " As RecAcum"
                glbSQL = glbSQL & " WHERE RecOrc.cdNaturezaReceita = RecAcum.cdNaturezaReceita)"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpRelatorio) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' NOT EXISTS is evaluated once, when the query opens. The per-row lookup therefore
                ' still matters: if the temp table lists the same code twice, the second row finds
                ' the inserted row and is skipped, so only the first vlInicial is kept.
                Do While Not snpRelatorio.EOF
                    glbSQL = "SELECT * FROM AcumuladoConsol" & glbCdUsuario
                    glbSQL = glbSQL & " WHERE cdNaturezaReceita = '" & Replace(snpRelatorio("cdNaturezaReceita").Value & "", "'", "''") & "'"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpCatEconomica) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' New codes get zero in the three current-year columns (locvlZero) and
                    ' vlInicial in the next-year column.
                    If snpCatEconomica.EOF Then
                        glbSQL = "INSERT INTO AcumuladoConsol" & glbCdUsuario & " (cdNaturezaReceita,"
                        glbSQL = glbSQL & " FundebReceitaPrevista, FundebPrevisaoAtualizada, FundebReceitaRealizada, FundebReceitaProximoExercicio)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & "'" & Replace(snpRelatorio("cdNaturezaReceita").Value & "", "'", "''") & "'"
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlZero)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlZero)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlZero)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(snpRelatorio("vlInicial").Value), 0, snpRelatorio("vlInicial").Value))
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_DYNAMIC) Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                    End If

                    snpCatEconomica.Close()

                    snpRelatorio.MoveNext()
                Loop

                snpRelatorio.Close()

                ' The scratch table is reread with descriptions for printing. The INNER JOIN drops
                ' any code missing from PPANaturezaReceita, so those amounts are neither printed
                ' nor totalled.
                glbSQL = "              SELECT a.*,"
                glbSQL = glbSQL & "            coalesce(substring(NRO.dsDetalhadaNaturezaReceita,1,200),substring(NRO2.dsDetalhadaNaturezaReceita,1,200)) as dsDetalhadaNaturezaReceita,"
                glbSQL = glbSQL & "            nr.idNaturezaReceitaNivel"
                glbSQL = glbSQL & "       FROM AcumuladoConsol" & glbCdUsuario & " A"
                glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceita NR"
                glbSQL = glbSQL & "         ON NR.cdNaturezaReceita = A.cdNaturezaReceita"
                glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia NRO"
                glbSQL = glbSQL & "         ON NRO.idNaturezaReceita = nr.idNaturezaReceita"
                ' NRO takes the description from the latest occurrence dated in or before
                ' glbExercicio.
                glbSQL = glbSQL & "            AND NRO.dtAlteracao = (SELECT TOP 1 dtAlteracao"
                glbSQL = glbSQL & "                                 FROM " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia"
                glbSQL = glbSQL & "                                Where idNaturezaReceita = NRO.idNaturezaReceita"
                glbSQL = glbSQL & "                                  AND YEAR(dtAlteracao) <= " & glbExercicio
                glbSQL = glbSQL & "                                ORDER BY dtAlteracao DESC)"
                ' NRO2 takes the newest occurrence of any year. COALESCE falls back to it only
                ' when no occurrence exists up to the exercise year. Both are cut to 200
                ' characters.
                glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia NRO2"
                glbSQL = glbSQL & "         ON NRO2.idNaturezaReceita = nr.idNaturezaReceita"
                glbSQL = glbSQL & "            AND NRO2.dtAlteracao = (SELECT TOP 1 dtAlteracao"
                glbSQL = glbSQL & "                                 FROM " & glbPrefixoPPA & "ppa..PPANaturezaReceitaOcorrencia"
                glbSQL = glbSQL & "                                Where idNaturezaReceita = NRO2.idNaturezaReceita"
                glbSQL = glbSQL & "                                ORDER BY dtAlteracao DESC)"
                glbSQL = glbSQL & "   ORDER BY cdNaturezaReceita"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpAcumulado) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If


            Else

                'Cria o cursor Principal:
                If Not supCreateRecordset(fugRetornaSQL(4), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpAcumulado) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

            ' The FUNDEB subheading is printed only when at least one row will follow it.
            If Not snpAcumulado.EOF Then
                supXLSImprimeCelula("( - ) Dedução de Receita para formação do FUNDEB", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_NORMAL)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                PulaLinha(1)
            End If

            ' Each row prints the code, its description, and the four amounts, then adds the
            ' amounts to the running totals.
            Do While Not snpAcumulado.EOF

                ' After a page break, the column header is printed again before the next row.
                If glbSaltouPagina Then subImprimeCabecalho()

                Dim vbNaturezaReceitaDescricao1 As String

                ' A missing description prints as an empty cell rather than failing.
                vbNaturezaReceitaDescricao1 = CStr(IIf(IsNull(snpAcumulado("dsDetalhadaNaturezaReceita").Value), "", snpAcumulado("dsDetalhadaNaturezaReceita").Value))

                supXLSImprimeCelula(snpAcumulado("cdNaturezaReceita"), glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_NORMAL)
                supXLSImprimeCelula(vbNaturezaReceitaDescricao1, glfLinhaXLS, 2, "E", 0, XL_ESTILO.XL_NORMAL)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6)
                ' Amounts are written right-aligned ("D") with the FORMATO_NUMEROS mask, in
                ' columns 3 to 6.
                supXLSImprimeCelula(snpAcumulado("FundebReceitaPrevista"), glfLinhaXLS, 3, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula(snpAcumulado("FundebPrevisaoAtualizada"), glfLinhaXLS, 4, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula(snpAcumulado("FundebReceitaRealizada"), glfLinhaXLS, 5, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula(snpAcumulado("FundebReceitaProximoExercicio"), glfLinhaXLS, 6, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

                PulaLinha(1)

                ' Totals are form fields and are not reset here, so any value they hold on entry
                ' is included in the printed total. The amounts are added without a null check. In
                ' the consolidated branch, nulls were already stored as 0.
                locTotalFundebDeducaoPrevisto = locTotalFundebDeducaoPrevisto + snpAcumulado("FundebReceitaPrevista").Value
                locTotalFundebDeducaoPrevisaoAtualizado = locTotalFundebDeducaoPrevisaoAtualizado + snpAcumulado("FundebPrevisaoAtualizada").Value
                locTotalFundebDeducaoRealizado = locTotalFundebDeducaoRealizado + snpAcumulado("FundebReceitaRealizada").Value
                locTotalFundebDeducaoPrevistoAnoMais1 = locTotalFundebDeducaoPrevistoAnoMais1 + snpAcumulado("FundebReceitaProximoExercicio").Value

                snpAcumulado.MoveNext()
            Loop


            ' Reset before the temporary table is reloaded. Its value is later added to the
            ' next-year amount of "other deductions".
            locOutrasDedPrev = 0

            'Cria Tabela Temp:
            If funCriaTabelaTemp(False) Then
                ' The temporary table is rebuilt with a different second flag before
                ' fugRetornaSQL(5) reads it. The first load is replaced.
                subCarregaTabelaTempProximo(False, True, True)
            Else
                supSMsgBox("Ocorreu um erro ao criar tabela temporária!", vbInformation)
            End If

            ' Clearing the flag means the next call skips the consolidation branch unless
            ' something sets it again.
            locGerouReceitaOrcada = False

            If Not supCreateRecordset(fugRetornaSQL(5), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OPEN_SNAPSHOT_OR_READ_ONLY_FORWARD_ONLY, , snpAcumuladoReceita) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            PulaLinha(1)

            supXLSImprimeCelula("(-) Outras Deduções", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_NORMAL)
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)

            ' Only the first row of the query is used. If there are no rows, zeros are printed and
            ' the totals are left unchanged.
            If Not snpAcumuladoReceita.EOF Then
                ' Only the forecast column is guarded against null. The other three are printed
                ' and summed as returned.
                supXLSImprimeCelula(IIf(IsNull(snpAcumuladoReceita("OutrasDeducoesPrevistas").Value), 0, snpAcumuladoReceita("OutrasDeducoesPrevistas")), glfLinhaXLS, 3, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula(snpAcumuladoReceita("OutrasDeducoesPrevisaoAtualizada"), glfLinhaXLS, 4, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula(snpAcumuladoReceita("OutrasDeducoesRealizada"), glfLinhaXLS, 5, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                ' The next-year cell is the query value plus locOutrasDedPrev. For example, 300
                ' with locOutrasDedPrev = 0 prints 300, and the same sum goes into the next-year
                ' total.
                supXLSImprimeCelula((snpAcumuladoReceita("OutrasDeducoesReceitaProximoExercicio").Value + locOutrasDedPrev), glfLinhaXLS, 6, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

                'SDS 23694: Soma no total de Deduções: 

                locTotalFundebDeducaoPrevisto = locTotalFundebDeducaoPrevisto + (IIf(IsNull(snpAcumuladoReceita("OutrasDeducoesPrevistas").Value), 0, snpAcumuladoReceita("OutrasDeducoesPrevistas").Value))
                locTotalFundebDeducaoPrevisaoAtualizado = locTotalFundebDeducaoPrevisaoAtualizado + snpAcumuladoReceita("OutrasDeducoesPrevisaoAtualizada").Value
                locTotalFundebDeducaoRealizado = locTotalFundebDeducaoRealizado + snpAcumuladoReceita("OutrasDeducoesRealizada").Value
                locTotalFundebDeducaoPrevistoAnoMais1 = locTotalFundebDeducaoPrevistoAnoMais1 + (snpAcumuladoReceita("OutrasDeducoesReceitaProximoExercicio").Value + locOutrasDedPrev)

            Else

                ' With no row, the literal "0,00" is written in each amount column instead of a
                ' number.
                supXLSImprimeCelula("0,00", glfLinhaXLS, 3, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula("0,00", glfLinhaXLS, 4, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula("0,00", glfLinhaXLS, 5, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
                supXLSImprimeCelula("0,00", glfLinhaXLS, 6, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
            End If

            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6)
            PulaLinha(1)

            ' The total row prints the four accumulated sums. These cover the FUNDEB rows, the
            ' "other deductions" row, and any value the totals held on entry.
            supXLSImprimeCelula("Total de Deduções", glfLinhaXLS, 1, "D", 0, XL_ESTILO.XL_NORMAL)
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 2)
            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 2)
            supXLSImprimeCelula((locTotalFundebDeducaoPrevisto), glfLinhaXLS, 3, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
            supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
            supXLSImprimeCelula((locTotalFundebDeducaoPrevisaoAtualizado), glfLinhaXLS, 4, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
            supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
            supXLSImprimeCelula((locTotalFundebDeducaoRealizado), glfLinhaXLS, 5, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))
            supXLSImprimeCelula((locTotalFundebDeducaoPrevistoAnoMais1), glfLinhaXLS, 6, "D", 0, XL_ESTILO.XL_NORMAL, , , , , FORMATO_NUMEROS)
            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS))

            PulaLinha(1)

            ' The header is checked again after the total row, so a page break caused by this
            ' section leaves a header in place for whatever is printed next.
            If glbSaltouPagina Then subImprimeCabecalho()

        Catch vbError As Exception

        End Try

    End Sub

End Class
