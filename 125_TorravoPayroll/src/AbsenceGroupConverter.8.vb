' Converts time bands whose absences and leaves are tallied separately into absence/leave groups.
' For each qualifying band, its leave entries are split into those that lose the period and those
' that suspend it, and these become group headers, band links, group items and group day ranges.
' Group numbers continue from the highest existing cdGrupo. A new group opens when the leave key
' changes, unless its day total matches the current group's total. Everything after supBeginTrans
' either commits at the end or jumps to Final, which rolls back and logs glbSQL, so the nested
' loops use separate recordsets (snpWork, snpWork1, Afast, iDias, iDiasGrupo, glbSnapShot) so that
' they do not overwrite each other.
Imports VBLibrary
Imports SULibrary

Partial Friend Module AbsenceGroupConverter

    Public Sub subConverteTabelaFaixaTempoOpcaoSeparadoAfastamento()
        'Atualiza Statusda tabela de atualização - 
        subAtualizaTabelaSegurancaConverte(3)

        ' The status call above runs before the transaction opens; the reset to 0 near the end
        ' runs inside it, just before the commit.
        supBeginTrans()

        ' From here any runtime error lands at Final, so glbSQL always holds the statement that
        ' was being built or run when it failed.
        On Error GoTo Final
        ' coalesce returns 0 on an empty table, so the numbering starts at 1.
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo  from GrupoFaltaAfast"
        ' Any result other than -1 falls through to Final with no runtime error, so it rolls back
        ' and logs Err.Number 0.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, snpWork) = -1 Then
            Dim iGrupo As Short
            If snpWork.RecordCount > 0 Then
                ' iGrupo is a Short, so a highest group above 32767 raises an overflow here and
                ' goes to Final.
                iGrupo = snpWork!MaiorGrupo.Value
            End If
            snpWork.Close()

            glbSQL = "Select * from FaixaTempo"
            glbSQL = glbSQL & " where inApuraFaltasAfastSeparado = -1"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, snpWork) = -1 Then
                ' The number is incremented once before the loop, so the first new group is the
                ' highest existing number plus one; for example, a maximum of 7 gives group 8.
                iGrupo = iGrupo + 1

                Dim Afast As DAORecordset
                Dim iDias As DAORecordset
                Dim iDiasGrupo As DAORecordset
                Dim nrDiaBase As Short
                Dim lAfastamento As String
                ' lAfastamento holds the key of the last leave that got a group header; while it
                ' is empty, the total comparison below is skipped.
                lAfastamento = ""

                While Not snpWork.EOF
                    ' Tipo 1 marks lose-period rows and Tipo 2 marks suspend-period rows. A leave
                    ' with both flags appears once per Tipo, and the ORDER BY puts every Tipo 1
                    ' row of the band before its Tipo 2 rows.
                    glbSQL = "Select cdFaixa,cdAfastamento,inPerdePeriodo,inSuspendePeriodo,sqIntervalo,1 AS Tipo from FaixaTempoAfast"
                    glbSQL = glbSQL & " where cdFaixa = " & snpWork!cdFaixa.Value
                    glbSQL = glbSQL & "   and inPerdePeriodo = -1"
                    glbSQL = glbSQL & " Union Select cdFaixa,cdAfastamento,inPerdePeriodo,inSuspendePeriodo,sqIntervalo,2 AS Tipo from FaixaTempoAfast"
                    glbSQL = glbSQL & " where cdFaixa = " & snpWork!cdFaixa.Value
                    glbSQL = glbSQL & "   and inSuspendePeriodo = -1"
                    glbSQL = glbSQL & " ORDER BY cdFaixa, Tipo,cdAfastamento "
                    ' Not applied to the -1 success value gives False; any other result aborts the
                    ' whole conversion through Final.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, snpWork1) Then GoTo Final
                    While Not snpWork1.EOF

                        glbSQL = "Select *  from FaixaTempoAfastamentoDia"
                        glbSQL = glbSQL & " where cdFaixa = " & snpWork!cdFaixa.Value
                        glbSQL = glbSQL & "   and cdAfastamento = " & snpWork1!cdAfastamento.Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, Afast) Then GoTo Final

                        ' nrDiaBase is the lower bound (NrDiasDe) of the next day range and
                        ' restarts at 1 for each leave.
                        nrDiaBase = 1
                        While Not Afast.EOF
                            Dim Ok As Short
                            Ok = -1
                            ' The key joins code, interval and Tipo as text; for example,
                            ' cdAfastamento 5, sqIntervalo 1 and Tipo 2 give "512". A different
                            ' key means a new leave/type starts.
                            If lAfastamento <> CStr(snpWork1!cdAfastamento.Value) & _
                                               CStr(snpWork1!sqIntervalo.Value) & _
                                               CStr(snpWork1!Tipo.Value) Then
                                nrDiaBase = 1
                                ' Sums NrDiasAte of this band and leave, to compare with the
                                ' current group's total below.
                                glbSQL = "SELECT coalesce(Sum(nrDiasAte),0) as TotalDias FROM FaixaTempoAfastamentoDia "
                                glbSQL = glbSQL & " where FaixaTempoAfastamentoDia.cdFaixa = " & snpWork!cdFaixa.Value
                                glbSQL = glbSQL & "   and cdAfastamento = " & snpWork1!cdAfastamento.Value
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, iDias) Then GoTo Final

                                ' Sums the day ranges of the current iGrupo, counted only when the
                                ' group is linked to this band with the flag that matches the
                                ' row's Tipo.
                                glbSQL = "SELECT coalesce(Sum(nrDiasAte),0) as TotalDias FROM GRUPOFALTAAFASTITEMDIA,FaixaTempoGrupoFXA"
                                glbSQL = glbSQL & " where GRUPOFALTAAFASTITEMDIA.cdGrupo = " & iGrupo
                                glbSQL = glbSQL & "   and FaixaTempoGrupoFXA.cdFaixa = " & snpWork!cdFaixa.Value
                                glbSQL = glbSQL & "   and FaixaTempoGrupoFXA.cdGrupo = " & iGrupo
                                If snpWork1!Tipo.Value = 1 Then
                                    glbSQL = glbSQL & "  and FaixaTempoGrupoFXA.inPerdePeriodo = -1"
                                Else
                                    glbSQL = glbSQL & "  and FaixaTempoGrupoFXA.inSuspendePeriodo = -1"
                                End If
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, iDiasGrupo) Then GoTo Final
                                ' Equal totals set Ok to 0, so this leave reuses the current group
                                ' and gets no header or day ranges; unequal totals move to the
                                ' next group number. Because lAfastamento is not updated when Ok
                                ' is 0, the comparison repeats for every day row of that leave.
                                If lAfastamento <> "" Then
                                    If iDias!TotalDias.Value = iDiasGrupo!TotalDias.Value Then
                                        Ok = 0
                                    Else
                                        iGrupo = iGrupo + 1
                                    End If
                                End If
                                iDias.Close()
                                iDiasGrupo.Close()

                                ' Adds the leave as an item with tpItem 2 to iGrupo, whether the
                                ' group was reused or just numbered, but only when the same code
                                ' and interval are not already there.
                                glbSQL = "Select * from GRUPOFALTAAFASTITEM "
                                glbSQL = glbSQL & " where CdGrupo = " & iGrupo
                                glbSQL = glbSQL & " and tpItem = 2"
                                glbSQL = glbSQL & " and cdItem =" & snpWork1!cdAfastamento.Value
                                glbSQL = glbSQL & " and sqIntervalo =" & snpWork1!sqIntervalo.Value
                                ' No recordset argument is passed here; the result is read through
                                ' glbSnapShot below.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma) Then GoTo Final

                                If glbSnapShot.EOF Then
                                    glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                                    glbSQL = glbSQL & "CdGrupo, "
                                    glbSQL = glbSQL & "tpItem, "
                                    glbSQL = glbSQL & "cdItem, "
                                    glbSQL = glbSQL & "sqIntervalo, "
                                    glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                                    glbSQL = glbSQL & "VALUES ("
                                    glbSQL = glbSQL & iGrupo & ","
                                    glbSQL = glbSQL & 2 & ","
                                    glbSQL = glbSQL & snpWork1!cdAfastamento.Value & ","
                                    glbSQL = glbSQL & snpWork1!sqIntervalo.Value & ","
                                    ' Every converted item gets inNaoAlteraPeriodoFerias set to
                                    ' -1.
                                    glbSQL = glbSQL & "-1"
                                    glbSQL = glbSQL & ")"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShotUpdatable, glbPlataforma) Then GoTo Final
                                End If

                                glbSnapShot.Close()
                            End If
                            ' Ok stays -1 (True) unless the totals matched above.
                            If Ok Then
                                If lAfastamento <> CStr(snpWork1!cdAfastamento.Value) & _
                                                   CStr(snpWork1!sqIntervalo.Value) & _
                                                   CStr(snpWork1!Tipo.Value) Then

                                    ' The group name combines the band code and description, and
                                    ' supDuplicaAspas doubles any quotes inside the literal.
                                    glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                                    glbSQL = glbSQL & " VALUES ("
                                    glbSQL = glbSQL & iGrupo
                                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork!cdFaixa.Value & " - " & snpWork!dsFaixa.Value) & """)"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShotUpdatable, glbPlataforma) Then GoTo Final
                                    glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("

                                    glbSQL = glbSQL & "cdFaixa,"
                                    glbSQL = glbSQL & "cdGrupo,"
                                    glbSQL = glbSQL & "inPerdePeriodo,"
                                    glbSQL = glbSQL & "inSuspendePeriodo"
                                    glbSQL = glbSQL & ")"
                                    glbSQL = glbSQL & " Values ("
                                    glbSQL = glbSQL & snpWork!cdFaixa.Value & ","
                                    glbSQL = glbSQL & iGrupo & ","
                                    ' The link row carries only the flag that matches Tipo; the
                                    ' other flag is written as 0.
                                    If snpWork1!Tipo.Value = 1 Then
                                        glbSQL = glbSQL & snpWork1!inPerdePeriodo.Value & ","
                                        glbSQL = glbSQL & "0"
                                    Else
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & snpWork1!inSuspendePeriodo.Value
                                    End If
                                    glbSQL = glbSQL & ")"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShotUpdatable, glbPlataforma) Then GoTo Final

                                    ' Recording the key makes the remaining day rows of the same
                                    ' leave skip the header and link inserts.
                                    lAfastamento = CStr(snpWork1!cdAfastamento.Value) & CStr(snpWork1!sqIntervalo.Value) & CStr(snpWork1!Tipo.Value)
                                End If

                                ' This check keeps a single day range per group and sequence
                                ' number.
                                glbSQL = "Select * from GRUPOFALTAAFASTITEMDIA"
                                glbSQL = glbSQL & " where cdGrupo =" & iGrupo
                                glbSQL = glbSQL & "   and nrSequencia =" & Afast!nrSequencia.Value
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShot, glbPlataforma, iDiasGrupo) Then GoTo Final
                                If iDiasGrupo.EOF Then
                                    glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                                    glbSQL = glbSQL & " CdGrupo, "
                                    glbSQL = glbSQL & "nrSequencia, "
                                    glbSQL = glbSQL & "NrDiasDe, "
                                    glbSQL = glbSQL & "NrDiasAte, "
                                    glbSQL = glbSQL & "NrDiasTabela)"
                                    glbSQL = glbSQL & "VALUES ("
                                    glbSQL = glbSQL & iGrupo & ","
                                    glbSQL = glbSQL & Afast!nrSequencia.Value & ","
                                    ' NrDiasDe comes from the end of the previous range plus one,
                                    ' not from FaixaTempoAfastamentoDia.
                                    glbSQL = glbSQL & nrDiaBase & ","
                                    glbSQL = glbSQL & Afast!NrDiasAte.Value & ","
                                    glbSQL = glbSQL & Afast!NrDiasTabela.Value
                                    glbSQL = glbSQL & ")"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, sqlOpenSnapShotUpdatable, glbPlataforma) Then GoTo Final

                                End If
                                iDiasGrupo.Close()
                            End If
                            ' The next range starts the day after this one ends; for example, rows
                            ' ending at 10 and 20 become 1–10 and 11–20. This runs even when Ok is
                            ' 0.
                            nrDiaBase = Afast!NrDiasAte.Value + 1
                            Afast.MoveNext()
                        End While
                        Afast.Close()
                        snpWork1.MoveNext()
                    End While
                    snpWork1.Close()
                    snpWork.MoveNext()
                End While
                snpWork.Close()

                ' The status is reset before the commit, so it is covered by the same transaction.
                subAtualizaTabelaSegurancaConverte(0)
                supCommitTrans()
                Exit Sub
            End If
        End If

' Reached both on runtime errors and on failed query checks; both paths roll back all inserts of
' this run.
Final:
        supRollback()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        ' The cancellation flag stays set after the Sub returns, so the failure remains visible to
        ' later code.
        glbRelatorioCancelado = True

    End Sub

End Module
