''' <summary>
''' Validates pensioner employment-link records and returns one Critica, tagged
''' DadosVinculoPensionista.txt, for each missing or oversized field. It follows the same pattern as
''' the inactive-link checks. Each Matricula is split into a base number and a two-character suffix
''' that label every message. Six independent checks then run on Matricula, CPF, the validity date,
''' EspecificacaoVinculo, CPFInstPensao and NomeInstPensao, and all entries from all records are
''' gathered into a single list.
''' </summary>
Public Class DadosVinculoPensionistaCritica

    ''' <summary>
    ''' A failed check does not end the record or the loop, so each record can contribute up to six
    ''' entries. An empty or fully valid list yields an empty result, and pList must not be Nothing
    ''' because For Each would throw.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of DadosVinculoPensionista)) As List(Of Critica.Critica)

        Dim lstRetorno As New List(Of Critica.Critica)

        ' Reassigned in both branches at the start of each pass, so a message does not carry the
        ' previous record's label.
        Dim mv_strVRF_MATR As String
        Dim mv_strVRF_TPVN As String


        For Each mv_objDados As DadosVinculoPensionista In pList

            If Len(mv_objDados.Matricula) >= 2 Then
                ' Keeps all but the last two characters; for "98765402" this is "987654".
                mv_strVRF_MATR = Mid(mv_objDados.Matricula, 1, Len(mv_objDados.Matricula) - 2)
                ' Starting at Len - 1 with a length of Len, Mid clips at the string's end and
                ' returns the last two characters, "02" in the example. Exactly two characters
                ' give an empty base and the whole value as suffix.
                mv_strVRF_TPVN = Mid(mv_objDados.Matricula, Len(mv_objDados.Matricula) - 1, Len(mv_objDados.Matricula))
            Else
                ' Because Len of Nothing is 0, a null or single-character Matricula reaches this
                ' branch without calling Mid and is printed whole with an empty suffix.
                mv_strVRF_MATR = mv_objDados.Matricula
                mv_strVRF_TPVN = ""
            End If

            'CRÍTICA
            'Caso o preenchimento do campo mv_objDados.Matricula esteja inválido
            If String.IsNullOrWhiteSpace(mv_objDados.Matricula) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Número da Matrícula Inválida, Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.Matricula.Length > 16 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Número da Matrícula informada maior que o número permitido (16 posições), Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If


            'CRÍTICA
            'Caso o preenchimento do campo CPF não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.CPF) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Número do CPF não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.CPF.Length > 11 Then
                ' Only length is tested here: a CPF of up to 11 characters passes whatever it
                ' contains.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Número do CPF informado maior que o número permitido (11 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo Data de Vigência do Vínculo esteja inválido e não preenchido/cadastrado
            If mv_objDados.DataVigenciaVinculo <= #12:00:00 AM# Then

                ' #12:00:00 AM# denotes midnight of 1/1/0001, the lowest Date value, so only a
                ' date left at its default is reported.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Data de Início de Vigência da Situação do Vínculo inválido para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)

            End If

            'CRÍTICA
            'Caso o preenchimento do campo EspecificacaoVinculo não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.EspecificacaoVinculo) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Especificação do Vínculo não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.EspecificacaoVinculo.ToString().Length > 2 Then
                ' ToString on a string returns the same text, so up to two characters are
                ' accepted: "03" passes, "103" is reported.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Especificação do Vínculo informado maior que o número permitido (02 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo CPFInstPensao não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.CPFInstPensao) Then
                ' This pair applies the same blank and 11-position rules as the CPF check above,
                ' this time to CPFInstPensao.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Número do CPF Instituidor de Pensão não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.CPFInstPensao.Length > 11 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Número do CPF Instituidor de Pensão informado maior que o número permitido (11 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo NomeInstPensao não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.NomeInstPensao) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Nome Instituidor de Pensão não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.NomeInstPensao.Trim() = "" Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Nome Instituidor de Pensão não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.NomeInstPensao.Length > 100 Then
                ' The 100-position limit counts the untrimmed text, so leading or trailing spaces
                ' add to the length.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoPensionista.txt"
                oCritica.Mensagem = "Nome Instituidor de Pensão informado maior que o número permitido (100 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

        Next

        ' Entries appear in record order and, within a record, in the order the checks run.
        Return lstRetorno

    End Function


End Class
