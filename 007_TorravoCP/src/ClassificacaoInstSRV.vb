' Moves the expenses of one órgão, unidade and departamento, and the movements, balances and
' report rows tied to them, to a new managing unit in each yearly LOA database the change covers.
' RetornaProximaData finds the next later change date for the same key, and AlteraUG_Movimentacao
' uses that date to set the range of years it walks. For each year, the matching Despesa rows are
' loaded into a container, each expense is updated table by table with direct SQL, and then that
' container and a backup container are written together. Relationship codes removed along the way
' go into one in-memory list kept across all years, which is used to build the text returned
' through parMensagem.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Public Class ClassificacaoInstSRV
    ''' <summary>
    ''' Returns the earliest dtAlteracao in PPAOrgaoUnidade that is strictly later than
    ''' pardtAlteracaoAtual for the DTO's órgão, unidade and departamento, looking only at rows with
    ''' cdChavePrimaria = 0 and nrVersao = 0. pardtAlteracaoAtual is also passed as the last
    ''' argument of supValorSQL, and AlteraUG_Movimentacao reads a result equal to that date as
    ''' meaning that no later change exists.
    ''' </summary>
    Public Function RetornaProximaData(ByVal parClassificacaoInstDTO As ClassificacaoInstDTO, ByVal pardtAlteracaoAtual As Date) As Date

        Dim strSQL As String

        'lê próxima data
        strSQL = "SELECT MIN(dtAlteracao) dtAlteracao FROM PPAOrgaoUnidade " & _
                 "WHERE cdChavePrimaria = 0" & _
                 " AND nrVersao = 0" & _
                 " AND cdOrgao = " & CStr(parClassificacaoInstDTO.cdOrgao) & _
                 " AND cdUnidade = " & CStr(parClassificacaoInstDTO.cdUnidade) & _
                 " AND cdDepartamento = " & CStr(parClassificacaoInstDTO.cdDepartamento) & _
                 " AND dtAlteracao > " & funSQLAjustaData_SQLSemConversao(pardtAlteracaoAtual)

        RetornaProximaData = supValorSQL(strSQL, 512, glbDataBasePAODBC, "dtAlteracao", pardtAlteracaoAtual)

    End Function

    ''' <summary>
    ''' Returns True only when every year in range finishes without a failed statement or a runtime
    ''' error. parMensagem is assigned only when relationship codes were collected, so otherwise it
    ''' keeps whatever value the caller passed in.
    ''' </summary>
    Public Function AlteraUG_Movimentacao(ByVal parClassificacaoInstDTO As ClassificacaoInstDTO, ByRef parMensagem As String) As Boolean

        Dim intAnoFimLoop As Integer
        Dim nrAno As Integer
        Dim newdtAlteracao As Date
        Dim strAnoAlteracao As String
        Dim strLinhaAuxiliar As String = ""
        Dim nrCodRelEncontrados As Integer

        ' Holds the distinct relationship codes collected across all expenses and years, in a
        ' single string field named cdRelacionamento.
        Dim objSQLSQL As New clsContainer
        Dim strSQL As String
        Dim t_cdRelacionamento As String = ""
        Dim strCodigoReduzidoRecuperados As String = ""

        Dim cdUG As Integer

        ' Declarando as variáveis Crypto - Início
        Dim objcriptoGlobal As New CriptoGlobal
        ' A new backup container and a new Despesa container are created for each year. Both use
        ' the key fields supplied by objcriptoGlobal, which is initialized for the DespesasLOA
        ' table.
        Dim objContainerDBBackup As clsContainerDB
        Dim objContainerDBOriginal As clsContainerDB
        ' Declarando as variáveis Crypto - Fim

        ' Criando a clsContainer Crypto - Início
        objcriptoGlobal.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.DespesasLOA)
        ' Criando a clsContainer Crypto - Fim

        On Error GoTo L1

        ' Set before any work, so each Exit Function below, and the jump to L1 on a runtime error,
        ' returns False. Statements already run for earlier expenses or years stay applied.
        AlteraUG_Movimentacao = False

        objSQLSQL.AddField("cdRelacionamento", enuContainerDataType.enuContainerString)

        nrCodRelEncontrados = 0

        'carrega a data de alteração nova do Classificação
        newdtAlteracao = RetornaProximaData(parClassificacaoInstDTO, parClassificacaoInstDTO.dtAlteracao)
        ' Years are compared by the last two characters of the year text. For example, a change in
        ' a year ending 21 whose next change falls in a year ending 24 gives years 21 to 23. With
        ' no later change, the range runs up to 99.
        strAnoAlteracao = Right(Str6(Year(parClassificacaoInstDTO.dtAlteracao)), 2)
        If newdtAlteracao = parClassificacaoInstDTO.dtAlteracao Then 'alteração na próxima versão do PPA
            intAnoFimLoop = 99
        Else
            intAnoFimLoop = Right(Str6(Year(newdtAlteracao) - 1), 2)
        End If

        For nrAno = CShort(strAnoAlteracao) To CShort(intAnoFimLoop)   'carrega os bancos conforme o ano da alteração
            ' A year whose glbErroBancoLOA entry is nonzero is skipped silently and does not make
            ' the result False.
            If glbErroBancoLOA(nrAno) = 0 Then 'apenas para os bancos que estão OK

                objContainerDBBackup = New clsContainerDB()
                objContainerDBBackup.InicializarDB(
                    objcriptoGlobal.ObterNomeTabelaBackup,
                    Nothing,
                    glbDataBaseLOAODBC(nrAno),
                    glbPlataforma,
                    512,
                    GARMETIX.Financeira.Dominio.enuBancoFinanceira.CO_LOA
                )
                objContainerDBBackup.CamposChave = objcriptoGlobal.ObterCamposChave()
                objContainerDBBackup.Servico = enumContainerDBServico.enuUpdateInsert
                ' Only the backup table's field layout is loaded here. The backup rows come later
                ' from the edited Despesa rows.
                objContainerDBBackup.Data.LoadFieldsFromSQL("select * from " & objcriptoGlobal.ObterNomeTabelaBackup(), glbDataBaseLOAODBC(nrAno))

                glbSQL = " SELECT * FROM Despesa "
                glbSQL = glbSQL & "WHERE cdOrgao = " & CStr(parClassificacaoInstDTO.cdOrgao)
                glbSQL = glbSQL & " AND cdUnidade = " & CStr(parClassificacaoInstDTO.cdUnidade)
                glbSQL = glbSQL & " AND cdDepartamento = " & CStr(parClassificacaoInstDTO.cdDepartamento)

                objContainerDBOriginal = New clsContainerDB()
                objContainerDBOriginal.InicializarDB(
                    "Despesa",
                    Nothing,
                    glbDataBaseLOAODBC(nrAno),
                    glbPlataforma,
                    512,
                    GARMETIX.Financeira.Dominio.enuBancoFinanceira.CO_LOA
                )
                objContainerDBOriginal.CamposChave = objcriptoGlobal.ObterCamposChave()
                objContainerDBOriginal.Servico = enumContainerDBServico.enuUpdateInsert
                ' Loads every Despesa row of the classification in this year's database. These
                ' rows drive the per-expense loop and are written back by Executar.
                objContainerDBOriginal.Data.LoadFromSQL(glbSQL, glbDataBaseLOAODBC(nrAno))

                Do While Not objContainerDBOriginal.Data.EOF

                    ' ComplementoHistorico has no cdDespesa column, so it is reached through
                    ' Movimento by nrComplHistorico.
                    If Not supExecutaSQL("UPDATE ComplementoHistorico SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         "  FROM Movimento" & _
                                         " WHERE Movimento.nrComplHistorico = ComplementoHistorico.nrComplHistorico" & _
                                         "   AND Movimento.cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        ' Any failed statement in the loop leaves the function at once, returning
                        ' False, and skips the remaining tables, rows and years.
                        Exit Function

                    End If

                    ' Faz Comandos de UPDATE
                    If Not supExecutaSQL("UPDATE Movimento SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         " WHERE cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        Exit Function

                    End If

                    ' Faz Comandos de UPDATE
                    If Not supExecutaSQL("UPDATE SaldoDespesa SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         " WHERE cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        Exit Function

                    End If

                    ' Faz Comandos de UPDATE
                    If Not supExecutaSQL("UPDATE RelGastosEducacao SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         " WHERE cdReduzido = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString & _
                                         " AND (idTipo = 2  or idTipo = 8)", _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        Exit Function

                    End If

                    ' Faz Comandos de UPDATE
                    If Not supExecutaSQL("UPDATE RelPedidoSuplementacao SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         " WHERE cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        Exit Function

                    End If

                    ' Faz Comandos de UPDATE
                    If Not supExecutaSQL("UPDATE RelReceitaDespesa SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         " WHERE cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        Exit Function

                    End If

                    ' Faz Comandos de UPDATE
                    If Not supExecutaSQL("UPDATE Despesa SET " & _
                                         " cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                         " WHERE cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then
                        Exit Function

                    End If

                    ' DespesaOrigem rows of the expense are deleted rather than moved to the new
                    ' unit.
                    strSQL = "DELETE FROM DespesaOrigem " & _
                             " WHERE cdDespesa = " & objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString
                    If Not supExecutaSQL(strSQL, _
                                         512, _
                                         glbDataBaseLOAODBC(nrAno)) Then

                        Exit Function

                    End If

                    'Trecho para excluir os dados da tabela de relacionamento de origem com aplicação

                    'recupera o codigo do relacionamento
                    t_cdRelacionamento = funExcluiDadosRelOrigemAplicacao(objContainerDBOriginal.Data.FieldByName("cdDespesa").AsInteger, enumTipoContaRelacionamento.enuContaDespesa, False)

                    'caso exista algum relacionamento da Despesa que está sendo excluida com os recursos
                    If t_cdRelacionamento <> "" Then
                        'verifica se já foi encontrado algum relacionamento deste
                        If Not objSQLSQL.Locate("cdRelacionamento", t_cdRelacionamento) Then
                            ' Locate keeps each relationship code only once in objSQLSQL.
                            ' nrCodRelEncontrados still counts every expense that had one, so the
                            ' two counts can differ.
                            objSQLSQL.Insert()
                            objSQLSQL.FieldByName("cdRelacionamento").AsString = t_cdRelacionamento
                        End If
                        ' Each expense code is appended with a trailing ", ", and the last
                        ' separator is cut off when the message is built.
                        strCodigoReduzidoRecuperados = strCodigoReduzidoRecuperados & CStr(objContainerDBOriginal.Data.FieldByName("cdDespesa").AsString) & ", "
                        ' Incrementa o numero de codigos de relacionamento encontrados 
                        nrCodRelEncontrados = nrCodRelEncontrados + 1
                    End If

                    'FIM

                    objContainerDBOriginal.Data.FieldByName("cdUnidadeGestora").AsString = CStr(parClassificacaoInstDTO.cdUnidadeGestora)

                    ' Before moving on, the row's cdUnidadeGestora is also set in the container,
                    ' so Executar writes the new unit again along with the direct UPDATE above.
                    objContainerDBOriginal.Data.MoveNext()

                Loop

                ' Hands the edited Despesa rows and the backup container to objcriptoGlobal before
                ' either is written.
                objcriptoGlobal.ObterContainersOriginalBackupAtualizados(objContainerDBOriginal.Data, objContainerDBBackup.Data)

                ' The original container is written first. Because of OrElse, the backup is not
                ' written if the original write fails.
                If Not objContainerDBOriginal.Executar OrElse Not objContainerDBBackup.Executar Then
                    Exit Function
                Else
                    ' A message is built only when at least one relationship code has been
                    ' collected.
                    If Not objSQLSQL.EOF Then

                        objSQLSQL.OrderBy("cdRelacionamento")

                        'Percorre os registros para montar a lista de relacionamentos.
                        objSQLSQL.MoveFirst()
                        Do While Not objSQLSQL.EOF
                            strLinhaAuxiliar = strLinhaAuxiliar & objSQLSQL.FieldByName("cdRelacionamento").AsString & Chr(13)
                            objSQLSQL.MoveNext()
                        Loop

                        ' Atualiza variáveis para formar a mensagem
                        strCodigoReduzidoRecuperados = Left(strCodigoReduzidoRecuperados, Len6(strCodigoReduzidoRecuperados) - 2)
                        ' cdUG holds the number of distinct relationship codes, not a
                        ' managing-unit code. It picks the singular or plural ending of the
                        ' message.
                        cdUG = CShort(objSQLSQL.Count)

                        ' Forma a mensagem a ser alertada ao usuário
                        If nrCodRelEncontrados > 1 Then
                            ' For example, expenses 101 and 102 sharing relationship 7 give
                            ' nrCodRelEncontrados = 2 and cdUG = 1. The message is then "As
                            ' despesas 101, 102 foram excluídas do relacionamento:", followed by a
                            ' line break and "7".
                            parMensagem = "As despesas " & strCodigoReduzidoRecuperados & " foram excluídas "
                        Else
                            parMensagem = "A despesa " & strCodigoReduzidoRecuperados & " foi excluída "
                        End If

                        If cdUG > 1 Then
                            parMensagem = CStr(parMensagem) & "dos relacionamentos:"
                        Else
                            parMensagem = CStr(parMensagem) & "do relacionamento:"
                        End If

                        ' Each code in strLinhaAuxiliar already ends with Chr(13), so the list
                        ' prints one code per line.
                        parMensagem = parMensagem & Chr(13) & strLinhaAuxiliar
                    End If
                End If
                ' Faz Comandos de UPDATE
                If Not supExecutaSQL("UPDATE DespesaSecundaria SET cdUnidadeGestora = " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                     " WHERE cdOrgao = " & CStr(parClassificacaoInstDTO.cdOrgao) & _
                                     " AND cdUnidade = " & CStr(parClassificacaoInstDTO.cdUnidade) & _
                                     " AND cdDepartamento = " & CStr(parClassificacaoInstDTO.cdDepartamento), _
                                     0, _
                                     glbDataBaseLOAODBC(nrAno)) Then
                    ' DespesaSecundaria is updated by classification key, not per expense, and
                    ' runs even when no Despesa rows were found.
                    Exit Function

                End If

                ' Atualiza as colunas das tabelas para a nova UG a partir da data de alteração do último Classificação
                If Not supExecutaSQL("UPDATE Movimento SET cdUnidadeGestora =  " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                     " FROM Movimento INNER JOIN MovimentoCronograma " & _
                                     " ON MOVIMENTO.cdUnidadeGestora = MovimentoCronograma.cdUnidadeGestora" & _
                                     " AND MOVIMENTO.nrSequencia  = MovimentoCronograma.nrSequencia" & _
                                     " WHERE MovimentoCronograma.cdOrgao = " & CStr(parClassificacaoInstDTO.cdOrgao) & _
                                     " AND MovimentoCronograma.cdUnidade = " & CStr(parClassificacaoInstDTO.cdUnidade) & _
                                     " AND MovimentoCronograma.cdDepartamento = " & CStr(parClassificacaoInstDTO.cdDepartamento), _
                                     512, _
                                     glbDataBaseLOAODBC(nrAno)) Then
                    ' This join matches Movimento to MovimentoCronograma on the unit still stored
                    ' in MovimentoCronograma. It therefore has to run before MovimentoCronograma
                    ' itself is updated below; in the other order the join would no longer find
                    ' the old unit.
                    Exit Function

                End If

                ' Atualiza as colunas das tabelas para a inclusão de uma nova UG
                If Not supExecutaSQL("UPDATE MovimentoCronograma SET cdUnidadeGestora =  " & CStr(parClassificacaoInstDTO.cdUnidadeGestora) & _
                                     " WHERE cdOrgao = " & CStr(parClassificacaoInstDTO.cdOrgao) & _
                                     " AND cdUnidade = " & CStr(parClassificacaoInstDTO.cdUnidade) & _
                                     " AND cdDepartamento = " & CStr(parClassificacaoInstDTO.cdDepartamento), _
                                     512, _
                                     glbDataBaseLOAODBC(nrAno)) Then
                    Exit Function

                End If

            End If

        Next nrAno

        ' True is reached only after every year in range has been processed, counting skipped
        ' years as processed.
        AlteraUG_Movimentacao = True

' Runtime errors land here and leave with the False set at the start.
L1:
        Exit Function

    End Function

End Class
