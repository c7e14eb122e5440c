' Scans ResultadoConcurso items and returns one Critica for each field wider than the file allows,
' each tagged with ResultadoConcurso.txt. The two checks are independent, so an item can give
' zero, one or two entries, and an empty input gives an empty list.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports FENRETEC.Layout
Imports System.Xml.Serialization
Imports SU
Public Class ResultadoConcursoCritica

    Public Shared Function ObterCriticas(pList As List(Of ResultadoConcurso)) As List(Of Critica.Critica)

        Dim Lista As New List(Of Critica.Critica)

        Dim vAno, vNumConcurso As String

        For Each vItem In pList

            ' NumeroAnoConcurso is split for the message: the last four characters are the year
            ' and the rest is the number, so "122023" gives vAno "2023" and vNumConcurso "12".
            vAno = Mid(vItem.NumeroAnoConcurso, Len(vItem.NumeroAnoConcurso) - 3, 4)
            vNumConcurso = Mid(vItem.NumeroAnoConcurso, 1, Len(vItem.NumeroAnoConcurso) - 4)

            If vItem.numeroInscricao.ToString.Length > 16 Then

                Dim critica1 As New Critica.Critica


                critica1.Arquivo = "ResultadoConcurso.txt"
                critica1.Mensagem = "Número de Inscrição informado maior que o número permitido (16 posições) " & vItem.numeroInscricao & " para o " & IIf(vItem.TipoEdital = 1, "Concurso ", "Processo Seletivo ") & _
                    String.Format("{0} / {1}", vNumConcurso, vAno) & " Aprovado " & Trim(vItem.nomeAprovado)

                Lista.Add(critica1)
            End If


            ' The width is measured on the string form, so 999.9999 (eight characters) passes and
            ' 9999.9999 is reported.
            If vItem.notaFinalAprovado.ToString.Length > 8 Then

                Dim critica1 As New Critica.Critica

                critica1.Arquivo = "ResultadoConcurso.txt"
                critica1.Mensagem = "Nota Final do Aprovado informada " & vItem.notaFinalAprovado & " maior do que permitido no arquivo (999.9999) para o " & IIf(vItem.TipoEdital = 1, "Concurso ", "Processo Seletivo ") & _
                    String.Format("{0} / {1}", vNumConcurso, vAno) & " Aprovado " & Trim(vItem.nomeAprovado)

                Lista.Add(critica1)
            End If


        Next

        Return Lista

    End Function

End Class
