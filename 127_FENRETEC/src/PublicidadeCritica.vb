''' <summary>
''' Validates publication records for legal documents and returns one Critica, tagged
''' Publicidade.txt, per failed rule. For each record the shared method splits numeroTextoJuridico
''' into a leading part and its last four characters to label the messages, which also carry
''' CdTipoDocumentoLegal. It then checks the text type, the document number, the publication date
''' against the competence date, and the communication medium. Checks are independent, so one record
''' can yield several entries, and all records feed one returned list.
''' </summary>
Public Class PublicidadeCritica

    ''' <summary>
    ''' An empty pList returns an empty list; a Nothing pList makes the For Each throw.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of Publicidade)) As List(Of Critica.Critica)

        Dim lstRetorno As New List(Of Critica.Critica)

        Dim mv_strVRF_NMED As String
        Dim mv_strVRF_AMED As String

        For Each mv_objPublicidade As Publicidade In pList


            ' Values shorter than four characters are shown whole with an empty second part; this
            ' includes Nothing, since Len returns 0.
            If Len(mv_objPublicidade.numeroTextoJuridico) >= 4 Then
                ' For "1232023" (length 7) this takes the first three characters, "123"; a
                ' four-character value leaves it empty.
                mv_strVRF_NMED = Mid(mv_objPublicidade.numeroTextoJuridico, 1, Len(mv_objPublicidade.numeroTextoJuridico) - 4)
                ' Mid starts at Len - 3 and asks for Len characters, clipped at the end, so it
                ' returns the last four: "2023" above.
                mv_strVRF_AMED = Mid(mv_objPublicidade.numeroTextoJuridico, Len(mv_objPublicidade.numeroTextoJuridico) - 3, Len(mv_objPublicidade.numeroTextoJuridico))
            Else
                mv_strVRF_NMED = mv_objPublicidade.numeroTextoJuridico
                mv_strVRF_AMED = ""
            End If

            'CRÍTICA
            'Caso o preenchimento do campo tipoTextoJuridico esteja inválido
            If String.IsNullOrWhiteSpace(mv_objPublicidade.tipoTextoJuridico) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Tipo do Texto Jurídico Inválido, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            Else
                ' Select Case True runs only the first case whose condition holds, so an over-long
                ' value gets the length message and is not also range-checked.
                Select Case True

                    Case mv_objPublicidade.tipoTextoJuridico.ToString().Length > 2
                        Dim oCritica As New FENRETEC.Critica.Critica
                        oCritica.Arquivo = "Publicidade.txt"
                        oCritica.Mensagem = "Tipo do Texto Jurídico informado deve possuir no máximo 02 caracteres, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                        lstRetorno.Add(oCritica)
                    ' The type is compared as a number: 1 through 12 pass, while "0" or "13" is
                    ' reported.
                    Case mv_objPublicidade.tipoTextoJuridico <= 0 Or mv_objPublicidade.tipoTextoJuridico > 12
                        Dim oCritica As New FENRETEC.Critica.Critica
                        oCritica.Arquivo = "Publicidade.txt"
                        oCritica.Mensagem = "Tipo do Texto Jurídico Inválido ou não informado, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                        lstRetorno.Add(oCritica)
                End Select

            End If


            'CRÍTICA
            'Caso o preenchimento do campo tipoTextoJuridico esteja inválido
            If String.IsNullOrWhiteSpace(mv_objPublicidade.tipoTextoJuridico) Then
                ' These checks repeat the blank and length tests of the block above, so a blank or
                ' over-long type is listed in two entries.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Tipo do Texto Jurídico Inválido, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            Else
                Select Case True

                    Case mv_objPublicidade.tipoTextoJuridico.ToString().Length > 2
                        Dim oCritica As New FENRETEC.Critica.Critica
                        oCritica.Arquivo = "Publicidade.txt"
                        oCritica.Mensagem = "Tipo do Texto Jurídico informado deve possuir no máximo 02 caracteres, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                        lstRetorno.Add(oCritica)

                End Select
            End If

            'CRÍTICA
            'Caso o preenchimento do campo numeroTextoJuridico esteja inválido
            If String.IsNullOrWhiteSpace(mv_objPublicidade.numeroTextoJuridico) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Número do Texto Jurídico Inválido, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objPublicidade.numeroTextoJuridico.Length > 16 Then
                ' The 16-character limit applies to the full value, before it is split for the
                ' label.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Número do Texto Jurídico informado deve possuir no máximo 16 caracteres, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If


            'CRÍTICA
            'Caso o preenchimento do campo dataPublicacao esteja inválido
            If mv_objPublicidade.dataPublicacao <= #12:00:00 AM# Then
                ' #12:00:00 AM# is midnight of 1/1/0001, the smallest Date, so this fires only for
                ' a date left unset. The competence comparison below runs only when this check
                ' passes.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Data da Publicação Inválido, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf (mv_objPublicidade.dataPublicacao > mv_objPublicidade.dataCompetencia) Then
                ' A publication date equal to dataCompetencia passes, while one later than it is
                ' reported. Both dates are printed in dd/MM/yyyy form.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Data da Publicação " & Format(mv_objPublicidade.dataPublicacao, "dd/MM/yyyy") & " deve ser menor ou igual a competência atual " & Format(mv_objPublicidade.dataCompetencia, "dd/MM/yyyy") & ", Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo tipoMeioComunicacao esteja inválido
            If String.IsNullOrWhiteSpace(mv_objPublicidade.tipoMeioComunicacao) Then
                ' Blank values are caught first, so the numeric comparisons below are reached only
                ' with non-blank text.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Tipo do Meio de Comunicação (Publicação) Inválido, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objPublicidade.tipoMeioComunicacao = 0 Then
                ' "0" gets a 'must be informed' message, and values above 12, such as "13", get an
                ' 'invalid' one. The remaining values, 1 through 12 among them, pass.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Tipo do Meio de Comunicação (Publicação) deve ser informado, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objPublicidade.tipoMeioComunicacao > 12 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "Publicidade.txt"
                oCritica.Mensagem = "Tipo do Meio de Comunicação (Publicação) informado é inválido, Tipo do Documento " & String.Format(mv_objPublicidade.CdTipoDocumentoLegal) & ", Número/Ano Documento Legal " & mv_strVRF_NMED & "/" & mv_strVRF_AMED & ". Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

        Next

        ' Entries are in record order and, within a record, in the order the checks appear.
        Return lstRetorno

    End Function

End Class
