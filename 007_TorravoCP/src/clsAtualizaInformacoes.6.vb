' Builds the report of criticisms gathered during an information update, either printed or
' returned as a container of numbered lines. It also removes failed update-file records and
' records a general processing error as a blocking criticism. The report groups messages by
' functionality and prefixes each line with (ADV) or (IMP) according to its error type. clsCache
' keeps one container of query results for each database and table pair. It reuses a container
' that already holds the requested row and runs the query again only when that row is not there.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsAtualizaInformacoes

    ''' <summary>
    ''' List of update files. In this code its nmArquivo values are kept out of the failed-record
    ''' delete, and its field layout is copied when a fallback file record has to be built.
    ''' </summary>
    Private glfArquivos As New clsContainer

    Private glfArquivoZip As New clsZIP
    Private glfArquivoPrincipalZip As New clsZIP

    Private glfListaTabelas As New clsContainer

    Private glfWhereExportacaoAlteracao As String = ""
    Private glfWhereExportacaoVigencia As String = ""

    Private glfCaminhoZip As String = ""

    Private glfMascaraNiveisContasContabeis As String = ""
    Private glfMascaraaNiveisDeParaCC As String = ""
    Private glfMascaraNiveisReceita As String = ""
    Private glfMascaraNiveisDespesa As String = ""

    Private glfDadosImportacao As New clsContainer

    Friend Enum enuExceptionReturn As Integer
        exrResume = 0
        exrExit = 1
    End Enum

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Prints the report when parExibirRelatorio is True and returns Nothing; otherwise returns a
    ''' container with nrLinha/dsLinha rows. It also returns Nothing if the report cannot be
    ''' started. parTabMsgErro is read from index 1, and slot 0 serves as the "previous" entry for
    ''' the first message.
    ''' </summary>
    Private Function funRelatorioErros(parExibirRelatorio As Boolean, ByRef parTabMsgErro() As typMsgErroAtualiza) As clsContainer

        Dim lTexto As String = ""
        Dim lControleTitulo As Integer
        ' Headings are indexed by the inFuncionalidade value, so slots 0 to 33 exist; a slot that
        ' is never assigned yields a heading made only of dashes.
        Dim lTituloFuncionalidade(33) As String
        Dim lMsgCritica As String
        Dim lPossuiNiveisSaldosOuAtzErro As Boolean
        Dim lPossuiCriticaNaoImpeditiva As Boolean
        Dim lGerouRegistrosWrk As Boolean
        Dim lLogContainer As clsContainer = New clsContainer

        lLogContainer.AddField("nrLinha", enuContainerDataType.Int)
        lLogContainer.AddField("dsLinha", enuContainerDataType.Text)

        funRelatorioErros = Nothing

        lTituloFuncionalidade(1) = " Críticas Relacionadas ao Plano de Contas "
        lTituloFuncionalidade(2) = " Críticas Relacionadas a Natureza da Receita "
        lTituloFuncionalidade(3) = " Críticas Relacionadas a Natureza da Despesa "
        lTituloFuncionalidade(4) = "  Críticas Relacionadas a Contabilização por Referência "
        lTituloFuncionalidade(5) = " Críticas Relacionadas ao LCP "
        lTituloFuncionalidade(6) = " Críticas Relacionadas ao CLP "
        lTituloFuncionalidade(7) = " Críticas Relacionadas ao Editor de Regras "
        lTituloFuncionalidade(8) = " Críticas Relacionadas a Conta Corrente "
        lTituloFuncionalidade(9) = " Críticas Relacionadas ao VPD "
        lTituloFuncionalidade(10) = " Críticas Relacionadas ao VPA "
        lTituloFuncionalidade(15) = " Críticas Relacionadas a Implantação de Saldo "
        lTituloFuncionalidade(16) = " Críticas Relacionadas ao Encerramento do Exercício "
        lTituloFuncionalidade(17) = " Críticas Relacionadas a Níveis de Saldos Idênticos "
        lTituloFuncionalidade(18) = " Críticas Relacionadas a Relacionamento de Níveis " &
            "Contábeis "
        lTituloFuncionalidade(19) = " Críticas Relacionadas a Regras e Validações "
        lTituloFuncionalidade(20) = " Críticas Relacionadas a Regras e Validações de Demais " &
                                    "Tabelas"
        lTituloFuncionalidade(21) = " Críticas Relacionadas a Erros no processo de importação"
        lTituloFuncionalidade(11) = " Críticas Relacionadas a Erros no Relacionamento de " &
                                    "Contas Contábeis"
        lTituloFuncionalidade(25) = " Críticas Relacionadas a Erros no Relacionamento das " &
                                    "Naturezas das Receitas"
        lTituloFuncionalidade(28) = " Críticas Relacionadas a Erros nas Configurações de" &
                                    " Natureza de Receita x Conta Contábil"
        lTituloFuncionalidade(29) = " Críticas Relacionadas a Erros no Relacionamento da Matriz de" &
                                    " Saldos Contábeis"
        lTituloFuncionalidade(32) = " Críticas Relacionadas a Erros no Relacionamento de" &
                                    " Fonte de Recursos"
        lTituloFuncionalidade(33) = " Críticas Relacionadas a Erros no Relacionamento do" &
                                    " Código de Aplicação"

        lTituloFuncionalidade(31) = " Críticas Relacionadas a Erros de Fontes de Recursos do" &
                                    " SICONFI"

        lMsgCritica = ""

        lTexto = "Atualização das Informações - Exercício de " & Year(glbDtMovimento)
        If parExibirRelatorio Then
            ' If the report engine cannot be initialised, the function leaves before printing
            ' anything and still returns Nothing.
            If Not supInicializaRelatorio(296, "<@ " & glbnmEstado & "@>" &
                                          "<@ " & lTexto & "@>" &
                                          "<@ " & glbnmPrefeitura & "@>" &
                                          "<1/6>") Then

                Exit Function
            End If
        End If

        ' First pass: only looks for Plano de Contas / Fonte de Recurso entries, which get their
        ' own listing section before the criticisms.
        For lControleTitulo = 1 To UBound(parTabMsgErro)
            If parTabMsgErro(lControleTitulo).inFuncionalidade =
                    enuFuncionalidade.enuFunPlanoContasFonteRecurso Then
                lPossuiNiveisSaldosOuAtzErro = True
                Exit For
            End If
        Next

        ' Assumed True and cleared when any listed criticism is blocking, which chooses between
        ' the "was performed" and "could not be performed" headlines.
        lGerouRegistrosWrk = True


        For lControleTitulo = 1 To UBound(parTabMsgErro)

            If parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunPlanoContas Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunNaturezaReceita Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunNaturezaDespesa Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunReferencia Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunLCP Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunCLP Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunRegra Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunCC Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunVPD Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunVPA Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunImplantacaoSaldo Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunEncerramentoExercicio Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunNiveisSaldosIdenticos Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunNiveisContasContabeisRelac Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunRegrasValidacoesDemaisTabelas Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunErroImportacao Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunDeParaCC Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunSICONFI Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunDesdobramentosContaContabil Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoNaturezasReceitas Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoFonteRecurso Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunRelacionamentoCodigoAplicacao Or
                    parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunFonteRecursoSICONFI Then

                lPossuiCriticaNaoImpeditiva = True


                ' Type 1 is the blocking kind, printed as (IMP) by subImprimeLinha; type 2 is a
                ' warning, printed as (ADV).
                If parTabMsgErro(lControleTitulo).idTipoErro = 1 Then
                    lGerouRegistrosWrk = False
                End If
            End If

        Next

        If lPossuiNiveisSaldosOuAtzErro = True Then

            subImprimeLinha(parExibirRelatorio, "", 0, lLogContainer)
            subImprimeLinha(parExibirRelatorio, " Contas Contábeis que foram incluídas e possuem Grupo Plano de Contas - Fonte de Recurso, ",
                            0, lLogContainer)
            subImprimeLinha(parExibirRelatorio, " favor realizar a manutenção no Cadastro do Plano de Contas se necessário.",
                            0, lLogContainer)
            subImprimeLinha(parExibirRelatorio, " ", 0, lLogContainer)


            ' Column header for the included-accounts listing; each following line prints
            ' dsMsgErro as it is, so the spacing has to match how those messages were built.
            subImprimeLinha(parExibirRelatorio, "Cód." & Space(3) & "Nível Contábil" & Space(15) & "Descrição da Conta" & Space(10) & "Fonte de Recurso" & Space(5) & "Data de Inclusão",
                            0, lLogContainer)
            subImprimeLinha(parExibirRelatorio, "", 0, lLogContainer)

            For lControleTitulo = 1 To UBound(parTabMsgErro)
                If parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunPlanoContasFonteRecurso Then
                    subImprimeLinha(parExibirRelatorio, parTabMsgErro(lControleTitulo).dsMsgErro, parTabMsgErro(lControleTitulo).idTipoErro, lLogContainer)
                End If
            Next
        End If

        If lPossuiCriticaNaoImpeditiva Then

            subImprimeLinha(parExibirRelatorio, "", 0, lLogContainer)
            If lGerouRegistrosWrk Then
                subImprimeLinha(parExibirRelatorio,
                                "Foi realizada a Atualização dos registros desconsiderando determinadas situações, favor verificar as críticas elencadas abaixo:",
                                0, lLogContainer)
            Else
                subImprimeLinha(parExibirRelatorio, "Não foi possível realizar a Atualização dos registros, favor efetuar a correção das críticas elencadas abaixo:",
                                0, lLogContainer)
            End If

            ' A heading is printed whenever inFuncionalidade differs from the previous entry, so
            ' entries must be grouped by functionality or a heading repeats. Fonte de Recurso
            ' entries are skipped here because they were already listed above.
            For lControleTitulo = 1 To UBound(parTabMsgErro)
                If Not (parTabMsgErro(lControleTitulo).inFuncionalidade = enuFuncionalidade.enuFunPlanoContasFonteRecurso) Then
                    If Not (parTabMsgErro(lControleTitulo).inFuncionalidade = parTabMsgErro(lControleTitulo - 1).inFuncionalidade) Then
                        ' A previous functionality of 0 means this is the first group (slot 0), so
                        ' no closing "Fim das" line is printed. Example: entries with
                        ' functionalities 0,1,1,3 print an opening for 1, a closing for 1, and
                        ' then an opening for 3.
                        If Not (parTabMsgErro(lControleTitulo - 1).inFuncionalidade = 0) Then
                            subImprimeLinha(parExibirRelatorio, Left(VB6Methods.String6(20, "-") & " Fim das" & lTituloFuncionalidade(parTabMsgErro(lControleTitulo - 1).inFuncionalidade) & VB6Methods.String6(100, "-"), 132), parTabMsgErro(lControleTitulo).idTipoErro, lLogContainer)
                        End If

                        subImprimeLinha(parExibirRelatorio, " ", parTabMsgErro(lControleTitulo).idTipoErro,
                                        lLogContainer)
                        ' 20 dashes, the title and 100 dashes, cut to 132 characters. With a
                        ' 42-character title this gives 20+42+100=162, so 70 trailing dashes
                        ' remain after the cut.
                        subImprimeLinha(parExibirRelatorio, Left(VB6Methods.String6(20, "-") & lTituloFuncionalidade(parTabMsgErro(lControleTitulo).inFuncionalidade) & VB6Methods.String6(100, "-"), 132), parTabMsgErro(lControleTitulo).idTipoErro,
                                        lLogContainer)
                    End If
                    ' Flattens a multi-line message onto one line joined by " - " and removes
                    ' triple-space padding before printing.
                    lMsgCritica = Replace(parTabMsgErro(lControleTitulo).dsMsgErro, vbNewLine, " - ")
                    lMsgCritica = Replace(lMsgCritica, "   ", "")
                    subImprimeLinha(parExibirRelatorio, lMsgCritica, parTabMsgErro(lControleTitulo).idTipoErro,
                                    lLogContainer)
                    ' A message about an included accounting rule is followed by a blank line to
                    ' separate it from the next message.
                    If InStr(1, lMsgCritica, "Foi incluída a Regra de Contabilização", CompareMethod.Text) > 0 Then
                        subImprimeLinha(parExibirRelatorio, " ",
                                        0, lLogContainer)
                    End If

                    ' Detail rows from glfDadosCritica belong to this message when both
                    ' inFuncionalidade and nrSequenciaErro match. The whole container is scanned
                    ' for every message.
                    If Not glfDadosCritica Is Nothing Then
                        glfDadosCritica.MoveFirst()
                        While Not glfDadosCritica.EOF
                            If glfDadosCritica.FieldByName("inFuncionalidade").AsInteger = parTabMsgErro(lControleTitulo).inFuncionalidade And
                                glfDadosCritica.FieldByName("nrSequenciaErro").AsInteger = parTabMsgErro(lControleTitulo).nrSequenciaErro Then
                                ' The detail is placed into a 132-space line at column 6 with
                                ' width 126, which indents it under the message, and is then
                                ' wrapped at 132.
                                lMsgCritica = VB6Methods.String6(132, " ")
                                supMontaLinha(lMsgCritica, glfDadosCritica.FieldByName("DescricaoCritica").AsString, 126, "E", 6)
                                supWordWrapString(lMsgCritica, 132, 1, False)
                                subImprimeLinha(parExibirRelatorio, lMsgCritica, parTabMsgErro(lControleTitulo).idTipoErro,
                                               lLogContainer)
                            End If
                            glfDadosCritica.MoveNext()
                        End While
                    End If
                End If
            Next

            ' After the For loop the counter is UBound+1, so index minus 1 is the last entry; this
            ' closes the last group unless that entry is a Fonte de Recurso line.
            If Not (parTabMsgErro(lControleTitulo - 1).inFuncionalidade = enuFuncionalidade.enuFunPlanoContasFonteRecurso) Then
                subImprimeLinha(parExibirRelatorio, Left(VB6Methods.String6(20, "-") & " Fim das" & lTituloFuncionalidade(parTabMsgErro(lControleTitulo - 1).inFuncionalidade) & VB6Methods.String6(100, "-"), 132), parTabMsgErro(lControleTitulo - 1).idTipoErro,
                                lLogContainer)
            End If

            subImprimeLinha(parExibirRelatorio, "Legenda:", 0, lLogContainer)
            subImprimeLinha(parExibirRelatorio, "(ADV) = Críticas de Advertência que não impedem a execução da Atualização" &
                                            " de Informações.",
                            0, lLogContainer)
            subImprimeLinha(parExibirRelatorio,
                            "(IMP) = Críticas Impeditivas que impedem a execução da Atualização de Informações.",
                            0, lLogContainer)
        End If


        ' Only the log path returns the container; the printed path ends the report with a footer
        ' and returns Nothing.
        If parExibirRelatorio Then
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio()
        Else
            funRelatorioErros = lLogContainer
        End If

        lLogContainer = Nothing
    End Function


    ''' <summary>
    ''' Writes one report line, either to the word-wrapped report at 132 columns or as a new row in
    ''' parLogContainer. The container must be supplied whenever parExibirRelatorio is False.
    ''' </summary>
    Private Sub subImprimeLinha(parExibirRelatorio As Boolean, parTexto As String, parTipoMensagem As Short, Optional parLogContainer As clsContainer = Nothing)

        Dim lPrefixoCritica As String = ""


        ' Headlines, blank lines and dashed headings get no (ADV)/(IMP) prefix; other values of
        ' parTipoMensagem, such as 0, also get none.
        If Not funIgnoraSufixoCritica(parTexto) Then
            If parTipoMensagem = 2 Then
                lPrefixoCritica = "(ADV) "
            ElseIf parTipoMensagem = 1 Then
                lPrefixoCritica = "(IMP) "
            End If
        End If

        If parExibirRelatorio Then
            supWordWrapString(lPrefixoCritica & parTexto, 132, 0)
        Else
            parLogContainer.Insert()
            ' nrLinha takes the container's Index after Insert, so the rows are numbered in the
            ' order they are written.
            parLogContainer.FieldByName("nrLinha").AsInteger = parLogContainer.Index
            parLogContainer.FieldByName("dsLinha").AsString = lPrefixoCritica & parTexto
        End If
    End Sub

    ''' <summary>
    ''' Returns True (meaning no prefix) for blank text, either of the two headline sentences, or
    ''' any text containing "---", which covers every heading line.
    ''' </summary>
    Private Function funIgnoraSufixoCritica(parTexto As String) As Boolean
        funIgnoraSufixoCritica = True
        If Not Trim(parTexto) = "" Then
            If Not InStr(1, parTexto, "realizada a Atualização dos registros desconsiderando determinadas situações") > 0 Then
                If Not InStr(1, parTexto, "favor efetuar a correção das críticas elencadas") > 0 Then
                    If Not InStr(1, parTexto, "---", CompareMethod.Text) > 0 Then
                        funIgnoraSufixoCritica = False
                    End If

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes PPAArquivoAtualizado rows that were not updated successfully and whose dtInicial and
    ''' dtFinal both fall in glbExercicio. Files currently in glfArquivos are spared.
    ''' </summary>
    Private Sub subExcluiAtzComErro()

        Dim lSubCommand As String = ""
        Dim lListaArquivosAtz As String = ""

        If Not glfArquivos.Count = 0 Then
            glfArquivos.MoveFirst()
            While Not glfArquivos.EOF
                If Not Trim(lListaArquivosAtz) = "" Then
                    lListaArquivosAtz = lListaArquivosAtz & ","
                End If
                ' Builds a comma-separated list of file names, each passed through
                ' funSQLAjustaString, for the NOT IN clause.
                lListaArquivosAtz = lListaArquivosAtz & funSQLAjustaString(glfArquivos.FieldByName("nmArquivo").AsString)
                glfArquivos.MoveNext()
            End While
            ' Leaves glfArquivos on its first row for whatever reads it next.
            glfArquivos.MoveFirst()
        End If



        'LCMP-90
        lSubCommand = "DELETE FROM PPAArquivoAtualizado WHERE inAtualizadoSucesso = 'N' and year(dtInicial) = " & glbExercicio & " AND year(dtFinal) = " & glbExercicio
        ' Without a form only non-reprocessed rows are deleted; with a form, reprocessed failures
        ' are removed as well.
        If glfForm Is Nothing Then
            lSubCommand = lSubCommand & " AND inReprocessado = 'N'"
        End If
        ' The NOT IN clause is added only when the list has names, because an empty "NOT IN ()"
        ' would not be valid SQL.
        If Not lListaArquivosAtz = "" Then
            lSubCommand = lSubCommand & " AND nmArquivo NOT IN (" & lListaArquivosAtz & ")"
        End If

        supExecutaSQL(lSubCommand, 0, glbDataBasePAODBC)

        'FIM - LCMP-90

    End Sub

    'FS0321-304-179-495-551-697-684 - Garantir que o erro ocorrido no processamento seja apresentado na estrutura de relatório.
    Private Sub subSubGravaAtzErroGeral(Erro As Object, ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal cData As clsContainer = Nothing)
        ' Turns an exception into a blocking enuFunErroImportacao criticism appended to
        ' parTabMsgErro and stores a file record through funGravaArquivoAtualizado. When cData is
        ' not given, a one-row record is built with glfArquivos' fields, a fixed file name and the
        ' current time in both dates.
        Dim lArquivoAtualizado As New clsContainer
        If Not cData Is Nothing Then
            lArquivoAtualizado = cData
        Else
            lArquivoAtualizado.LoadFieldsFromContainer(glfArquivos)
            lArquivoAtualizado.Insert()

            lArquivoAtualizado.FieldByName("nmArquivo").AsString = "AtualizaPRONIMCP.zip"
            lArquivoAtualizado.FieldByName("dtInicial").AsDate = Now
            lArquivoAtualizado.FieldByName("dtFinal").AsDate = Now
        End If

        ' Grows the array by one and fills the new last slot; Erro is late-bound, so it must
        ' expose Description.
        ReDim Preserve parTabMsgErro(UBound(parTabMsgErro) + 1)
        parTabMsgErro(UBound(parTabMsgErro)).inFuncionalidade = enuFuncionalidade.enuFunErroImportacao
        parTabMsgErro(UBound(parTabMsgErro)).dsMsgErro = Erro.Description
        parTabMsgErro(UBound(parTabMsgErro)).idTipoErro = 1
        ' The shared sequence number lets funRelatorioErros match detail rows in glfDadosCritica
        ' to this message.
        glfSequenciaErro = glfSequenciaErro + 1
        parTabMsgErro(UBound(parTabMsgErro)).nrSequenciaErro = glfSequenciaErro

        'LCMP-90 - Zerar o inAtualizadoSucesso no insert.
        funGravaArquivoAtualizado(lArquivoAtualizado, parTabMsgErro, False)

        lArquivoAtualizado = Nothing

    End Sub
End Class

'FSW-64
Public Class clsCache
    Implements IDisposable

    ''' <summary>
    ''' One result container per cached database and table pair, addressed by that pair's row
    ''' position in cTabelas; slot 0 is created at start.
    ''' </summary>
    Private locCache() As clsContainer
    ''' <summary>
    ''' Index of cached tables with Banco and Tabela columns; a pair is added the first time it is
    ''' requested.
    ''' </summary>
    Private cTabelas As clsContainer
    ''' <summary>
    ''' After a True result, points to the cached container where the requested row was located. It
    ''' is not cleared on False, so callers must check the return value.
    ''' </summary>
    Public Data As clsContainer

    ''' <summary>
    ''' Finds a row in a cached table and reloads with "SELECT * ... WHERE parWhere" only on a miss.
    ''' parWhere is used both as the SQL filter and in LocateWhere, so it must be valid in both.
    ''' Example: the first call with "cd = 5" loads and locates that row; a later call with "cd = 7"
    ''' misses, reloads with the new filter and locates again.
    ''' </summary>
    Public Function LocalizarRegistro(parBanco As enuBancoFinanceira, parTabela As String,
                                       parWhere As String) As Boolean

        Dim lrTabela As clsContainer
        Dim lSQL As String = ""

        Dim lWhereTabela As String = "Banco = " & parBanco & " AND Tabela = '" & parTabela & "'"

        LocalizarRegistro = False

        If Not cTabelas.LocateWhere(lWhereTabela) Then
            cTabelas.Insert()
            cTabelas.FieldByName("Banco").AsInteger = parBanco
            cTabelas.FieldByName("Tabela").AsString = parTabela
            ' Grows locCache so the slot at the new row's cTabelas.Index exists before it is
            ' filled.
            ReDim Preserve locCache(cTabelas.Count)
            locCache(cTabelas.Index) = New clsContainer
        End If

        lrTabela = locCache(cTabelas.Index)

        lSQL = "SELECT * FROM " & parTabela & " WHERE " & parWhere

        ' A container with no fields has never been loaded, so the first call always runs the
        ' query before locating.
        If lrTabela.FieldCount = 0 Then
            CarregaSQL(lSQL, lrTabela, parBanco)
        End If

        ' A miss triggers a single reload with the current filter; if the row is still missing,
        ' the result is False.
        If Not lrTabela.LocateWhere(parWhere) Then
            CarregaSQL(lSQL, lrTabela, parBanco)
            If Not lrTabela.LocateWhere(parWhere) Then
                Exit Function
            End If
        End If

        Data = lrTabela

        LocalizarRegistro = True

    End Function

    ''' <summary>
    ''' Same caching as above, but with a caller-supplied SELECT to which " WHERE " and parWhere are
    ''' appended. On the first load it returns True when any row comes back, without running
    ''' LocateWhere.
    ''' </summary>
    Public Function LocalizarRegistro(parBanco As enuBancoFinanceira, parTabela As String, parComandoSelect As String,
                                      parWhere As String) As Boolean

        Dim lrTabela As clsContainer
        Dim lSQL As String = ""

        Dim lWhereTabela As String = "Banco = " & parBanco & " AND Tabela = '" & parTabela & "'"

        If Not cTabelas.LocateWhere(lWhereTabela) Then
            cTabelas.Insert()
            cTabelas.FieldByName("Banco").AsInteger = parBanco
            cTabelas.FieldByName("Tabela").AsString = parTabela
            ReDim Preserve locCache(cTabelas.Count)
            locCache(cTabelas.Index) = New clsContainer
        End If

        lrTabela = locCache(cTabelas.Index)

        lSQL = parComandoSelect & " WHERE " & parWhere

        ' First use of this pair: the query result alone decides the answer, and zero rows means
        ' False.
        If lrTabela.FieldCount = 0 Then
            CarregaSQL(lSQL, lrTabela, parBanco)
            If lrTabela.Count = 0 Then
                Return False
            End If
        Else
            If Not lrTabela.LocateWhere(parWhere) Then
                CarregaSQL(lSQL, lrTabela, parBanco)
                If Not lrTabela.LocateWhere(parWhere) Then
                    Return False
                End If
            End If
        End If

        Data = lrTabela

        LocalizarRegistro = True

    End Function

    Private Sub Class_Initialize_VB6()
        subInicializa()
    End Sub

    Private Sub Class_Terminate_VB6()
        subFinaliza()
    End Sub

    ''' <summary>
    ''' Sets up the table index with its two columns and an empty one-slot cache, and clears Data.
    ''' </summary>
    Private Sub subInicializa()
        cTabelas = New clsContainer
        Data = Nothing

        cTabelas.AddField("Banco", enuContainerDataType.Int)
        cTabelas.AddField("Tabela", enuContainerDataType.Text)

        ReDim locCache(0)
    End Sub

    ''' <summary>
    ''' Releases the index and the cache. Any later LocalizarRegistro call finds cTabelas set to
    ''' Nothing, so the instance must not be used after Dispose.
    ''' </summary>
    Private Sub subFinaliza()
        cTabelas = Nothing
        Data = Nothing
        ReDim locCache(0)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked; both paths release the cache the same way.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
'FSW-64
