' Checks each TextoJuridico item and returns Critica messages tagged with TextoJuridico.txt. It
' examines tipoTextoJuridico, numeroTextoJuridico, naturezaTextoJuridico, descricaoEmenta and
' indicativoLeiOriginal in that order. Each field has its own If/ElseIf chain, so one field gives
' at most one message and one item at most five. Every message names the item by
' CdTipoDocumentoLegal and by the number/year pair split from numeroTextoJuridico.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports FENRETEC.Layout
Imports System.Xml.Serialization
Imports SU
Public Class TextoJuridicoCritica

    Public Shared Function ObterCriticas(pList As List(Of TextoJuridico)) As List(Of Critica.Critica)

        Dim Lista As New List(Of Critica.Critica)

        Dim vAno, vNumDocumentoLegal As String

        For Each vItem In pList

            ' numeroTextoJuridico ends with a four-character year, and everything before that is
            ' the document number. For "452021", vNumDocumentoLegal is "45", and vAno is "2021":
            ' it starts at position Len-3 with a length that runs past the end, so Mid returns the
            ' rest.
            vNumDocumentoLegal = Mid(vItem.numeroTextoJuridico, 1, Len(vItem.numeroTextoJuridico) - 4)
            vAno = Mid(vItem.numeroTextoJuridico, Len(vItem.numeroTextoJuridico) - 3, Len(vItem.numeroTextoJuridico))

          'tipo do texto juridico
            If String.IsNullOrWhiteSpace(vItem.tipoTextoJuridico) Then
                ' Blank type. The tests on tipoTextoJuridico run in this order: blank, more than
                ' two characters in string form, then zero. Only the first match is reported, so a
                ' blank value never also counts as zero.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                ' Every branch builds its message the same way: a prefix for the field, then the
                ' document type, then the number/year pair computed above.
                critica1.Mensagem = "Tipo do Texto Jurídico Inválido, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)

            ElseIf vItem.tipoTextoJuridico.ToString.Length > 2 Then
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Tipo do Texto Jurídico informado deve possuir no máximo 02 caracteres, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)

            ElseIf vItem.tipoTextoJuridico = 0 Then
                ' This branch is reached only for a non-blank value of at most two characters, and
                ' a value equal to 0 is treated as not informed.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Tipo do Texto Jurídico Inválido ou não informado, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            End If

          'número do texto juridico
            If String.IsNullOrWhiteSpace(vItem.numeroTextoJuridico) Then
                ' Blank number. The remaining field checks still run for this item, because each
                ' field has its own chain.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Número do Texto Jurídico Inválido, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            ElseIf vItem.numeroTextoJuridico.Length > 16 Then

                ' Up to 16 characters are accepted, year included, so "1234567890122021" passes
                ' and one more digit is reported.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Número do Texto Jurídico informado deve possuir no máximo 16 caracteres, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            End If

            'natureza do texto jurídico
            If String.IsNullOrWhiteSpace(vItem.naturezaTextoJuridico) Then
                ' naturezaTextoJuridico goes through the same sequence as the type above: blank,
                ' then two characters, then zero.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Natureza do Texto Jurídico Inválido, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            ElseIf vItem.naturezaTextoJuridico.ToString.Length > 2 Then
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Natureza do Texto Jurídico informado deve possuir no máximo 02 caracteres, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            ElseIf vItem.naturezaTextoJuridico = 0 Then
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Natureza do Texto Jurídico Inválido ou não informado, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            End If

            'descrição da ementa
            If String.IsNullOrWhiteSpace(vItem.descricaoEmenta) Then
                ' descricaoEmenta has no zero test, so any non-blank text of up to 255 characters
                ' passes.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Descrição da Ementa Inválida ou não informada, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            ElseIf vItem.descricaoEmenta.Length > 255 Then

                ' Text longer than 255 characters is reported once, with the same closing text as
                ' the blank case.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Descrição da Ementa informado deve possuir no máximo 255 caracteres, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            End If

            'indicativo de lei original
            If String.IsNullOrWhiteSpace(vItem.indicativoLeiOriginal) Then
                ' For indicativoLeiOriginal only presence and length are checked, so any single
                ' non-blank character passes even though the message asks for S or N.
                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Indicativo da Lei Original Inválido, deve ser informado (S/N), Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            ElseIf vItem.indicativoLeiOriginal.Length > 1 Then

                Dim critica1 As New Critica.Critica
                critica1.Arquivo = "TextoJuridico.txt"
                critica1.Mensagem = "Indicativo da Lei Original informado deve possuir no máximo 01 caracter, Tipo do Documento " & String.Format(vItem.CdTipoDocumentoLegal) & _
                                             ", Número/Ano Documento Legal " & vNumDocumentoLegal & "/" & vAno & ". Campo Obrigatório."
                Lista.Add(critica1)
            End If

        Next

        ' The list is empty when every item passes or pList is empty. Messages come in item order,
        ' then in field order within each item.
        Return Lista

    End Function

End Class
