' Returns the stored bytes of one ARQUIVO row, unpacking them first when IN_COMPACTADO is set.
' Compressed content is written to a fixed zip file in the temp directory, then extracted under
' the stored file name and read back into memory. Both temporary files are removed before and
' after this work. When no row matches, the result is Nothing.
Imports [AS].Comum
Imports VBLibrary

Public Class clsAnexosService

    ''' <summary>
    ''' Carrega os bytes de um arquivo. Se o anexo estiver compactado, descompacta. 
    ''' </summary>
    ''' <param name="idArquivo">Id único da tabela Arquivo</param>
    ''' <returns>Frequentemente utilizado na definição de uma TVariableArray</returns>
    Public Shared Function RetornaArquivoDescompactado(idArquivo As Integer) As Byte()

        Dim SBArquivo As Byte()

        Using sql As clsQuery = clsQuery.NewRaw("")

            sql.Append("SELECT SB_ARQUIVO")
            sql.Append("     , NM_ARQUIVO")
            sql.Append("     , IN_COMPACTADO")
            sql.Append("  FROM ARQUIVO")
            sql.Append(String.Format(" WHERE PKID = {0}", idArquivo))
            sql.Open()

            If sql.HasRecords Then

                If CBool(sql.Field("IN_COMPACTADO").AsBoolean) Then
                    Dim dirTemp As String = modExtraiArquivos.DiretorioTemp
                    Dim arquivoTemp As String = IO.Path.Combine(dirTemp, "TEMPLC.zip")
                    Dim arquivoOriginal As String = IO.Path.Combine(dirTemp, sql.Field("NM_ARQUIVO").AsString)
                    Try

                        ' Leftovers from an earlier call are deleted first, so an old extracted
                        ' file under the same name is never read back.
                        ExcluiArquivo(arquivoTemp)
                        ExcluiArquivo(arquivoOriginal)

                        ' ArquivoBancoDadosLer receives the same query text and column name, and
                        ' writes SB_ARQUIVO to the zip path. ArquivoDescompacta then extracts the
                        ' entry named NM_ARQUIVO to arquivoOriginal.
                        modExtraiArquivos.ArquivoDescompacta(modExtraiArquivos.ArquivoBancoDadosLer(sql.SQL, "SB_ARQUIVO", arquivoTemp), _
                                                             sql.Field("NM_ARQUIVO").AsString, _
                                                             arquivoOriginal)

                        SBArquivo = IO.File.ReadAllBytes(arquivoOriginal)

                        ' Returning inside Try still runs Finally, so the temp files are deleted
                        ' once the bytes are already in memory.
                        Return SBArquivo

                    Finally
                        ExcluiArquivo(arquivoTemp)
                        ExcluiArquivo(arquivoOriginal)
                    End Try


                End If
                ' Reached only for uncompressed rows, because the compressed branch always returns
                ' or throws. The column value is returned as stored.
                SBArquivo = sql.Field("SB_ARQUIVO").Value
            End If
        End Using

        Return SBArquivo

    End Function

    Private Shared Sub ExcluiArquivo(nomeArquivo As String)
        If IO.File.Exists(nomeArquivo) Then
            IO.File.Delete(nomeArquivo)
        End If
    End Sub

End Class
