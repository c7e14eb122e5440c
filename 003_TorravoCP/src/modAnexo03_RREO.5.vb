' Computes a single net revenue figure for a report and returns it through the ByRef parameter of
' subCalculaRCLAnexo03. The routine runs a chain of queries through supCreateRecordset against
' glbDatabaseCP and the given ODBC database, reusing the shared glbSQL string for each one. A
' gross receipts total is summed first, then a deductions total is built from several sources, and
' the result is gross minus deductions. The global glbRelatorioCancelado is polled in the outer
' loops so a cancelled report stops accumulating early.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo03_RREO

    ''' <summary>
    ''' parvlRCL is written only on the last line, so any failed query exits with the caller's value
    ''' untouched. The movement year comes from VariaveisGlobais.glbDtMovimento, and the prior-year
    ''' steps use that year minus one.
    ''' </summary>
    Public Sub subCalculaRCLAnexo03(ByRef parvlRCL As Decimal, _
            parDatabaseMvtoODBC As DAODatabase)

        ' arCatDed is indexed from 1 to 7 to match the category levels, so element 0 is never
        ' filled or read.
        Dim rsRecAno As DAORecordset, _
            rsRecMeses As DAORecordset, _
            rsRCL As DAORecordset, _
            vlReceita As Decimal, _
            vlPrev As Decimal, _
            arCatDed(7) As Short
        vlPrev = 0
        vlReceita = 0
        ' The gross figure is the union of two sums. The first is collected receipts in level-1
        ' category 1, excluding rows whose idContaRedutora is 2. The second is this year's
        ' realised values in RelLRFBalancoOrcamentario whose category code starts with 1.
        glbSQL = "SELECT SUM(vlReceitaArrecadada) AS vlAno "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        glbSQL = glbSQL & " AND cdCategoriaNivel1 = 1 And idContaRedutora <> 2 "
        glbSQL = glbSQL & " UNION SELECT SUM(iif(dtAno = " & _
                            Year(VariaveisGlobais.glbDtMovimento) & _
                     " ,vlRealizado,0)) AS vlAno "
        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario "
        glbSQL = glbSQL & " WHERE val(mid(cdCategoriaEconomica,1,1)) = 1 "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, parDatabaseMvtoODBC, _
                                            TipoRecordset.dbRecordSet, _
                                            glbPlataforma, _
                                            rsRecAno) Then
            Exit Sub
        End If


        ' Each sum query yields one row per UNION branch, and a NULL sum counts as zero. If
        ' glbRelatorioCancelado is set, the loop stops, but the routine goes on to the later
        ' queries.
        While Not rsRecAno.EOF And Not glbRelatorioCancelado
            vlReceita = vlReceita + If(IsNull(rsRecAno("vlAno").Value), 0, rsRecAno("vlAno").Value)
            rsRecAno.MoveNext()
        End While
        rsRecAno.Close()

        ' The deductions start from three unioned sums. The first is realised pension rows with
        ' idTipo 1 and accounts 1–4 or 6. The second is this year's RelLRFRCLDeducao rows above
        ' account 10. The third is receipts whose category levels match the pension row's
        ' cdCategoria.
        glbSQL = "SELECT SUM(vlRealizado) AS vlAno "
        glbSQL = glbSQL & " FROM RelLRFRecDespPrevidenciarias "
        glbSQL = glbSQL & " WHERE idTipo = 1 AND dtMes > 0 "
        glbSQL = glbSQL & " AND (cdConta BETWEEN 1 AND 4 or cdConta = 6) "
        glbSQL = glbSQL & " UNION SELECT SUM(vlRealizado) AS vlAno "
        glbSQL = glbSQL & " FROM RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE dtAno = " & _
                            Year(VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND cdConta > 10 AND dtMes <> 0 "
        glbSQL = glbSQL & " UNION SELECT SUM(vlReceitaArrecadada) AS vlAno "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, " & _
                                        "RelLRFRecDespPrevidenciarias "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & _
                                    "SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND cdCategoria <> 0 AND idTipo = 1"
        ' cdCategoria is split by position. Characters 1 to 4 are one-digit levels, and characters
        ' 5–6, 7–8, 9–10 and 11–12 are two-digit levels. For example, "121105020100" gives levels
        ' 1, 2, 1, 1, 5, 2, 1, 0.
        glbSQL = glbSQL & " AND cdCategoriaNivel1 = Val(Mid(cdCategoria, 1, 1))"
        glbSQL = glbSQL & " AND cdCategoriaNivel2 = Val(Mid(cdCategoria, 2, 1))"
        glbSQL = glbSQL & " AND cdCategoriaNivel3 = Val(Mid(cdCategoria, 3, 1))"
        glbSQL = glbSQL & " AND cdCategoriaNivel4 = Val(Mid(cdCategoria, 4, 1))"
        glbSQL = glbSQL & " AND cdCategoriaNivel5 = Val(Mid(cdCategoria, 5, 2))"
        glbSQL = glbSQL & " AND cdCategoriaNivel6 = Val(Mid(cdCategoria, 7, 2))"
        glbSQL = glbSQL & " AND cdCategoriaNivel7 = Val(Mid(cdCategoria, 9, 2))"
        glbSQL = glbSQL & " AND cdCategoriaNivel8 = Val(Mid(cdCategoria, 11, 2))"
        glbSQL = glbSQL & " AND (cdConta BETWEEN 1 AND 4 or cdConta = 6)"
        ' This call passes 128 where the other calls pass 0. The argument is otherwise identical.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, parDatabaseMvtoODBC, _
                                            TipoRecordset.dbRecordSet, _
                                            glbPlataforma, _
                                            rsRecMeses) Then
            Exit Sub
        End If


        While Not rsRecMeses.EOF And Not glbRelatorioCancelado
            vlPrev = vlPrev + If(IsNull(rsRecMeses("vlAno").Value), 0, rsRecMeses("vlAno").Value)
            rsRecMeses.MoveNext()
        End While
        rsRecMeses.Close()

        ' Prior-year account-5 deductions are grouped by category. This lets each category's total
        ' be added and, when that total is zero, replaced by a lookup of the matching reducing
        ' receipts.
        glbSQL = "SELECT SUM(vlRealizado) AS vlAno, cdCategoriaEconomica "
        glbSQL = glbSQL & " FROM RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE dtAno = " & Year(VariaveisGlobais.glbDtMovimento) - 1
        glbSQL = glbSQL & " AND cdConta = 5 AND dtMes <> 0"
        glbSQL = glbSQL & " GROUP BY cdCategoriaEconomica"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, parDatabaseMvtoODBC, _
                                            TipoRecordset.dbRecordSet, _
                                            glbPlataforma, _
                                            rsRCL) Then
            Exit Sub
        End If


        While Not rsRCL.EOF And Not glbRelatorioCancelado
            vlPrev = vlPrev + If(IsNull(rsRCL("vlAno").Value), 0, rsRCL("vlAno").Value)
            ' The fallback query applies only when a category total is exactly zero and the
            ' category code is non-zero. The whole category-zero row contributes nothing either
            ' way.
            If rsRCL("vlAno").Value = 0 And rsRCL("cdCategoriaEconomica").Value <> 0 Then
                ' Reducing receipts (idContaRedutora 2) are negated before summing. Level 1 is
                ' fixed at 1, and level 2 always comes from the second character of the category
                ' code.
                glbSQL = "SELECT SUM(vlReceitaArrecadada *-1) AS vlAno "
                glbSQL = glbSQL & " FROM Receita, SaldoReceita "
                glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
                glbSQL = glbSQL & " AND idContaRedutora = 2 AND cdCategoriaNivel1 = 1 "
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 2, 1))
                ' The branches test the deepest non-zero segment first and filter down to that
                ' level. For "121105020000", segments 11–12 and 9–10 are zero but 7–8 is 02. That
                ' selects the branch that filters levels 3 to 7 with the values 1, 1, 5, 2, 0.
                ' Only the first branch adds a level-8 filter.
                If Val(Mid(rsRCL("cdCategoriaEconomica").Value, 11, 2)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 5, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 7, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 9, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel8 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 11, 2))
                ElseIf Val(Mid(rsRCL("cdCategoriaEconomica").Value, 9, 2)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 5, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 7, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 9, 2))
                ElseIf Val(Mid(rsRCL("cdCategoriaEconomica").Value, 7, 2)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 5, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 7, 2))
                    glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 9, 2))
                ElseIf Val(Mid(rsRCL("cdCategoriaEconomica").Value, 5, 2)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 5, 2))
                ElseIf Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1))
                ElseIf Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1)) > 0 Then
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
                End If
                ' No recordset is passed here. The result is read from glbSnapShot, which is
                ' checked for EOF and closed before moving to the next category.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, parDatabaseMvtoODBC, _
                                                    TipoRecordset.dbRecordSet, _
                                                    glbPlataforma) Then
                    Exit Sub
                End If
                ' A SUM query returns at most one row, so only the first row is read.
                If Not glbSnapShot.EOF Then
                    vlPrev = vlPrev + If(IsNull(glbSnapShot("vlAno").Value), _
                                                    0, glbSnapShot("vlAno").Value)
                End If
                glbSnapShot.Close()
            End If
            rsRCL.MoveNext()
        End While
        rsRCL.Close()

        ' Prior-year categories with zero realised and zero target values above account 10 are
        ' collected once each via DISTINCT. Their current receipts are then looked up instead.
        glbSQL = "SELECT distinct cdCategoriaEconomica" & _
                            " FROM RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE dtAno = " & _
                    Year(VariaveisGlobais.glbDtMovimento) - 1 & _
                    " And cdCategoriaEconomica <> 0 "
        glbSQL = glbSQL & " AND vlRealizado = 0 AND vlMeta = 0 AND cdConta > 10"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, parDatabaseMvtoODBC, _
                                            TipoRecordset.dbRecordSet, _
                                            glbPlataforma, _
                                            rsRCL) Then
            Exit Sub
        End If


        While Not rsRCL.EOF And Not glbRelatorioCancelado
            ' Only the first ten characters are split here, into seven levels. Level 8 never takes
            ' part in this lookup.
            arCatDed(1) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 1, 1))
            arCatDed(2) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 2, 1))
            arCatDed(3) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 3, 1))
            arCatDed(4) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 4, 1))
            arCatDed(5) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 5, 2))
            arCatDed(6) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 7, 2))
            arCatDed(7) = Val(Mid(rsRCL("cdCategoriaEconomica").Value, 9, 2))

            glbSQL = "SELECT SUM(vlReceitaArrecadada) AS vlAno "
            glbSQL = glbSQL & " FROM Receita, SaldoReceita "
            glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            ' A zero segment adds no filter, so it acts as a wildcard. For "120000000000", only
            ' levels 1 = 1 and 2 = 2 are filtered. Unlike the fallback above, these receipts are
            ' not negated and not limited by idContaRedutora.
            If arCatDed(1) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & arCatDed(1)
            End If
            If arCatDed(2) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & arCatDed(2)
            End If
            If arCatDed(3) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & arCatDed(3)
            End If
            If arCatDed(4) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & arCatDed(4)
            End If
            If arCatDed(5) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & arCatDed(5)
            End If
            If arCatDed(6) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & arCatDed(6)
            End If
            If arCatDed(7) <> 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & arCatDed(7)
            End If
            ' rsRecAno is reused here after it was closed in the first step. Each category opens
            ' and closes it once.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, parDatabaseMvtoODBC, _
                                         TipoRecordset.dbRecordSet, _
                                         glbPlataforma, _
                                         rsRecAno) Then
                Exit Sub
            End If


            ' This inner loop does not check glbRelatorioCancelado. Cancelling is noticed only at
            ' the next category.
            While Not rsRecAno.EOF
                vlPrev = vlPrev + If(IsNull(rsRecAno("vlAno").Value), 0, rsRecAno("vlAno").Value)
                rsRecAno.MoveNext()
            End While
            rsRecAno.Close()
            rsRCL.MoveNext()
        End While
        rsRCL.Close()
        ' Net value = gross receipts minus all accumulated deductions. For example, a gross of
        ' 1,000.00 and deductions of 150.00 return 850.00.
        parvlRCL = vlReceita - vlPrev
    End Sub


End Module
