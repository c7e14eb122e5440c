Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase



#Region "Funções..."
    'Raça/Cor
    Private Function zzzConsultaRacaCor(parValue As String) As Short
        'Consulta padrões...
        Select Case UCase(parValue)
            ' The text is upper-cased but not trimmed, so surrounding spaces or a different
            ' spelling fall through to -1. Valid codes include 0 (INDÍGENA), so callers must test
            ' for -1, not for zero.
            Case "AMARELA"
                zzzConsultaRacaCor = 6
            Case "BRANCA"
                zzzConsultaRacaCor = 2
            Case "INDÍGENA"
                zzzConsultaRacaCor = 0
            Case "PARDA"
                zzzConsultaRacaCor = 8
            Case "NEGRA"
                zzzConsultaRacaCor = 4
            Case "NÃO INFORMADO"
                zzzConsultaRacaCor = 9
            Case Else
                zzzConsultaRacaCor = -1
        End Select
    End Function

    'Tipo de Deficiência
    Private Function zzzConsultaTipoDeficiencia(parValue As String) As Short
        'Consulta padrões...
        Select Case UCase(parValue)
            ' Only the exact upper-cased names map to 1 through 8, including the accent in FÍSICO
            ' and the masculine forms such as AUDITIVO. Anything else, empty text included, yields
            ' -1.
            Case "VISUAL"
                zzzConsultaTipoDeficiencia = 1
            Case "AUDITIVO"
                zzzConsultaTipoDeficiencia = 2
            Case "FÍSICO"
                zzzConsultaTipoDeficiencia = 3
            Case "MENTAL"
                zzzConsultaTipoDeficiencia = 4
            Case "OUTROS"
                zzzConsultaTipoDeficiencia = 5
            Case "REABILITADO"
                zzzConsultaTipoDeficiencia = 6
            Case "MOBILIDADE REDUZIDA"
                zzzConsultaTipoDeficiencia = 7
            Case "INTELECTUAL"
                zzzConsultaTipoDeficiencia = 8
            Case Else
                zzzConsultaTipoDeficiencia = -1
        End Select
    End Function

    'Consulta de Unidade da Federação 
    Private Function zzzConsultaUF(parUF As String) As String
        ' Returns a single string that is one of three things: a UF code (picked from the list or
        ' confirmed by zzzValidaDescricao), a Portuguese message when nothing usable was found, or
        ' "" when the query could not be run. Callers can tell these apart only by the content.
        Dim wdbQuery As String
        Dim wdbRecordSet As VBLibrary.DAORecordset

        Dim wDescricaoTemp As String
        'Inicializando variáveis
        wdbQuery = "SELECT * FROM UnidadeFederacao"
        wDescricaoTemp = ""
        zzzConsultaUF = ""

        'Verifica se existe UF cadastrado
        wdbQuery = wdbQuery & " WHERE UPPER(sgUF) = " & """" & supDuplicaAspas(UCase(Trim(parUF))) & """"

        ' The input is trimmed and upper-cased to match UPPER(sgUF), so case and surrounding
        ' spaces don't affect the match. If the recordset can't be created the function exits with
        ' "", which means a failed query, not a missing UF.
        If Not supCreateRecordset(wdbQuery, 0, Nothing,
                              glbDataBaseODBC, TipoRecordset.Forward_Only,
                              glbPlataforma, wdbRecordSet) Then Exit Function
        'abre o recordset
        With wdbRecordSet
            'verifica se as tabela tem dados
            'e diferente de nulo

            'Se não existe
            If .EOF Then
                zzzConsultaUF = "Unidade da Federação não cadastrada."
            Else
                'vou varrer a tabela
                If Not wdbRecordSet.EOF Then
                    'se achou mais de um
                    If wdbRecordSet.RecordCount > 1 Then

                        'Limpa as variáveis de controle de filtro de colunas
                        glbParametro = ""
                        ' The filter globals are cleared here so that a value left by an earlier
                        ' lookup, such as the level code set by the course search, is not still
                        ' present when the list opens.
                        glbParametro1 = ""
                        'Monta sql com filtro de pesquisa 
                        wdbQuery = "SELECT UF.cdUF, UF.sgUF, P.cdPais, P.nmPais "
                        ' The join adds the country name to the selection list, so the user can
                        ' tell apart states that share the same abbreviation.
                        wdbQuery = wdbQuery & " FROM UnidadeFederacao UF"
                        wdbQuery = wdbQuery & " INNER JOIN Pais P ON (P.cdPais = UF.cdPais)"
                        wdbQuery = wdbQuery & " Where UPPER(UF.sgUF) = " & """" & supDuplicaAspas(UCase(Trim(parUF))) & """"

                        Call zzzConsultaTabela("UF", "", wdbQuery)

                        'Vê se não tem nada dentro do codigo de selecao 
                        If IsNull(glbItemSelect) Then
                            ' glbItemSelect is read right after zzzConsultaTabela returns. When it
                            ' is null nothing was chosen, and the caller gets this prompt instead
                            ' of a code.
                            zzzConsultaUF = "Selecione a Unidade da Federação"
                        Else
                            'Retorna o codigo selecionado
                            zzzConsultaUF = glbItemSelect
                        End If
                    Else
                        'Monta sql com Pais de Origem
                        wdbQuery = "SELECT UF.cdUF, UF.sgUF, P.cdPais, P.nmPais  "
                        wdbQuery = wdbQuery & " FROM UnidadeFederacao UF"
                        wdbQuery = wdbQuery & " INNER JOIN Pais P ON (P.cdPais = UF.cdPais)"
                        ' The codes from the single row are concatenated without quotes, so cdPais
                        ' and cdUF must be numeric. Both are used so the check targets exactly the
                        ' row that was found.
                        wdbQuery = wdbQuery & " Where UF.cdPais = " & .Fields("cdPais").Value
                        wdbQuery = wdbQuery & " and UF.cdUF = " & .Fields("cdUF").Value

                        ' The column list passed to zzzValidaDescricao is separated by '@'. An
                        ' empty result is turned into the not-registered message below.
                        wDescricaoTemp = zzzValidaDescricao(Trim(parUF), "UnidadeFederacao", "sgUF", "cdUF@sgUF@cdPais@nmPais", "", wdbQuery, "", False)

                        If wDescricaoTemp = "" Then
                            zzzConsultaUF = "Unidade da Federação não cadastrada"
                        Else
                            zzzConsultaUF = wDescricaoTemp
                        End If
                    End If
                End If
                .Close()
            End If
        End With
    End Function

    'Consulta Estado Civil
    Private Function zzzConsultaEstadoCivil(parEstadoCivil As String) As String
        Dim wdbQuery As String
        Dim wdbRecordSet As VBLibrary.DAORecordset

        Dim wDescricaoTemp As String
        'Inicializando variáveis
        wdbQuery = "SELECT * FROM EstadoCivil"
        wDescricaoTemp = ""
        zzzConsultaEstadoCivil = ""

        'Verifica se existe Estado Civil cadastrado
        wdbQuery = wdbQuery & " WHERE UPPER(dsEstadoCivil) = " & """" & supDuplicaAspas(UCase(Trim(parEstadoCivil))) & """"

        ' As in zzzConsultaUF, "" from this function means the query could not be run. The message
        ' strings and the selected code share the same return value.
        If Not supCreateRecordset(wdbQuery, 0, Nothing,
                              glbDataBaseODBC, TipoRecordset.Forward_Only,
                              glbPlataforma, wdbRecordSet) Then Exit Function
        'abre o recordset
        With wdbRecordSet
            'verifica se as tabela tem dados
            'e diferente de nulo

            'Se não existe
            If .EOF Then
                zzzConsultaEstadoCivil = "Estado Civil não cadastrado."
            Else
                'vou varrer a tabela
                If Not wdbRecordSet.EOF Then
                    'se achou mais de um
                    If wdbRecordSet.RecordCount > 1 Then

                        'Limpa as variáveis de controle de filtro de colunas
                        glbParametro = ""
                        glbParametro1 = ""
                        'Monta sql com filtro de pesquisa 
                        wdbQuery = "SELECT * "
                        wdbQuery = wdbQuery & " FROM EstadoCivil"
                        wdbQuery = wdbQuery & " Where UPPER(dsEstadoCivil) = " & """" & supDuplicaAspas(UCase(Trim(parEstadoCivil))) & """"

                        ' A description that matches several rows is resolved by the user's choice
                        ' in the list, not by taking the first row.
                        Call zzzConsultaTabela("EstadoCivil", "", wdbQuery)

                        'Vê se não tem nada dentro do codigo de selecao 
                        If IsNull(glbItemSelect) Then
                            zzzConsultaEstadoCivil = "Estado Civil deve ser selecionado."
                        Else
                            'Retorna o codigo selecionado
                            zzzConsultaEstadoCivil = glbItemSelect
                        End If
                    Else
                        'Monta sql com o código encontrado
                        wdbQuery = "SELECT * "
                        wdbQuery = wdbQuery & " FROM EstadoCivil"
                        ' The single match is re-queried by its cdEstadoCivil, appended without
                        ' quotes, so the code must be numeric.
                        wdbQuery = wdbQuery & " Where cdEstadoCivil = " & .Fields("cdEstadoCivil").Value

                        wDescricaoTemp = zzzValidaDescricao(Trim(parEstadoCivil), "EstadoCivil", "dsEstadoCivil", "cdEstadoCivil@dsEstadoCivil", "", wdbQuery, "", False)

                        If wDescricaoTemp = "" Then
                            zzzConsultaEstadoCivil = "Estado Civil não cadastrado."
                        Else
                            zzzConsultaEstadoCivil = wDescricaoTemp
                        End If
                    End If
                End If
                .Close()
            End If
        End With
    End Function

    'Consulta Nacionalidade
    Private Function zzzConsultaNacionalidade(parNacionalidade As String) As String
        Dim wdbQuery As String
        Dim wdbRecordSet As VBLibrary.DAORecordset

        Dim wDescricaoTemp As String
        'Inicializando variáveis
        wdbQuery = "SELECT * FROM Nacionalidade"
        wDescricaoTemp = ""
        zzzConsultaNacionalidade = ""

        'Verifica se existe Nacionalidade cadastrada
        wdbQuery = wdbQuery & " WHERE UPPER(dsNacionalidade) = " & """" & supDuplicaAspas(UCase(Trim(parNacionalidade))) & """"

        ' As with the other lookups, "" means the recordset could not be created, while a
        ' registered or missing nationality always produces a non-empty string.
        If Not supCreateRecordset(wdbQuery, 0, Nothing,
                              glbDataBaseODBC, TipoRecordset.Forward_Only,
                              glbPlataforma, wdbRecordSet) Then Exit Function
        'abre o recordset
        With wdbRecordSet
            'verifica se as tabela tem dados
            'e diferente de nulo

            'Se não existe
            If .EOF Then
                zzzConsultaNacionalidade = "Nacionalidade não cadastrada."
            Else
                'vou varrer a tabela
                If Not wdbRecordSet.EOF Then
                    'se achou mais de um
                    If wdbRecordSet.RecordCount > 1 Then

                        'Limpa as variáveis de controle de filtro de colunas
                        glbParametro = ""
                        glbParametro1 = ""
                        'Monta sql com filtro de pesquisa 
                        wdbQuery = "SELECT * "
                        wdbQuery = wdbQuery & " FROM Nacionalidade"
                        wdbQuery = wdbQuery & " Where UPPER(dsNacionalidade) = " & """" & supDuplicaAspas(UCase(Trim(parNacionalidade))) & """"

                        Call zzzConsultaTabela("Nacionalidade", "", wdbQuery)

                        'Vê se não tem nada dentro do codigo de selecao 
                        If IsNull(glbItemSelect) Then
                            zzzConsultaNacionalidade = "Nacionalidade deve ser selecionada."
                        Else
                            'Retorna o codigo selecionado
                            zzzConsultaNacionalidade = glbItemSelect
                        End If
                    Else
                        'Monta sql com o código encontrado
                        wdbQuery = "SELECT * "
                        wdbQuery = wdbQuery & " FROM Nacionalidade"
                        ' cdNacionalidade is appended without quotes and must be numeric.
                        wdbQuery = wdbQuery & " Where cdNacionalidade = " & .Fields("cdNacionalidade").Value

                        ' inNacionalidadeBrasileira is included in the column list, so it is part
                        ' of what zzzValidaDescricao works with for nationality.
                        wDescricaoTemp = zzzValidaDescricao(Trim(parNacionalidade), "Nacionalidade", _
                                                            "dsNacionalidade", "cdNacionalidade@dsNacionalidade@inNacionalidadeBrasileira", "", wdbQuery, "", False)

                        If wDescricaoTemp = "" Then
                            zzzConsultaNacionalidade = "Nacionalidade não cadastrada."
                        Else
                            zzzConsultaNacionalidade = wDescricaoTemp
                        End If
                    End If
                End If
                .Close()
            End If
        End With
    End Function

    'Consulta Regime de Casamento
    Private Function zzzConsultaRegimeCasamento(parRegimeCasamento As String) As String
        Dim wdbQuery As String
        Dim wdbRecordSet As VBLibrary.DAORecordset

        Dim wDescricaoTemp As String
        'Inicializando variáveis
        wdbQuery = "SELECT * FROM RegimeCasamento"
        wDescricaoTemp = ""
        zzzConsultaRegimeCasamento = ""

        'Verifica se existe Regime de Casamento cadastrado
        wdbQuery = wdbQuery & " WHERE UPPER(dsRegimeCasamento) = " & """" & supDuplicaAspas(UCase(Trim(parRegimeCasamento))) & """"

        ' An empty return here means the query failed. The not-registered message is returned only
        ' when the query ran and found no row.
        If Not supCreateRecordset(wdbQuery, 0, Nothing,
                              glbDataBaseODBC, TipoRecordset.Forward_Only,
                              glbPlataforma, wdbRecordSet) Then Exit Function
        'abre o recordset
        With wdbRecordSet
            'verifica se as tabela tem dados
            'e diferente de nulo

            'Se não existe
            If .EOF Then
                zzzConsultaRegimeCasamento = "Regime de Casamento não cadastrado."
            Else
                'vou varrer a tabela
                If Not wdbRecordSet.EOF Then
                    'se achou mais de um
                    If wdbRecordSet.RecordCount > 1 Then

                        'Limpa as variáveis de controle de filtro de colunas
                        glbParametro = ""
                        glbParametro1 = ""
                        'Monta sql com filtro de pesquisa 
                        wdbQuery = "SELECT * "
                        wdbQuery = wdbQuery & " FROM RegimeCasamento"
                        wdbQuery = wdbQuery & " Where UPPER(dsRegimeCasamento) = " & """" & supDuplicaAspas(UCase(Trim(parRegimeCasamento))) & """"

                        Call zzzConsultaTabela("RegimeCasamento", "", wdbQuery)

                        'Vê se não tem nada dentro do codigo de selecao 
                        If IsNull(glbItemSelect) Then
                            zzzConsultaRegimeCasamento = "Regime de Casamento deve ser selecionado."
                        Else
                            'Retorna o codigo selecionado
                            zzzConsultaRegimeCasamento = glbItemSelect
                        End If
                    Else
                        'Monta sql com o código encontrado
                        wdbQuery = "SELECT * "
                        wdbQuery = wdbQuery & " FROM RegimeCasamento"
                        ' The single match is re-queried by its numeric cdRegimeCasamento.
                        wdbQuery = wdbQuery & " Where cdRegimeCasamento = " & .Fields("cdRegimeCasamento").Value

                        wDescricaoTemp = zzzValidaDescricao(Trim(parRegimeCasamento), "RegimeCasamento", _
                                                            "dsRegimeCasamento", "cdRegimeCasamento@dsRegimeCasamento", "", wdbQuery, "", False)

                        If wDescricaoTemp = "" Then
                            zzzConsultaRegimeCasamento = "Regime de Casamento não cadastrado."
                        Else
                            zzzConsultaRegimeCasamento = wDescricaoTemp
                        End If
                    End If
                End If
                .Close()
            End If
        End With
    End Function

    'Grau de Instrução 
    Private Function zzzConsultaGrauDeInstrucao(parGrauDeInstrucao As String) As String
        Dim wdbQuery As String
        Dim wdbRecordSet As VBLibrary.DAORecordset

        Dim wDescricaoTemp As String
        'Inicializando variáveis
        wdbQuery = "SELECT * FROM EventoOcorrencia"
        wDescricaoTemp = ""
        zzzConsultaGrauDeInstrucao = ""

        'Verifica se existe Grau de Instrução cadastrado
        wdbQuery = wdbQuery & " WHERE UPPER(dsOcorrencia) = " & """" & supDuplicaAspas(UCase(Trim(parGrauDeInstrucao))) & """"
        ' Education levels are the occurrences of event glbcdEventoInstrucao in EventoOcorrencia.
        ' Without this filter, descriptions belonging to other events would also match.
        wdbQuery = wdbQuery & " AND cdEvento = " & glbcdEventoInstrucao

        If Not supCreateRecordset(wdbQuery, 0, Nothing,
                              glbDataBaseODBC, TipoRecordset.Forward_Only,
                              glbPlataforma, wdbRecordSet) Then Exit Function
        'abre o recordset
        With wdbRecordSet
            'verifica se as tabela tem dados
            'e diferente de nulo

            'Se não existe
            If .EOF Then
                zzzConsultaGrauDeInstrucao = "Grau de Instrução não cadastrado."
            Else
                'vou varrer a tabela
                If Not wdbRecordSet.EOF Then
                    'se achou mais de um
                    If wdbRecordSet.RecordCount > 1 Then

                        'Limpa as variáveis de controle de filtro de colunas
                        glbParametro = ""
                        glbParametro1 = ""
                        'Monta sql com filtro de pesquisa 
                        wdbQuery = "SELECT * FROM EventoOcorrencia"
                        wdbQuery = wdbQuery & " WHERE UPPER(dsOcorrencia) = " & """" & supDuplicaAspas(UCase(Trim(parGrauDeInstrucao))) & """"
                        ' The list query repeats the event filter, so the choices offered are the
                        ' same rows that were counted above.
                        wdbQuery = wdbQuery & " AND cdEvento = " & glbcdEventoInstrucao
                        Call zzzConsultaTabela("GrauDeInstrucao", "", wdbQuery)

                        'Vê se não tem nada dentro do codigo de selecao 
                        If IsNull(glbItemSelect) Then
                            zzzConsultaGrauDeInstrucao = "Grau de Instrução deve ser selecionado."
                        Else
                            'Retorna o codigo selecionado
                            zzzConsultaGrauDeInstrucao = glbItemSelect
                        End If
                    Else
                        'Monta sql com a descrição informada
                        wdbQuery = "SELECT * FROM EventoOcorrencia"
                        ' With one match the query is rebuilt by description rather than by
                        ' cdOcorrencia, so the event filter must be kept here as well.
                        wdbQuery = wdbQuery & " WHERE UPPER(dsOcorrencia) = " & """" & supDuplicaAspas(UCase(Trim(parGrauDeInstrucao))) & """"
                        wdbQuery = wdbQuery & " AND cdEvento = " & glbcdEventoInstrucao

                        wDescricaoTemp = zzzValidaDescricao(Trim(parGrauDeInstrucao), "EventoOcorrencia", _
                                                            "dsOcorrencia", "cdOcorrencia@dsOcorrencia", "", wdbQuery, "", False)

                        If wDescricaoTemp = "" Then
                            zzzConsultaGrauDeInstrucao = "Grau de Instrução não cadastrado."
                        Else
                            zzzConsultaGrauDeInstrucao = wDescricaoTemp
                        End If
                    End If
                End If
                .Close()
            End If
        End With
    End Function

    'Curso do Grau de Instrução 
    Private Function zzzConsultaCursoDeInstrucao(parCursoDeInstrucao As String) As String
        Dim wdbQuery As String
        Dim wdbRecordSet As VBLibrary.DAORecordset

        Dim wDescricaoTemp As String
        'Inicializando variáveis
        wdbQuery = "SELECT * FROM EventoOcorrenciaNivel"
        wDescricaoTemp = ""
        zzzConsultaCursoDeInstrucao = ""

        'Verifica se existe Curso do Grau de Instrução cadastrado
        wdbQuery = wdbQuery & " WHERE UPPER(dsNivel) = " & """" & supDuplicaAspas(UCase(Trim(parCursoDeInstrucao))) & """"
        wdbQuery = wdbQuery & " AND cdEvento = " & glbcdEventoInstrucao
        ' The course filter reads the education level already stored in glfPessoaDadosEdicao, so
        ' CD_GRAUINSTRUCAO must be resolved and written before this lookup runs. A course that
        ' exists only under another level comes back as not registered.
        wdbQuery = wdbQuery & " AND cdOcorrencia = " & glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsInteger

        ' "" again means a failed query. The course lookup also depends on CD_GRAUINSTRUCAO
        ' holding an integer when the query is built.
        If Not supCreateRecordset(wdbQuery, 0, Nothing,
                              glbDataBaseODBC, TipoRecordset.Forward_Only,
                              glbPlataforma, wdbRecordSet) Then Exit Function
        'abre o recordset
        With wdbRecordSet
            'verifica se as tabela tem dados
            'e diferente de nulo

            'Se não existe
            If .EOF Then
                zzzConsultaCursoDeInstrucao = "Curso do Grau de Instrução não cadastrado."
            Else
                'vou varrer a tabela
                If Not wdbRecordSet.EOF Then
                    'se achou mais de um
                    If wdbRecordSet.RecordCount > 1 Then

                        'Define as variáveis de controle de filtro de colunas
                        glbParametro = glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsInteger
                        glbParametro1 = ""
                        'Monta sql com filtro de pesquisa 
                        wdbQuery = "SELECT * FROM EventoOcorrenciaNivel"
                        wdbQuery = wdbQuery & " WHERE UPPER(dsNivel) = " & """" & supDuplicaAspas(UCase(Trim(parCursoDeInstrucao))) & """"
                        ' Both the event and the level filters are repeated, so the list shows
                        ' only the rows that were counted above.
                        wdbQuery = wdbQuery & " AND cdEvento = " & glbcdEventoInstrucao
                        wdbQuery = wdbQuery & " AND cdOcorrencia = " & glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsInteger
                        ' Unlike the other lookups, glbParametro holds the education level code
                        ' here instead of being cleared, so the selection list is opened with that
                        ' level set.
                        Call zzzConsultaTabela("CursoGrauDeInstrucao", "", wdbQuery)

                        'Vê se não tem nada dentro do codigo de selecao 
                        If IsNull(glbItemSelect) Then
                            zzzConsultaCursoDeInstrucao = "Curso do Grau de Instrução deve ser selecionado."
                        Else
                            'Retorna o codigo selecionado
                            zzzConsultaCursoDeInstrucao = glbItemSelect
                        End If
                    Else
                        'Monta sql com a descrição informada
                        wdbQuery = "SELECT * FROM EventoOcorrenciaNivel"
                        wdbQuery = wdbQuery & " WHERE UPPER(dsNivel) = " & """" & supDuplicaAspas(UCase(Trim(parCursoDeInstrucao))) & """"
                        wdbQuery = wdbQuery & " AND cdEvento = " & glbcdEventoInstrucao
                        ' Like the education level lookup, the single match is checked again by
                        ' description under the same event and level, not by cdNivel.
                        wdbQuery = wdbQuery & " AND cdOcorrencia = " & glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsInteger

                        wDescricaoTemp = zzzValidaDescricao(Trim(parCursoDeInstrucao), "EventoOcorrenciaNivel", _
                                                            "dsNivel", "cdNivel@dsNivel", "", wdbQuery, "", False)

                        If wDescricaoTemp = "" Then
                            zzzConsultaCursoDeInstrucao = "Curso do Grau de Instrução não cadastrado."
                        Else
                            zzzConsultaCursoDeInstrucao = wDescricaoTemp
                        End If
                    End If
                End If
                .Close()
            End If
        End With
    End Function

#End Region


End Class
