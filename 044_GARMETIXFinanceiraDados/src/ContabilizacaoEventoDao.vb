' Stores and loads accounting events in CONTABILIZACAO_EVENTOS, each linked to a queue entry
' through ID_CONTABILIZACAO_FILA. Both reads start from the SELECT built by
' CamposContabilizacaoEvento and append a WHERE clause. They then pass the recordset to a mapper
' that builds ContabilizacaoEvento objects and closes it.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class ContabilizacaoEventoDao
    Implements IContabilizacaoEventoDao

    Public Function ObterPorId(id As Integer, db As DAODatabase) As ContabilizacaoEvento Implements IContabilizacaoEventoDao.ObterPorId
        Dim recordSet As DAORecordset = Nothing
        ' The integer id is interpolated directly into the WHERE clause that follows the base
        ' SELECT.
        modSUSQL.supConsultaSQL(CamposContabilizacaoEvento() + $" WHERE ID = {id}", 512, db, recordSet)
        Return MapToModel(recordSet, db)
    End Function

    Public Function ObterPorIdContabilizacaoFila(id As Integer, db As DAODatabase) As ICollection(Of ContabilizacaoEvento) Implements IContabilizacaoEventoDao.ObterPorIdContabilizacaoFila
        Dim recordSet As DAORecordset = Nothing
        modSUSQL.supConsultaSQL(CamposContabilizacaoEvento() + $" WHERE ID_CONTABILIZACAO_FILA = {id}", 512, db, recordSet)
        ' When the queue entry has no events, an empty list is returned, not Nothing.
        Return MapToListModel(recordSet)
    End Function

    Public Function Adicionar(obj As ContabilizacaoEvento, db As DAODatabase) As ContabilizacaoEvento Implements IContabilizacaoEventoDao.Adicionar

        ' The date is written as a #mm/dd/yyyy# literal with the month first and no time part, so
        ' March 5 starts as #03/05/. Single quotes in Mensagem are doubled, so it's becomes
        ' 'it''s'. ID is not supplied.
        modSUSQL.supExecutaSQL("INSERT INTO CONTABILIZACAO_EVENTOS (" +
              "ID_CONTABILIZACAO_FILA, " +
              "DATA_INCLUSAO, " +
              "STATUS, " +
              "MENSAGEM " +
              ") " +
              "VALUES (" +
              $"{obj.IdContabilizacaoFila}," +
              ("#" & VB6Methods.Format6(obj.DataInclusao, "mm/dd/yyyy", 0, 0) & "#,") +
              $"{CInt(obj.Status)}," +
              ("'" & Replace(obj.Mensagem, "'", "''") & "'") + ") ", 0, db)

        ' obj is returned as received; its Id is not read back and the insert result is ignored.
        Return obj
    End Function

    Public Function Remover(id As Integer, db As DAODatabase) As Boolean Implements IContabilizacaoEventoDao.Remover
        Return modSUSQL.supExecutaSQL("DELETE FROM CONTABILIZACAO_EVENTOS WHERE ID = " & id, 0, db)
    End Function

    Private Function CamposContabilizacaoEvento() As String
        Return "SELECT " +
                "CE.ID, " +
                "CE.ID_CONTABILIZACAO_FILA, " +
                "CE.DATA_INCLUSAO, " +
                "CE.STATUS, " +
                "CE.MENSAGEM " +
               " FROM CONTABILIZACAO_EVENTOS CE "
    End Function

    Private Function MapToModel(recordSet As DAORecordset, db As DAODatabase) As ContabilizacaoEvento
        ' Only the first row is mapped. The recordset is closed on both branches, and no row
        ' yields Nothing.
        If Not recordSet.EOF Then
            Dim result = New ContabilizacaoEvento(
                CInt(recordSet("ID_CONTABILIZACAO_FILA").Value),
                CDate(recordSet("DATA_INCLUSAO").Value),
                CType(recordSet("STATUS").Value, StatusContabilizacaoEnum),
                CStr(recordSet("MENSAGEM").Value))
            ' Id is set after construction because the constructor takes no id.
            result.Id = CInt(recordSet("ID").Value)

            recordSet.Close()
            Return result
        Else
            recordSet.Close()
            Return Nothing
        End If
    End Function

    Private Function MapToListModel(recordSet As DAORecordset) As ICollection(Of ContabilizacaoEvento)
        Dim result As ICollection(Of ContabilizacaoEvento) = New List(Of ContabilizacaoEvento)

        ' Each row becomes one event, and MoveNext advances until EOF before the recordset is
        ' closed.
        While Not recordSet.EOF
            Dim obj = New ContabilizacaoEvento(
                CInt(recordSet("ID_CONTABILIZACAO_FILA").Value),
                CDate(recordSet("DATA_INCLUSAO").Value),
                CType(recordSet("STATUS").Value, StatusContabilizacaoEnum),
                CStr(recordSet("MENSAGEM").Value))
            obj.Id = CInt(recordSet("ID").Value)
            result.Add(obj)
            recordSet.MoveNext()
        End While

        recordSet.Close()
        Return result
    End Function

    ''' <summary>
    ''' Nothing is released here; only finalization is suppressed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
