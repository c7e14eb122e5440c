' Reads reservation-note data from the movement database. ObterReservaSaldo returns the stored
' ReservaSaldo row for a unit and note number. CarregaValores sums that note's movements over a
' date range into three totals. Both hand back a new container through parDados and return False
' only when the query fails.
Imports SULibrary
Imports VBLibrary
Imports SULibrary.clsContainer

Friend Class ReservaSaldoDAO

    ' ------------------------------------------------------------------------------------
    Public Function ObterReservaSaldo(ByVal parCdUnidadeGestora As Short, ByVal parnrNotaReservaSaldo As Integer, _
                                      ByRef parDados As clsContainer) As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrSQL As String
        Dim vrRecordSet As DAORecordset

        vrSQL = "SELECT * FROM ReservaSaldo"

        ' A new container is created before querying, so the caller never sees earlier contents.
        ' When no row matches, the container has zero rows and the function still returns True.
        parDados = New clsContainer

        If Not supConsultaSQL(vrSQL & _
                                " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                                "   AND nrNotaReservaSaldo = " & parnrNotaReservaSaldo, _
                                enuOrdenacaoSQL.enuOrdNenhum, glbDatabaseMvtoODBC, vrRecordSet) Then Return False

        Call parDados.LoadFieldsFromRecordset(vrRecordSet)
        Call parDados.LoadFromRecordset(vrRecordSet, False)
        Call vrRecordSet.Close()

        ObterReservaSaldo = True

    End Function

    ' ------------------------------------------------------------------------------------
    Public Function CarregaValores(ByVal parCdUnidadeGestora As Short, _
                                   ByVal parnrNotaReservaSaldo As Integer, _
                                   ByVal pardtInicial As Date, ByVal pardtFinal As Date, _
                                   ByRef parDados As clsContainer) As Boolean
        ' ------------------------------------------------------------------------------------
        Dim vrSQL As String
        Dim vrRecordSet As DAORecordset

        ' With no GROUP BY, the sums come back as a single row. Example: type 411 movements of
        ' 1000 (nrEmpenho '000000') and 300 (another nrEmpenho), and type 412 movements of 200 and
        ' 50 split the same way, give vlReservaSaldo 1000, vlEstornoReservaSaldo 200 and
        ' vlBaixaReserva 50 - 300 = -250.
        vrSQL = "Select   SUM(IIF(cdTipoMovimento = 411 And nrEmpenho  = '000000', VlMovimento, 0)) as vlReservaSaldo, "
        vrSQL += "SUM(IIF(cdTipoMovimento = 412 and nrEmpenho  = '000000', VlMovimento, 0)) as vlEstornoReservaSaldo, "
        vrSQL += "SUM(IIF(cdTipoMovimento = 412 and nrEmpenho <> '000000', VlMovimento, 0)) - "
        vrSQL += "SUM(IIF(cdTipoMovimento = 411 and nrEmpenho <> '000000', VlMovimento, 0)) as vlBaixaReserva " & _
        "FROM Movimento "

        parDados = New clsContainer

        If Not supConsultaSQL(vrSQL & _
                                " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & _
                                "   AND nrNotaReservaSaldo = " & parnrNotaReservaSaldo & _
                                "   AND dtMovimento >= " & funSQLAjustaData(pardtInicial) & _
                                "   AND dtMovimento <= " & funSQLAjustaData(pardtFinal), _
                                enuOrdenacaoSQL.enuOrdNenhum, glbDatabaseMvtoODBC, vrRecordSet) Then Return False

        Call parDados.LoadFieldsFromRecordset(vrRecordSet)
        Call parDados.LoadFromRecordset(vrRecordSet, False)
        Call vrRecordSet.Close()

        CarregaValores = True

    End Function

End Class
