' Reads and writes SELLEBEX_ARQUIVOSSEQ rows through the shared SQL helpers on the company ODBC
' connection. When no row matches a sequence number, Obter returns a new record with Id 0 and
' DataImportacao set to Date.MinValue. That lets Gravar insert the record on its first save and
' update it by Id afterwards. Excluir does nothing for a record whose Id is still 0.
Imports SULibrary.modSUSQL

Public Class SELLEBEXArquivoSeqDAO

	Public Function Obter(SeqNumero As Integer) As ArquivoSeq
		Try
			' Only the first matching row is kept if several rows share a SeqNumero.
			Dim arquivoRetorno As ArquivoSeq = supEnumeraSQL(Of ArquivoSeq)($"SELECT * FROM SELLEBEX_ARQUIVOSSEQ WHERE SeqNumero = {SeqNumero}", 0, glbDatabaseEmpresaODBC).FirstOrDefault
			If (arquivoRetorno Is Nothing) Then
				Return New ArquivoSeq() With {
					.SeqNumero = SeqNumero,
					.DataImportacao = Date.MinValue
				}
			End If
			Return arquivoRetorno

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Function ObterTodos() As IEnumerable(Of ArquivoSeq)
		Try
			Return supEnumeraSQL(Of ArquivoSeq)("SELECT * FROM SELLEBEX_ARQUIVOSSEQ", 0, glbDatabaseEmpresaODBC)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Sub Gravar(ByRef ArquivoSeq As ArquivoSeq)

		Dim sql As String

		Try
			Dim ehInsert As Boolean

			If (ArquivoSeq.Id = 0) Then

				' Dates are written as #MM/dd/yyyy# literals, so the time part is dropped; for
				' example, 3 PM on a given day is stored as that day with no time.
				sql = $"INSERT INTO SELLEBEX_ARQUIVOSSEQ(SeqNumero, DataImportacao) 
                           VALUES({ArquivoSeq.SeqNumero}, #{ArquivoSeq.DataImportacao.ToString("MM/dd/yyyy")}#)"

				ehInsert = True
			Else

				sql = $"UPDATE SELLEBEX_ARQUIVOSSEQ SET
                              DataImportacao = #{ArquivoSeq.DataImportacao.ToString("MM/dd/yyyy")}#
                           WHERE Id = {ArquivoSeq.Id}"
			End If

			funExecutaSQLEx(sql, 128, glbDatabaseEmpresaODBC)

			' After an insert, the row is read back by SeqNumero so the caller's variable, passed
			' ByRef, receives the stored row with its Id in place of 0.
			If (ehInsert) Then ArquivoSeq = Obter(ArquivoSeq.SeqNumero)

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

	Public Sub Excluir(ArquivoSeq As ArquivoSeq)

		Try
			If (ArquivoSeq.Id = 0) Then Return

			Dim sql As String

			sql = $"DELETE FROM SELLEBEX_ARQUIVOSSEQ 
                        WHERE Id = {ArquivoSeq.Id}"

			funExecutaSQLEx(sql, 128, glbDatabaseEmpresaODBC)

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

End Class
