' General helpers for the financial module. Most of them query the database through
' supCreateRecordset or RecordSetFinanceira and turn the result into a Boolean verdict, sometimes
' with a message. The period-lock check and the TCE level check work this way, and the two
' integrity routines build MD5 signatures from a table's creation time plus field values. The
' container checks walk a clsContainer row by row and build "campo = valor" filters through
' funValoresWhereContainer and funValorCampoContainer. Those that move the cursor put it back with
' SaveIndex/LoadIndex before returning. Globals such as glbTipoInstituicao, glbExercicio and the
' database handles steer the queries, and ProcuraPais reports its result only through
' glbNrSequencia.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6DateMethods
Imports VBLibrary.VB6FileMethods
Imports SUControls
Imports VBLibrary.VB6CurrencyMethods
Imports VBLibrary.VB6MathMethods
Imports VBLibrary.VB6StringMethods
Imports GARMETIX.Financeira.Dados
Imports Microsoft.Office.Interop

Partial Public Module modFuncoesGerais

    Public Function fugVerificaMesBloqueadoConsolidada(ByVal parCdUnidadeGestora As Integer, ByVal parMes As Short, Optional ByVal pardtMovimento As Date = #1/1/1900#, Optional ByVal parMostraMensagem As Boolean = True, Optional ByRef parMensagem As String = "") As Boolean
        Dim wsql As String
        Dim rs As DAORecordset

        ' Units with code 8000 or above are never checked. A parCdUnidadeGestora of 8000 or more
        ' leaves the unit filter off, so every unit below 8000 is checked (consolidated); a
        ' smaller code narrows the check to that one unit.
        wsql = "SELECT cdUnidadeGestora FROM UnidadeGestora"
        wsql = wsql & " WHERE cdUnidadeGestora < 8000"

        If glbTipoInstituicao = 1 Then
            wsql = wsql & " AND idFormaContabilizacao = 1"
        End If

        If parCdUnidadeGestora < 8000 Then
            wsql = wsql & " AND cdUnidadeGestora = " & parCdUnidadeGestora
        End If

        ' The result keeps its default False when the query cannot be opened. An empty list, for
        ' example a code that does not exist, ends with True because no unit is checked.
        If supCreateRecordset(wsql, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, 2, rs) = 0 Then
            While Not rs.EOF
                ' The sixth argument is True only for the first row visited. The first unit
                ' reported as locked stops the loop and the function returns False; parMensagem is
                ' passed through ByRef, so text set by that call reaches the caller.
                If Not funVerificaMesBloqueado(rs("cdUnidadeGestora").Value, parMes, pardtMovimento, parMostraMensagem, parMensagem, rs.AbsolutePosition = 0, enumEngrenagem.egRegistroContabil) Then
                    rs.Close()
                    Exit Function
                End If

                rs.MoveNext()
            End While

            rs.Close()
            rs = Nothing

            fugVerificaMesBloqueadoConsolidada = True
        End If
    End Function

    Public Sub sugRegistraLogErros(ByVal parCaminho As String, ByVal parDescricao As String)
        Dim hFile As Short

        ' FreeFile6 supplies an unused handle, and Append mode makes each call add to the end of
        ' the file rather than overwrite it.
        hFile = FreeFile6(0)
        FileOpen6(hFile, parCaminho, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
        ' The timestamp ends with the last two characters of Timer6 formatted "#0.00", i.e.
        ' hundredths of a second; a Timer of 45296.37 gives "45296.37" and the suffix ".37".
        FileWriteLine6(hFile, parDescricao, Format6(Now, "dd/mm/yyyy HH:nn:ss", 0, 0) & "." & Right(Format6(Timer6(), "#0.00", 0, 0), 2))
        FileClose6(hFile)
    End Sub

    Public Sub subAtualizaRegraIntegridadeGeral(ByVal parBancoDados As enuBancoFinanceira)
        Dim wsql As String
        Dim rsClsTabela As RecordSetFinanceira
        Dim wClass As SULibrary.clsSeguranca
        Dim parDataCriacao As String
        Dim wQtdRegras As Integer
        Dim wDataGravacao As String
        Dim wintegridadeTabela As String

        ' Two guards make the seed insert happen at most once: nothing is written if Regra already
        ' has rows, or if RegraIntegridade already holds a record from an earlier run.
        wsql = "SELECT COUNT(1) AS qtRegras FROM Regra"

        wClass = New SULibrary.clsSeguranca
        wintegridadeTabela = ""
        rsClsTabela = New RecordSetFinanceira()
        rsClsTabela.setSQL(wsql, parBancoDados, 512)

        If rsClsTabela.Exec Then
            If Not rsClsTabela.EOF AndAlso rsClsTabela("qtRegras") <> 0 Then
                'já existe uma regra
            Else
                rsClsTabela = Nothing
                rsClsTabela = New RecordSetFinanceira()

                wsql = "SELECT COUNT(1) qtRegras FROM RegraIntegridade"

                rsClsTabela.setSQL(wsql, parBancoDados, 512)

                If rsClsTabela.Exec Then
                    If Not rsClsTabela.EOF AndAlso rsClsTabela("qtRegras") <> 0 Then
                        'já executou anteriormente
                    Else
                        rsClsTabela = Nothing

                        rsClsTabela = New RecordSetFinanceira

                        'Atualiza regra de integridade geral
                        wQtdRegras = 0
                        ' The same month-first string feeds both the dtGravacao column, wrapped in
                        ' # as a date literal at the insert, and the signature below.
                        wDataGravacao = Format6(Now, "mm/dd/yyyy hh:nn:ss", 0, 0)

                        parDataCriacao = Format6(funObtemDataCriacaoTabela("Regra", parBancoDados), "mm/dd/yyyy hh:nn:ss", 0, 0)
                        ' The signature input is the rule count, the recording time and Regra's
                        ' creation time joined with no separators: "0" plus two 19-character
                        ' timestamps gives a 39-character string that AssinaturaMD5EmString
                        ' hashes.
                        wintegridadeTabela = CStr(wQtdRegras) & wDataGravacao & parDataCriacao
                        wintegridadeTabela = wClass.AssinaturaMD5EmString(wintegridadeTabela)

                        wsql = "INSERT INTO RegraIntegridade (qtRegras, dtGravacao, dsIntegridade) VALUES ("
                        wsql = wsql & CStr(wQtdRegras)
                        wsql = wsql & ", #" & wDataGravacao & "#"
                        wsql = wsql & ", " & funSQLAjustaString(wintegridadeTabela)
                        wsql = wsql & ")"

                        rsClsTabela.setSQL(wsql, parBancoDados)
                        rsClsTabela.Exec()
                    End If
                End If
            End If
        End If
    End Sub

    Public Function fugCalculaIntegridadeTabela(ByVal parNomeTabela As String, ByVal parBancoDados As enuBancoFinanceira, ByVal parCampos As SULibrary.clsContainer) As String
        Dim wIntegridade As String
        Dim wClass As SULibrary.clsSeguranca
        Dim wIndiceCampo As Short
        Dim parDataCriacao As String

        wIntegridade = ""

        wClass = New SULibrary.clsSeguranca

        ' The table's creation time, in the same format used by subAtualizaRegraIntegridadeGeral,
        ' starts the string; field values follow in container order, so changing the order of
        ' fields changes the hash.
        parDataCriacao = Format6(funObtemDataCriacaoTabela(parNomeTabela, parBancoDados), "mm/dd/yyyy hh:nn:ss", 0, 0)
        wIntegridade = parDataCriacao

        For wIndiceCampo = 1 To parCampos.FieldCount
            ' Names are compared in upper case, so the exclusion ignores case. The dsIntegridade
            ' field, which holds the signature itself, and cdProtocoloIdentificacao never enter
            ' the hash.
            If UCase(parCampos.Field(CInt(wIndiceCampo)).Name) <> "DSINTEGRIDADE" And
                    UCase(parCampos.Field(CInt(wIndiceCampo)).Name) <> "CDPROTOCOLOIDENTIFICACAO" Then
                wIntegridade = wIntegridade & parCampos.Field(CInt(wIndiceCampo)).AsString
            End If
        Next

        fugCalculaIntegridadeTabela = wClass.AssinaturaMD5EmString(wIntegridade)
    End Function

    ''' <summary>
    ''' Builds a filter from the current row of parContainer, e.g. "cdConta,nrSequencia" with values
    ''' 12 and 5 yields "cdConta = 12 AND nrSequencia = 5". Each value is SQL-formatted according to
    ''' its field type, and the result is "" when the split yields no names.
    ''' </summary>
    Private Function funValoresWhereContainer(ByVal parCamposChave As String, ByVal parContainer As clsContainer) As String
        Dim wText As String = ""
        Dim wValor As String = ""
        Dim wCampo As String = ""
        Dim wContainer As clsContainer
        wContainer = New clsContainer
        wContainer.SplitS("Campo", ",", parCamposChave)
        wContainer.MoveFirst()
        While Not wContainer.EOF
            wCampo = wContainer.FieldByName("Campo").AsString
            wValor = funValorCampoContainer(wCampo, parContainer)
            wCampo = wCampo & " = "


            If wText = "" Then
                wText = wCampo & wValor
            Else
                wText = wText & " AND " & wCampo & wValor
            End If


            wContainer.MoveNext()
        End While
        wContainer = Nothing
        funValoresWhereContainer = wText
    End Function

    Private Function funValorCampoContainer(ByVal parNomeCampo As String, ByVal parContainer As clsContainer) As String
        ' Double fields are written with SQLCurrency formatting, and any type not listed falls
        ' back to SQLString.
        Select Case parContainer.FieldByName(parNomeCampo).DataType
            Case enuContainerDataType.Double
                funValorCampoContainer = parContainer.FieldByName(parNomeCampo).SQLCurrency
            Case enuContainerDataType.Integer
                funValorCampoContainer = parContainer.FieldByName(parNomeCampo).SQLInteger
            Case enuContainerDataType.String
                funValorCampoContainer = parContainer.FieldByName(parNomeCampo).SQLString
            Case enuContainerDataType.Date
                funValorCampoContainer = parContainer.FieldByName(parNomeCampo).SQLDate
            Case Else
                funValorCampoContainer = parContainer.FieldByName(parNomeCampo).SQLString
        End Select
    End Function

    ''' <summary>
    ''' Returns a comma-separated list of grid column names that are visible, editable, absent from
    ''' parCamposAExcluir and, when parSomenteObrigatorios is True, mandatory. With visible editable
    ''' columns A (mandatory) and B (optional), the result is "A" when only mandatory columns are
    ''' requested and "A,B" otherwise.
    ''' </summary>
    Public Function fugMontaListaCamposGrid(ByVal parGrid As clsGridData, ByVal parSomenteObrigatorios As Boolean, ByVal parCamposAExcluir As String) As String
        Dim wIndiceCampo As Short
        Dim wLista As String = ""
        Dim wNomeCampo As String = ""
        Dim wCamposAExcluirContainer As clsContainer

        wCamposAExcluirContainer = New clsContainer

        wCamposAExcluirContainer.SplitS("Campo", ",", parCamposAExcluir)

        For wIndiceCampo = 1 To parGrid.TotalColunas

            wNomeCampo = parGrid.Coluna(wIndiceCampo).Nome

            If Not wCamposAExcluirContainer.Locate("Campo", wNomeCampo) And (Not parSomenteObrigatorios Or parGrid.Coluna(wIndiceCampo).Obrigatorio) And parGrid.Coluna(wIndiceCampo).Visivel And parGrid.Coluna(wIndiceCampo).Editavel Then

                If Trim(wLista) <> "" Then
                    wLista = wLista & ","
                End If

                wLista = wLista & wNomeCampo
            End If
        Next

        fugMontaListaCamposGrid = wLista
    End Function

    Public Function fugVerificaItemEmBrancoContainer(ByVal parOrigem As clsContainer, ByVal parCampos As String, ByRef parRecNoEmBranco As Integer) As Boolean
        'verifica se existe algum elemento em branco em um recordset origem, com base
        'nos campos passados, caso tenha, retorno do recno em branco em parRecNoEmBranco
        'e retorna False. Caso não tenha, retorna True.
        Dim wListaCampos As clsContainer
        Dim wValor As String

        ' An empty field list counts as no blanks and returns without moving the cursor;
        ' parRecNoEmBranco is written only when a blank is found.
        If Trim(parCampos) = "" Then
            fugVerificaItemEmBrancoContainer = True
            Exit Function
        Else
            wListaCampos = New clsContainer
            wListaCampos.SplitS("Campo", ",", parCampos)

            parOrigem.SaveIndex()

            parOrigem.MoveFirst()
            While Not parOrigem.EOF
                wListaCampos.MoveFirst()
                While Not wListaCampos.EOF
                    wValor = parOrigem.FieldByName(wListaCampos.FieldByName("Campo").AsString).AsString

                    ' A trimmed "0" counts as blank just like an empty value, so a zero code or
                    ' amount fails the check, while "0.00" does not. Rows are scanned in order,
                    ' and each row's fields in list order.
                    If Trim(wValor) = "" OrElse Trim(wValor) = "0" Then
                        parRecNoEmBranco = parOrigem.Index
                        parOrigem.LoadIndex()
                        fugVerificaItemEmBrancoContainer = False
                        Exit Function
                    End If

                    wListaCampos.MoveNext()
                End While
                parOrigem.MoveNext()
            End While

            parOrigem.LoadIndex()

            fugVerificaItemEmBrancoContainer = True
        End If
    End Function

    ''' <summary>
    ''' Returns True when no two rows of parOrigem share the values of the comma-separated key
    ''' fields in parCampos. Otherwise it returns the default False and sets parRecNoRepetido to the
    ''' Index of the first row found to have a twin.
    ''' </summary>
    Public Function fugVerificaItemRepetidoContainer(ByVal parOrigem As clsContainer, ByVal parCampos As String, ByRef parRecNoRepetido As Integer) As Boolean
        Dim wContainer As clsContainer
        Dim wWhere As String
        parOrigem.SaveIndex()
        wContainer = New clsContainer
        wWhere = ""
        parOrigem.MoveFirst()
        While Not parOrigem.EOF
            wWhere = funValoresWhereContainer(parCampos, parOrigem)
            ' The copy is reloaded from parOrigem on every pass before filtering. The current row
            ' always matches its own filter, so a count above one means at least one other row
            ' carries the same key.
            wContainer.LoadFromContainer(parOrigem, "", False)
            wContainer.FilterApplyWhere(wWhere)
            If wContainer.Count > 1 Then
                parRecNoRepetido = parOrigem.Index
                parOrigem.LoadIndex()
                Exit Function
            End If
            parOrigem.MoveNext()
        End While
        parOrigem.LoadIndex()
        fugVerificaItemRepetidoContainer = True
    End Function

    ''' <summary>
    ''' Follows the same pattern as fugVerificaItemRepetidoContainer, but the filter is built from
    ''' the current row of parValores instead of the row under parOrigem's cursor.
    ''' </summary>
    Public Function fugVerificaValoresRepetidosContainer(ByVal parOrigem As clsContainer, ByVal parValores As clsContainer, ByVal parCampos As String, ByRef parRecNoRepetido As Integer) As Boolean
        Dim wContainer As clsContainer
        Dim wWhere As String
        parOrigem.SaveIndex()
        wContainer = New clsContainer
        wWhere = ""
        parOrigem.MoveFirst()
        While Not parOrigem.EOF
            ' The condition is the same on each pass, so a count above one means those values
            ' occur in at least two rows of parOrigem. parRecNoRepetido then receives the Index of
            ' the parOrigem row being visited, and an empty parOrigem returns True.
            wWhere = funValoresWhereContainer(parCampos, parValores)
            wContainer.LoadFromContainer(parOrigem, "", False)
            wContainer.FilterApplyWhere(wWhere)
            If wContainer.Count > 1 Then
                parRecNoRepetido = parOrigem.Index
                parOrigem.LoadIndex()
                Exit Function
            End If
            parOrigem.MoveNext()
        End While
        parOrigem.LoadIndex()
        fugVerificaValoresRepetidosContainer = True
    End Function

    ''' <summary>
    ''' Returns True only when no active TCE account exists under parContaPai other than the parent
    ''' itself and parContaContabil. When one exists, parMsgRetorno gets the message for
    ''' parTipoVerifica (1 for posting, 2 for creation; any other value leaves it empty) and the
    ''' result is False. A query that cannot be opened also returns False without a message.
    ''' </summary>
    Public Function fugVerificaNivelTCE(ByVal parTipoVerifica As Short, ByVal parContaContabil As Integer, ByVal parContaPai As Integer, ByRef parMsgRetorno As String, Optional ByVal pardtAlteracao As Date = #1/1/1900#) As Boolean
        Dim wRecordsetCC As DAORecordset
        Dim wMensagem As String
        Dim wSQL As String

        wMensagem = ""
        wSQL = ""

        'Verifica se a conta contábil da entidade a ser contabilizado existe no plano de contas do TCE
        wSQL = wSQL & "SELECT TOP 1 1 " & vbCrLf
        wSQL = wSQL & "  FROM PPAHierarquiaPlanoConta HPC " & vbCrLf
        wSQL = wSQL & "  JOIN PPAPlanoContaOcorrencia PCO " & vbCrLf
        wSQL = wSQL & "    ON PCO.cdContaContabil = HPC.cdContaContabil " & vbCrLf
        wSQL = wSQL & " WHERE HPC.cdContaContabilPai = " & parContaPai & vbCrLf
        wSQL = wSQL & "   AND PCO.cdContaContabil <> HPC.cdContaContabilPai " & vbCrLf
        wSQL = wSQL & "   AND PCO.idOrigemConta = " & 2 & vbCrLf 'ContaContábil TCE
        wSQL = wSQL & "   AND PCO.cdContaContabil <> " & parContaContabil & vbCrLf
        wSQL = wSQL & "   AND PCO.idSituacao = 0 " & vbCrLf
        ' Only each account's latest occurrence counts, so an account is judged by its most recent
        ' situation up to the cutoff.
        wSQL = wSQL & "   AND PCO.dtAlteracao = (SELECT MAX(X.dtAlteracao) " & vbCrLf
        wSQL = wSQL & "                            FROM PPAPlanoContaOcorrencia X " & vbCrLf
        wSQL = wSQL & "                           WHERE X.cdContaContabil = PCO.cdContaContabil " & vbCrLf

        ' With the default date, the cutoff is any change up to the end of the year glbExercicio.
        ' Both branches close the subquery's parenthesis.
        If pardtAlteracao > #1/1/1900# Then
            wSQL = wSQL & "                          AND X.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ") "
        Else
            wSQL = wSQL & "                          AND YEAR(X.dtAlteracao) <= " & glbExercicio & ") "
        End If

        If supCreateRecordset(wSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Somente_Leitura, glbPlataforma, wRecordsetCC) = 0 Then
            ' TOP 1 1 only tests existence: any returned row means a conflicting TCE account sits
            ' at that level.
            If Not wRecordsetCC.EOF Then
                If parTipoVerifica = 1 Then
                    wMensagem = "Não é possível contabilizar Contas Contábeis da Entidade com o mesmo nível de Contas Contábeis do TCE. Conta: " & parContaContabil
                ElseIf parTipoVerifica = 2 Then
                    wMensagem = "Não é possível criar Contas Contábeis da Entidade no mesmo nível de Contas Contábeis do TCE."
                End If

                parMsgRetorno = wMensagem

                wRecordsetCC.Close()
            Else
                wRecordsetCC.Close()
                fugVerificaNivelTCE = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Walks up the chain of movements linked through nrSequenciaSistema within one unit, leaving
    ''' the last ancestor reached in glbNrSequencia. The walk goes on while the parent found is not
    ''' valid for exclusion or has a zero value. glbNrSequencia is never reset here, so it keeps its
    ''' previous value when no parent qualifies. The shared glbSQL is overwritten.
    ''' </summary>
    Public Sub ProcuraPais(ByVal parNrSequencia As Integer, ByVal parCdUG As Short, Optional ByVal parExcecao As Boolean = False)
        Dim rsMov As DAORecordset
        Dim rsMovPai As DAORecordset

        glbSQL = "SELECT nrSequenciaSistema, inMovimentoRestos, cdUnidadeGestora FROM Movimento"
        glbSQL = glbSQL & " WHERE nrSequencia = " & parNrSequencia
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG

        ' With parExcecao, movements whose cdHistoricoSistema is 832 or 833 are skipped both here
        ' and when the parent is examined.
        If parExcecao Then
            glbSQL = glbSQL & " AND cdHistoricoSistema not in (832,833) "
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rsMov) = 0 Then
            If Not rsMov.EOF Then
                ' The check that a movement does not point to itself stops the walk on a
                ' self-reference, and rest movements (inMovimentoRestos) end the walk.
                If rsMov("nrSequenciaSistema").Value > 0 And rsMov("inMovimentoRestos").Value = False And rsMov("nrSequenciaSistema").Value <> parNrSequencia Then

                    If rsMov("inMovimentoRestos").Value = False Then

                        If supCreateRecordset("SELECT nrSequenciaSistema, inMovimentoRestos, cdUnidadeGestora, cdTipoMovimento, cdHistoricoSistema, vlMovimento FROM Movimento" & " WHERE nrSequencia = " & rsMov("nrSequenciaSistema").Value & " AND cdUnidadeGestora = " & parCdUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, rsMovPai) = 0 Then

                            If Not rsMovPai.EOF Then

                                If parExcecao And InInt(rsMovPai("cdhistoricosistema").Value, "832,833") Then

                                Else
                                    ' Each qualifying parent overwrites glbNrSequencia. For
                                    ' example, if 30 points to 20 and 20 to 10, with 20 not valid
                                    ' for exclusion, the recursion continues from 20 and
                                    ' glbNrSequencia ends as 10.
                                    glbNrSequencia = rsMov("nrSequenciaSistema").Value

                                    If (Not (fugTipoMovimentoValidoExclusao(rsMovPai("cdTipoMovimento").Value, rsMovPai("cdhistoricosistema").Value))) Or rsMovPai("vlMovimento").Value = 0 Then
                                        ' The recursion restarts from the parent's sequence
                                        ' number, so glbNrSequencia moves one level higher on each
                                        ' qualifying call.
                                        ProcuraPais(rsMov("nrSequenciaSistema").Value, rsMov("cdUnidadeGestora").Value, parExcecao)
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If

            rsMov.Close()
        End If
    End Sub

End Module
