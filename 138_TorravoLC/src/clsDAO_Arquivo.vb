' Stores a file as a zipped blob in one row of the Arquivo table and restores it to disk. The ID
' constructor loads only the metadata columns. SaveToFile reads the blob into a temporary zip,
' deletes any existing target, unzips the single entry to the target and removes the temporary
' zip. CallSaveDialog, SaveAsTempAndOpen and SaveToDir only choose the target path. DB_Incluir
' needs Origem set first: it rereads the metadata from that path, inserts the row without content,
' takes the new identity, then zips the file and writes it into that row's blob.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary

Public Class clsDAO_Arquivo

    Public Property ID As Integer
    Public Property Nome As String
    Public Property Extensao As String
    Public Property Origem As String
    Public Property Compactado As Boolean
    Public Property DataHora As DateTime
    Public Property Tamanho As Long

    Public Function TamanhoAsKB() As String
        ' The MB threshold is strict. For example, 2,097,152 bytes gives "2.00 MB", 512 gives
        ' "0.50 KB", and exactly 1,048,576 gives "1,024.00 KB". Separators follow the current
        ' culture.
        If Tamanho > 1024 * 1024 Then
            Return (Tamanho / 1024 / 1024).ToString("#,##0.00") & " MB"
        Else
            Return (Tamanho / 1024).ToString("#,##0.00") & " KB"
        End If
    End Function

    Public Function DataHoraAsStr() As String
        Return DataHora.ToString("dd/MM/yyyy HH:mm:ss")
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal idArquivo As Integer)
        ' ID is assigned before the query because the WHERE clause is built from it.
        ID = idArquivo

        Dim rs As DAORecordset

        clsSQL.Consulta("select Nm_Arquivo, Ds_Extensao, Nm_Arquivo_Origem, In_Compactado, Dt_Arquivo, Nr_Tamanho" &
                        String.Format(" from Arquivo where PKID={0}", ID), rs, 512)

        ' The Finally closes the recordset even when the "not found" exception is thrown.
        Try
            If (rs.EOF) Then
                Throw New Exception("Registro do arquivo não encontrado")
            End If

            Nome = rs("Nm_Arquivo").Value
            Extensao = rs("Ds_Extensao").Value
            Origem = rs("Nm_Arquivo_Origem").Value
            Compactado = rs("In_Compactado").Value
            DataHora = rs("Dt_Arquivo").Value
            Tamanho = rs("Nr_Tamanho").Value
        Finally
            rs.Close()
        End Try
    End Sub
    Public Sub CallSaveDialog()
        Dim saveDialog As New SaveFileDialog
        ' With Extensao "pdf", the filter becomes "Arquivo PDF|*.pdf". A cancelled dialog writes
        ' nothing.
        saveDialog.Filter = "Arquivo " & Extensao.ToUpper & "|*." & Extensao
        saveDialog.DefaultExt = Extensao
        saveDialog.FileName = Nome

        If saveDialog.ShowDialog = DialogResult.OK Then
            SaveToFile(saveDialog.FileName)
        End If
    End Sub

    Public Sub SaveAsTempAndOpen()
        ' The TEMP_ prefix keeps the temporary copy apart from a file of the same name that the
        ' user saved in TEMP.
        Dim arq_temp As String = IO.Path.Combine(GetDirTemp, "TEMP_" & Nome)
        SaveToFile(arq_temp)

        Process.Start(arq_temp)
    End Sub

    Public Sub SaveToDir(ByVal pasta As String)
        Dim arq As String = IO.Path.Combine(pasta, Nome)
        SaveToFile(arq)
    End Sub

    Private Sub SaveToFile(ByVal arq As String)
        Using progresso As New frmASGenericProgress("Carregando arquivo...", True, False)
            ' Only compressed rows can be restored. DB_Incluir always stores rows as compressed.
            If Not Compactado Then Throw New Exception("Arquivo não compactado não é suportado")

            Dim arqTempZip As String = GetArqTemp()
            ' ArquivoBancoDadosLer signals failure by returning an empty string.
            If (ArquivoBancoDadosLer(String.Format("select Sb_Arquivo from Arquivo where PKID={0}", ID), _
                                     "Sb_Arquivo", arqTempZip) = String.Empty) Then
                Throw New Exception("Falha ao extrair arquivo do banco de dados")
            End If

            ' The target is deleted before extraction. If deletion fails, LancaMsgInterrupcao is
            ' called with the reason.
            If IO.File.Exists(arq) Then
                Try
                    IO.File.Delete(arq)
                Catch
                    LancaMsgInterrupcao("Não foi possível substituir o arquivo existente. " & _
                                        "Provavelmente ele está sendo utilizado no momento.", Nothing)
                End Try
            End If

            Descompactar(arqTempZip, arq)
            ' The temporary zip is deleted only after a successful extraction.
            IO.File.Delete(arqTempZip)
        End Using
    End Sub

    Public Sub FillFromFile(ByVal arq As String)
        If Not IO.File.Exists(arq) Then Throw New Exception("Arquivo não encontrado")
        Origem = arq

        ' Nome keeps its original case, but Extensao is lowercased. For example, "Report.PDF"
        ' gives Nome "Report.PDF" and Extensao "pdf".
        Nome = IO.Path.GetFileName(arq)

        Dim info As IO.FileInfo = FileIO.FileSystem.GetFileInfo(arq)

        Tamanho = info.Length
        DataHora = info.LastWriteTime

        Extensao = info.Extension.ToLower
        If Extensao.StartsWith(".") Then Extensao = Extensao.Remove(0, 1)
    End Sub

    Public Sub DB_Incluir()
        Using progresso As New frmASGenericProgress("Salvando arquivo...", True, False)
            Dim arq_original As String = Origem

            Try
                ' If the file cannot be read, LancaMsgInterrupcao is called with the path and the
                ' error.
                FillFromFile(arq_original)
            Catch ex As Exception
                LancaMsgInterrupcao(String.Format("Não foi possível ler o arquivo '{0}': {1}", arq_original, ex.Message), Nothing)
            End Try

            ' The row is inserted with a Nothing placeholder for Sb_Arquivo. The content is
            ' written afterwards through a select on the new PKID, so GetLastIdentity must run
            ' right after this insert.
            Compactado = True
            clsSQL.Executa(clsSQL.GerarScriptInsert("Arquivo", _
                                      New String() {"Sb_Arquivo", "Nm_Arquivo", "Ds_Extensao", "Nm_Arquivo_Origem", "In_Compactado", _
                                                    "Dt_Arquivo", "Nr_Tamanho"}, _
                                      New Object() {Nothing, Nome, Extensao, Origem, Compactado, _
                                                    DataHora.ToString("yyyy-MM-dd HH:mm:ss"), Tamanho}, Nothing), 512)
            ID = clsSQL.GetLastIdentity()

            Dim arqtemp As String = GetArqTemp()
            ' The zip is built from the original path, not from Origem as rewritten by
            ' FillFromFile, although both come from the same value.
            Compactar(arqtemp, arq_original)

            If Not modAnexos.ArquivoBancoDadosGrava(String.Format("select Sb_Arquivo from Arquivo where PKID={0}", ID), _
                                          "Sb_Arquivo", arqtemp, Nothing, glbDataBaseODBC, Nothing) Then
                Throw New Exception("Falha ao gravar conteúdo do arquivo na tabela")
            End If
            IO.File.Delete(arqtemp)
        End Using
    End Sub

    Public Sub DB_Excluir()
        ' An ID of 0 means the object came from the empty constructor and has not been inserted.
        If ID = 0 Then Throw New Exception("Registro não carregado")

        clsSQL.Executa(String.Format("delete from Arquivo where PKID={0}", ID), 512)
        ' The delete counts as successful only when glbRegistrosExecuteSQL equals exactly 1.
        If glbRegistrosExecuteSQL <> 1 Then
            Throw New Exception("Exclusão não removeu corretamente o registro")
        End If
    End Sub

    Private Function GetDirTemp() As String
        Dim temp As String = Environment.GetEnvironmentVariable("TEMP")
        If String.IsNullOrEmpty(temp) Then
            Throw New Exception("Pasta temporária não identificada")
        End If
        Return temp
    End Function

    Private Function GetArqTemp() As String
        ' The name carries a timestamp down to milliseconds, for example
        ' ARQ_ANEXO_2020-01-31_14-05-09-123.tmp. A stale file with the same name is deleted first.
        Dim temp As String = IO.Path.Combine(GetDirTemp(),
                                             String.Format("ARQ_ANEXO_{0}.tmp", Now.ToString("yyyy-MM-dd_HH-mm-ss-fff")))
        If IO.File.Exists(temp) Then IO.File.Delete(temp)
        Return temp
    End Function

    Private Sub Compactar(ByVal arq_zip As String, ByVal arq_conteudo As String)
        Dim zip As New clsZIP
        zip.Abre(arq_zip, enuModoAberturaZip.ZipGrava)

        Try
            ' The zip gets a single entry, which is what Descompactar later requires.
            zip.Adiciona(arq_conteudo, "", -1)
        Finally
            zip.Fecha()
        End Try
    End Sub

    Private Sub Descompactar(ByVal arq_zip As String, ByVal destino As String)
        Dim zip As New clsZIP
        zip.Abre(arq_zip, enuModoAberturaZip.ZipLeitura)

        Try
            Dim lst As String() = zip.Lista()
            ' An empty archive and an archive with several entries are both rejected.
            If lst.Length <> 1 Then
                Throw New Exception("Arquivo compactado deve conter exatamente um arquivo")
            End If

            zip.Extrai(lst(0), destino)
        Finally
            zip.Fecha()
        End Try
    End Sub

End Class
