' Looks up, saves and deletes the rows of DORVOLIX_ARQUIVOSSEQ, one per numbered data file,
' through the company ODBC connection. Obter supplies an unsaved placeholder when no row exists,
' and Gravar inserts or updates depending on whether the record already has an Id. After an
' insert, Gravar re-reads the row with Obter, so the caller's object picks up the Id the database
' assigned.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Reads and writes the import date recorded for each numbered data file in DORVOLIX_ARQUIVOSSEQ.
''' </summary>
Public Class ArquivoSeqDAO

    Public Function Obter(SeqNumero As Integer) As ArquivoSeq
        Try
            ' FirstOrDefault keeps only the first row when several share a SeqNumero, and gives
            ' Nothing when none do.
            Dim tpoArquivo = supEnumeraSQL(Of ArquivoSeq)(String.Format("SELECT * FROM DORVOLIX_ARQUIVOSSEQ WHERE SeqNumero = {0}", SeqNumero), 0, glbDatabaseEmpresaODBC).FirstOrDefault
            If tpoArquivo Is Nothing Then
                 ' The placeholder has no import date. A caller can fill it and pass it to Gravar,
                 ' which inserts it while Id is 0.
                 Return New ArquivoSeq With {
                    .SeqNumero = SeqNumero,
                    .DataImportacao = Nothing
                }
            Else
                Return tpoArquivo
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ObterTodos() As IEnumerable(Of ArquivoSeq)
        Try
            Return supEnumeraSQL(Of ArquivoSeq)("SELECT * FROM DORVOLIX_ARQUIVOSSEQ", 0, glbDatabaseEmpresaODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ByRef is needed because an insert replaces the caller's reference with the reloaded row that
    ''' carries its new Id.
    ''' </summary>
    Public Sub Gravar(ByRef ArquivoSeq As ArquivoSeq)
        Try
            Dim IsInsert = False

            Dim commandText As String
            If ArquivoSeq.Id = 0 Then
                ' The date goes in as a month-first literal between # delimiters, and its time
                ' part is dropped.
                commandText = String.Format("INSERT INTO DORVOLIX_ARQUIVOSSEQ(SeqNumero, DataImportacao) " & vbCrLf &
                                            "                           VALUES({0}, #{1}#)", ArquivoSeq.SeqNumero, ArquivoSeq.DataImportacao.ToString("MM/dd/yyyy"))
                IsInsert = True
            Else
                commandText = String.Format("UPDATE DORVOLIX_ARQUIVOSSEQ SET" & vbCrLf &
                                            "                              DataImportacao = #{0}#" & vbCrLf &
                                            "                           WHERE Id = {1}", ArquivoSeq.DataImportacao.ToString("MM/dd/yyyy"), ArquivoSeq.Id)
            End If

            funExecutaSQLEx(commandText, 128, glbDatabaseEmpresaODBC)

            If IsInsert Then
                ' The reload matches on SeqNumero, so it returns the first row with that number.
                ArquivoSeq = Obter(ArquivoSeq.SeqNumero)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Excluir(ArquivoSeq As ArquivoSeq)
        Try
            ' An Id of 0 means the record was never saved, so there is nothing to delete.
            If ArquivoSeq.Id = 0 Then Exit Sub
            funExecutaSQLEx(String.Format("DELETE FROM DORVOLIX_ARQUIVOSSEQ " & vbCrLf &
                                          "                        WHERE Id = {0}", ArquivoSeq.Id), 128, glbDatabaseEmpresaODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
