' Runs one monthly turnover step. It takes every FichaFinanceira row for the reference date
' glbDtRef with calculation type 9 and verba 1009, then creates or rewrites that contract's
' HistoricoSindicato row for the same date and marks the employee with InContribuicaoSindical =
' "S". The outer forward-only recordset drives the loop. A second recordset is reopened for each
' row; it chooses between INSERT and UPDATE and supplies the previous Valor. Every statement is
' built in the shared glbSQL string and run through supCreateRecordset against the company
' database, so each one must be complete before the call that runs it.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GARMETIX.GP.Utils
Imports GP.Extensoes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.FhaFinan
Imports GP.modCalculaSalario
Imports GP.modVariaveisGlobais
Imports GARMETIX.Comum
Imports GARMETIX.Command

Partial Public Class frmDataFolha
    Inherits frmBase

#Region "Viradas Mensal"

    ''' <summary>
    ''' Returns True only when the loop reaches the end. Any failed lookup, INSERT, UPDATE or flag
    ''' update closes the open recordsets and exits with the Boolean default False. Rows written
    ''' before that failure are not undone here.
    ''' </summary>
    Private Function ViradaMensal_Processo_8() As Boolean

        Dim dbFF As DAORecordset
        Dim dbFFAnt As DAORecordset

        ' Resets the progress display before the query starts, so the per-row messages replace it.
        modComum.InstanciaProgressoAtualiza("", "Atualizando", "Histórico", "Sindicato", 0)

        VB6Methods.DoEvents6()

        ' Joining Verba supplies tpCategoria, and InRetificacao comes from the same row. Together
        ' these two values decide whether the row's amount is added to or subtracted from the
        ' existing history value.
        glbSQL = "SELECT cdMatricula, sqContrato, dtCompetencia, VlMensal, Verba.tpCategoria, InRetificacao "
        glbSQL = glbSQL & " FROM FichaFinanceira, Verba "
        ' Jet/Access date literals need # delimiters and month-first order, so the date is
        ' formatted as mm/dd/yyyy.
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND TpCalculo = 9"
        glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = 1009"
        glbSQL = glbSQL & " AND Verba.cdVerba = FichaFinanceira.cdVerba"

        If Not supCreateRecordset(glbSQL, eNextTipoCursor.ForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, dbFF) Then
        End If

        ' The cursor advances only after the Funcionario flag update succeeds, so every failure
        ' path leaves the loop through Exit Function.
        Do While Not dbFF.EOF

            ' AbsolutePosition is zero-based, so the third of ten rows shows "(3 de 10)".
            modComum.InstanciaProgressoAtualiza("", "Atualizando", "Histórico Sindicato", "Matrícula=" & dbFF!cdMatricula.Value & "/" & dbFF!Sqcontrato.Value & " (" & dbFF.AbsolutePosition + 1 & " de " & dbFF.RecordCount & ")", 0)

            VB6Methods.DoEvents6()

            glbSQL = "SELECT * FROM HistoricoSindicato"
            glbSQL = glbSQL & " WHERE cdMatricula = " & dbFF!cdMatricula.Value
            glbSQL = glbSQL & " AND sqContrato = " & dbFF!Sqcontrato.Value
            ' The lookup filters on glbDtRef, while the INSERT and UPDATE use the row's
            ' DtCompetencia. These are the same date because the outer query selected only rows
            ' for glbDtRef.
            glbSQL = glbSQL & " AND AnoPagto = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, eNextTipoCursor.ForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, dbFFAnt) Then

                dbFF.Close()
                Exit Function

            End If

            ' EOF means this contract has no history row for the date yet, so a new row is
            ' inserted. Otherwise the existing row is rewritten.
            If dbFFAnt.EOF Then

                glbSQL = "INSERT INTO HistoricoSindicato ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "AnoPagto, "
                glbSQL = glbSQL & "Valor, "
                glbSQL = glbSQL & "cdSindicato) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & dbFF!cdMatricula.Value
                glbSQL = glbSQL & ", " & dbFF!Sqcontrato.Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(dbFF!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"

                ' For categories P and V, flag D subtracts the monthly amount from the previous
                ' Valor and flags C or B add it. For example, Valor 50 with vlMensal 20 gives 30
                ' for D and 70 for C. Any other flag appends nothing here.
                If dbFF!TpCategoria.Value = "P" Then

                    If dbFF!inRetificacao.Value = "D" Then

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value - dbFF!vlMensal.Value)

                    ElseIf dbFF!inRetificacao.Value = "C" Or dbFF!inRetificacao.Value = "B" Then

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value + dbFF!vlMensal.Value)

                    End If

                End If

                If dbFF!TpCategoria.Value = "V" Then

                    If dbFF!inRetificacao.Value = "D" Then

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value - dbFF!vlMensal.Value)

                    ElseIf dbFF!inRetificacao.Value = "C" Or dbFF!inRetificacao.Value = "B" Then

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value + dbFF!vlMensal.Value)

                    End If

                End If

                ' Category D reverses the default: only C or B add, and every other flag,
                ' including D, subtracts.
                If dbFF!TpCategoria.Value = "D" Then

                    If dbFF!inRetificacao.Value = "C" Or dbFF!inRetificacao.Value = "B" Then

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value + dbFF!vlMensal.Value)

                    Else

                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value - dbFF!vlMensal.Value)

                    End If

                End If

                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dbFF!vlMensal.Value)
                ' The union code is read from the employee's current record when the turnover
                ' runs, not from the financial row.
                glbSQL = glbSQL & ", " & BuscaInformacaoFuncionario(dbFF!cdMatricula.Value, dbFF!Sqcontrato.Value, "cdSindicato")
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, eNextTipoCursor.ForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    dbFFAnt.Close()
                    dbFF.Close()
                    Exit Function

                End If

            Else

                ' The key columns are set to the same values used in the WHERE clause, so the row
                ' keeps its identity.
                glbSQL = "UPDATE HistoricoSindicato SET "
                glbSQL = glbSQL & "cdMatricula = " & dbFF!cdMatricula.Value
                glbSQL = glbSQL & ", sqContrato = " & dbFF!Sqcontrato.Value
                glbSQL = glbSQL & ", AnoPagto = #" & VB6Methods.Format6(dbFF!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"

                If dbFF!TpCategoria.Value = "P" Then

                    If dbFF!inRetificacao.Value = "D" Then

                        glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value - dbFF!vlMensal.Value)

                    ElseIf dbFF!inRetificacao.Value = "C" Or dbFF!inRetificacao.Value = "B" Then

                        glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value + dbFF!vlMensal.Value)

                    End If

                End If

                ' In this UPDATE branch, category V adds the amount when the flag is P or B, and
                ' subtracts it for D. A flag of C appends no clause from this block.
                If dbFF!TpCategoria.Value = "V" Then

                    If dbFF!inRetificacao.Value = "D" Then

                        glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value - dbFF!vlMensal.Value)

                    ElseIf dbFF!inRetificacao.Value = "P" Or dbFF!inRetificacao.Value = "B" Then

                        glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value + dbFF!vlMensal.Value)

                    End If

                End If

                If dbFF!TpCategoria.Value = "D" Then

                    If dbFF!inRetificacao.Value = "C" Or dbFF!inRetificacao.Value = "B" Then

                        glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value + dbFF!vlMensal.Value)

                    Else

                        glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFFAnt!Valor.Value - dbFF!vlMensal.Value)

                    End If

                End If

                glbSQL = glbSQL & ", Valor = " & supConverteNumeroFormatoAmericano(dbFF!vlMensal.Value)
                ' As in the INSERT, the union code is looked up again for each row.
                glbSQL = glbSQL & ", cdSindicato = " & BuscaInformacaoFuncionario(dbFF!cdMatricula.Value, dbFF!Sqcontrato.Value, "cdSindicato")

                ' The WHERE clause matches the same three columns the lookup used, so only the row
                ' found there is changed.
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdMatricula = " & dbFF!cdMatricula.Value
                glbSQL = glbSQL & " AND SqContrato = " & dbFF!Sqcontrato.Value
                glbSQL = glbSQL & " AND AnoPagto = #" & VB6Methods.Format6(dbFF!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, eNextTipoCursor.ForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    dbFFAnt.Close()
                    dbFF.Close()
                    Exit Function

                End If

            End If

            'Colocando a flag de Contribuição Sindical

            glbSQL = "UPDATE Funcionario"
            ' The flag is set for every processed contract, whether the INSERT or the UPDATE path
            ' ran.
            glbSQL = glbSQL & " SET InContribuicaoSindical = """ & supDuplicaAspas("S") & """"
            glbSQL = glbSQL & " WHERE (cdMatricula =" & dbFF!cdMatricula.Value
            glbSQL = glbSQL & "   AND sqContrato =" & dbFF!Sqcontrato.Value & ")"


            If Not supCreateRecordset(glbSQL, eNextTipoCursor.ForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                dbFFAnt.Close()
                dbFF.Close()
                Exit Function

            Else

                ' The per-row recordset is closed before moving on because the next iteration
                ' opens it again.
                dbFFAnt.Close()
                dbFF.MoveNext()

            End If
        Loop

        ' This is reached only after every selected row has been processed, or at once when the
        ' query returns no rows.
        dbFF.Close()

        ViradaMensal_Processo_8 = True

    End Function
#End Region

End Class
