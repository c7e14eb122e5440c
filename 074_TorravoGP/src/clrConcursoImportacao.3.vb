' Validates a single record for the table selected in cboTabela (index 0 concurso, 1 cargo, 2
' classificação) and returns "OK" or a message describing the first problem found. ConsisteTabela
' re-sizes the shared regConcurso, regCargo and regClassificacao arrays, calls CarregaRegistro,
' and then works only with element 1 of each array. It checks, in order, that the key is not
' already stored, that the parent rows exist, and that the codes and dates specific to the table
' are valid. For the concurso table it hands date ordering to ConsisteTabelaDatas, which reads the
' same regConcurso(1) element. Both functions stop at the first failure, so a caller sees only one
' message at a time.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns "OK" when every check for the selected table passes, otherwise the first failure
    ''' message. The checks run from cheapest to most specific: load result, tipo, duplicate key,
    ''' parent rows, then table-specific fields.
    ''' </summary>
    Private Function ConsisteTabela() As String
        Dim wSQL As String
        Dim wDTHomologacao As String = ""
        Dim wCondicao As String = ""
        Dim wRc As DAORecordset

        Try
            ' ReDim without Preserve clears the arrays and gives each one the indexes 0 to 2. The
            ' arrays must be re-sized before CarregaRegistro runs, because re-sizing them
            ' afterwards would wipe whatever that call placed in them.
            ReDim regConcurso(2)
            ReDim regCargo(2)
            ReDim regClassificacao(2)

            ' This is the default result. A path that exits without setting a message, such as a
            ' failed duplicate query, therefore returns an empty string, which is neither "OK" nor
            ' an error text.
            ConsisteTabela = ""

            'procura se existe chave com erro
            glbRetorno = CarregaRegistro()
            ' Any result from CarregaRegistro other than "OK" is passed back to the caller
            ' unchanged.
            If glbRetorno <> "OK" Then
                ConsisteTabela = glbRetorno
                Exit Function
            End If


            ' The tipo check always reads regConcurso(1), even when the selected table is cargo or
            ' classificação.
            If Not (regConcurso(1).cdTipoConcurso = 0 Or regConcurso(1).cdTipoConcurso = 1) Then
                ConsisteTabela = "Tipo de Concurso deve ser 0 ou 1"
                Exit Function
            End If

            ' Builds the duplicate-key query for the target table. Val keeps only the leading
            ' number, so "12abc" becomes 12 and text that is not a number becomes 0. As a result,
            ' only numbers are placed into the SQL.
            Select Case cboTabela.ListIndex
                Case 0      'CONC_CONCURSO
                    wSQL = "SELECT * " & vbNewLine &
                            "                                 FROM CONC_Concurso" & vbNewLine &
                            "                                WHERE cdTipoConcurso = " & Val(regConcurso(1).cdTipoConcurso) & vbNewLine &
                            "                                  AND cdNroAno       = " & Val(regConcurso(1).cdNroAno)
                Case 1      'CONC_CARGO
                    wSQL = "SELECT * " & vbNewLine &
                            "                                 FROM CONC_Cargo" & vbNewLine &
                            "                                WHERE cdTipoConcurso = " & Val(regCargo(1).cdTipoConcurso) & vbNewLine &
                            "                                  AND cdNroAno       = " & Val(regCargo(1).cdNroAno) & vbNewLine &
                            "                                  AND cdCargo        = " & Val(regCargo(1).cdCargo)
                ' This key takes tipo and inscrição from regClassificacao(1) but takes the ano
                ' from regConcurso(1).
                Case 2      'CLASSIFICAÇÃO
                    wSQL = "SELECT * " & vbNewLine &
                            "                                 FROM CONC_Classificacao" & vbNewLine &
                            "                                WHERE cdTipoConcurso = " & Val(regClassificacao(1).cdTipoConcurso) & vbNewLine &
                            "                                  AND cdNroAno       = " & Val(regConcurso(1).cdNroAno) & vbNewLine &
                            "                                  AND cdInscricao    = " & Val(regClassificacao(1).cdInscricao)
            End Select

            ' The rows come back through wRc. If the query fails, the function exits with the
            ' empty default result.
            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                Exit Function
            End If

            ' Finding any row means the key already exists, so the record is rejected as a
            ' duplicate.
            If Not wRc.EOF Then
                ConsisteTabela = "Registro Existente"
                wRc.Close()
                Exit Function
            End If
            wRc.Close()

            'VERIFICAR VALIDADE DOS CAMPOS
            If cboTabela.ListIndex > 0 Then
                'CARGO
                wSQL = "SELECT * " & vbNewLine &
                       "                             FROM Cargo" & vbNewLine &
                       "                            WHERE cdCargo = " & Val(regCargo(1).cdCargo)
                ' This block runs only for index 1 or 2. The cargo code must already exist in the
                ' general Cargo table before it can be tied to a concurso.
                If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                    ConsisteTabela = "Erro leitura tabela Cargo"
                    Exit Function
                End If

                If wRc.EOF Then
                    ConsisteTabela = "Cargo não cadastrado " & regCargo(1).cdCargo
                    wRc.Close()
                    Exit Function
                End If
                wRc.Close()

                'CONCURSO
                wSQL = "SELECT *" & vbNewLine &
                       "                             FROM CONC_Concurso" & vbNewLine &
                       "                            WHERE cdTipoConcurso = " & Val(regConcurso(1).cdTipoConcurso) & vbNewLine &
                       "                              AND cdNroAno       = " & Val(regConcurso(1).cdNroAno)
                ' The parent concurso must exist. Its dtHomologacao is kept in wDTHomologacao for
                ' the cargo date checks further down.
                If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                    ConsisteTabela = "Erro leitura tabela Concurso"
                    Exit Function
                End If

                If wRc.EOF Then
                    ConsisteTabela = "Concurso Inexistente - Tipo= " & regConcurso(1).cdTipoConcurso & " Concurso= " & regConcurso(1).cdNroAno
                    wRc.Close()
                    Exit Function
                End If
                ' A null homologation date is stored as "". IsDate6 then rejects it, so the
                ' concurso is treated as not homologated. For index 0 this block never runs and
                ' wDTHomologacao stays "".
                If Not IsNull(wRc("dtHomologacao").Value) Then
                    wDTHomologacao = wRc("dtHomologacao").Value
                Else
                    wDTHomologacao = ""
                End If
                wRc.Close()
            End If

            'VERIFICAR VALIDADE DOS CAMPOS
            If cboTabela.ListIndex > 1 Then
                'CONC_CargoConcurso
                wSQL = "SELECT * " & vbNewLine &
                        "                             FROM CONC_Cargo" & vbNewLine &
                        "                            WHERE cdTipoConcurso = " & Val(regCargo(1).cdTipoConcurso) & vbNewLine &
                        "                              AND cdNroAno       = " & Val(regCargo(1).cdNroAno) & vbNewLine &
                        "                              AND cdCargo        = " & Val(regCargo(1).cdCargo)
                ' This check runs only for index 2. The cargo given by regCargo(1)'s tipo, ano and
                ' cargo must already be linked to the concurso in CONC_Cargo.
                If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                    ConsisteTabela = "Erro leitura tabela Cargo do Concurso"
                    Exit Function
                End If

                If wRc.EOF Then
                    ConsisteTabela = "Cargo não cadastrado no Concurso Tipo= " & regCargo(1).cdTipoConcurso & " Concurso= " & regCargo(1).cdNroAno
                    wRc.Close()
                    Exit Function
                End If
                wRc.Close()
            End If

            Select Case cboTabela.ListIndex
                Case 0      'CONC_CONCURSO
                    ' The date ordering rules run before the lookups, so a date problem is
                    ' reported ahead of a missing local or entidade.
                    glbRetorno = ConsisteTabelaDatas()
                    If glbRetorno <> "OK" Then
                        ConsisteTabela = glbRetorno
                        Exit Function
                    End If

                    'Local de Publicação
                    wSQL = "SELECT *" & vbNewLine &
                            "                                FROM CONC_LocalPublicacao " & vbNewLine &
                            "                               WHERE cdLocalPublicacao = " & Val(regConcurso(1).cdLocalPublicacao)

                    ' This call passes no recordset variable. Its result is read from glbSnapShot,
                    ' which is why no Close follows.
                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        ConsisteTabela = "Erro leitura Local de Publicação"
                        Exit Function
                    End If
                    If glbSnapShot.EOF Then
                        ConsisteTabela = "Local de Publicação " & regConcurso(1).cdLocalPublicacao & " não cadastrado "
                        Exit Function
                    End If

                    'Entidade Externa
                    wSQL = "SELECT * " & vbNewLine &
                            "                                FROM EntidadeExterna " & vbNewLine &
                            "                               WHERE id = " & Val(regConcurso(1).cdEntidadeExterna)

                    ' The entidade is looked up by its id column, using
                    ' regConcurso(1).cdEntidadeExterna.
                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        ConsisteTabela = "Erro leitura Entidade Externa"
                        Exit Function
                    End If
                    If glbSnapShot.EOF Then
                        ConsisteTabela = "Entidade Externa não cadastrada para Concurso " & regConcurso(1).cdNroAno
                        Exit Function
                    End If
                Case 1 'CONC_Cargo
                    'Vinculo Empregaticio
                    If regCargo(1).cdVinculoEmpregaticio = Nothing Then
                        ConsisteTabela = "Vínculo Empregatício Inválido"
                        Exit Function
                    End If
                    wSQL = "SELECT * " & vbNewLine &
                            "                                    FROM VinculoEmpregaticio " & vbNewLine &
                            "                                   WHERE cdVinculoEmpregaticio = " & Val(regCargo(1).cdVinculoEmpregaticio)
                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                        ConsisteTabela = "Erro leitura Vínculo Empregatício"
                        Exit Function
                    End If
                    If wRc.EOF Then
                        ConsisteTabela = "Vínculo Empregatício " & regCargo(1).cdVinculoEmpregaticio & " não cadastrado "
                        Exit Function
                    End If
                    wRc.Close()

                    'Faixa Salarial
                    If regCargo(1).cdEstruturaSalarial = Nothing Then
                        ConsisteTabela = "Estrutura salarial inválida"
                        Exit Function
                    End If
                    If regCargo(1).cdGrupoFaixaSalarial = Nothing Then
                        ConsisteTabela = "Grupo Faixa Salarial inválido"
                        Exit Function
                    End If
                    If regCargo(1).nrSequenciaFaixa = Nothing Then
                        ConsisteTabela = "Sequencia faixa salarial inválida"
                        Exit Function
                    End If
                    ' A row must match all three parts at once. A valid estrutura and grupo paired
                    ' with a sequência that does not exist is still rejected.
                    wSQL = "SELECT * " & vbNewLine &
                             "                                 FROM SalarioFaixa" & vbNewLine &
                             "                                WHERE cdEstruturaSalarial  = " & Val(regCargo(1).cdEstruturaSalarial) & vbNewLine &
                             "                                  AND cdGrupoFaixaSalarial = " & Val(regCargo(1).cdGrupoFaixaSalarial) & vbNewLine &
                             "                                  AND nrSequenciaFaixa     = " & Val(regCargo(1).nrSequenciaFaixa)
                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                        ConsisteTabela = "Erro leitura Faixa Salarial"
                        Exit Function
                    End If
                    If wRc.EOF Then
                        ConsisteTabela = "Faixa Salarial não Cadastrada"
                        Exit Function
                    End If
                    wRc.Close()

                    'Tipo de Prova
                    If regCargo(1).cdTipoProva = Nothing Then
                        ConsisteTabela = "Tipo de Prova Inválido"
                        Exit Function
                    End If
                    wSQL = "SELECT * " & vbNewLine &
                            "                                    FROM CONC_TipoProva " & vbNewLine &
                            "                                   WHERE cdTipoProva = " & Val(regCargo(1).cdTipoProva)
                    If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                        ConsisteTabela = "Erro leitura Tipo de Prova"
                        Exit Function
                    End If
                    If wRc.EOF Then
                        ConsisteTabela = "Tipo de Prova " & regCargo(1).cdTipoProva & " não cadastrado "
                        Exit Function
                    End If
                    wRc.Close()

                    'Verificar Datas do Cargo com o Concurso
                    If VB6Methods.IsDate6(regCargo(1).dtHomologacao) Then
                        If Not VB6Methods.IsDate6(wDTHomologacao) Then
                            ConsisteTabela = "Data de homologação inválida, o Concurso não está homologado"
                            Exit Function
                        End If

                        ' The dates are compared as fixed-width yyyymmdd strings, which sort in
                        ' date order. For example, "20230131" < "20230201" is true, so a cargo
                        ' homologated on 31 Jan against a concurso homologated on 1 Feb fails
                        ' here.
                        If VB6Methods.Format6(regCargo(1).dtHomologacao, "yyyymmdd", 0, 0) < VB6Methods.Format6(wDTHomologacao, "yyyymmdd", 0, 0) Then
                            ConsisteTabela = "Data de Homologação do concurso para o cargo menor que a data de homologação do concurso!"
                            Exit Function
                        End If
                    End If

                    ' If the cargo has a result date, that date may not fall before the concurso's
                    ' homologation date.
                    If VB6Methods.IsDate6(regCargo(1).dtResultado) Then
                        If Not VB6Methods.IsDate6(wDTHomologacao) Then
                            ConsisteTabela = "Data de Publicação do Resultado inválida, o Concurso não está homologado"
                            Exit Function
                        End If

                        If VB6Methods.Format6(regCargo(1).dtResultado, "yyyymmdd", 0, 0) < VB6Methods.Format6(wDTHomologacao, "yyyymmdd", 0, 0) Then
                            ConsisteTabela = "Data de Publicação do Resultado para o cargo, menor que a data de homologação do concurso!"
                            Exit Function
                        End If

                        ' A result date must also fall on or after the cargo's own homologation
                        ' date, but only when the cargo has one. An empty cargo homologation date
                        ' skips this check.
                        If VB6Methods.IsDate6(regCargo(1).dtHomologacao) Then
                            If VB6Methods.Format6(regCargo(1).dtResultado, "yyyymmdd", 0, 0) < VB6Methods.Format6(regCargo(1).dtHomologacao, "yyyymmdd", 0, 0) Then
                                ConsisteTabela = "Data de Publicação do Resultado menor que a data de homologação do cargo!"
                                Exit Function
                            End If
                        End If
                    End If
                Case 2 'CONC_Classificacao
                    'Tipo de Deficiência
                    If IsNull(regClassificacao(1).cdTipoDeficiencia) Then
                        ConsisteTabela = "Tipo de deficiência inválido"
                        Exit Function
                    End If
                    wSQL = "SELECT * " & vbNewLine &
                            "                                    FROM TipoDeficiencia " & vbNewLine &
                            "                                   WHERE cdTipoDeficiencia = " & Val(regClassificacao(1).cdTipoDeficiencia)
                    ' This lookup uses the glbDatabase/glbDataBaseODBC connection, unlike the
                    ' other lookups, which use the Empresa connection.
                    If Not supCreateRecordset(wSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, wRc) Then
                        ConsisteTabela = "Erro leitura Tipo de deficiência"
                        Exit Function
                    End If
                    If wRc.EOF Then
                        ConsisteTabela = "Tipo de Deficiência " & regClassificacao(1).cdTipoDeficiencia & " não cadastrado "
                        Exit Function
                    End If
                    wRc.Close()

                    'Indio
                    If IsNull(regClassificacao(1).inIndio) Then
                        ConsisteTabela = "Indicador de Índio inválido"
                        Exit Function
                    End If
                    ' The indicator has only an upper bound here: 2 is rejected, while 0 and 1
                    ' pass. Afrodescendente and cota racial follow the same pattern below.
                    If regClassificacao(1).inIndio > 1 Then
                        ConsisteTabela = "Indicador de Índio deve ser 0 ou 1"
                        Exit Function
                    End If

                    'Afrodescendente
                    If IsNull(regClassificacao(1).inAfrodescendente) Then
                        ConsisteTabela = "Indicador de Afrodescendente inválido"
                        Exit Function
                    End If
                    If regClassificacao(1).inAfrodescendente > 1 Then
                        ConsisteTabela = "Indicador de Afrodescendente deve ser 0 ou 1"
                        Exit Function
                    End If

                    'Cota Racial
                    If IsNull(regClassificacao(1).inCotaRacial) Then
                        ConsisteTabela = "Indicador de Cota Racial inválido"
                        Exit Function
                    End If
                    If regClassificacao(1).inCotaRacial > 1 Then
                        ConsisteTabela = "Indicador de Cota Racial deve ser 0 ou 1"
                        Exit Function
                    End If

                    'FUNÇÃO
                    If Val(regClassificacao(1).cdFuncao) > 0 Then
                        wCondicao = "cdCargo = " & Val(regClassificacao(1).cdCargo) & " AND cdFuncao = " & Val(regClassificacao(1).cdFuncao)
                        If Val(BuscaInformacaoTabela("GP", "CARGOFUNCAO", wCondicao, "ID")) = 0 Then
                            ConsisteTabela = "Função " & regClassificacao(1).cdFuncao & " não cadastrada no Cargo " & regClassificacao(1).cdCargo
                            Exit Function
                        End If
                    End If
            End Select

            ' "OK" is reached only after every check for the selected index has passed without an
            ' early exit.
            ConsisteTabela = "OK"
        Catch ex As Exception
            ' A runtime error is returned as its message text rather than raised, so the caller
            ' handles it like any other failure message.
            ConsisteTabela = ErrorToString()
        End Try

    End Function

    ''' <summary>
    ''' Enforces the date chain for the concurso: Publicação ≤ Homologação ≤ Validade ≤ Prorrogação.
    ''' Each later date requires every earlier one to be present. Empty dates are allowed only at
    ''' the end of the chain. Returns "OK" or the first violation found.
    ''' </summary>
    Private Function ConsisteTabelaDatas() As String
        ConsisteTabelaDatas = ""
        ' Without a publication date, no later date may be filled in. This gives a specific "não
        ' Publicado" message before the general checks below run.
        If Not VB6Methods.IsDate6(regConcurso(1).dtPublicacao) Then
            If VB6Methods.IsDate6(regConcurso(1).dtHomologacao) Then
                ConsisteTabelaDatas = "Data de Homologação inválida, concurso não Publicado"
                Exit Function
            End If
            If VB6Methods.IsDate6(regConcurso(1).dtValidade) Then
                ConsisteTabelaDatas = "Data de Validade inválida, concurso não Publicado"
                Exit Function
            End If
            If VB6Methods.IsDate6(regConcurso(1).dtProrrogacao) Then
                ConsisteTabelaDatas = "Data de Prorrogação inválida, concurso não Publicado"
                Exit Function
            End If
        End If
        ' A homologation date needs a publication date and may not come before it. For example,
        ' publication 20230110 with homologation 20230105 fails here.
        If VB6Methods.IsDate6(regConcurso(1).dtHomologacao) Then
            If VB6Methods.IsDate6(regConcurso(1).dtPublicacao) Then
                If VB6Methods.Format6(regConcurso(1).dtHomologacao, "yyyymmdd", 0, 0) < VB6Methods.Format6(regConcurso(1).dtPublicacao, "yyyymmdd", 0, 0) Then
                    ConsisteTabelaDatas = "Data de Homologação menor que data de Publicação"
                    Exit Function
                End If
            Else
                ConsisteTabelaDatas = "Data de Homologação inválida, não existe data de Publicação"
                Exit Function
            End If
        End If
        ' A validity date needs both publication and homologation dates, and may not come before
        ' either of them.
        If VB6Methods.IsDate6(regConcurso(1).dtValidade) Then
            If VB6Methods.IsDate6(regConcurso(1).dtPublicacao) Then
                If VB6Methods.Format6(regConcurso(1).dtValidade, "yyyymmdd", 0, 0) < VB6Methods.Format6(regConcurso(1).dtPublicacao, "yyyymmdd", 0, 0) Then
                    ConsisteTabelaDatas = "Data de Validade menor que data de Publicação"
                    Exit Function
                End If
            Else
                ConsisteTabelaDatas = "Data de Validade inválida, não existe data de Publicação"
                Exit Function
            End If

            If VB6Methods.IsDate6(regConcurso(1).dtHomologacao) Then
                If VB6Methods.Format6(regConcurso(1).dtValidade, "yyyymmdd", 0, 0) < VB6Methods.Format6(regConcurso(1).dtHomologacao, "yyyymmdd", 0, 0) Then
                    ConsisteTabelaDatas = "Data de Validade menor que data de Homologação"
                    Exit Function
                End If
            Else
                ConsisteTabelaDatas = "Data de Validade inválida, não existe data de Homologação"
                Exit Function
            End If
        End If

        ' An extension date needs publication, homologation and validity dates, and may not come
        ' before any of them. For example, validity 20240110 with extension 20240109 fails at the
        ' last comparison.
        If VB6Methods.IsDate6(regConcurso(1).dtProrrogacao) Then
            If VB6Methods.IsDate6(regConcurso(1).dtPublicacao) Then
                If VB6Methods.Format6(regConcurso(1).dtProrrogacao, "yyyymmdd", 0, 0) < VB6Methods.Format6(regConcurso(1).dtPublicacao, "yyyymmdd", 0, 0) Then
                    ConsisteTabelaDatas = "Data de Prorrogação menor que data de Publicação"
                    Exit Function
                End If
            Else
                ConsisteTabelaDatas = "Data de Prorrogação inválida, não existe data de Publicação"
                Exit Function
            End If

            If VB6Methods.IsDate6(regConcurso(1).dtHomologacao) Then
                If VB6Methods.Format6(regConcurso(1).dtProrrogacao, "yyyymmdd", 0, 0) < VB6Methods.Format6(regConcurso(1).dtHomologacao, "yyyymmdd", 0, 0) Then
                    ConsisteTabelaDatas = "Data de Prorrogação menor que data de Homologação"
                    Exit Function
                End If
            Else
                ConsisteTabelaDatas = "Data de Prorrogação inválida, não existe data de Homologação"
                Exit Function
            End If

            If VB6Methods.IsDate6(regConcurso(1).dtValidade) Then
                If VB6Methods.Format6(regConcurso(1).dtProrrogacao, "yyyymmdd", 0, 0) < VB6Methods.Format6(regConcurso(1).dtValidade, "yyyymmdd", 0, 0) Then
                    ConsisteTabelaDatas = "Data de Prorrogação menor que data de Validade"
                    Exit Function
                End If
            Else
                ConsisteTabelaDatas = "Data de Prorrogação inválida, não existe data de Validade"
                Exit Function
            End If
        End If
        ' "OK" is returned only when every date that is present respects the chain.
        ConsisteTabelaDatas = "OK"
    End Function

End Class
