' Looks up one revenue by code and maps the first matching row to a ContabilizacaoReceita, or
' returns Nothing when no row matches. ObterReceitaPorCodigo extends the SELECT from
' CamposContabilizacaoReceita according to the unit code and runs it with supConsultaSQL.
' MapToModel then reads the row, sets its Id and closes the recordset.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary
Public Class ContabilizacaoReceitaDao
    Implements IContabilizacaoReceitaDao

    Public Function ObterReceitaPorCodigo(ByVal codigo As String, ByVal codigounidadegestora As Short, ByVal grupounidadegestora As String, ByVal db As VBLibrary.DAODatabase) As GARMETIX.Financeira.CP.Dominio.ContabilizacaoReceita Implements IContabilizacaoReceitaDao.ObterReceitaPorCodigo
        Dim rs As DAORecordset = Nothing
        Dim [string] As New AutoStringBuilder
        [string] = CamposContabilizacaoReceita()

        ' There are three cases. With 9999 nothing is appended and the bare SELECT runs. With 9998
        ' UnidadeGestora is added and rows are filtered by its idTipoInstituicao. Any other value
        ' filters by the parenthesized list in grupounidadegestora. Both filtering branches add
        ' the cdReceita condition, with codigo written into the SQL unquoted.
        If (codigounidadegestora <> 9999) Then
            If (codigounidadegestora = 9998) Then
                ' The leading comma extends the FROM list that ends with "Receita Receita", so
                ' this text must come before the WHERE clause.
                [string] &= " , UnidadeGestora "
                [string] &= " WHERE UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadegestora "
                [string] &= " AND UnidadeGestora.idTipoInstituicao IN (1,2,7) "
                [string] &= " AND cdReceita = " & codigo
            Else
                [string] &= " WHERE Receita.cdUnidadeGestora in " & grupounidadegestora
                [string] &= " AND cdReceita = " & codigo
            End If
        End If

        supConsultaSQL([string], 512, db, rs)
        Return MapToModel(rs, db)
    End Function

    Private Function CamposContabilizacaoReceita() As String
        Return New AutoStringBuilder & "SELECT id, " _
               & " dsNaturezaReceita, cdNaturezaReceita " _
               & " FROM DATAVIEW_RECEITA Receita "
    End Function

    Private Function MapToModel(ByVal recordSet As DAORecordset, ByVal db As DAODatabase) As ContabilizacaoReceita
        Dim resultado As ContabilizacaoReceita = Nothing

        ' Only the first row is read. Id is not a constructor argument, so it is assigned after
        ' construction, before the recordset is closed.
        If (Not recordSet.EOF) Then
            resultado = New ContabilizacaoReceita(recordSet("dsNaturezaReceita").Value, recordSet("cdNaturezaReceita").Value)
            resultado.Id = recordSet("Id").Value
            recordSet.Close()
            Return resultado
        Else
            recordSet.Close()
            Return Nothing
        End If
    End Function

#Region "IDisposable Support"

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
