' Checks each ArquivoTexto record and gathers one Critica per failed rule, tagged
' ArquivoTexto.txt. For the messages it first splits the legal text number into a number part and
' a four-character year. It then checks text type, text number, file name and nature
' independently, so a record can collect several messages. Within each field, the missing case and
' the too-long case exclude each other.
Imports FENRETEC.Layout

Public Class ArquivoTextoCritica

    Public Shared Function ObterCriticas(pList As List(Of ArquivoTexto)) As List(Of Critica.Critica)
        Dim ListCritica As New List(Of Critica.Critica)
        ' Both are reassigned on every branch at the top of each pass, so no value leaks from one
        ' record to the next.
        Dim lstTIpoDocumento As String
        Dim lstNumAno As String
        For Each item In pList

            ' The last four characters are taken as the year and the rest as the number, so
            ' "1232023" gives "123" and "2023". Mid with a length past the end simply returns the
            ' remainder. Len of Nothing is 0, so a missing number takes the Else branch.
            If Len(item.numeroTextoJuridico) >= 4 Then
                lstTIpoDocumento = Mid(item.numeroTextoJuridico, 1, Len(item.numeroTextoJuridico) - 4)
                lstNumAno = Mid(item.numeroTextoJuridico, Len(item.numeroTextoJuridico) - 3, Len(item.numeroTextoJuridico))
            Else
                ' Short values are shown whole as the number with an empty year, so "12" prints as
                ' "12/".
                lstTIpoDocumento = item.numeroTextoJuridico
                lstNumAno = ""
            End If

            ' The length test runs first, so the missing-value message only appears when the text
            ' form has at most two characters.
            If item.tipoTextoJuridico.ToString.Length > 2 Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Tipo do Texto Jurídico informado deve possuir no máximo 02 caracteres, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            ElseIf item.tipoTextoJuridico = Nothing Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Tipo do Texto Jurídico Inválido ou não informado, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            End If


            ' Blank values fail here, but the split above has already run on them, so the message
            ' shows the raw value followed by "/".
            If String.IsNullOrWhiteSpace(item.numeroTextoJuridico) Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Número do Texto Jurídico Inválido, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            ElseIf item.numeroTextoJuridico.Length > 16 Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Número do Texto Jurídico informado deve possior no máximo 16 caracteres, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            End If

            If String.IsNullOrWhiteSpace(item.nomeArquivo) Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Nome do Arquivo Inválido ou não informado, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            ElseIf item.nomeArquivo.Length > 100 Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Nome do Arquivo informado deve possuir no máximo 100 caracteres, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            End If

            ' Nature follows the same rule as the text type: it is required and may have at most
            ' two characters. Calling ToString on a string value returns the same text.
            If String.IsNullOrWhiteSpace(item.naturezaArquivoTexto) Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Natureza do Arquivo Texto Inválido, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            ElseIf item.naturezaArquivoTexto.ToString.Length > 2 Then
                Dim Critica As New Critica.Critica
                Critica.Arquivo = "ArquivoTexto.txt"
                Critica.Mensagem = "Natureza do Arquivo Texto informado deve possuir no máximo 02 caracteres, Tipo do Documento " & String.Format(item.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & lstTIpoDocumento & "/" & lstNumAno & ". Campo Obrigatório."
                ListCritica.Add(Critica)
            End If

        Next
        Return ListCritica
    End Function


End Class
