' Checks whether a positive, non-reversed movement of type 445 or 453 exists for a given
' commitment, management unit and system sequence. Each answer is cached as a row in the
' locConsultaBancoData dataset, so repeated report rows avoid another database query. A cached
' answer is reused only for the report sequence that created it. A small structure groups an
' account, a unit and a retention amount.
Imports Microsoft.Office.Interop

Imports SULibrary.modSUSQL
Imports SUControls.frmSUChildBase

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm


    Private Function FunEhValidarRetencaoParaPagto(ByVal parnrEmpenho As Integer, ByVal parCdUnidadeGestora As Short, ByVal parSequenciaSistema As Integer, ByVal parSequenciaRelatorio As Integer) As Boolean

        Dim qryConsultaMvto As VBLibrary.DAORecordset = Nothing
        Dim locIdChave As String
        Dim locExistePagto As Boolean

        ' The cache key joins commitment, unit and system sequence with "|_" separators. For
        ' example, 10, 2 and 300 give "|_NrEmpenho = 10|_cdUnidadeGestora = 2|_NrSequenciaSistema
        ' = 300".
        locIdChave = "|_NrEmpenho = " & CStr(parnrEmpenho)
        locExistePagto = False

        locIdChave = locIdChave & "|_cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
        locIdChave = locIdChave & "|_NrSequenciaSistema = " & CStr(parSequenciaSistema)
        ' A key that is found under a different report sequence matches neither branch, so the
        ' function returns False.
        If Not locConsultaBancoData.Locate("idChave", locIdChave) Then

            ' The subquery maps parSequenciaSistema, matched on nrSequencia, to its
            ' nrSequenciaSistema. The LEFT JOIN with the "is null" test keeps only movements that
            ' have no matching reversal row.
            If Not supConsultaSQL("SELECT TOP 1 mv2.nrSequencia,mv2.nrSequenciaSistema,mv2.dtmovimento" & _
                            " FROM movimento mv2" & _
                            " LEFT JOIN MOVIMENTOESTORNO MovtoExt ON MovtoExt.dtAno = mv2.dtAnoEmissao AND" & _
                            "                                        MovtoExt.nrSequencia = mv2.nrSequencia AND" & _
                            "                                        MovtoExt.cdUnidadeGestora = mv2.cdUnidadeGestora" & _
                            " WHERE mv2.cdtipomovimento IN (445,453)" & _
                            " AND mv2.cdunidadegestora = " & CStr(parCdUnidadeGestora) & _
                            " AND mv2.vlmovimento > 0" & _
                            " AND mv2.nrsequenciaSistema = (SELECT TOP 1 nrSequenciaSistema" & _
                            " FROM movimento mv3" & _
                             " Where mv3.cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & " AND mv3.nrSequencia = " & CStr(parSequenciaSistema) & ")" & _
                            " and MovtoExt.dtAno is null", 512, glbDatabaseMvtoODBC, qryConsultaMvto) Then
                ' A failed query returns False without caching anything, so the next call queries
                ' the database again.
                FunEhValidarRetencaoParaPagto = False
                Exit Function
            End If

            locExistePagto = Not qryConsultaMvto.EOF

            ' The new row stores the key, the calling report sequence and "S" or "N", so later
            ' calls with the same key and report sequence are answered from the cache.
            locConsultaBancoData.Insert()
            locConsultaBancoData.FieldByName("idChave").AsString = locIdChave
            locConsultaBancoData.FieldByName("nrSequenciaRel").AsInteger = parSequenciaRelatorio

            If Not qryConsultaMvto.EOF Then
                locConsultaBancoData.FieldByName("Retorno").AsString = "S"
            Else
                locConsultaBancoData.FieldByName("Retorno").AsString = "N"
            End If

            qryConsultaMvto.Close()

        ElseIf locConsultaBancoData.FieldByName("nrSequenciaRel").AsInteger = parSequenciaRelatorio Then

            locExistePagto = locConsultaBancoData.FieldByName("Retorno").AsString = "S"

        End If

        FunEhValidarRetencaoParaPagto = locExistePagto

    End Function

    ''' <summary>
    ''' Groups a retention amount with its account and management unit codes.
    ''' </summary>
    Private Structure typResumoRetencao
        Dim cdConta As String
        Dim cdUG As String
        Dim vlRetencao As Decimal
    End Structure


End Class
