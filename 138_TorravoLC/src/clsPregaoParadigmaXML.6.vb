' Creates the data behind the Pregão Paradigma files for one electronic auction record and checks
' a process before that happens. funGerarArquivos reads the auction row and logs an event. It then
' reads the discount setting into an instance field and calls eleven geraXML routines in a fixed
' order, passing each its sequence number. All of this runs in one transaction that is rolled back
' and rethrown on any exception. funValidacoes runs its checks through the shared glbSnapShot
' recordset and stops at the first failure with a message. generateRandomPregao picks processes
' and sends each through subCadastrarPregaoEletronico, which inserts the auction row and then
' calls funGerarArquivos.
Imports System.Environment
Imports System.Xml
Imports System.Runtime.Serialization.Json

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports LC.Resources

Partial Public Class clsPregaoParadigmaXML

    '' 
    '' Gerar arquivos Pregão Paradigma
    ''
    Public Sub funGerarArquivos(ByVal parPKID As Int32)
        ' The auction row is read by PKID before the transaction starts; its process number, year
        ' and type drive every later query and generator call.
        Dim ssqlRec As DAORecordset
        Dim wnrprocesso As Integer
        Dim wdtanoprocesso As Short
        Dim wcdtipoprocesso As Short
        Dim wcdUsuarioSistema As Integer

        Try
            clsSQL.Consulta(" SELECT PKID, NR_PROCESSO, DT_ANO_PROCESSO, CD_TIPOPROCESSO FROM PREGAO_ELETRONICO" &
                            " WHERE PKID = " & parPKID, ssqlRec, 0)

            ' Users 0 and 1 are recorded as user 2, the administrator, and any other user is
            ' recorded as itself. For example, glbCdUsuario = 1 stores 2, while 15 stores 15.
            wcdUsuarioSistema = 0
            If glbCdUsuario = 1 Or glbCdUsuario = 0 Then
                wcdUsuarioSistema = 2   ' Administrador
            Else
                wcdUsuarioSistema = glbCdUsuario
            End If

            ' The transaction opens before the event INSERT, so the event and everything the
            ' generators write are committed or rolled back together.
            supBeginTrans()

            '' Inclui o evento
            clsSQL.Executa(" INSERT INTO PREGAO_ELETRONICO_EVENTO (TP_EVENTO, DT_EVENTO, HR_EVENTO, CD_USUARIO, FK_PREGAO_ELETRONICO)" &
                            "      VALUES ( 1, # " & VB6Methods.Format6(Now(), "yyyy/mm/dd") & "# , # " & VB6Methods.Format6(Now(), "yyyy/mm/dd hh:nn:ss") & "# , " & wcdUsuarioSistema & ", " & ssqlRec("PKID").Value & " ) ")


            ' The process key is copied into locals because it is needed both for the
            ' ProcessoLicitatorio lookup and as arguments to most generators.
            wnrprocesso = ssqlRec("NR_PROCESSO").Value
            wdtanoprocesso = ssqlRec("DT_ANO_PROCESSO").Value
            wcdtipoprocesso = ssqlRec("CD_TIPOPROCESSO").Value


            ' Respeita configuração do pregão para desconto a ser utilizado
            ' inMaiorDescontoTabela = desconto sobre tabela AlteraLanceProcesso = desconto sobre o preço inicial
            Using query = clsQuery.NewRaw()
                '' Identifica se o desconto máximo é sobre a tabela alterando o lance da proprosta
                With query
                    .Append("select inMaiorDescontoTabela")
                    .Append("from ProcessoLicitatorio")
                    .Append("where nrProcesso = " & wnrprocesso)
                    .Append("  and dtAnoProcesso = " & wdtanoprocesso)
                    .Append("  and cdTipoProcesso = " & wcdtipoprocesso)
                    ' A missing ProcessoLicitatorio row throws, which reaches the Catch and rolls
                    ' back the event that was already inserted.
                    .Open()
                    If .Empty Then
                        Throw New Exception("Processo não encontrado")
                    End If
                    ' The flag is kept on the instance rather than passed as an argument, so it
                    ' holds its value for this pregão before any generator below is called.
                    Me.glfDescontoSobreTabela = .Field("inMaiorDescontoTabela").AsBoolean
                End With
            End Using


            ' Each generator gets its position in the sequence: Empresa is 1, Moeda is 7 and
            ' PregaoEletronico is 11. Inserting or moving a step shifts the numbers of every step
            ' after it.
            Dim wnArquivo As Integer
            wnArquivo = 1
            ' 1 - Gera XML Empresa
            geraXMLEmpresa(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 2 - Gera XML Usuários
            geraXMLUsuarioPregao(parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 3 - Gera XML Categoria dos Produtos
            geraXMLCategoriaProduto(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 4 - Gera XML Empresa x Categoria
            geraXMLEmpresaCategoria(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 5 - Gera XML Condição Pagamento 
            geraXMLCondicaoPagamento(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 6 - Gera XML Empresa x Condição Pagamento
            geraXMLEmpresaCondicaoPagamento(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 7 - Gera XML Moedas
            geraXMLMoeda(parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 8 - Gera XML Unidade de Medida
            geraXMLUnidadeMedida(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 9 - Gera XML Produtos
            geraXMLProduto(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 10 - Gera XML Produto x Unidade de Medida
            geraXMLProdutoUnidadeMedida(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)

            wnArquivo = wnArquivo + 1
            ' 11 - Gera XML Pregão
            geraXMLPregaoEletronico(wnrprocesso, wdtanoprocesso, wcdtipoprocesso, parPKID, wnArquivo)


            ' Commit happens only if the transaction flag is still set.
            If glbInTransacao Then supCommitTrans()

        Catch ex As Exception
            ' The rollback undoes the event and any partial generator output, and Throw rethrows
            ' the exception unchanged to the caller.
            If glbInTransacao Then supRollback()
            Throw
        End Try

    End Sub


    ''
    '' Apaga Arquivos Anteriores
    ''
    Private Function funApagaArquivosAnteriores(ByVal parID As Int32) As Boolean
        Dim xSQL As String = ""

        ' Starts as False, so any failed DELETE leaves the function returning False; True is set
        ' only after both deletes and the commit.
        funApagaArquivosAnteriores = False

        supBeginTrans()

        xSQL = ""
        ' Log rows that point to this auction's file rows are deleted first, so no log row is left
        ' pointing to a file record that has been removed.
        xSQL = xSQL & " DELETE FROM  PREGAO_ELETRONICO_ARQUIVO_LOG" &
                      " WHERE EXISTS (SELECT 1" &
                      " FROM PREGAO_ELETRONICO_ARQUIVO A" &
                      " WHERE A.PKID = PREGAO_ELETRONICO_ARQUIVO_LOG.FK_PREGAO_ELETRONICO_ARQUIVO" &
                      " AND A.FK_PREGAO_ELETRONICO = " & parID & ")"
        ' The DELETE is run through supCreateRecordset with the OpenResultSet type; a False result
        ' stops the function at once.
        If Not supCreateRecordset(xSQL, , , , TipoRecordset.OpenResultSet) Then Exit Function

        xSQL = ""
        xSQL = xSQL & " DELETE" & _
                      " FROM PREGAO_ELETRONICO_ARQUIVO" &
                      " WHERE FK_PREGAO_ELETRONICO = " & parID & " "
        If Not supCreateRecordset(xSQL, , , , TipoRecordset.OpenResultSet) Then Exit Function


        If glbInTransacao Then supCommitTrans()

        funApagaArquivosAnteriores = True

    End Function

    ''
    '' Realiza validações antes de gerar o arquivo XML
    ''
    Public Function funValidacoes(ByVal parNrProcesso As Integer, _
                                  ByVal parAnoProcesso As Short, _
                                  ByVal parcdTipoProcesso As Short) As Boolean
        Dim xSQL As String = ""
        Dim wqtdeErro As Integer

        ' The result defaults to True; each check that finds a problem shows a message, sets False
        ' and exits, so only the first problem found is reported.
        funValidacoes = True


        '' VERIFICA SE EXISTE PRODUTO SEM CATEGORIA
        xSQL = ""
        ' Finds products whose cdClasseReduzido has no matching class in the table for their
        ' tpMaterial: 1 uses Classificacao, 2 uses Classificacao_Bens and 3 uses
        ' Classificacao_Obras. A tpMaterial outside 1 to 3 matches none of these tables. Total
        ' counts the item rows for each material.
        xSQL = xSQL & "  SELECT PRODUTO.daMaterial " & _
                      "         ,PRODUTO.tpMaterial " & _
                      "         ,I.cdMaterial " & _
                      "         ,COUNT(*) Total  " & _
                      " FROM PROCESSOLICITATORIO P  " & _
                      " INNER JOIN ITEMOBJETO I ON I.dtAnoProcesso = P.dtAnoProcesso  " & _
                      "     AND I.nrProcesso = P.nrProcesso  " & _
                      "     AND I.cdTipoProcesso = P.cdTipoProcesso  " & _
                      " INNER JOIN PRODUTO ON I.cdMaterial = PRODUTO.cdMaterial  " & _
                      " WHERE NOT (EXISTS (SELECT 1 FROM Classificacao C1 WHERE C1.CDCLASSEREDUZIDO = PRODUTO.cdClasseReduzido AND PRODUTO.tpMaterial = 1) " & _
                      "            OR EXISTS (SELECT 1 FROM Classificacao_Bens C2 WHERE C2.CDCLASSEREDUZIDO = PRODUTO.cdClasseReduzido AND PRODUTO.tpMaterial = 2) " & _
                      "            OR EXISTS (SELECT 1 FROM Classificacao_Obras C3 WHERE C3.CDCLASSEREDUZIDO = PRODUTO.cdClasseReduzido AND PRODUTO.tpMaterial = 3)) " & _
                      "     AND P.nrProcesso = " & parNrProcesso & _
                      "     AND P.dtAnoProcesso = " & parAnoProcesso & _
                      "     AND P.cdTipoProcesso = " & parcdTipoProcesso & _
                      " GROUP BY PRODUTO.daMaterial, PRODUTO.tpMaterial, I.cdMaterial "
        If Not supCreateRecordset(xSQL) Then Exit Function
        If Not glbSnapShot.EOF Then
            glbSnapShot.MoveFirst()
            wqtdeErro = 0
            Do While Not glbSnapShot.EOF
                ' The per-product counts are added together. Two products appearing on 3 and 1
                ' item rows give wqtdeErro = 4.
                wqtdeErro = wqtdeErro + glbSnapShot("total").Value
                glbSnapShot.MoveNext()
            Loop
            ' The cursor goes back to the first row because the message names only the first
            ' product, while the count covers all of them.
            glbSnapShot.MoveFirst()
            supSMsgBox("Foi(ram) encontrado(s) " & wqtdeErro & " produto(s) com inconsistência(s) no envio das informações para o Processo. " & vbNewLine & _
                       "Número do Processo: " & parNrProcesso & vbNewLine & _
                       "Ano: " & parAnoProcesso & vbNewLine & _
                       "Produto: (" & glbSnapShot("cdMaterial").Value & ") - " & glbSnapShot("daMaterial").Value & vbNewLine, MsgBoxStyle.Exclamation)
            funValidacoes = False
            Exit Function
        End If


        ' Verifica se existe endereço, CEP, bairro, cidade e UF para a Prefeitura
        xSQL = ""
        ' Joins the process's unidade gestora with the PREFEITURA rows without a join condition,
        ' so only the first combined row is checked below. The constant columns are not read by
        ' the checks.
        xSQL = xSQL &
         "  SELECT UG.cdunidadegestora AS scdempresa " &
         "     ,UG.dsunidadegestora AS snmempresa " &
         "     ,UG.dsunidadegestora AS snmfantasia " &
         "     ,UG.nrcnpj AS snrcnpj " &
         "     ,PM.dsEndereco  " &
         "     ,PM.cdCEP  " &
         "     ,PM.dsBairro  " &
         "     ,PM.nmCidade  " &
         "     ,PM.sgUF " &
         "     ,'BR' AS ssgpais " &
         "     ,1 AS ncdsituacao " &
         "     ,2 AS ncdtipo " &
         "     ,1 AS ncdidioma " &
         " FROM UNIDADEGESTORA UG, PREFEITURA PM " &
         " WHERE UG.cdUnidadeGestora IN " &
         "   (SELECT P.cdUnidadeGestora FROM PROCESSOLICITATORIO P " &
         "     WHERE P.nrProcesso = " & parNrProcesso & _
         "       AND P.dtAnoProcesso = " & parAnoProcesso & _
         "       AND P.cdTipoProcesso = " & parcdTipoProcesso & ")"
        If Not supCreateRecordset(xSQL) Then Exit Function
        ' If the query returns no row, every address and CNPJ check is skipped and validation
        ' continues.
        If Not glbSnapShot.EOF Then
            ' Each field is tested for null before it is compared with an empty string, so the
            ' comparison only ever sees a real value. Either case gives the same message.
            If IsNull(glbSnapShot("dsEndereco").Value) Then
                glbSnapShot.Close()
                supSMsgBox("Descrição do Endereço não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            Else
                If glbSnapShot("dsEndereco").Value = "" Then
                    glbSnapShot.Close()
                    supSMsgBox("Descrição do Endereço não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                    funValidacoes = False
                    Exit Function
                End If
            End If
            If IsNull(glbSnapShot("cdCep").Value) Then
                glbSnapShot.Close()
                supSMsgBox("CEP não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            Else
                ' CEP is passed through CStr before the comparison, so a value that is not a
                ' string is compared as its text form; CNPJ below is handled the same way.
                If CStr(glbSnapShot("cdCep").Value) = "" Then
                    glbSnapShot.Close()
                    supSMsgBox("CEP não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                    funValidacoes = False
                    Exit Function
                End If
            End If
            If IsNull(glbSnapShot("dsBairro").Value) Then
                glbSnapShot.Close()
                supSMsgBox("Bairro não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            Else
                If glbSnapShot("dsBairro").Value = "" Then
                    glbSnapShot.Close()
                    supSMsgBox("Bairro não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                    funValidacoes = False
                    Exit Function
                End If
            End If
            If IsNull(glbSnapShot("nmCidade").Value) Then
                glbSnapShot.Close()
                supSMsgBox("Nome do município não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            Else
                If glbSnapShot("nmCidade").Value = "" Then
                    glbSnapShot.Close()
                    supSMsgBox("Nome do município não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                    funValidacoes = False
                    Exit Function
                End If
            End If
            If IsNull(glbSnapShot("sgUF").Value) Then
                glbSnapShot.Close()
                supSMsgBox("Sigla da UF não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            Else
                If glbSnapShot("sgUF").Value = "" Then
                    glbSnapShot.Close()
                    supSMsgBox("Sigla da UF não informado no cadastro da Prefeitura.", MsgBoxStyle.Information)
                    funValidacoes = False
                    Exit Function
                End If
            End If
            If IsNull(glbSnapShot("snrcnpj").Value) Then
                glbSnapShot.Close()
                supSMsgBox("CNPJ não informado no cadastro da Unidade Gestora.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            Else
                If CStr(glbSnapShot("snrcnpj").Value) = "" Then
                    glbSnapShot.Close()
                    supSMsgBox("CNPJ não informado no cadastro da Unidade Gestora.", MsgBoxStyle.Information)
                    funValidacoes = False
                    Exit Function
                End If
            End If
        End If

        ' verifica se o pregão é por item (1) - lotes (2) e se é por lote se todos os itens do pregão possuem lote informado
        xSQL = ""
        ' Lot-based bidding is flagged by inLancePorLote = -1, and only then is the lot check
        ' below run.
        xSQL = "select inLancePorLote from ProcessoLicitatorio where inLancePorLote = -1 " &
               "AND dtAnoProcesso = " & parAnoProcesso &
               " and nrProcesso = " & parNrProcesso
        If Not supCreateRecordset(xSQL) Then Exit Function
        If Not glbSnapShot.EOF Then
            xSQL = ""
            ' Only whether any row exists is used here. For reference, dvlreferencia multiplies
            ' the summed prices by the summed quantities: items priced 10 and 20 with quantities 2
            ' and 3 give 30 × 5 = 150.
            xSQL = xSQL &
                " SELECT L.lote as scdlotelegado " &
                  "       ,ROW_NUMBER() OVER(ORDER BY L.lote) as ncdlotesequencial " &
                  "        ,L.nmLote as sdslote  " &
                  "       ,(SELECT SUM(L2.vlCotacaoItem) * SUM(L2.qtItemObjeto)  " &
                  "          FROM ITEMOBJETO L2  " &
                  "        WHERE L2.dtAnoProcesso = L.dtAnoProcesso " &
                  "          AND L2.cdtipoprocesso = L.cdtipoprocesso " &
                  "          AND L2.nrProcesso = L.nrProcesso " &
                  "          AND L2.lote = L.lote) as dvlreferencia " &
                  "       ,1 as nsllote " & _
                  "   FROM ITEMOBJETO L  " &
                  "  WHERE L.dtAnoProcesso = " & parAnoProcesso & " and L.nrProcesso = " & parNrProcesso & " AND L.cdTipoProcesso = " & parcdTipoProcesso & _
                  "  GROUP BY L.lote, L.nmLote, L.dtAnoProcesso,  L.cdtipoprocesso , L.nrProcesso "

            If Not supCreateRecordset(xSQL) Then Exit Function
            ' No lot row at all for a process bid by lot fails validation.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Apuração do Pregão é por lotes, mas nenhum lote foi informado para os itens.", MsgBoxStyle.Information)
                funValidacoes = False
                Exit Function
            End If
        End If


        ' Valida itens duplicados
        xSQL = ""
        ' Returns each item number, material and lot combination that appears more than once. For
        ' example, two rows with item 5, material 123 and lot 1 form one result.
        xSQL = xSQL & " SELECT L.nrItem, L.cdMaterial, L.Lote FROM ItemObjeto L " &
            " WHERE L.dtAnoProcesso = " & parAnoProcesso &
                "     AND L.nrProcesso = " & parNrProcesso &
                "     AND L.cdTipoProcesso = " & parcdTipoProcesso &
                "  GROUP BY L.nrItem, L.cdMaterial, L.Lote HAVING COUNT(*) > 1 "

        If Not supCreateRecordset(xSQL) Then Exit Function
        ' Only the first duplicate found is shown in the message.
        If Not glbSnapShot.EOF Then
            supSMsgBox("Encontrado o mesmo material com mesma numeração de item e lote no pregão (duplicado)." & vbNewLine & _
            "Item: " & glbSnapShot("nrItem").Value & "  Material: " & glbSnapShot("cdMaterial").Value & "  Lote: " & glbSnapShot("Lote").Value & "." & vbNewLine & _
            "Verifique o edital do pregão para enviar.", MsgBoxStyle.Information)
            glbSnapShot.Close()
            funValidacoes = False
            Exit Function
        End If
        ' The recordset is closed here on the success path, because the earlier checks close it
        ' only when they fail.
        glbSnapShot.Close()

    End Function

    ''
    '' Cadastra Pregão Eletrônico - Utilizado somente para gerar dados randomicamente
    ''
    Private Sub subCadastrarPregaoEletronico(ByVal parNrProcesso As Int32, ByVal parAnoProcesso As Short, ByVal parcdTipoProcesso As Int16, ByVal parcdUnidadeGestora As Int16, ByVal parNrModalidade As Int32)
        Dim xSql As String = ""
        Dim ssqlrec As DAORecordset
        Dim wcdUsuarioSistema As Integer

        wcdUsuarioSistema = 0
        If glbCdUsuario = 1 Or glbCdUsuario = 0 Then
            wcdUsuarioSistema = 2   ' Administrador
        Else
            wcdUsuarioSistema = glbCdUsuario
        End If

        xSql = ""
        ' The new auction row starts with FK_SITUACAO = 1 and copies the process key, unidade
        ' gestora and modality number.
        xSql = xSql & " INSERT INTO PREGAO_ELETRONICO (FK_SITUACAO, NR_PROCESSO, DT_ANO_PROCESSO, CD_TIPOPROCESSO, Cd_Unidade_Gestora, NR_MODALIDADE)" & _
                      "      VALUES ( " & 1 & ", " & parNrProcesso & ", " & parAnoProcesso & ", " & parcdTipoProcesso & ", " & parcdUnidadeGestora
        xSql = xSql & ", " & parNrModalidade & ")"

        If Not supCreateRecordset(xSql, , , , TipoRecordset.OpenResultSet) Then Exit Sub

        '' Inclui o evento
        xSql = "SELECT PKID FROM PREGAO_ELETRONICO WHERE NR_PROCESSO = " & parNrProcesso & " AND DT_ANO_PROCESSO = " & parAnoProcesso & " AND CD_TIPOPROCESSO = " & parcdTipoProcesso
        ' The INSERT returns no key, so the new PKID is read back by process number, year and
        ' type.
        If Not supCreateRecordset(xSql, , , , , , ssqlrec) Then Exit Sub

        xSql = ""
        xSql = xSql & " INSERT INTO PREGAO_ELETRONICO_EVENTO (TP_EVENTO, DT_EVENTO, HR_EVENTO, CD_USUARIO, FK_PREGAO_ELETRONICO)"
        ' Format6 uses VB6 format codes, where nn means minutes, and the # marks make the values
        ' date literals in the SQL text.
        xSql = xSql & "      VALUES ( 1, # " & VB6Methods.Format6(Now(), "yyyy/mm/dd") & "# , # " & VB6Methods.Format6(Now(), "yyyy/mm/dd hh:nn:ss") & "# , " & wcdUsuarioSistema & ", " & ssqlrec("PKID").Value & " ) "

        ' After this event is written, funGerarArquivos is called with the same PKID. That call
        ' inserts another type 1 event and opens its own transaction for the generated data.
        If Not supCreateRecordset(xSql, , , , TipoRecordset.OpenResultSet) Then Exit Sub

        '' Gera arquivos
        funGerarArquivos(ssqlrec("PKID").Value)

    End Sub

    ''' <summary>
    ''' Builds test auctions from existing processes by sending each selected process through
    ''' subCadastrarPregaoEletronico, which also generates its files.
    ''' </summary>
    Public Sub generateRandomPregao()
        Dim xsql As String
        Dim ssqlRec As DAORecordset

        '' Gera até 200 pregões (registros) randomicamente atendendo os seguintes critérios
        ''  Tipo de Processo: Pregão ; Modalidade: Eletrônico
        ''  Ano do Processo: 2014
        ''  Que todos os itens dos pregões estejam com categoria informada
        xsql = ""
        xsql = xsql & ""
        ' Takes at most 200 processes with type 4, modality 8 and year 2014. Each must have as
        ' many items with a class in CLASSIFICACAO as it has items in total, and a process with no
        ' items passes because 0 = 0.
        xsql = xsql & " SELECT TOP 200 P.nrProcesso, P.dtAnoProcesso, P.cdTipoProcesso, P.cdUnidadeGestora, P.nrModalidade "
        xsql = xsql & "   FROM PROCESSOLICITATORIO P "
        xsql = xsql & "  WHERE P.cdTipoProcesso = 4 "
        xsql = xsql & "    AND P.cdTipoModalidade = 8 "
        xsql = xsql & "    AND P.dtAnoProcesso = 2014 "
        xsql = xsql & "    AND (SELECT COUNT(*) FROM ITEMOBJETO I1  " & _
                          "       INNER JOIN PRODUTO P2 ON I1.cdMaterial = P2.cdMaterial  " & _
                          "      WHERE I1.dtAnoProcesso = P.dtAnoProcesso AND I1.nrProcesso = P.nrProcesso AND I1.cdTipoProcesso = P.cdTipoProcesso  " & _
                          "        AND EXISTS (SELECT 1 FROM CLASSIFICACAO C " & _
                          "                     WHERE C.cdClasseReduzido = P2.cdClasseReduzido)) " & _
                          "      = " & _
                          "     (SELECT COUNT(*) FROM ITEMOBJETO I1  " & _
                          "       INNER JOIN PRODUTO P2 ON I1.cdMaterial = P2.cdMaterial  " & _
                          "      WHERE I1.dtAnoProcesso = P.dtAnoProcesso AND I1.nrProcesso = P.nrProcesso AND I1.cdTipoProcesso = P.cdTipoProcesso) "
        ' The most recent processes by dtInicioRecebimento come first, so those are the ones kept
        ' by TOP 200.
        xsql = xsql & " ORDER BY dtInicioRecebimento DESC "
        If Not supCreateRecordset(xsql, , , , , , ssqlRec) Then Exit Sub
        ssqlRec.MoveFirst()
        While Not ssqlRec.EOF
            ' Each process runs the full pipeline: the auction insert, the event and all eleven
            ' generation steps.
            subCadastrarPregaoEletronico(ssqlRec("NrProcesso").Value, ssqlRec("DtAnoProcesso").Value, ssqlRec("cdTipoProcesso").Value, ssqlRec("cdUnidadeGestora").Value, ssqlRec("nrModalidade").Value)
            ssqlRec.MoveNext()
        End While
    End Sub

End Class
