''' <summary>
''' Checks each row of the vacancy table for QuadroVagas.txt. Every message names the cargo by
''' CodigoCargo.
''' </summary>
Public Class QuadroVagasCritica

    Public Shared Function ObterCriticas(pList As List(Of QuadroVagas)) As List(Of Critica.Critica)

        Dim lstRetorno As New List(Of Critica.Critica)

        ' tipoCargo codes exempt from the occupied-vacancies requirement below.
        Dim intTiposQFaltantes() As Integer = {1, 2, 3, 4}
        ' tipoCargo codes exempt from the requirement for a quantity fixed by law.
        Dim tipoDeCargosQFixadosEmLei() As Integer = {1, 2, 3}
        For Each mv_objQuadroVagas As QuadroVagas In pList


            'CRÍTICA
            'Caso o preenchimento do campo DataInicioVigenciaCargo não esteja preenchido/cadastrado
            If Not IsDate(mv_objQuadroVagas.DataInicioVigenciaCargo) Then
                ' IsDate returns False both for Nothing and for text that is not a date, so both
                ' cases raise this message.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "QuadroVagas.txt"
                oCritica.Mensagem = "Data de início da vigência (Data de Criação) não está preenchidopara o cargo " & mv_objQuadroVagas.CodigoCargo & ". Informação é obrigatória "
                lstRetorno.Add(oCritica)
            End If


            'CRÍTICA
            'Caso o preenchimento do campo tipoQuadro não esteja preenchido/cadastrado
            If mv_objQuadroVagas.tipoQuadro <= 0 And mv_objQuadroVagas.tipoCargo <= 4 Then
                ' Raised only when tipoCargo is 4 or less. Higher codes need no tipoQuadro.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "QuadroVagas.txt"
                oCritica.Mensagem = "Tipo do quadro não preenchido para o cargo " & mv_objQuadroVagas.CodigoCargo & ". Informação é obrigatória  "
                lstRetorno.Add(oCritica)
            End If


            'CRÍTICA
            'Caso o preenchimento do campo quantidadeFixadaLei não esteja preenchido/cadastrado e não for o tipo de careo diferente de Eletivo 1, Vitaciocio 2 Temp 3
            If mv_objQuadroVagas.quantidadeFixadaLei <= 0 And Not tipoDeCargosQFixadosEmLei.Contains(mv_objQuadroVagas.tipoCargo) Then
                ' A zero or negative quantity counts as not filled, unless tipoCargo is 1, 2 or 3.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "QuadroVagas.txt"
                oCritica.Mensagem = "Quantidade de vagas fixadas em lei não preenchida para o cargo " & mv_objQuadroVagas.CodigoCargo & ". Informação é obrigatória "
                lstRetorno.Add(oCritica)
            End If


            'CRÍTICA
            'Caso o preenchimento do campo quantidadedeVagasOcupadas não esteja preenchido/cadastrado e o tipo do cargo não seja de 1 a 4
            If mv_objQuadroVagas.quantidadedeVagasOcupadas <= 0 And Not intTiposQFaltantes.Contains(mv_objQuadroVagas.tipoCargo) Then
                ' Only a tipoCargo outside 1 to 4 must have at least one occupied vacancy.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "QuadroVagas.txt"
                oCritica.Mensagem = "Quantidade de vagas fixadas em lei não preenchida para o cargo " & mv_objQuadroVagas.CodigoCargo & ". Informação é obrigatória "
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo quantidadedeVagasOcupadas maior que o permitido
            If mv_objQuadroVagas.quantidadedeVagasOcupadas.ToString().Length > 8 Then
                ' The limit counts the characters of the number's text: 123456789 has nine and is
                ' flagged. A minus sign also counts.
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "QuadroVagas.txt"
                oCritica.Mensagem = "Quantidade de Vagas Ocupadas informada maior que o número permitido (8 posições) " & mv_objQuadroVagas.quantidadedeVagasOcupadas & " para o cargo " & mv_objQuadroVagas.CodigoCargo & "."
                lstRetorno.Add(oCritica)
            End If

            'CRÍTICA
            'Caso o preenchimento do campo quantidadeFixadaLei maior que o permitido
            If mv_objQuadroVagas.quantidadeFixadaLei.ToString().Length > 8 Then
                Dim oCritica As New FENRETEC.Critica.Critica
                oCritica.Arquivo = "QuadroVagas.txt"
                oCritica.Mensagem = "Quantidade de Vagas Orçadas informada é maior que o número permitido (8 posições) " & mv_objQuadroVagas.quantidadeFixadaLei & " para o cargo " & mv_objQuadroVagas.CodigoCargo & "."
                lstRetorno.Add(oCritica)
            End If

        Next

        Return lstRetorno

    End Function

End Class
