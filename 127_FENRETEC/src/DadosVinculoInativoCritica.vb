''' <summary>
''' Validates inactive employment-link records and returns one Critica, tagged with the file name
''' DadosVinculoInativo.txt, for each missing or oversized field. The shared method first splits
''' each Matricula into a base number and a two-character suffix, which serve only to label the
''' messages. It then runs five independent checks on Matricula, CPF, the validity date,
''' NomeCargoOrigem and EspecificacaoVinculo. Entries from all records are collected into one list
''' for the caller.
''' </summary>
Public Class DadosVinculoInativoCritica

    ''' <summary>
    ''' A failed check does not stop the loop, so one record can add up to five entries. An empty or
    ''' fully valid list returns an empty result, and a Nothing pList makes the For Each throw.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of DadosVinculoInativo)) As List(Of Critica.Critica)

        Dim lstRetorno As New List(Of Critica.Critica)

        ' Shared by all iterations but reassigned in both branches at the top of each pass, so
        ' every message names the current record.
        Dim mv_strVRF_MATR As String
        Dim mv_strVRF_TPVN As String

        For Each mv_objDados As DadosVinculoInativo In pList

            If Len(mv_objDados.Matricula) >= 2 Then
                ' For "12345601" this keeps all but the last two characters, "123456".
                mv_strVRF_MATR = Mid(mv_objDados.Matricula, 1, Len(mv_objDados.Matricula) - 2)
                ' Mid starts at Len - 1 and requests Len characters, clipped at the string's end,
                ' so this yields the last two, "01" above. A two-character value gives an empty
                ' base and the whole value here.
                mv_strVRF_TPVN = Mid(mv_objDados.Matricula, Len(mv_objDados.Matricula) - 1, Len(mv_objDados.Matricula))
            Else
                ' Len returns 0 for Nothing, so a null or one-character Matricula skips Mid and is
                ' shown whole with an empty suffix.
                mv_strVRF_MATR = mv_objDados.Matricula
                mv_strVRF_TPVN = ""
            End If

            'CRÍTICA
            'Caso o preenchimento do campo mv_objDados.Matricula esteja inválido
            If String.IsNullOrWhiteSpace(mv_objDados.Matricula) Then
                ' Blank values are caught before the length test, which measures the untrimmed
                ' text, so surrounding spaces count toward the 16-position limit.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Número da Matrícula Inválida, Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.Matricula.Length > 16 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Número da Matrícula informada maior que o número permitido (16 posições), Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If


            'CRÍTICA
            'Caso o preenchimento do campo CPF não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.CPF) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Número do CPF não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.CPF.Length > 11 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Número do CPF informado maior que o número permitido (11 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo Data de Vigência do Vínculo esteja inválido e não preenchido/cadastrado
            If mv_objDados.DataVigenciaVinculo <= #12:00:00 AM# Then

                ' #12:00:00 AM# is the Visual Basic literal for midnight of 1/1/0001, the smallest
                ' Date value, so this branch fires only when the date was left at its default; any
                ' real date passes.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Data de Início de Vigência da Situação do Vínculo inválido para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)

            End If

            'CRÍTICA
            'Caso o preenchimento do campo NomeCargoOrigem não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.NomeCargoOrigem) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Nome do Cargo de Origem inválido para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.NomeCargoOrigem.Trim() = "" Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Nome do Cargo de Origem não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.NomeCargoOrigem.Length > 100 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Nome do Cargo de Origem informado maior que o número permitido (100 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo EspecificacaoVinculo não esteja preenchido/cadastrado
            If String.IsNullOrWhiteSpace(mv_objDados.EspecificacaoVinculo) Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Especificação do Vínculo não informado para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            ElseIf mv_objDados.EspecificacaoVinculo.ToString().Length > 2 Then
                ' ToString leaves a string unchanged, so this is the plain length: "1" and "01"
                ' pass, "001" is reported.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "DadosVinculoInativo.txt"
                oCritica.Mensagem = "Especificação do Vínculo informado maior que o número permitido (02 posições), para a Matrícula/Contrato " & mv_strVRF_MATR & "/" & mv_strVRF_TPVN & ".Campo Obrigatório."
                lstRetorno.Add(oCritica)
            End If

        Next

        Return lstRetorno

    End Function

End Class
