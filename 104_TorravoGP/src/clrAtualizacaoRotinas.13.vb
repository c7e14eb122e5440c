' Builds a work table of FichaFinanceira entries for the base year in locAnoBase and trims it into
' the set used for DIRF. The one method first removes any constraints and any table left under a
' freshly generated name. When chkDIRF is checked, it copies the matching rows with SELECT INTO
' and then narrows them with a chain of DELETE statements keyed to calculation types, verbas and
' the contracts listed in locTabelaValidaDIRF. It then adds a primary key and fills the
' cdVerbaDestino and cdVerbaOrigem columns from VinculoEmpregaticioVerba. Under the cash regime it
' also merges tpCalculo 3 rows into tpCalculo 9 rows. Every statement runs through
' supCreateRecordset and shares glbSQL and glbSnapShot, while the table name and the locTemDirf
' flag stay in variables declared outside the method.
Imports VB = Microsoft.VisualBasic


Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Results are left in shared variables rather than returned: locFichaFinanceiraDirf holds the
    ''' table name and locTemDirf tells whether DIRF rows were processed. Most failed statements are
    ''' ignored, but a failed lookup or mapping UPDATE ends the method early, and every later step
    ''' is then skipped.
    ''' </summary>
    Private Sub CriaFichaFinanceiraDirf()


        ' The table name is "Work2" followed by Timer6() formatted to six digits. For example, a
        ' Timer6 value of 45296 gives Work2045296. Every later statement refers to the table only
        ' through this variable.
        locFichaFinanceiraDirf = "Work2" & Format6(Timer6(), "000000", 0, 0)

        ' From here on a runtime error does not stop the method; execution moves to the next
        ' statement. The Err.Number checks further down read whatever error is still pending.
        On Error Resume Next

        'Eliminação de PK
        glbSQL = "SELECT *"
        ' Looks for objects whose parent_obj is the id of the work table, which is how sysobjects
        ' lists a table's constraints.
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = '" & locFichaFinanceiraDirf & "')"

        If supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            ' With no constraint rows, the code falls back to sysindexes and drops a constraint
            ' for each index name the table has. The first recordset is closed before glbSnapShot
            ' is reused for the second query.
            If glbSnapShot.EOF() Then
                glbSnapShot.Close()

                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = '" & locFichaFinanceiraDirf & "'"

                If supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                    While glbSnapShot.EOF() = False
                        glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " "
                        ' The constraint name comes straight from the current recordset row, so
                        ' each row produces one ALTER TABLE ... DROP CONSTRAINT.
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value
                        If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        End If
                        ' The loop must advance glbSnapShot itself. The DROP runs as an execution
                        ' call, so it does not replace the recordset being walked.
                        glbSnapShot.MoveNext()
                    End While
                End If

            Else
                ' Same drop loop as above, this time over the constraint rows that the first query
                ' found.
                While glbSnapShot.EOF() = False
                    glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Item("Name").Value
                    If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    End If
                    glbSnapShot.MoveNext()
                End While
            End If
            glbSnapShot.Close()
        End If

        ' Counts sysobjects rows carrying the generated name. A table already there under that
        ' name is dropped, so SELECT INTO can create it fresh.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = '" & locFichaFinanceiraDirf & "'"
        ' If the count query fails, nothing has been created yet and the method returns at once.
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

        If glbSnapShot.Item("Numero").Value > 0 Then
            glbSQL = "Drop Table " & locFichaFinanceiraDirf & ""
            If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
        End If
        glbSnapShot.Close()

        ' The whole DIRF extraction runs only when the checkbox value is 1. Otherwise the method
        ' goes straight on to the key and column steps.
        If Me.chkDIRF.Value = 1 Then
            ' DISTINCT is applied over all twenty selected columns, and SELECT INTO creates the
            ' work table with exactly these columns.
            glbSQL = "SELECT Distinct FichaFinanceira.cdMatricula , FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
            glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento, FichaFinanceira.vlComplemento, "
            glbSQL = glbSQL & " FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal, FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal,"
            glbSQL = glbSQL & " FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral, FichaFinanceira.qtHorasMensal, FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia    "
            glbSQL = glbSQL & "  INTO " & locFichaFinanceiraDirf & " "
            glbSQL = glbSQL & "  FROM FichaFinanceira, DirfVerbaTopico "
            ' From base year 2010 on, DirfTopico is joined as well, and each verba's topic and
            ' subtopic must exist for that year.
            If locAnoBase >= 2010 Then
                glbSQL = glbSQL & " , DirfTopico "
            End If

            glbSQL = glbSQL & "   WHERE (DirfVerbaTopico.dtAnoBase = " & locAnoBase
            glbSQL = glbSQL & "   and DirfVerbaTopico.cdVerba = FichaFinanceira.cdVerba)"
            If locAnoBase >= 2010 Then
                glbSQL = glbSQL & "   and DirfTopico.dtAnoBase  = DirfVerbaTopico.dtAnoBase and DirfTopico.cdTopico = DirfVerbaTopico.cdTopico"
                glbSQL = glbSQL & "   and DirfTopico.cdSuBTopico = DirfVerbaTopico.cdSubTopico"
            End If
            ' Under the cash regime, only the payment year must equal locAnoBase. Otherwise,
            ' either the payment year or the competence year may match. Both branches leave one
            ' parenthesis open, and it is closed just before the statement runs.
            If CBool(loctpRegimeIRCaixa) = True Then
                glbSQL = glbSQL & "   and  ((Year(FichaFinanceira.dtPagamento) = " & locAnoBase & ")"
            Else
                glbSQL = glbSQL & "   and ( ((Year(FichaFinanceira.dtPagamento) = " & locAnoBase & ")"
                glbSQL = glbSQL & "    or (Year(FichaFinanceira.dtCompetencia) = " & locAnoBase & "))"
            End If

            ' Accepted calculation types depend on the options. For example, base year 2015
            ' without the cash regime gives 9, 10, 6, 7, 1 and 2. Base year 2016 with the cash
            ' regime adds 8 and 5.
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or  FichaFinanceira.tpCalculo = 10 "
            If CBool(loctpRegimeIRCaixa) = True Then
                glbSQL = glbSQL & "     or  FichaFinanceira.tpCalculo = 8    "
            End If
            glbSQL = glbSQL & "     or  FichaFinanceira.tpCalculo = 6 or FichaFinanceira.tpcalculo = 7"
            If locAnoBase >= 2016 Then
                glbSQL = glbSQL & "     or  FichaFinanceira.tpCalculo = 5 "
            End If
            glbSQL = glbSQL & "     or  FichaFinanceira.tpCalculo = 1 or  FichaFinanceira.tpCalculo = 2)"

            ' Rows with sqHabilitacao of zero or below are never copied.
            glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "

            ' Employee filtering applies only in option "M", and only when at least one matricula
            ' is selected. SelecaoMatricula is read from index 1 up to its upper bound.
            If Me.dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                If UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
                    glbSQL = glbSQL & "   and ( "
                    Dim locCont As Short
                    For locCont = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                        If locCont > 1 Then
                            glbSQL = glbSQL & " OR "
                        End If
                        locSQL = "SELECT FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato FROM FUNCIONARIO "
                        ' For each selected matricula and contract, this query returns every
                        ' matricula and contract of the same person (cdPessoa), so that person's
                        ' other contracts are matched too.
                        locSQL = locSQL & "  WHERE  FUNCIONARIO.CDPESSOA IN (SELECT DISTINCT CDPESSOA FROM FUNCIONARIO WHERE CDMATRICULA = " & dadosSelecaoFuncionario.SelecaoMatricula(locCont).cdMatricula
                        locSQL = locSQL & " and sqContrato  =  " & dadosSelecaoFuncionario.SelecaoMatricula(locCont).Sqcontrato & " )"

                        ' A failed lookup ends the method before the main SELECT INTO has run.
                        If Not supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub
                        While glbSnapShot.EOF = False
                            glbSQL = glbSQL & "   (FichaFinanceira.cdMatricula =  " & glbSnapShot.Item("cdMatricula").Value
                            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato  =  " & glbSnapShot.Item("sqContrato").Value & " )"
                            ' Within one person's rows, " OR " goes between conditions but not
                            ' after the last row. For example, with RecordCount 3, positions 0 and
                            ' 1 add OR and position 2 does not.
                            If glbSnapShot.AbsolutePosition + 1 < glbSnapShot.RecordCount Then
                                glbSQL = glbSQL & "   OR "
                            End If
                            glbSnapShot.MoveNext()
                        End While

                    Next
                    ' After the person-based conditions, the selected matricula and contract pairs
                    ' are themselves appended, joined by OR. The group is closed with the final
                    ' parenthesis.
                    glbSQL = glbSQL & "   and "

                    For locCont = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                        glbSQL = glbSQL & "   (FichaFinanceira.cdMatricula =  " & dadosSelecaoFuncionario.SelecaoMatricula(locCont).cdMatricula
                        glbSQL = glbSQL & "   and FichaFinanceira.sqContrato  =  " & dadosSelecaoFuncionario.SelecaoMatricula(locCont).Sqcontrato & " )"
                        If UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > locCont Then
                            glbSQL = glbSQL & "   OR "
                        End If
                    Next
                    glbSQL = glbSQL & " )"

                End If
            End If

            '##REGRA : da exceção.
            '##ARQUIVOS: clsAtualizacaoRotinas.vb
            glbSQL = glbSQL & " and not exists ("
            ' This correlated subquery compares each candidate row with other FICHAFINANCEIRA rows
            ' of the same contract and verba. It looks at tpCalculo, inRetificacao 'B', later
            ' payment months in the same base year, and verbas below 1000 or from 4000 to 5999.
            glbSQL = glbSQL & " Select ff2.*"
            glbSQL = glbSQL & " from FICHAFINANCEIRA FF2"
            glbSQL = glbSQL & " Where FF2.cdMatricula = FichaFinanceira.cdMatricula And FF2.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and  ( Year(FF2.dtPagamento) = year(FichaFinanceira.dtpagamento)"
            glbSQL = glbSQL & " and   month(FF2.dtPagamento) > month(FichaFinanceira.dtpagamento) " & " and   year(FF2.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & " and Year(FF2.dtPagamento) = " & locAnoBase & " and   year(FichaFinanceira.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & " and Year(FichaFinanceira.dtPagamento) = " & locAnoBase & ")"
            glbSQL = glbSQL & " and FF2.cdverba = FichaFinanceira.cdverba "
            glbSQL = glbSQL & " and ( ff2.tpCalculo = 10 and FichaFinanceira.inRetificacao = 'B' )"
            glbSQL = glbSQL & " and (FichaFinanceira.tpcalculo = 9 and FichaFinanceira.inRetificacao <> 'B')"
            glbSQL = glbSQL & " and (ff2.cdverba < 1000 or ff2.cdverba between 4000 and 5999) "
            glbSQL = glbSQL & " )"
            '##FIM_REGRA

            glbSQL = glbSQL & "   )"

            ' The closing parenthesis appended just before this call matches the one opened by the
            ' year filter. Removing either one breaks the statement. The SELECT INTO is sent as an
            ' execution, and any failure is ignored.
            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

            ' Removes tpCalculo 9 rows for verbas that appear in work-table rows tied to tpCalculo
            ' 1 entries of the same employee and contract. Those entries must have a
            ' HISTORICORESCISAO record with InPagtoJuntoFolha 'S', within the base year.
            glbSQL = "    DELETE FROM " & locFichaFinanceiraDirf
            glbSQL = glbSQL & " Where " & locFichaFinanceiraDirf & ".tpCalculo = 9 "
            glbSQL = glbSQL & "        AND " & locFichaFinanceiraDirf & ".cdVerba IN (SELECT w.cdverba"
            glbSQL = glbSQL & "                                    FROM   " & locFichaFinanceiraDirf & " w"

            '         Start  FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            '##SUBINICIO Primeiro NOT EXISTS
            glbSQL = glbSQL & "                               INNER JOIN FICHAFINANCEIRA  FF"
            ' The join from w to FF uses only tpCalculo and competence. Combined with ff.tpCalculo
            ' = 1, this limits w to tpCalculo 1 rows. The tie to the employee comes from the
            ' outer-row conditions.
            glbSQL = glbSQL & "                                  on (ff.tpcalculo = w.tpcalculo"
            glbSQL = glbSQL & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
            glbSQL = glbSQL & "                                           INNER JOIN HISTORICORESCISAO HR"
            glbSQL = glbSQL & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                                        AND hr.SqContrato  = ff.SqContrato  )"
            glbSQL = glbSQL & "                                    WHERE  ( Year (W.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & "                                              OR Year (W.dtPagamento) = " & locAnoBase & " )"
            glbSQL = glbSQL & "                                           AND ff.tpCalculo = 1"
            glbSQL = glbSQL & "                                           AND hr.InPagtoJuntoFolha = 'S'"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
            glbSQL = glbSQL & "                                           )"


            ' The row must also have the competence that TOP 1 returns from the same join. TOP 1
            ' has no ORDER BY here, so when several competences qualify, the one chosen is
            ' whichever row the server returns first.
            glbSQL = glbSQL & "        AND " & locFichaFinanceiraDirf & ".dtCompetencia = (SELECT top 1 w.dtCompetencia "
            glbSQL = glbSQL & "                                    FROM   " & locFichaFinanceiraDirf & " w"
            glbSQL = glbSQL & "                               INNER JOIN FICHAFINANCEIRA  FF"
            glbSQL = glbSQL & "                                  on (ff.tpcalculo = w.tpcalculo"
            glbSQL = glbSQL & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
            glbSQL = glbSQL & "                                           INNER JOIN HISTORICORESCISAO HR"
            glbSQL = glbSQL & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                                        AND hr.SqContrato  = ff.SqContrato  )"
            glbSQL = glbSQL & "                                    WHERE  ( Year (W.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & "                                              OR Year (W.dtPagamento) = " & locAnoBase & " )"
            glbSQL = glbSQL & "                                           AND ff.tpCalculo = 1"
            glbSQL = glbSQL & "                                           AND hr.InPagtoJuntoFolha = 'S'"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
            glbSQL = glbSQL & "                                           )"
            '##SUBFIM


            '         end FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            ' locTemDirf is set only when no error is pending in Err after the DELETE. Err is not
            ' cleared between steps.
            If Err.Number = 0 Then
                locTemDirf = True
            End If

            ' This is the same removal without the InPagtoJuntoFolha condition. It also requires
            ' that some FichaFinanceira row with the same competence has verba 1359 with vlMensal
            ' greater than 0.
            glbSQL = "    DELETE FROM " & locFichaFinanceiraDirf
            glbSQL = glbSQL & " Where " & locFichaFinanceiraDirf & ".tpCalculo = 9 "
            glbSQL = glbSQL & "        AND " & locFichaFinanceiraDirf & ".cdVerba IN (SELECT w.cdverba"
            glbSQL = glbSQL & "                                    FROM   " & locFichaFinanceiraDirf & " w"
            '         Start  FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            '##SUBINICIO Segundo NOT EXISTS
            glbSQL = glbSQL & "                               INNER JOIN FICHAFINANCEIRA  FF"
            glbSQL = glbSQL & "                                  on (ff.tpcalculo = w.tpcalculo"
            glbSQL = glbSQL & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
            glbSQL = glbSQL & "                                           INNER JOIN HISTORICORESCISAO HR"
            glbSQL = glbSQL & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                                        AND hr.SqContrato  = ff.SqContrato  )"
            glbSQL = glbSQL & "                                    WHERE  ( Year (W.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & "                                              OR Year (W.dtPagamento) = " & locAnoBase & " )"
            glbSQL = glbSQL & "                                           AND ff.tpCalculo = 1"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"
            glbSQL = glbSQL & "                                           )"


            glbSQL = glbSQL & "        AND " & locFichaFinanceiraDirf & ".dtCompetencia = (SELECT top 1 w.dtCompetencia "
            glbSQL = glbSQL & "                                    FROM   " & locFichaFinanceiraDirf & " w"
            glbSQL = glbSQL & "                               INNER JOIN FICHAFINANCEIRA  FF"
            glbSQL = glbSQL & "                                  on (ff.tpcalculo = w.tpcalculo"
            glbSQL = glbSQL & "                                                        AND ff.dtCompetencia = w.dtcompetencia )"
            glbSQL = glbSQL & "                                           INNER JOIN HISTORICORESCISAO HR"
            glbSQL = glbSQL & "                                                   ON ( hr.CdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                                        AND hr.SqContrato  = ff.SqContrato  )"
            glbSQL = glbSQL & "                                    WHERE  ( Year (W.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & "                                              OR Year (W.dtPagamento) = " & locAnoBase & " )"
            glbSQL = glbSQL & "                                           AND ff.tpCalculo = 1"
            '         end   FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".cdMatricula = ff.cdMatricula"
            glbSQL = glbSQL & "                                           AND " & locFichaFinanceiraDirf & ".SqContrato = ff.SqContrato"

            '         Start  FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            glbSQL = glbSQL & "                                           )"
            '##SUBFIM
            glbSQL = glbSQL & "        AND EXISTS (select top 1 * from fichafinanceira where dtCompetencia = " & locFichaFinanceiraDirf & ".dtcompetencia"
            ' This EXISTS is not tied to a matricula. Any employee's verba 1359 entry for that
            ' competence satisfies it.
            glbSQL = glbSQL & "                     and cdverba = 1359 and vlmensal > 0 )"
            '         end   FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            If Err.Number = 0 Then
                locTemDirf = True
            End If

            ' Removes tpCalculo 10 rows of a contract for a verba that has a 'B' tpCalculo 10 row
            ' (w2) and a non-'B' tpCalculo 9 row (w) in the same contract. The two rows must have
            ' equal vlMensal, and w2 must be paid in w's competence month.
            glbSQL = "    DELETE FROM " & locFichaFinanceiraDirf
            glbSQL = glbSQL & " WHERE " & locFichaFinanceiraDirf & ".tpCalculo = 10"
            glbSQL = glbSQL & "   AND " & locFichaFinanceiraDirf & ".cdVerba IN "
            glbSQL = glbSQL & "( SELECT DISTINCT w.cdVerba "
            '         Start  FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas
            glbSQL = glbSQL & "    FROM " & locFichaFinanceiraDirf & " W2, " & locFichaFinanceiraDirf & " W"
            ' The outer row only needs to match w's contract, not its competence. So every
            ' tpCalculo 10 row of that verba in the contract is removed, w2 included. Example: w2
            ' has competence March 2015, is paid May 2015, with vlMensal 100; w has competence May
            ' 2015 with vlMensal 100. That verba's tpCalculo 10 rows then go.
            glbSQL = glbSQL & "   WHERE w.cdMatricula = w2.cdMatricula And w.sqContrato = w2.sqContrato"
            glbSQL = glbSQL & "     AND " & locFichaFinanceiraDirf & ".cdmatricula = W.cdmatricula and " & locFichaFinanceiraDirf & ".sqcontrato = w.sqcontrato"
            glbSQL = glbSQL & "     AND (W2.tpCalculo = 10 and w2.inRetificacao = 'B' )"
            glbSQL = glbSQL & "     AND w2.cdverba = w.cdverba"
            glbSQL = glbSQL & "     AND ( year(w2.dtPagamento) = year( w.dtcompetencia )"
            glbSQL = glbSQL & "     AND  month( w2.dtPagamento) =  month( w.dtcompetencia) )"
            glbSQL = glbSQL & "     AND ( year(W2.dtcompetencia) = " & locAnoBase & "  or year(W2.dtPagamento) = " & locAnoBase & " )"
            glbSQL = glbSQL & "     AND ( year(W.dtcompetencia) = " & locAnoBase & "  or year(W.dtPagamento) = " & locAnoBase & " )"
            ' The vlMensal equality is exact, so a difference of one cent keeps the rows.
            glbSQL = glbSQL & "     AND w2.vlmensal = w.vlmensal"
            glbSQL = glbSQL & "     AND (w2.cdverba < 1000 OR w2.cdverba BETWEEN 4000 and 5999 ) "
            ' The strict less-than requires the 'B' row's competence to be earlier than the
            ' tpCalculo 9 row's competence.
            glbSQL = glbSQL & "     AND w2.dtcompetencia < w.dtcompetencia"
            glbSQL = glbSQL & "     AND w.tpcalculo = 9  and  w.inRetificacao <> 'B'"
            glbSQL = glbSQL & " )"
            '         end   FI-8.2-9330 - Ajuste na DIRF e IRPF para proventos registrados em empresas agrupadas

            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            If Err.Number = 0 Then
                locTemDirf = True
            End If

            ' Removes tpCalculo 10 rows whose verba and competence both belong to a
            ' HABILITACAOCALCULO entry of type 10 with inTransitaFolhaComp not zero, within the
            ' base year.
            glbSQL = "    DELETE FROM " & locFichaFinanceiraDirf
            glbSQL = glbSQL & " WHERE " & locFichaFinanceiraDirf & ".tpCalculo = 10"
            glbSQL = glbSQL & "   AND " & locFichaFinanceiraDirf & ".cdVerba IN "
            glbSQL = glbSQL & "( "

            glbSQL = glbSQL & " select cdverba  from " & locFichaFinanceiraDirf & " w"
            glbSQL = glbSQL & " inner join HABILITACAOCALCULO  HC on ( HC.tpCalculo =  w.tpcalculo and hc.dtCompetencia = w.dtcompetencia)"
            glbSQL = glbSQL & " where    ( Year (W.dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & " OR Year (W.dtPagamento) = " & locAnoBase
            glbSQL = glbSQL & "         )"
            glbSQL = glbSQL & " and hc.tpCalculo = 10"
            ' NOT inTransitaFolhaComp = 0 is true only for non-zero values. A NULL makes the
            ' comparison unknown, and that row is excluded.
            glbSQL = glbSQL & " and NOT inTransitaFolhaComp = 0"
            glbSQL = glbSQL & " )"


            ' The competence test is correlated to the outer row. Without it, any verba matched by
            ' the subquery above would be deleted across all competences.
            glbSQL = glbSQL & "   AND " & locFichaFinanceiraDirf & ".dtCompetencia in "
            glbSQL = glbSQL & "( "

            glbSQL = glbSQL & " select dtcompetencia from "
            glbSQL = glbSQL & " HABILITACAOCALCULO  HC "
            glbSQL = glbSQL & " where    ( HC.tpCalculo =  " & locFichaFinanceiraDirf & ".tpcalculo and hc.dtCompetencia = " & locFichaFinanceiraDirf & ".dtcompetencia)"

            glbSQL = glbSQL & " AND  ( Year (" & locFichaFinanceiraDirf & ".dtcompetencia) = " & locAnoBase
            glbSQL = glbSQL & " OR Year (" & locFichaFinanceiraDirf & ".dtPagamento) = " & locAnoBase
            glbSQL = glbSQL & "         )"
            glbSQL = glbSQL & " and hc.tpCalculo = 10"
            glbSQL = glbSQL & " and NOT inTransitaFolhaComp = 0"
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            If Err.Number = 0 Then
                locTemDirf = True
            End If

            'Exclusão das verbas de média de férias proporcionais de umas empresa agrupadas na ficha financeira que tenha média de férias em outra empresa agrupada. #ID244546#
            glbSQL = "Select  cdmatricula , sqcontrato, dtcompetencia , min(cdverba  ) as cdverba, sqHabilitacao "
            ' Groups the remaining tpCalculo 10 rows by contract, competence and sqHabilitacao and
            ' takes the lowest verba in each group. A group is selected only when that minimum
            ' lies from 1001 to 3999 or is 6000 or more, and is not 3120.
            glbSQL = glbSQL & " from ("
            glbSQL = glbSQL & " select cdmatricula , sqcontrato, dtcompetencia , min(cdverba  ) as cdverba, sqHabilitacao "
            glbSQL = glbSQL & " From " & locFichaFinanceiraDirf
            glbSQL = glbSQL & " Where " & locFichaFinanceiraDirf & ".tpCalculo = 10"
            glbSQL = glbSQL & " Group by cdmatricula, sqcontrato, dtcompetencia , sqHabilitacao "
            glbSQL = glbSQL & " ) as teste"
            glbSQL = glbSQL & " Where ( (cdverba > 1000 and cdverba < 4000) or cdverba >= 6000 ) "
            glbSQL = glbSQL & " and cdverba <> 3120 "
            glbSQL = glbSQL & " Group by cdmatricula, sqcontrato, dtcompetencia, sqHabilitacao  "
            glbSQL = glbSQL & " order by cdmatricula , sqcontrato, dtcompetencia, sqHabilitacao "
            ' A separate recordset keeps this loop's rows apart from glbSnapShot, which the DELETE
            ' calls inside the loop may use.
            Dim snpTeste As DAORecordset

            ' If this query fails, the method exits before any key or column step runs.
            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpTeste) Then
                Exit Sub
            End If
            While Not snpTeste.EOF
                glbSQL = "DELETE FROM " & locFichaFinanceiraDirf & " "
                glbSQL = glbSQL & " Where "
                glbSQL = glbSQL & locFichaFinanceiraDirf & ".tpCalculo = 10"
                ' Each selected group is deleted down to its minimum verba, which covers every
                ' verba in the group except 3120. Example: the set {1500, 3120, 4100} has minimum
                ' 1500, so 1500 and 4100 go and 3120 stays. The set {500, 1500} has minimum 500
                ' and is left alone.
                glbSQL = glbSQL & " AND " & locFichaFinanceiraDirf & ".cdmatricula = " & snpTeste.Item("cdMatricula").Value
                glbSQL = glbSQL & " AND " & locFichaFinanceiraDirf & ".sqContrato = " & snpTeste.Item("sqContrato").Value
                ' Dates are written as #mm/dd/yyyy# literals with the month first. For example, 5
                ' March 2015 becomes #03/05/2015#.
                glbSQL = glbSQL & " AND " & locFichaFinanceiraDirf & ".dtcompetencia = #" & Format6(snpTeste.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND " & locFichaFinanceiraDirf & ".cdVerba >= " & snpTeste.Item("cdVerba").Value
                glbSQL = glbSQL & " and cdverba <> 3120 "
                glbSQL = glbSQL & " AND " & locFichaFinanceiraDirf & ".sqHabilitacao = " & snpTeste.Item("sqHabilitacao").Value
                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                End If
                If Err.Number = 0 Then
                    locTemDirf = True
                End If
                snpTeste.MoveNext()
            End While
            snpTeste.Close()

            '16/04/09 - IR Férias Suspensão e Interrupção #2640#
            'INÍCIO

            glbSQL = " DELETE from " & locFichaFinanceiraDirf & " WHERE "
            ' Keeps only contracts present in locTabelaValidaDIRF. Every row whose matricula and
            ' contract pair is missing from that table is removed.
            glbSQL = glbSQL & "NOT Exists( SELECT cdmatricula, sqcontrato FROM " & locTabelaValidaDIRF & " As ww WHERE"
            glbSQL = glbSQL & "            ww.cdmatricula = " & locFichaFinanceiraDirf & ".cdmatricula And"
            glbSQL = glbSQL & "            ww.sqcontrato = " & locFichaFinanceiraDirf & ".sqcontrato) "
            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If
            If Err.Number = 0 Then
                locTemDirf = True
            End If

        End If

        If locTemRais Or locTemDirf Then
            ' The primary key is added only when locTemRais or locTemDirf is True. Its seven
            ' columns form the row key used by the lookups below. If two rows share those columns
            ' but differ elsewhere, the ADD fails and the method carries on without a key.
            glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT IDX" & locFichaFinanceiraDirf & " PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao) ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            End If

        End If


        ' The two mapping columns are added as SMALLINT and their NULLs set to 0. The mapping
        ' UPDATEs below select rows by the value 0, so these NULLs must become 0 first.
        glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " ADD COLUMN cdVerbaDestino SMALLINT"
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaDestino = 0"
        glbSQL = glbSQL & " where cdVerbaDestino is null"
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Same add-and-zero step for cdVerbaOrigem.
        glbSQL = "ALTER TABLE " & locFichaFinanceiraDirf & " ADD COLUMN cdVerbaOrigem SMALLINT"
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaOrigem = 0"
        glbSQL = glbSQL & " where cdVerbaOrigem is null"
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Sets cdVerbaDestino from the mapping for the contract's own cdVinculoEmpregaticio in
        ' locTabelaValidaDIRF, where the row's verba is the mapping's origin. When no mapping
        ' matches, the subquery yields NULL. The row then no longer equals 0 and drops out of the
        ' next UPDATE.
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " SET "
        glbSQL = glbSQL & "" & locFichaFinanceiraDirf & ".cdVerbaDestino = (Select VinculoEmpregaticioVerba.cdVerbaDestino "
        glbSQL = glbSQL & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        glbSQL = glbSQL & "   and " & locTabelaValidaDIRF & ".cdVinculoEmpregaticio = VinculoEmpregaticioVerba.cdVinculoEmpregaticio "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaOrigem) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraDirf & ".cdVerbaDestino = 0     "

        ' A failed mapping UPDATE ends the method. The tpCalculo 3 merge below is then skipped as
        ' well.
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

        ' Repeats the lookup with the generic mapping, cdVinculoEmpregaticio 0, for rows whose
        ' cdVerbaDestino is still 0.
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " SET "
        glbSQL = glbSQL & "" & locFichaFinanceiraDirf & ".cdVerbaDestino = (Select VinculoEmpregaticioVerba.cdVerbaDestino "
        glbSQL = glbSQL & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        ' Both mapping subqueries must return at most one row per work row. Otherwise the UPDATE
        ' fails and the method exits.
        glbSQL = glbSQL & "   and VinculoEmpregaticioVerba.cdVinculoEmpregaticio = 0 "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaOrigem) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraDirf & ".cdVerbaDestino = 0"

        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

        ' Mirror step: cdVerbaOrigem is filled where the row's verba is the mapping's destination,
        ' first using the contract's own vínculo.
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " SET "
        glbSQL = glbSQL & "" & locFichaFinanceiraDirf & ".cdVerbaOrigem = (Select VinculoEmpregaticioVerba.cdVerbaOrigem "
        glbSQL = glbSQL & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        glbSQL = glbSQL & "   and " & locTabelaValidaDIRF & ".cdVinculoEmpregaticio = VinculoEmpregaticioVerba.cdVinculoEmpregaticio "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaDestino) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraDirf & ".cdVerbaOrigem = 0 "
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

        ' Fallback to the generic vínculo 0 for cdVerbaOrigem values still at 0.
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " SET "
        glbSQL = glbSQL & "" & locFichaFinanceiraDirf & ".cdVerbaOrigem = (Select VinculoEmpregaticioVerba.cdVerbaOrigem "
        glbSQL = glbSQL & " from " & locTabelaValidaDIRF & ", VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where " & locTabelaValidaDIRF & ".cdMatricula = " & locFichaFinanceiraDirf & ".cdMatricula"
        glbSQL = glbSQL & "   and " & locTabelaValidaDIRF & ".sqContrato = " & locFichaFinanceiraDirf & ".sqContrato "
        glbSQL = glbSQL & "   and VinculoEmpregaticioVerba.cdVinculoEmpregaticio = 0 "
        glbSQL = glbSQL & "   and " & locFichaFinanceiraDirf & ".cdVerba = VinculoEmpregaticioVerba.cdVerbaDestino) "
        glbSQL = glbSQL & " where " & locFichaFinanceiraDirf & ".cdVerbaOrigem = 0 "
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

        ' Turns the NULLs left by unmatched subqueries back into 0, so every row ends with numeric
        ' values in both mapping columns.
        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaOrigem = 0"
        glbSQL = glbSQL & " where cdVerbaOrigem is null"
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "UPDATE " & locFichaFinanceiraDirf & " set cdVerbaDestino = 0"
        glbSQL = glbSQL & " where cdVerbaDestino is null"
        If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' This merge runs only under the cash regime. It does not depend on the chkDIRF branch.
        If loctpRegimeIRCaixa = True Then

            'A. 13º, Férias Proporcionais, Férias de Desligamento e Média de 13º process.com afast./suspensão
            locAviso = "1-Atualizando verbas de Férias..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() = True Then pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
            ' LocContador1 counts processed rows and drives the progress bar from 0.
            LocContador1 = 0


            ' Selects tpCalculo 3 rows of valid contracts with verbas listed in DirfVerbaTopico
            ' for the base year. Each row must be joined to its periodoconcessao entry through
            ' sqHabilitacao = NrPeriodo.
            glbSQL = "SELECT FichaFinanceira.* "
            glbSQL = glbSQL & " ,periodoconcessao.inpgtoFerias , periodoconcessao.inFeriasProporcional"
            glbSQL = glbSQL & " From FichaFinanceira, DirfVerbaTopico, " & locTabelaValidaDIRF
            glbSQL = glbSQL & " , periodoconcessao"
            glbSQL = glbSQL & " WHERE FichaFinanceira.cdMatricula = " & locTabelaValidaDIRF & ".cdMatricula"
            glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = " & locTabelaValidaDIRF & ".sqContrato"
            ' Payment must fall in November or December of the base year or the year before, and
            ' competence in November, December or January. For base year 2015, a row paid in
            ' December 2014 with competence January 2015 qualifies.
            glbSQL = glbSQL & " AND (YEAR(FICHAFINANCEIRA.dtpagamento) in(" & locAnoBase & "," & locAnoBase - 1 & ")"   ' trocado dtCompetencia #3706#
            glbSQL = glbSQL & " AND MONTH(FICHAFINANCEIRA.dtpagamento) in(11,12)"
            glbSQL = glbSQL & " AND MONTH(FICHAFINANCEIRA.dtCompetencia) in(11,12,01))"
            glbSQL = glbSQL & " AND fichaFinanceira.cdVerba = DirfVerbaTopico.cdverba"
            glbSQL = glbSQL & " AND DirfVerbaTopico.dtAnobase = " & locAnoBase
            glbSQL = glbSQL & " AND tpCalculo = 3"
            glbSQL = glbSQL & " AND sqHabilitacao > 0"
            glbSQL = glbSQL & " and FICHAFINANCEIRA.sqHabilitacao = PERIODOCONCESSAO.NrPeriodo"
            glbSQL = glbSQL & " and FICHAFINANCEIRA.cdMatricula = PERIODOCONCESSAO.cdMatricula"
            glbSQL = glbSQL & " and FICHAFINANCEIRA.sqContrato = PERIODOCONCESSAO.sqContrato"
            ' The contract must also have, in the same window, a tpCalculo 3 entry for verba 1013
            ' with vlMensal greater than 0.
            glbSQL = glbSQL & " AND EXISTS (SELECT vlMensal from FichaFinanceira F where F.cdmatricula = FichaFinanceira.cdMatricula  "
            glbSQL = glbSQL & " AND F.sqContrato = FichaFinanceira.sqContrato      "
            glbSQL = glbSQL & " AND (YEAR(F.dtpagamento) in(" & locAnoBase & "," & locAnoBase - 1 & ")"
            glbSQL = glbSQL & " AND MONTH(f.dtpagamento) in(11,12)"
            glbSQL = glbSQL & " AND MONTH(f.dtCompetencia) in(11,12,01))"
            glbSQL = glbSQL & " AND F.cdVerba = 1013 "
            glbSQL = glbSQL & " AND F.vlMensal > 0 "
            glbSQL = glbSQL & " AND tpCalculo = 3 "
            glbSQL = glbSQL & " AND sqHabilitacao > 0"
            glbSQL = glbSQL & " ) "

            ' A failed query ends the method. snpWk is walked while glbSnapShot serves the per-row
            ' lookups.
            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWk) Then Exit Sub
            While snpWk.EOF = False
                ' Looks for the matching work-table row under tpCalculo 9 and sqHabilitacao 1. The
                ' match uses the same contract, competence, verba and inRetificacao as the
                ' tpCalculo 3 row.
                glbSQL = "SELECT * FROM " & locFichaFinanceiraDirf
                glbSQL = glbSQL & " WHERE cdMatricula = " & snpWk.Item("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & snpWk.Item("sqContrato").Value
                glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(snpWk.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = 9"
                glbSQL = glbSQL & " AND sqHabilitacao = 1"
                glbSQL = glbSQL & " AND cdVerba = " & snpWk.Item("cdVerba").Value
                glbSQL = glbSQL & " AND inRetificacao = '" & snpWk.Item("inRetificacao").Value & "'"

                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                ' When no counterpart exists, the tpCalculo 3 row is inserted as tpCalculo 9 with
                ' sqHabilitacao 1. Both mapping columns are set to 0.
                If glbSnapShot.EOF Then
                    glbSQL = "INSERT INTO " & locFichaFinanceiraDirf & " ("
                    glbSQL = glbSQL & "cdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "dtCompetencia, "
                    glbSQL = glbSQL & "tpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "cdVerba, "
                    glbSQL = glbSQL & "inRetificacao, "
                    glbSQL = glbSQL & "dtPagamento, "
                    glbSQL = glbSQL & "vlComplemento, "
                    glbSQL = glbSQL & "vlBaseCalculo, "
                    glbSQL = glbSQL & "vlIntegral, "
                    glbSQL = glbSQL & "vlMensal, "
                    glbSQL = glbSQL & "qtIntegral, "
                    glbSQL = glbSQL & "qtMensal, "
                    glbSQL = glbSQL & "inGerado, "
                    glbSQL = glbSQL & "vlAuxiliar, "
                    glbSQL = glbSQL & "qtHorasIntegral, "
                    glbSQL = glbSQL & "qtHorasMensal, "
                    glbSQL = glbSQL & "inHabilitadoMovto, "
                    glbSQL = glbSQL & "vlMedia, "
                    glbSQL = glbSQL & "cdverbaDestino ,"
                    glbSQL = glbSQL & "cdverbaOrigem) VALUES ("
                    glbSQL = glbSQL & "" & snpWk.Item("cdMatricula").Value & ", "
                    glbSQL = glbSQL & "" & snpWk.Item("sqContrato").Value & ", "
                    glbSQL = glbSQL & "#" & Format6(snpWk.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & "9, "
                    glbSQL = glbSQL & "1, "
                    glbSQL = glbSQL & "" & snpWk.Item("cdVerba").Value & ", "
                    glbSQL = glbSQL & "'" & snpWk.Item("inRetificacao").Value & "', "
                    glbSQL = glbSQL & "#" & Format6(snpWk.Item("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                    ' Numeric values pass through supConverteNumeroFormatoAmericano before
                    ' entering the SQL text. vlComplemento, InGerado and InHabilitadoMovto are
                    ' written as quoted text.
                    glbSQL = glbSQL & "'" & snpWk.Item("vlComplemento").Value & "', "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("vlBaseCalculo").Value) & ", "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("vlIntegral").Value) & ", "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("vlMensal").Value) & ", "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("qtIntegral").Value) & ", "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("QtMensal").Value) & ", "
                    glbSQL = glbSQL & "'" & snpWk.Item("InGerado").Value & "', "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("vlAuxiliar").Value) & ", "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("qtHorasIntegral").Value) & ", "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("qtHorasMensal").Value) & ", "
                    glbSQL = glbSQL & "'" & snpWk.Item("InHabilitadoMovto").Value & "', "
                    glbSQL = glbSQL & "" & supConverteNumeroFormatoAmericano(snpWk.Item("vlMedia").Value) & ", "
                    glbSQL = glbSQL & "0, "
                    glbSQL = glbSQL & "0)"
                    If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub
                Else
                    ' When the counterpart exists, it is updated in place instead of receiving a
                    ' second row.
                    glbSQL = "UPDATE " & locFichaFinanceiraDirf & " SET "
                    ' The subtraction applies only when all of these hold: inpgtoFerias is "S",
                    ' inFeriasProporcional is -1, the verba is 3121, and the payment year is
                    ' before the base year. Example: base year 2015, payment December 2014,
                    ' vlIntegral 300, and the existing row at 1000/1000 gives vlIntegral 700 and
                    ' vlMensal 700. vlIntegral is subtracted from both fields.
                    If snpWk.Item("inpgtoFerias").Value = "S" And snpWk.Item("inFeriasProporcional").Value = -1 And snpWk.Item("cdVerba").Value = 3121 And Year(snpWk.Item("DtPagamento").Value) < locAnoBase Then
                        glbSQL = glbSQL & " vlIntegral = vlintegral - " & supConverteNumeroFormatoAmericano(snpWk.Item("vlIntegral").Value)
                        glbSQL = glbSQL & ", vlMensal = vlMensal - " & supConverteNumeroFormatoAmericano(snpWk.Item("vlIntegral").Value)
                    Else
                        ' In every other case only the payment date is copied, which moves the
                        ' tpCalculo 9 row to the tpCalculo 3 payment date.
                        glbSQL = glbSQL & " dtPagamento = #" & Format6(snpWk.Item("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    glbSQL = glbSQL & " WHERE cdMatricula = " & snpWk.Item("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & snpWk.Item("sqContrato").Value
                    glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(snpWk.Item("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = 9"
                    glbSQL = glbSQL & " AND sqHabilitacao = 1"
                    glbSQL = glbSQL & " AND cdVerba = " & snpWk.Item("cdVerba").Value
                    glbSQL = glbSQL & " AND inRetificacao = '" & snpWk.Item("inRetificacao").Value & "'"

                    If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub

                End If
                ' The lookup recordset is closed each pass before glbSnapShot is opened again on
                ' the next row.
                glbSnapShot.Close()
                snpWk.MoveNext()
                DoEvents6()
                LocContador1 = LocContador1 + 1
                ' Progress is processed rows times 100 over the recordset size. For example, 3 of
                ' 12 gives 25 percent.
                glbItemSelect = LocContador1 * 100 / snpWk.RecordCount
                pnlProgresso.FloodPercent = CShort(glbItemSelect)
            End While
            snpWk.Close()

            ' After the loop, the status caption returns to the employee-selection message.
            locAviso = "Selecionando Funcionários..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")
            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() = True Then pnlProcesso.Refresh()

        End If

    End Sub

End Class
