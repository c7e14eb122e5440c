' Converts time-of-service bands that lose or suspend a period into numbered absence groups, all
' inside one transaction that is committed at the end or rolled back on the first failed
' statement. It reads the highest existing group number once, then walks the selected bands. For
' each band it queries FaixaTempoAfast twice: once for rows that lose the period and once for rows
' that suspend it. Each non-empty result becomes a new group with a header row, a band link, a
' single day range and one item per absence row. A band with both kinds of row therefore gets two
' groups with the same name and consecutive numbers.
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    Public Sub ConvertTimeBandsWithoutAbsenceOption()

        ' Running group counter. It is seeded from the table maximum and incremented before each
        ' insert, so numbers continue after the existing ones: with a maximum of 7, the next
        ' groups are 8, 9 and so on.
        Dim intGrupoFXA As Short

        ' Called with 5 before any work starts and with 0 only after a successful commit.
        subAtualizaTabelaSegurancaConverte(5)

        Call supBeginTrans()

        ' Every failing SQL call also jumps to the same label explicitly, so runtime errors and
        ' statements reported as failed share one rollback-and-log path.
        On Error GoTo Erro_SQL

        ' The coalesce makes an empty GrupoFaltaAfast yield 0 rather than null, so the first group
        ' created is 1.
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo " & " from GrupoFaltaAfast"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optSnapshot, glbPlataforma, snpWork) Then GoTo Erro_SQL

        If snpWork.RecordCount > 0 Then intGrupoFXA = snpWork("MaiorGrupo").Value
        snpWork.Close()

        ' Selects bands that have the separate-tally flag clear and a group of 0. It also selects
        ' bands whose flag is -1, but only when the join of FaixaTempoAfastamentoDia and
        ' FaixaTempoAfast on cdFaixa and cdAfastamento returns no rows. That subquery does not
        ' refer to FaixaTempo.
        glbSQL = "Select * from FaixaTempo"
        glbSQL = glbSQL & " where (inApuraFaltasAfastSeparado = 0"
        glbSQL = glbSQL & "   and inGrupo = 0) or "
        glbSQL = glbSQL & "( inApuraFaltasAfastSeparado = -1"
        glbSQL = glbSQL & " and not exists (Select FaixaTempoAfastamentoDia.cdFaixa from FaixaTempoAfastamentoDia,FaixaTempoAfast"
        glbSQL = glbSQL & " where FaixaTempoAfastamentoDia.cdFaixa = FaixaTempoAfast.cdFaixa"
        glbSQL = glbSQL & " and FaixaTempoAfast.cdFaixa = FaixaTempoAfastamentoDia.cdFaixa"
        glbSQL = glbSQL & " and FaixaTempoAfastamentoDia.cdAfastamento = FaixaTempoAfast.cdAfastamento))"

        'Semprre faz uma copia no período de Férias, se os parâmetros estiverem marcados

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optSnapshot, glbPlataforma, snpWork) Then GoTo Erro_SQL

        ' snpWork stays open across the whole loop because every insert reads cdFaixa and dsFaixa
        ' from its current row.
        Do While Not snpWork.EOF

            glbSQL = "Select * from FaixaTempoAfast"
            ' cdFaixa is concatenated without quotes, so it goes into the SQL as a numeric
            ' literal.
            glbSQL = glbSQL & (" where cdFaixa = " & snpWork("cdFaixa").Value)
            glbSQL = glbSQL & "   and inPerdePeriodo = -1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optSnapshot, glbPlataforma, snpWork1) Then
                GoTo Erro_SQL
            End If

            ' The group is created only when at least one losing row exists. This guard is also
            ' what allows the Do...Loop Until below, which always runs its body once.
            If Not snpWork1.EOF Then

                intGrupoFXA = intGrupoFXA + 1

                glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & intGrupoFXA
                ' The name is wrapped in double quotes and passed through supDuplicaAspas, so any
                ' quote characters inside dsFaixa are doubled rather than closing the literal
                ' early.
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                    GoTo Erro_SQL
                End If

                glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                glbSQL = glbSQL & "cdFaixa,"
                glbSQL = glbSQL & "cdGrupo,"
                glbSQL = glbSQL & "inPerdePeriodo,"
                glbSQL = glbSQL & "inSuspendePeriodo"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " Values ("
                glbSQL = glbSQL & (snpWork("cdFaixa").Value & ",")
                glbSQL = glbSQL & intGrupoFXA & ","
                ' inPerdePeriodo comes from the first row of snpWork1, which the query fixed at
                ' -1. The suspend flag is written as 0, so this link marks only a loss of period.
                glbSQL = glbSQL & (snpWork1("inPerdePeriodo").Value & ",")
                glbSQL = glbSQL & "0"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                    GoTo Erro_SQL
                End If


                ' Each new group gets one day range with sequence 1, covering 1 to 9999 days, and
                ' a table value of 99999.
                glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                glbSQL = glbSQL & " CdGrupo, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "NrDiasDe, "
                glbSQL = glbSQL & "NrDiasAte, "
                glbSQL = glbSQL & "NrDiasTabela)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & intGrupoFXA & ","
                glbSQL = glbSQL & 1 & ","
                glbSQL = glbSQL & 1 & ","
                glbSQL = glbSQL & 9999 & ","
                glbSQL = glbSQL & 99999
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                    GoTo Erro_SQL
                End If


                ' Inserts one item per losing absence row. Each item has type 2, takes the absence
                ' code and interval from that row, and has inNaoAlteraPeriodoFerias set to -1.
                Do
                    glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                    glbSQL = glbSQL & "CdGrupo, "
                    glbSQL = glbSQL & "tpItem, "
                    glbSQL = glbSQL & "cdItem, "
                    glbSQL = glbSQL & "sqIntervalo, "
                    glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & intGrupoFXA & ","
                    glbSQL = glbSQL & 2 & ","
                    glbSQL = glbSQL & (snpWork1("cdAfastamento").Value & ",")
                    glbSQL = glbSQL & (snpWork1("sqIntervalo").Value & ",")
                    glbSQL = glbSQL & "-1"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                        GoTo Erro_SQL
                    End If

                    snpWork1.MoveNext()

                Loop Until snpWork1.EOF

            End If

            'Faz cópia do suspende se os parâmetros estiverem marcados
            glbSQL = "Select * from FaixaTempoAfast"
            ' The same cursor variable is reused for the suspend query. It is independent of the
            ' losing query, so a band can produce zero, one or two groups.
            glbSQL = glbSQL & (" where cdFaixa = " & snpWork("cdFaixa").Value)
            glbSQL = glbSQL & "   and inSuspendePeriodo = -1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optSnapshot, glbPlataforma, snpWork1) Then
                GoTo Erro_SQL
            End If

            If Not snpWork1.EOF Then

                ' This is a separate increment from the losing branch. For example, with a counter
                ' of 8 after that branch, the suspend group for the same band becomes 9.
                intGrupoFXA = intGrupoFXA + 1


                glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & intGrupoFXA
                glbSQL = glbSQL & ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                    GoTo Erro_SQL
                End If

                glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                glbSQL = glbSQL & "cdFaixa,"
                glbSQL = glbSQL & "cdGrupo,"
                glbSQL = glbSQL & "inPerdePeriodo,"
                glbSQL = glbSQL & "inSuspendePeriodo"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " Values ("
                glbSQL = glbSQL & (snpWork("cdFaixa").Value & ",")
                glbSQL = glbSQL & intGrupoFXA & ","
                glbSQL = glbSQL & "0" & ","
                ' This mirrors the loss link with the flags swapped: the loss flag is 0 and the
                ' suspend flag is taken from the row, which holds -1.
                glbSQL = glbSQL & snpWork1("inSuspendePeriodo").Value
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                    GoTo Erro_SQL
                End If

                glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                glbSQL = glbSQL & " CdGrupo, "
                glbSQL = glbSQL & "nrSequencia, "
                glbSQL = glbSQL & "NrDiasDe, "
                glbSQL = glbSQL & "NrDiasAte, "
                glbSQL = glbSQL & "NrDiasTabela)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & intGrupoFXA & ","
                glbSQL = glbSQL & 1 & ","
                glbSQL = glbSQL & 1 & ","
                glbSQL = glbSQL & 9999 & ","
                glbSQL = glbSQL & 99999
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                    GoTo Erro_SQL
                End If

                ' Item rows are built exactly as in the losing branch, except that they come from
                ' the suspend query.
                Do
                    glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                    glbSQL = glbSQL & "CdGrupo, "
                    glbSQL = glbSQL & "tpItem, "
                    glbSQL = glbSQL & "cdItem, "
                    glbSQL = glbSQL & "sqIntervalo, "
                    glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & intGrupoFXA & ","
                    glbSQL = glbSQL & 2 & ","
                    glbSQL = glbSQL & (snpWork1("cdAfastamento").Value & ",")
                    glbSQL = glbSQL & (snpWork1("sqIntervalo").Value & ",")
                    glbSQL = glbSQL & "-1"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.optDenyRead, glbPlataforma) Then
                        GoTo Erro_SQL
                    End If

                    snpWork1.MoveNext()

                Loop Until snpWork1.EOF

            End If
            ' The suspend cursor is closed here on every band, whether or not any rows were found.
            snpWork1.Close()

            snpWork.MoveNext()

        Loop

        snpWork.Close()

        ' The commit is reached only after every band has been processed without a failed
        ' statement, so either all of the groups are kept or none of them are.
        Call supCommitTrans()

        subAtualizaTabelaSegurancaConverte(0)

        Exit Sub

' glbSQL still holds the last statement that was built, which is the one that failed or was
' running when the error was raised.
Erro_SQL:

        supRollback()

        ' The failing SQL text and the error number and message are written as two lines to
        ' locFile.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

        ' Setting glbRelatorioCancelado tells the caller that the conversion was rolled back.
        glbRelatorioCancelado = True

    End Sub

End Module
