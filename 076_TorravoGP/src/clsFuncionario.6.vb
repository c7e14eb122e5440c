' Rebuilds the vacation acquisition periods of one employee contract, selected by
' glfParametros("cdMatricula") and glfParametros("sqContrato"), while keeping the concessions and
' day counters recorded before. zzzFeriasAtualiza first copies the current PeriodoAquisicao and
' PeriodoConcessao rows into two work tables and deletes the acquisition rows. It then checks that
' the employee exists and calls RefazPeriodosFerias, and reads back the acquisition rows that
' exist after that call. Each concession is relinked to the period with the same number, and saved
' counters are copied back when the old start date still matches. Progress goes to zzzNotifica,
' before and after listings go to zzzCritica, and the work tables are dropped at the end.
Imports Torravo.VBLibrary
Imports Torravo.SULibrary.modSUSQL
Imports Torravo.GP.Dominio
Imports GP.Comum
Imports GPDAO = Torravo.GP.DAO
Imports Torravo.SUControls
Partial Friend Class clsFuncionario
    ''' <summary>
    ''' Returns 0 on any failure and True, which becomes -1 as a Short, only when every step down to
    ''' the last DROP TABLE succeeds, so callers should test for a nonzero result. Every statement,
    ''' including CREATE, DELETE, UPDATE and DROP, runs through supCreateRecordset, and a False from
    ''' it ends the work with 0.
    ''' </summary>
    Private Function zzzFeriasAtualiza() As Short
        Dim snconcessao As DAORecordset
        Dim snAquisicao As DAORecordset

        Dim zzzNomeTabelaAquisicao As String
        Dim zzzNomeTabelaConcessao As String
        Dim zzzSQL As String

        Dim zzzPeriodo As String

        ' The backup table name is a fixed prefix plus the Timer6 value padded to six digits; a
        ' value of 3725.4 would give Work17FeriasA003725. The name is kept in a variable because
        ' the backup is read again and then dropped later.
        zzzNomeTabelaAquisicao = "Work17FeriasA" & Format6(Timer6(), "000000")

        ' Set to 0 up front, so every early Exit Function below that does not assign a result
        ' still reports failure.
        zzzFeriasAtualiza = 0
        zzzNotifica("Atualizando Períodos de Férias - Realizando Backup")

        ' When glbPlataforma is 3 the CREATE TABLE ... AS SELECT form is used, and otherwise
        ' SELECT INTO is used. Both end in a SELECT, so the same WHERE clause can be appended to
        ' either one.
        If glbPlataforma = 3 Then
            zzzSQL = "CREATE TABLE " & zzzNomeTabelaAquisicao & " As Select * FROM PeriodoAquisicao"
        Else
            zzzSQL = "Select * INTO " & zzzNomeTabelaAquisicao & " FROM PeriodoAquisicao"
        End If

        zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
        zzzSQL = zzzSQL & " And sqContrato  =" & glfParametros("sqContrato")

        If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
            zzzFeriasAtualiza = 0
        Else
            ' The concession backup is named only after the acquisition backup succeeds, and it
            ' gets its own Timer6 suffix.
            zzzNomeTabelaConcessao = "Work17FeriasC" & Format6(Timer6(), "000000")

            If glbPlataforma = 3 Then
                zzzSQL = "CREATE TABLE " & zzzNomeTabelaConcessao & " As Select * FROM PeriodoConcessao"
            Else
                zzzSQL = "Select * INTO " & zzzNomeTabelaConcessao & " FROM PeriodoConcessao"
            End If

            zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
            zzzSQL = zzzSQL & " And sqContrato  =" & glfParametros("sqContrato")

            If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                zzzFeriasAtualiza = 0
            Else
                ' The backups must exist before this DELETE, because they are the only source left
                ' for the old counters and for the before listing. Only acquisition rows are
                ' deleted here, and the concession rows stay in place to be relinked below.
                zzzNotifica("Atualizando Períodos de Férias - Excluindo")
                zzzSQL = "DELETE FROM PeriodoAquisicao"
                zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
                zzzSQL = zzzSQL & " And sqContrato  =" & glfParametros("sqContrato")

                If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                    zzzFeriasAtualiza = 0
                Else
                    zzzNotifica("Atualizando Períodos de Férias - Gerando")

                    ' This query uses inner joins to Pessoa and Lotacao, so a contract that has no
                    ' matching person or location comes back empty, just as a missing employee
                    ' would.
                    zzzSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.cdPessoa,"
                    zzzSQL = zzzSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdVinculoEmpregaticio, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho, Funcionario.dtAltFxaTpo, Funcionario.cdTipoFerias, Funcionario.DtUltPerFerGoz, Funcionario.nrPeriodo "
                    zzzSQL = zzzSQL & " FROM Funcionario , Pessoa , Lotacao"
                    zzzSQL = zzzSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
                    zzzSQL = zzzSQL & " And (Funcionario.cdMatricula = " & glfParametros("cdMatricula")
                    zzzSQL = zzzSQL & " And Funcionario.sqContrato = " & glfParametros("sqContrato") & ")"
                    zzzSQL = zzzSQL & " And Funcionario.CdLocal = Lotacao.cdLocal"

                    ' sncFuncionario is declared outside this method. It is closed here only when
                    ' it is empty, and that case ends the function with 0 before
                    ' RefazPeriodosFerias runs.
                    If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, sncFuncionario) Then
                        zzzFeriasAtualiza = 0
                    Else
                        If sncFuncionario.EOF Then
                            sncFuncionario.Close()
                            zzzFeriasAtualiza = 0
                            Exit Function
                        End If

                        glcDataCalculo = glfDataFolha
                        ' The parentheses around the first argument make VB pass a copy of the
                        ' value, not the glfParametros item itself.
                        RefazPeriodosFerias((glfParametros("cdMatricula")), glfParametros("sqContrato"), glbDtRef, False)

                        zzzNotifica("Atualizando Períodos de Férias - Concessão")

                        ' The ORDER BY on nrPeriodo makes concessions relink and report in period
                        ' order.
                        zzzSQL = "Select * FROM PeriodoConcessao"
                        zzzSQL = zzzSQL & " WHERE cdMatricula = " & glfParametros("cdMatricula")
                        zzzSQL = zzzSQL & " And sqContrato = " & glfParametros("sqContrato")
                        zzzSQL = zzzSQL & " ORDER BY nrPeriodo"

                        If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snconcessao) Then
                            zzzFeriasAtualiza = 0
                            Exit Function
                        End If

                        ' The concession loop works like this. Suppose a concession for period 2
                        ' points at old start D1, and the acquisition for period 2 now starts at
                        ' D2. The concession is moved to D2, and if the backup holds a period-2
                        ' row starting at D1, that row's counters are written onto the live
                        ' period-2 row starting at D2.
                        Do Until snconcessao.EOF


                            zzzNotifica("Atualizando Períodos de Férias - Concessão " & snconcessao("dtInicioPeriodo").Value)

                            ' There is no ORDER BY, so if several acquisition rows share this
                            ' nrPeriodo, only the first one returned is used.
                            zzzSQL = "Select * FROM PeriodoAquisicao"
                            zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
                            zzzSQL = zzzSQL & " And sqContrato = " & glfParametros("sqContrato")
                            zzzSQL = zzzSQL & " And nrPeriodo = " & snconcessao("NrPeriodo").Value
                            If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snAquisicao) Then
                                zzzFeriasAtualiza = 0
                                Exit Function
                            End If

                            If Not snAquisicao.EOF Then
                                zzzSQL = "UPDATE PeriodoConcessao"
                                zzzSQL = zzzSQL & " Set dtInicioPeriodo =#" & Format6((snAquisicao("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#"
                                zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
                                zzzSQL = zzzSQL & " And sqContrato  =" & glfParametros("sqContrato")
                                zzzSQL = zzzSQL & " And nrPeriodo =" & snconcessao("NrPeriodo").Value
                                ' The old start date and dtInicioConcessao are matched as well as
                                ' nrPeriodo, so that only the concession row being looped over is
                                ' rewritten, even when one period has several concessions. Dates
                                ' go in as #mm/dd/yyyy# literals.
                                zzzSQL = zzzSQL & " And dtInicioPeriodo =#" & Format6((snconcessao("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#"
                                zzzSQL = zzzSQL & " And dtInicioConcessao =#" & Format6((snconcessao("dtInicioConcessao").Value), "mm/dd/yyyy") & "#"

                                If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                                    zzzFeriasAtualiza = 0
                                    Exit Function
                                End If

                                ' The backup row is found by the dtInicioPeriodo held in
                                ' snconcessao, together with the period number. If no backup row
                                ' has exactly that start, the regenerated counters are left
                                ' untouched.
                                zzzSQL = "Select * FROM " & zzzNomeTabelaAquisicao
                                zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
                                zzzSQL = zzzSQL & " And sqContrato  =" & glfParametros("sqContrato")
                                zzzSQL = zzzSQL & " And nrPeriodo =" & snconcessao("NrPeriodo").Value
                                zzzSQL = zzzSQL & " And dtInicioPeriodo =#" & Format6(snconcessao("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
                                ' This call passes no recordset argument, and its result is read
                                ' through glbSnapShot below.
                                If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                                    zzzFeriasAtualiza = 0
                                    Exit Function
                                End If

                                If Not glbSnapShot.EOF Then
                                    ' Sixteen day counters are copied from the backup row. The
                                    ' target row is the live acquisition matched by snAquisicao's
                                    ' period number and start date, which is the row the
                                    ' concession was just relinked to. Each value passes through
                                    ' supConverteNumeroFormatoAmericano before it is concatenated
                                    ' into the SQL.
                                    zzzSQL = "UPDATE PeriodoAquisicao"
                                    zzzSQL = zzzSQL & " Set NrDiasAdquiridos =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAdquiridos").Value)
                                    zzzSQL = zzzSQL & ", NrDiasSaldoAquisicao =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasSaldoAquisicao").Value)
                                    zzzSQL = zzzSQL & ", NrDiasFeriasDireito =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasFeriasDireito").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAbonoDireito =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAbonoDireito").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAusencia =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAusencia").Value)
                                    zzzSQL = zzzSQL & ", NrDiasPerdeAusencia =" & supConverteNumeroFormatoAmericano(glbSnapShot("nrDiasPerdeAusencia").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAfastamento =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAfastamento").Value)
                                    zzzSQL = zzzSQL & ", NrDiasPerdeAfastamento =" & supConverteNumeroFormatoAmericano(glbSnapShot("nrDiasPerdeAfastamento").Value)
                                    zzzSQL = zzzSQL & ", NrDiasFeriasCalculadas =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasFeriasCalculadas").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAbonoCalculadas =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAbonoCalculadas").Value)
                                    zzzSQL = zzzSQL & ", NrDiasSaldoFeriasPeriodo =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasSaldoFeriasPeriodo").Value)
                                    zzzSQL = zzzSQL & ", NrDiasSaldoAbonoPeriodo =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasSaldoAbonoPeriodo").Value)
                                    zzzSQL = zzzSQL & ", NrDiasFeriasProgramadas =" & supConverteNumeroFormatoAmericano(glbSnapShot("nrDiasFeriasProgramadas").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAbonoProgramadas =" & supConverteNumeroFormatoAmericano(glbSnapShot("nrDiasAbonoProgramadas").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAbonoAusencia =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAbonoAusencia").Value)
                                    zzzSQL = zzzSQL & ", NrDiasAbonoAfastamento =" & supConverteNumeroFormatoAmericano(glbSnapShot("NrDiasAbonoAfastamento").Value)
                                    zzzSQL = zzzSQL & " WHERE cdMatricula =" & glfParametros("cdMatricula")
                                    zzzSQL = zzzSQL & " And sqContrato  =" & glfParametros("sqContrato")
                                    zzzSQL = zzzSQL & " And nrPeriodo =" & snAquisicao("NrPeriodo").Value
                                    zzzSQL = zzzSQL & " And dtInicioPeriodo =#" & Format6((snAquisicao("dtInicioPeriodo").Value), "mm/dd/yyyy") & "#"

                                    If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                                        zzzFeriasAtualiza = 0
                                        Exit Function
                                    End If
                                End If

                                ' glbSnapShot is closed whether or not a backup row was found.
                                glbSnapShot.Close()


                            Else
                                ' A concession whose period number has no acquisition row after
                                ' RefazPeriodosFerias is not changed here and is only reported.
                                ' Period 3 would appear as "03 Concessão excluída: start - end".
                                zzzPeriodo = Format6(snconcessao("NrPeriodo").Value, "00")
                                zzzPeriodo = zzzPeriodo & " Concessão excluída: " & snconcessao("dtInicioConcessao").Value
                                zzzPeriodo = zzzPeriodo & " - " & snconcessao("dtFimConcessao").Value

                                zzzCritica(zzzPeriodo, False)
                            End If

                            ' snAquisicao is closed on both branches before the loop moves on.
                            snAquisicao.Close()

                            snconcessao.MoveNext()
                        Loop
                        snconcessao.Close()

                        zzzNotifica("Atualizando Períodos de Férias - Reportando")

                        ' The before listing reads the two backup tables. The LEFT JOIN keeps
                        ' acquisition periods that have no concession, and those rows get null
                        ' concession columns.
                        zzzCritica("Períodos de Férias (Antes da Alteração)", False)

                        zzzSQL = "SELECT PA.NrPeriodo, PA.DtInicioPeriodo, PA.DtFimPeriodo, PC.DtInicioConcessao, PC.DtFimConcessao"
                        zzzSQL = zzzSQL & " FROM " & zzzNomeTabelaAquisicao & " PA"

                        zzzSQL = zzzSQL & " LEFT JOIN " & zzzNomeTabelaConcessao & " PC"
                        zzzSQL = zzzSQL & " ON (PC.CdMatricula = PA.CdMatricula"
                        zzzSQL = zzzSQL & " AND PC.SqContrato = PA.SqContrato"
                        zzzSQL = zzzSQL & " AND PC.NrPeriodo = PA.NrPeriodo"
                        zzzSQL = zzzSQL & " AND PC.DtInicioPeriodo = PA.DtInicioPeriodo)"

                        zzzSQL = zzzSQL & " WHERE PA.cdMatricula = " & glfParametros("cdMatricula")
                        zzzSQL = zzzSQL & " AND PA.SqContrato = " & glfParametros("sqContrato")
                        zzzSQL = zzzSQL & " ORDER BY PA.DtInicioPeriodo"

                        ' A failure here leaves the result at the 0 set at the start.
                        If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snconcessao) Then Exit Function

                        If snconcessao.EOF Then zzzCritica("Não haviam Períodos de Férias anteriormente.", False)

                        Do Until snconcessao.EOF
                            zzzPeriodo = Format6(snconcessao("NrPeriodo").Value, "00")
                            zzzPeriodo = zzzPeriodo & " Aquisição:" & snconcessao("dtInicioPeriodo").Value
                            zzzPeriodo = zzzPeriodo & " - " & snconcessao("dtFimPeriodo").Value

                            ' The IsDate6 check leaves out the concession part for rows where the
                            ' LEFT JOIN found no concession.
                            If IsDate6(snconcessao("dtInicioConcessao").Value) Then
                                zzzPeriodo = zzzPeriodo & " Concessão: " & snconcessao("dtInicioConcessao").Value
                                zzzPeriodo = zzzPeriodo & " - " & snconcessao("dtFimConcessao").Value
                            End If

                            zzzCritica(zzzPeriodo, False)
                            snconcessao.MoveNext()


                        Loop
                        snconcessao.Close()

                        ' The after listing runs the same join against the live tables, so it
                        ' shows the relinked concessions and the restored counters next to the
                        ' before listing.
                        zzzCritica("Períodos de Férias (Após a Alteração)", False)

                        zzzSQL = "SELECT PA.NrPeriodo, PA.DtInicioPeriodo, PA.DtFimPeriodo, PC.DtInicioConcessao, PC.DtFimConcessao"
                        zzzSQL = zzzSQL & " FROM PERIODOAQUISICAO PA"

                        zzzSQL = zzzSQL & " LEFT JOIN PERIODOCONCESSAO PC"
                        zzzSQL = zzzSQL & " ON (PC.CdMatricula = PA.CdMatricula"
                        zzzSQL = zzzSQL & " AND PC.SqContrato = PA.SqContrato"
                        zzzSQL = zzzSQL & " AND PC.NrPeriodo = PA.NrPeriodo"
                        zzzSQL = zzzSQL & " AND PC.DtInicioPeriodo = PA.DtInicioPeriodo)"

                        zzzSQL = zzzSQL & " WHERE PA.cdMatricula = " & glfParametros("cdMatricula")
                        zzzSQL = zzzSQL & " AND PA.SqContrato = " & glfParametros("sqContrato")
                        zzzSQL = zzzSQL & " ORDER BY PA.DtInicioPeriodo"

                        If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snconcessao) Then Exit Function

                        If snconcessao.EOF Then zzzCritica("Não foram gerados Períodos de Férias.", False)

                        Do Until snconcessao.EOF
                            zzzPeriodo = Format6(snconcessao("NrPeriodo").Value, "00")
                            zzzPeriodo = zzzPeriodo & " Aquisição:" & snconcessao("dtInicioPeriodo").Value
                            zzzPeriodo = zzzPeriodo & " - " & snconcessao("dtFimPeriodo").Value

                            If IsDate6(snconcessao("dtInicioConcessao").Value) Then
                                zzzPeriodo = zzzPeriodo & " Concessão: " & snconcessao("dtInicioConcessao").Value
                                zzzPeriodo = zzzPeriodo & " - " & snconcessao("dtFimConcessao").Value
                            End If

                            zzzCritica(zzzPeriodo, False)
                            snconcessao.MoveNext()

                        Loop
                        snconcessao.Close()

                        ' The work tables are dropped only on this path. Every earlier exit
                        ' returns before reaching it.
                        zzzSQL = "DROP TABLE " & zzzNomeTabelaAquisicao

                        If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                            zzzFeriasAtualiza = 0
                            Exit Function
                        End If

                        zzzSQL = "DROP TABLE " & zzzNomeTabelaConcessao

                        If Not supCreateRecordset(zzzSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                            zzzFeriasAtualiza = 0
                        Else
                            ' Success is reported only after both DROP TABLE statements succeed.
                            zzzFeriasAtualiza = True
                        End If
                    End If

                End If
            End If
        End If

    End Function


End Class
