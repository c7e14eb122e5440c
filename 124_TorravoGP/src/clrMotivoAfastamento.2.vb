' Maintains the day-range intervals stored for one leave code in MotivoAfastamentoIntervalo, where
' each row covers NrDiasDe to NrDiasAte and carries flags and codes. ExcluiSequenciasIntervalo
' removes the interval that starts at a given day. It reads every row for the code into memory,
' drops the match, widens the preceding interval to the given end day, renumbers the rest and
' rewrites the whole set. DecideDiaAte works on the in-memory set glfIntervalosEdicao instead,
' returning the day just before the next interval starts. Both rely on intervals ordered by
' starting day, and all SQL is built in the shared glbSQL string.
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GARMETIX.GP.AcessoDados
Partial Public Class clrMotivoAfastamento
    Inherits SUControlador


    ''' <summary>
    ''' Returns True when no interval matched or the rewrite finished. Returns False as soon as the
    ''' query, the delete or any insert fails, and no further statements are sent after that.
    ''' </summary>
    Private Function ExcluiSequenciasIntervalo(ByVal PnrMesesMinimo As Short, ByVal PnrMesesMaximo As Short, ByVal PcdAfastamento As Short) As Boolean
        Dim lrsIntervalo As DAORecordset
        Dim ltypIntervalo() As TypIntervalos
        Dim linSeqInicialRemocao As Short
        Dim linSeqExclusao As Short
        ' Slot 0 is never filled from the recordset, so the array is effectively 1-based. The Nth
        ' row read lands at index N, which is what lets sqIntervalo be used as an index below.
        ReDim ltypIntervalo(0)
        ExcluiSequenciasIntervalo = False
        glbSQL = "SELECT * FROM MotivoAfastamentoIntervalo "
        glbSQL = glbSQL & " WHERE cdAfastamento = " & PcdAfastamento
        glbSQL = glbSQL & " ORDER BY nrdiasDe"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, lrsIntervalo) Then
            Exit Function
        End If
        ' A value of 0 means no interval starts at PnrMesesMinimo. In that case nothing is deleted
        ' or rewritten and the function still returns True.
        linSeqInicialRemocao = 0
        Do While Not lrsIntervalo.EOF
            ' The array grows by one slot per row, and each column is copied into the new last
            ' slot.
            ReDim Preserve ltypIntervalo(UBound(ltypIntervalo) + 1)
            ltypIntervalo(UBound(ltypIntervalo)).cdAfastamento = lrsIntervalo("cdAfastamento").Value
            ltypIntervalo(UBound(ltypIntervalo)).sqIntervalo = lrsIntervalo("sqIntervalo").Value
            ltypIntervalo(UBound(ltypIntervalo)).NrDiasDe = lrsIntervalo("NrDiasDe").Value
            ltypIntervalo(UBound(ltypIntervalo)).NrDiasAte = lrsIntervalo("NrDiasAte").Value
            ltypIntervalo(UBound(ltypIntervalo)).inPagaProporcionalV.Value = lrsIntervalo("inPagaProporcionalV").Value
            ltypIntervalo(UBound(ltypIntervalo)).inPerdeValeTransporte.Value = lrsIntervalo("inPerdeValeTransporte").Value
            ltypIntervalo(UBound(ltypIntervalo)).InPerdeTempoServico.Value = lrsIntervalo("InPerdeTempoServico").Value
            ltypIntervalo(UBound(ltypIntervalo)).inPerdeFerias.Value = lrsIntervalo("inPerdeFerias").Value
            ltypIntervalo(UBound(ltypIntervalo)).inInterrompeFerias.Value = lrsIntervalo("inInterrompeFerias").Value
            ltypIntervalo(UBound(ltypIntervalo)).inSuspendeFerias.Value = lrsIntervalo("inSuspendeFerias").Value
            ltypIntervalo(UBound(ltypIntervalo)).InPerde13Sal.Value = lrsIntervalo("InPerde13Sal").Value
            ltypIntervalo(UBound(ltypIntervalo)).inPagaProporcional.Value = lrsIntervalo("inPagaProporcional").Value
            ltypIntervalo(UBound(ltypIntervalo)).inPerdeAdiantamento.Value = lrsIntervalo("inPerdeAdiantamento").Value
            ltypIntervalo(UBound(ltypIntervalo)).inPerdeContribSindical.Value = lrsIntervalo("inPerdeContribSindical").Value
            ltypIntervalo(UBound(ltypIntervalo)).inGeraVacancia.Value = lrsIntervalo("inGeraVacancia").Value
            ltypIntervalo(UBound(ltypIntervalo)).inDeduzHorasTrab.Value = lrsIntervalo("inDeduzHorasTrab").Value
            ltypIntervalo(UBound(ltypIntervalo)).inAvaliacao.Value = lrsIntervalo("inAvaliacao").Value

            ltypIntervalo(UBound(ltypIntervalo)).cdRAIS = lrsIntervalo("cdRAIS").Value
            ltypIntervalo(UBound(ltypIntervalo)).cdFGTS.Value = lrsIntervalo("cdFGTS").Value
            ltypIntervalo(UBound(ltypIntervalo)).cdFGTSRetorno.Value = lrsIntervalo("cdFGTSRetorno").Value
            ltypIntervalo(UBound(ltypIntervalo)).cdVerbaHorasDia = lrsIntervalo("cdVerbaHorasDia").Value
            ltypIntervalo(UBound(ltypIntervalo)).cdVerbaHorasExced = lrsIntervalo("cdVerbaHorasExced").Value
            ltypIntervalo(UBound(ltypIntervalo)).cdVerbaHorasNot = lrsIntervalo("cdVerbaHorasNot").Value
            ltypIntervalo(UBound(ltypIntervalo)).cdVerbaHorasNotExced = lrsIntervalo("cdVerbaHorasNotExced").Value
            ltypIntervalo(UBound(ltypIntervalo)).inContaAte31 = lrsIntervalo("inContaAte31").Value
            ltypIntervalo(UBound(ltypIntervalo)).inContaFevAte30 = lrsIntervalo("inContaFevAte30").Value

            ' If several rows start at the same day, the last one read wins because the value is
            ' overwritten.
            If lrsIntervalo("NrDiasDe").Value = PnrMesesMinimo Then
                linSeqInicialRemocao = lrsIntervalo("sqIntervalo").Value
            End If
            lrsIntervalo.MoveNext()
        Loop
        lrsIntervalo.Close()
        ' The shift treats the matched sqIntervalo as that row's array index, so sequence numbers
        ' must run 1, 2, 3... in the same order as NrDiasDe. Example: rows 1:[1–30], 2:[31–60],
        ' 3:[61–9999] with PnrMesesMinimo 31 give linSeqInicialRemocao 2, and slot 3 is then
        ' copied into slot 2 with sqIntervalo 2.
        If linSeqInicialRemocao > 0 Then
            ' Each later entry moves down one slot, overwriting the removed interval. Its sequence
            ' number drops by one, so the numbering stays gapless. When the removed interval is
            ' the last one, this loop does not run.
            For linSeqExclusao = (linSeqInicialRemocao + 1) To UBound(ltypIntervalo)
                'reorganiza a matriz
                ltypIntervalo(linSeqExclusao - 1).cdAfastamento = ltypIntervalo(linSeqExclusao).cdAfastamento
                'reorganiza a matriz
                ltypIntervalo(linSeqExclusao - 1).sqIntervalo = ltypIntervalo(linSeqExclusao).sqIntervalo - 1
                ltypIntervalo(linSeqExclusao - 1).NrDiasDe = ltypIntervalo(linSeqExclusao).NrDiasDe
                ltypIntervalo(linSeqExclusao - 1).NrDiasAte = ltypIntervalo(linSeqExclusao).NrDiasAte
                ltypIntervalo(linSeqExclusao - 1).inPagaProporcionalV.Value = ltypIntervalo(linSeqExclusao).inPagaProporcionalV.Value
                ltypIntervalo(linSeqExclusao - 1).inPerdeValeTransporte.Value = ltypIntervalo(linSeqExclusao).inPerdeValeTransporte.Value
                ltypIntervalo(linSeqExclusao - 1).InPerdeTempoServico.Value = ltypIntervalo(linSeqExclusao).InPerdeTempoServico.Value
                ltypIntervalo(linSeqExclusao - 1).inPerdeFerias.Value = ltypIntervalo(linSeqExclusao).inPerdeFerias.Value
                ltypIntervalo(linSeqExclusao - 1).inInterrompeFerias.Value = ltypIntervalo(linSeqExclusao).inInterrompeFerias.Value
                ltypIntervalo(linSeqExclusao - 1).inSuspendeFerias.Value = ltypIntervalo(linSeqExclusao).inSuspendeFerias.Value
                ltypIntervalo(linSeqExclusao - 1).InPerde13Sal.Value = ltypIntervalo(linSeqExclusao).InPerde13Sal.Value
                ltypIntervalo(linSeqExclusao - 1).inPagaProporcional.Value = ltypIntervalo(linSeqExclusao).inPagaProporcional.Value
                ltypIntervalo(linSeqExclusao - 1).inPerdeAdiantamento.Value = ltypIntervalo(linSeqExclusao).inPerdeAdiantamento.Value
                ltypIntervalo(linSeqExclusao - 1).inPerdeContribSindical.Value = ltypIntervalo(linSeqExclusao).inPerdeContribSindical.Value
                ltypIntervalo(linSeqExclusao - 1).inGeraVacancia.Value = ltypIntervalo(linSeqExclusao).inGeraVacancia.Value
                ltypIntervalo(linSeqExclusao - 1).inDeduzHorasTrab.Value = ltypIntervalo(linSeqExclusao).inDeduzHorasTrab.Value
                ltypIntervalo(linSeqExclusao - 1).inAvaliacao.Value = ltypIntervalo(linSeqExclusao).inAvaliacao.Value
                ltypIntervalo(linSeqExclusao - 1).cdRAIS = ltypIntervalo(linSeqExclusao).cdRAIS
                ltypIntervalo(linSeqExclusao - 1).cdFGTS.Value = ltypIntervalo(linSeqExclusao).cdFGTS.Value
                ltypIntervalo(linSeqExclusao - 1).cdFGTSRetorno.Value = ltypIntervalo(linSeqExclusao).cdFGTSRetorno.Value
                ltypIntervalo(linSeqExclusao - 1).cdVerbaHorasDia = ltypIntervalo(linSeqExclusao).cdVerbaHorasDia
                ltypIntervalo(linSeqExclusao - 1).cdVerbaHorasExced = ltypIntervalo(linSeqExclusao).cdVerbaHorasExced
                ltypIntervalo(linSeqExclusao - 1).cdVerbaHorasNot = ltypIntervalo(linSeqExclusao).cdVerbaHorasNot
                ltypIntervalo(linSeqExclusao - 1).cdVerbaHorasNotExced = ltypIntervalo(linSeqExclusao).cdVerbaHorasNotExced
                ltypIntervalo(linSeqExclusao - 1).inContaAte31 = ltypIntervalo(linSeqExclusao).inContaAte31
                ltypIntervalo(linSeqExclusao - 1).inContaFevAte30 = ltypIntervalo(linSeqExclusao).inContaFevAte30
            Next
            ' The final slot now duplicates the one before it, so it is dropped.
            ReDim Preserve ltypIntervalo(UBound(ltypIntervalo) - 1)
            ' The preceding interval absorbs the removed range by taking PnrMesesMaximo as its
            ' end. Continuing the example with PnrMesesMaximo 60, entry 1 becomes [1–60] and entry
            ' 2 is the old [61–9999].
            ltypIntervalo(linSeqInicialRemocao - 1).NrDiasAte = PnrMesesMaximo
            ' When the first interval was removed, the assignment above only touched the unused
            ' slot 0. Instead, the new first interval is stretched back to start at day 1, so
            ' removing [1–30] from the example turns [31–60] into [1–60].
            If linSeqInicialRemocao = 1 Then
                ltypIntervalo(linSeqInicialRemocao).NrDiasDe = 1
            End If
            ' Every row for the code is deleted and the reduced array is reinserted from slot 1.
            ' This way the stored sequence numbers match the renumbered array.
            glbSQL = "DELETE * FROM MotivoAfastamentoIntervalo"
            glbSQL = glbSQL & " WHERE CdAfastamento = " & PcdAfastamento
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Function
            End If
            For linSeqExclusao = 1 To UBound(ltypIntervalo)
                glbSQL = "INSERT INTO MotivoAfastamentoIntervalo ("
                glbSQL = glbSQL & "CdAfastamento, "
                glbSQL = glbSQL & "sqIntervalo, "
                glbSQL = glbSQL & "nrDiasDe, "
                glbSQL = glbSQL & "nrDiasAte, "
                glbSQL = glbSQL & "inPagaProporcionalV, "
                glbSQL = glbSQL & "InPerdeValeTransporte, "
                glbSQL = glbSQL & "InPerdeTempoServico, "
                glbSQL = glbSQL & "InPerdeFerias, "
                glbSQL = glbSQL & "inInterrompeFerias, "
                glbSQL = glbSQL & "inSuspendeFerias, "
                glbSQL = glbSQL & "InPerde13Sal, "
                glbSQL = glbSQL & "inPagaProporcional, "
                glbSQL = glbSQL & "inPerdeAdiantamento, "
                glbSQL = glbSQL & "inPerdeContribSindical, "
                glbSQL = glbSQL & "inGeraVacancia, "
                glbSQL = glbSQL & "inDeduzHorasTrab, "
                glbSQL = glbSQL & "inAvaliacao, "
                glbSQL = glbSQL & "cdRAIS, "
                glbSQL = glbSQL & "cdFGTS, "
                glbSQL = glbSQL & "cdFGTSRetorno, "
                glbSQL = glbSQL & "cdVerbaHorasDia,"
                glbSQL = glbSQL & "cdVerbaHorasExced,"
                glbSQL = glbSQL & "cdVerbaHorasNot,"
                glbSQL = glbSQL & "cdVerbaHorasNotExced,"
                glbSQL = glbSQL & "inContaAte31,"
                glbSQL = glbSQL & "incontaFevAte30"
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & ltypIntervalo(linSeqExclusao).cdAfastamento
                glbSQL = glbSQL & ", " & ltypIntervalo(linSeqExclusao).sqIntervalo
                glbSQL = glbSQL & ", " & ltypIntervalo(linSeqExclusao).NrDiasDe
                glbSQL = glbSQL & ", " & ltypIntervalo(linSeqExclusao).NrDiasAte
                ' Flag and FGTS code values are passed through supDuplicaAspas and wrapped in
                ' double quotes as text literals. Day counts, cdRAIS and the cdVerba and inConta
                ' fields are appended unquoted as numbers.
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inPagaProporcionalV.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inPerdeValeTransporte.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).InPerdeTempoServico.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inPerdeFerias.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inInterrompeFerias.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inSuspendeFerias.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).InPerde13Sal.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inPagaProporcional.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inPerdeAdiantamento.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inPerdeContribSindical.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inGeraVacancia.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inDeduzHorasTrab.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).inAvaliacao.Value) & """"
                glbSQL = glbSQL & ", " & ltypIntervalo(linSeqExclusao).cdRAIS

                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).cdFGTS.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(ltypIntervalo(linSeqExclusao).cdFGTSRetorno.Value) & """"
                glbSQL = glbSQL & "," & ltypIntervalo(linSeqExclusao).cdVerbaHorasDia
                glbSQL = glbSQL & "," & ltypIntervalo(linSeqExclusao).cdVerbaHorasExced
                glbSQL = glbSQL & "," & ltypIntervalo(linSeqExclusao).cdVerbaHorasNot
                glbSQL = glbSQL & "," & ltypIntervalo(linSeqExclusao).cdVerbaHorasNotExced
                glbSQL = glbSQL & "," & ltypIntervalo(linSeqExclusao).inContaAte31
                glbSQL = glbSQL & "," & ltypIntervalo(linSeqExclusao).inContaFevAte30
                glbSQL = glbSQL & ")"
                ' Stops at the first failing insert and returns False, so the log entry below is
                ' skipped.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Function
                End If
            Next
            ' Records the code and the sequence number that was removed, not the renumbered ones.
            supLogAtualizacao(sbbButtonBar.Menu, "EXC MOTIVOAFASTAMENTOINTERVALO - cdAfastamento:" & PcdAfastamento & "/sqIntervalo:" & linSeqInicialRemocao)
        End If
        ExcluiSequenciasIntervalo = True
    End Function

    ''' <summary>
    ''' Computes the end day for an interval starting at PnrDiasDe as one less than the nearest
    ''' higher starting day in glfIntervalosEdicao, or 9999 when no start is higher. Example: with
    ''' starts 1, 31 and 61, PnrDiasDe 31 yields 60 and PnrDiasDe 61 yields 9999.
    ''' </summary>
    Private Function DecideDiaAte(ByVal PnrDiasDe As Short, ByVal PcdAfastamento As Short) As Short

        Dim llngNrDiasAte As Short
        Dim lvntFindValues() As Object
        ReDim lvntFindValues(0)

        llngNrDiasAte = 9999
        ' Sorting and MoveFirst change the order and cursor position of the shared
        ' glfIntervalosEdicao, and callers see that afterwards.
        glfIntervalosEdicao.OrderBy("NrDiasDe")
        glfIntervalosEdicao.MoveFirst()
        Do While Not glfIntervalosEdicao.EOF
            ' The test is strictly greater, so a row starting at PnrDiasDe itself is skipped.
            ' Because rows are sorted, the first hit is the closest later start.
            If glfIntervalosEdicao.FieldByName("NrDiasDe").AsInteger > PnrDiasDe Then
                llngNrDiasAte = glfIntervalosEdicao.FieldByName("NrDiasDe").AsInteger - 1
                Exit Do
            End If
            glfIntervalosEdicao.MoveNext()
        Loop
        DecideDiaAte = llngNrDiasAte

    End Function


End Class
