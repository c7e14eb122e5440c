' Deletes every attachment of one construction work across three link tables: registration,
' measurement and execution-status attachments. For each table, the document IDs are read first.
' Then three deletes are added to one shared batch for each document. The batch is concluded only
' once, after all three tables have been handled.
Imports [AS].Comum
Public Class clsAnexosObraRepository

    Public Shared Sub ExcluirAnexosObra(ByVal idObra As Integer)

        Dim batch As New Global.[AS].Comum.clsBatchSQL()
        batch.QueryFlags = 512

        ' Each attachment removes its link row, then its Anexo_Obra_Doc row, then its Arquivo row.
        Dim excluir = Sub(tabela As String, where As String)
                          Dim anexos As New List(Of Integer)

                          Using qryAnexo = New clsQuery()
                              qryAnexo.QueryFlags = 512
                              qryAnexo.Open($"select ID_Doc from {tabela} where {where}")
                              anexos.AddRange(qryAnexo.ColumnToList(Of Integer)("ID_Doc"))
                          End Using

                          For Each idx In anexos
                              ' ID_Arquivo is read while the Anexo_Obra_Doc row still exists,
                              ' before its delete is added to the batch.
                              Dim idArquivo As Integer = LerValor($"select ID_Arquivo from Anexo_Obra_Doc where ID={idx}")
                              batch.AddSQL($"delete from {tabela} where ID_Doc={idx}")
                              batch.AddSQL($"delete from Anexo_Obra_Doc where ID={idx}")
                              batch.AddSQL($"delete from Arquivo where PKID={idArquivo}")
                          Next
                      End Sub

        excluir("Anexo_Obra_Cadastro", $"ID_Obra={idObra}")
        excluir("Anexo_Obra_Medicao", $"ID_Medicao in (select ID from Medicao_Obra where ID_Obra={idObra})")
        excluir("Anexo_Obra_Situacao", $"ID_Situacao in (select ID from Situacao_Execucao_Obra where ID_Obra={idObra})")

        batch.Concluir()

    End Sub

End Class
