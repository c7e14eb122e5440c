' Checks each ArquivoFisico record and gathers every problem found as a Critica tagged with the
' file name ArquivoFisico.txt, without stopping at the first error. Each record runs through four
' independent checks: a file name that is present and at most 100 characters, content that is
' present, a size of at most 5 MB read from the file path, and an allowed extension. One record
' can therefore yield several criticas. Each message names the document type, number and year so
' the user can find the record.
Imports FENRETEC.Layout
Imports System.IO

Public Class ArquivoFisicoCritica

    ''' <summary>
    ''' Returns an empty list when every record passes or pList is empty, and the caller decides
    ''' what to do with the messages.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of ArquivoFisico)) As List(Of Critica.Critica)
        Dim ListCritica As New List(Of Critica.Critica)
        For Each item In pList
            ' A missing name and an over-long name exclude each other, so a record gets at most
            ' one name message.
            If String.IsNullOrWhiteSpace(item.nomeArquivo) Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoFisico.txt"
                Critica.Mensagem = "Nome do Arquivo inválido ou não informado, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & item.NrDocumentoLegal & "/" & item.DtAnoDocumentoLegal & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            ElseIf item.nomeArquivo.Length > 100 Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoFisico.txt"
                Critica.Mensagem = "Nome do Arquivo informado deve possuir no máximo 100 caracteres, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & item.NrDocumentoLegal & "/" & item.DtAnoDocumentoLegal & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            End If

            If String.IsNullOrWhiteSpace(item.BytesArquivo) Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoFisico.txt"
                Critica.Mensagem = "Arquivo inválido ou não informado, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & item.NrDocumentoLegal & "/" & item.DtAnoDocumentoLegal & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            End If

            ' 5242880 bytes is 5 × 1024 × 1024, the 5 MB limit named in the message, and a file of
            ' exactly 5242880 bytes still passes.
            If clsBO_ControleTexto.ObterTamanhoArquivo(item.CaminhoArquivo) > 5242880D Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoFisico.txt"
                Critica.Mensagem = "O Arquivo não pode ter mais de 5Mb. Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & item.NrDocumentoLegal & "/" & item.DtAnoDocumentoLegal & "."
                ListCritica.Add(Critica)
            End If

            ' Skipped when the name is missing, so a record without a name gets only the
            ' missing-name message and not an extension message as well.
            If Not String.IsNullOrWhiteSpace(item.nomeArquivo) Then
                ' Uppercasing makes the match case-insensitive: "Lei.Pdf" yields ".PDF" and
                ' passes, while a name with no extension yields "" and is rejected.
                If Path.GetExtension(item.nomeArquivo).ToUpper() <> ".TXT" And
                   Path.GetExtension(item.nomeArquivo).ToUpper() <> ".RTF" And
                   Path.GetExtension(item.nomeArquivo).ToUpper() <> ".DOC" And
                   Path.GetExtension(item.nomeArquivo).ToUpper() <> ".DOCX" And
                   Path.GetExtension(item.nomeArquivo).ToUpper() <> ".HTM" And
                   Path.GetExtension(item.nomeArquivo).ToUpper() <> ".HTML" And
                   Path.GetExtension(item.nomeArquivo).ToUpper() <> ".PDF" Then
                    Dim Critica As New Critica.Critica
                    Critica.Arquivo = "ArquivoFisico.txt"
                    Critica.Mensagem = "Arquivo inválido. As extensões de arquivo aceitas são: txt, rtf, doc, docx, htm, html e pdf. Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & item.NrDocumentoLegal & "/" & item.DtAnoDocumentoLegal & "."
                    ListCritica.Add(Critica)
                End If
            End If

        Next
        Return ListCritica

    End Function

End Class
