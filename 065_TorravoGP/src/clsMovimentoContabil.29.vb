' Deducts type-1 expense amounts in a temporary posting table for the exercise month from the
' matching 'B' rows, then deletes the rows those amounts came from. All reading and writing goes
' through supCreateRecordset, using SQL text built in the shared glbSQL field. A read-only open
' fills a DAORecordset, and the snpAltera mode carries the UPDATE and DELETE statements. A first
' pass handles rows whose cdMatriculaAjustada is positive, and a second pass handles 'D' rows
' whose type-6 companion row is zero. Any failure jumps to one handler that defers to
' supVerificaErro.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' parnmTabelaTemp is pasted into every statement as a table name, so it must name a table with
    ''' all the columns used here. The two passes run in order, so the second pass reads 'B' values
    ''' already reduced by the first, and its largest-value choice depends on them.
    ''' </summary>
    Private Sub subProcessaTipoDespesa1Ajustado(parnmTabelaTemp As String)
        Dim rst As DAORecordset
        Dim rst2 As DAORecordset
        ' Holds the amount still to be deducted while it is spread over several 'B' rows.
        Dim vlLotacao As Double

        ' Any runtime error, including one raised inside a DAO call, goes to PROC_ERR.
        On Error GoTo PROC_ERR

        Exit Sub
        'Pegar as referencias para montar o calculo
        glbSQL = "Select * from " & parnmTabelaTemp
        ' The date is the first day of the exercise month, built from locMesExercicio and
        ' locAnoExercicio and written month/day/year between # marks, the Access-style date
        ' literal.
        glbSQL = glbSQL & " where dtlancamento  = #" & Format6("01/" & Format6("00", locMesExercicio, 0, 0) & "/" & locAnoExercicio, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL + " and cdtipodespesa = 1"
        ' A positive cdmatriculaajustada marks a row whose amount belongs against another
        ' registration.
        glbSQL = glbSQL + " and cdmatriculaajustada > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, rst) Then
            snpWork.Close()
            GoTo PROC_ERR
        End If

        Do While rst.EOF = False

            ' Finds the 'B' row that should absorb the source row's amount. It has the same date
            ' and calculation type, keyed by the adjusted registration, contract, accounting site
            ' and verba.
            glbSQL = "Select * from " & parnmTabelaTemp
            glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & rst!tpCalculo.Value
            glbSQL = glbSQL & " and cdVerba = " & rst!CDverbaAJUSTADa.Value
            glbSQL = glbSQL + " and inRetificacao = 'B' "
            glbSQL = glbSQL & " and cdMatricula = " & rst!cdMatriculaAjustada.Value
            glbSQL = glbSQL & " and sqContrato = " & rst!sqContratoAjustado.Value
            glbSQL = glbSQL & " and cdLocalContabil = " & rst!CDLOCALCONTABILAJUSTADO.Value


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, rst2) Then
                snpWork.Close()
                GoTo PROC_ERR
            End If

            If rst2.EOF = False Then

                ' If that row can take the whole amount, the amount is deducted there and the
                ' source row is deleted. Example: target 120 and source 100 leave the target at
                ' 20. Otherwise the amount is spread over other rows below.
                If rst2!vlLotacao.Value - rst!vlLotacao.Value >= 0 Then
                    glbSQL = "update " & parnmTabelaTemp
                    glbSQL = glbSQL & " set vlLotacao = vlLotacao -" & supConverteNumeroFormatoAmericano(rst!vlLotacao.Value)
                    glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & rst!tpCalculo.Value
                    glbSQL = glbSQL & " and cdVerba = " & rst!CDverbaAJUSTADa.Value
                    glbSQL = glbSQL + " and inRetificacao = 'B' "
                    glbSQL = glbSQL & " and cdMatricula = " & rst!cdMatriculaAjustada.Value
                    glbSQL = glbSQL & " and sqContrato = " & rst!sqContratoAjustado.Value
                    glbSQL = glbSQL & " and cdLocalContabil = " & rst!CDLOCALCONTABILAJUSTADO.Value

                    ' Called with snpAltera and no recordset, the helper runs the statement. A
                    ' False result goes to the handler.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                        GoTo PROC_ERR
                    End If

                    ' Matching on the row's own keys plus the three adjusted keys limits the
                    ' delete to the source row just applied.
                    glbSQL = "DELETE FROM " & parnmTabelaTemp
                    glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & rst!tpCalculo.Value
                    glbSQL = glbSQL & " and cdVerba = " & rst!cdverba.Value
                    glbSQL = glbSQL & " and inRetificacao = '" & rst!inRetificacao.Value & "'"
                    glbSQL = glbSQL & " and cdMatricula  = " & rst!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato = " & rst!Sqcontrato.Value
                    glbSQL = glbSQL & " and cdLocalContabil = " & rst!cdLocalContabil.Value

                    glbSQL = glbSQL & " and cdMatriculaAjustada = " & rst!cdmatriculaajustada.Value
                    glbSQL = glbSQL & " And sqContratoAjustado = " & rst!sqContratoAjustado.Value
                    glbSQL = glbSQL & " and cdVerbaAjustada = " & rst!CDverbaAJUSTADa.Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                        GoTo PROC_ERR
                    End If
                Else
                    ' Starts the remainder at the full source amount.
                    vlLotacao = rst!vlLotacao.Value


                    'Pegar as referencias para montar o calculo
                    glbSQL = "Select * from " & parnmTabelaTemp
                    glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo =" & rst!tpCalculo.Value
                    glbSQL = glbSQL + " and cdtipodespesa = 1 "
                    glbSQL = glbSQL + " and inRetificacao = 'B' "
                    glbSQL = glbSQL & " and cdMatricula = " & rst!cdMatriculaAjustada.Value
                    glbSQL = glbSQL & " and sqContrato = " & rst!sqContratoAjustado.Value
                    glbSQL = glbSQL & " and cdLocalContabil = " & rst!CDLOCALCONTABILAJUSTADO.Value
                    ' This lookup has no verba filter, so every type-1 'B' row of the adjusted
                    ' registration returns. The descending order consumes the largest rows first.
                    glbSQL = glbSQL & " ORDER BY VLLOTACAO DESC  "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, rst2) Then
                        snpWork.Close()
                        GoTo PROC_ERR
                    End If


                    If rst2.EOF Then
                    Else
                        Do While vlLotacao > 0 And (rst2.EOF = False)
                            ' This branch applies only to a row of the adjusted verba that can
                            ' take the whole remainder. The remainder is deducted from that row,
                            ' and only here is the source row deleted.
                            If rst2!vlLotacao.Value - vlLotacao >= 0 And rst!CDverbaAJUSTADa.Value = rst2!cdverba.Value Then
                                glbSQL = "update " & parnmTabelaTemp
                                glbSQL = glbSQL & " set vlLotacao = vlLotacao -" & supConverteNumeroFormatoAmericano(vlLotacao)
                                glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst2!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo =" & rst2!tpCalculo.Value
                                glbSQL = glbSQL & " and cdVerba = " & rst2!cdverba.Value
                                glbSQL = glbSQL & " and inRetificacao = 'B' "
                                glbSQL = glbSQL & " and cdMatricula = " & rst2!cdMatricula.Value
                                glbSQL = glbSQL & " and sqContrato = " & rst2!Sqcontrato.Value
                                glbSQL = glbSQL & " and cdLocalContabil = " & rst2!cdLocalContabil.Value

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                                    GoTo PROC_ERR
                                End If

                                glbSQL = "DELETE FROM " & parnmTabelaTemp
                                glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo =" & rst!tpCalculo.Value
                                glbSQL = glbSQL & " and cdVerba = " & rst!cdverba.Value

                                glbSQL = glbSQL & " and cdMatricula  = " & rst!cdMatricula.Value
                                glbSQL = glbSQL & " and sqContrato = " & rst!Sqcontrato.Value
                                glbSQL = glbSQL & " and cdLocalContabil = " & rst!cdLocalContabil.Value
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                                    GoTo PROC_ERR
                                End If

                                ' Clearing the remainder and leaving the loop ends the spreading
                                ' for this source row.
                                vlLotacao = 0
                                Exit Do


                            ElseIf vlLotacao - rst2!vlLotacao.Value < 0 And rst!CDverbaAJUSTADa.Value <> rst2!cdverba.Value Then
                            Else

                                ' This branch is reached when the row's verba matches but its
                                ' value is below the remainder, or when the verba differs and the
                                ' row is no larger than the remainder. The row is zeroed and its
                                ' value taken off the remainder. Example: remainder 100, with rows
                                ' X (adjusted verba) 70 and Y 50. X is zeroed, leaving 30. Y is
                                ' another verba and larger than 30, so it falls in the empty
                                ' branch and is skipped. The loop ends at EOF with 30 undeducted
                                ' and the source row kept.
                                vlLotacao = vlLotacao - rst2!vlLotacao.Value
                                glbSQL = "update " & parnmTabelaTemp
                                glbSQL = glbSQL & " set vlLotacao =0 "
                                glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst2!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " and tpCalculo =" & rst2!tpCalculo.Value
                                glbSQL = glbSQL & " and cdVerba = " & rst2!cdverba.Value
                                glbSQL = glbSQL + " and inRetificacao = 'B' "
                                glbSQL = glbSQL & " and cdMatricula = " & rst2!cdMatricula.Value
                                glbSQL = glbSQL & " and sqContrato = " & rst2!Sqcontrato.Value
                                glbSQL = glbSQL & " and cdLocalContabil = " & rst2!cdLocalContabil.Value
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                                    GoTo PROC_ERR
                                End If

                            End If



                            ' Moves on only after the current row has been handled. Exit Do leaves
                            ' the loop without reaching this call.
                            rst2.MoveNext()
                        Loop

                    End If

                End If
            End If
            ' Advances the outer source rows. rst2 is reopened for the next one.
            rst.MoveNext()

        Loop

        ' rst is closed here so it can be reopened for the retification 'D' pass.
        rst.Close()
        'Verificar Estornos Retificao "D"
        'Pegar as referencias para montar o calculo
        glbSQL = "Select * from " & parnmTabelaTemp
        glbSQL = glbSQL & " where dtlancamento  = #" & Format6("01/" & Format6("00", locMesExercicio, 0, 0) & "/" & locAnoExercicio, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL = glbSQL + " and cdtipodespesa = 1"
        glbSQL = glbSQL + " and inRetificacao = 'D' "
        ' This is a scalar subquery on the type-6 row with the same date, registration and
        ' contract. With no such row it yields null, the comparison fails, and the 'D' row is not
        ' selected.
        glbSQL = glbSQL & " and ( SELECT vlLotacao from " & parnmTabelaTemp & " B"
        glbSQL = glbSQL & "        where B.dtlancamento  = " & parnmTabelaTemp & ".dtLancamento "
        glbSQL = glbSQL & "        and b.cdmatricula = " & parnmTabelaTemp & ".cdmatricula "
        glbSQL = glbSQL & "        and b.sqContrato = " & parnmTabelaTemp & ".sqContrato "
        glbSQL = glbSQL + "        and b.cdTipoDespesa = 6) = 0 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, rst) Then
            snpWork.Close()
            GoTo PROC_ERR
        End If

        Do While rst.EOF = False

            ' Each selected 'D' amount is deducted from one 'B' type-1 row of the same
            ' registration, contract and site.
            glbSQL = "update  " & parnmTabelaTemp
            glbSQL = glbSQL & " set vlLotacao = vlLotacao -" & supConverteNumeroFormatoAmericano(rst!vlLotacao.Value)
            glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & rst!tpCalculo.Value
            glbSQL = glbSQL & " and cdtipodespesa = " & rst!cdTipoDespesa.Value

            glbSQL = glbSQL & " and cdVerba  = "

            ' TOP 1 with a descending order on vlLotacao picks the verba of the largest matching
            ' 'B' row. That verba must differ from the 'D' row's own verba.
            glbSQL = glbSQL & " ( SELECT TOP 1 CDVERBA from " & parnmTabelaTemp & " B"
            glbSQL = glbSQL & "        where B.dtlancamento  = " & parnmTabelaTemp & ".dtLancamento "
            glbSQL = glbSQL & "        and b.cdmatricula = " & rst!cdMatricula.Value
            glbSQL = glbSQL & "        and b.sqContrato = " & rst!Sqcontrato.Value
            glbSQL = glbSQL & "        and b.cdTipoDespesa = " & rst!cdTipoDespesa.Value
            glbSQL = glbSQL & "        and b.CDVERBA <> " & rst!cdverba.Value


            glbSQL = glbSQL + "        and B.inRetificacao = 'B' "
            glbSQL = glbSQL & "        and B.cdLocalContabil = " & rst!cdLocalContabil.Value
            glbSQL = glbSQL + "        and b.cdTipoDespesa = 1 order by B.vlLotacao DESC ) "

            glbSQL = glbSQL + " and inRetificacao = 'B' "
            glbSQL = glbSQL & " and cdMatricula = " & rst!cdMatricula.Value
            glbSQL = glbSQL & " and sqContrato = " & rst!Sqcontrato.Value
            glbSQL = glbSQL & " and cdLocalContabil = " & rst!cdLocalContabil.Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                GoTo PROC_ERR
            End If


            ' The 'D' row is then removed by its own keys, including its inRetificacao value, so
            ' it cannot be deducted twice.
            glbSQL = "DELETE FROM " & parnmTabelaTemp
            glbSQL = glbSQL & " where dtLancamento =#" & Format6(rst!dtLancamento.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo =" & rst!tpCalculo.Value
            glbSQL = glbSQL & " and cdVerba = " & rst!cdverba.Value
            glbSQL = glbSQL & " and cdMatricula  = " & rst!cdMatricula.Value
            glbSQL = glbSQL & " and sqContrato = " & rst!Sqcontrato.Value
            glbSQL = glbSQL & " and cdLocalContabil = " & rst!cdLocalContabil.Value
            glbSQL = glbSQL & " and inRetificacao = '" & rst!inRetificacao.Value & "'"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAltera, glbPlataforma) Then
                GoTo PROC_ERR
            End If

            rst.MoveNext()
        Loop

        ' Reaching this close means both passes finished, and the sub returns before the handler.
        rst.Close()

        Exit Sub

PROC_ERR:
        rst.Close()

        ' supVerificaErro chooses the outcome. A result of 1 resumes at the failing statement and
        ' retries it. A result of 2 calls supLimpaForm(Nothing). Any other value lets the sub end.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Nothing)

        End Select

    End Sub

End Class
