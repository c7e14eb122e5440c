' Looks up the budget classification data of a commitment tied to a retention and normalizes its
' fund source and application codes for the current exercise.
' funCarregaDadosEmpenhoRetencaoOrcamentaria drives the flow: it has subMontaSQLEmpenhoRetencao
' build a budget query and a carried-over query, both using the column list from
' funRetornaCamposConsultaEmpenhoRetencao. It runs one of them by issue year, falls back to
' another exercise's database by rewriting table names, and loads the row into the return
' container. It then formats cdAcao and runs the fund source and application conversions. Every
' step reads shared globals: the state, the TCE current account code, the exercise and the
' application mode. The three Boolean checks at the end query standardized posting configurations
' for a posting.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports Microsoft.Office.Interop
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clsContaCorrenteTCE

#Region "Atributos"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns only the column list of a SELECT, with no SELECT keyword or FROM clause. A
    ''' commitment (paridEmpenho = 1) reads the budget classification from Despesa (alias D) or from
    ''' the Restos columns of Empenho. Any other value reads EmpenhoExtra and selects zeros under
    ''' the same aliases. Both budget callers in subMontaSQLEmpenhoRetencao pass the same arguments
    ''' to each half of a UNION, so the halves always have matching columns.
    ''' </summary>
    Private Function funRetornaCamposConsultaEmpenhoRetencao(paridEmpenho As Integer,
                                                             parRestos As Boolean) As String

        Dim strRetorno As String


        ' Only the value 1 takes the commitment branch; 2 and every other value fall to the
        ' extra-commitment branch.
        If paridEmpenho = 1 Then
            If parRestos Then
                ' Carried-over commitments keep their classification on the Empenho row itself.
                ' Destination and subproject are forced to 0, so funFormatacdAcao later gets zeros
                ' for them.
                strRetorno = "       E.cdFonteRecurso, E.idNaturezaDespesaRestos idNaturezaDespesa, "
                strRetorno = strRetorno & "      E.cdFuncaoRestos cdFuncao, E.cdProgramaRestos cdSubFuncao, E.cdSubProgramaRestos cdPrograma, "
                strRetorno = strRetorno & "      E.cdProjetoAtividadeRestos cdProjetoAtividade, 0 cdDestino, 0 cdSubProjetoSubAtividade, "
                strRetorno = strRetorno & "      E.cdOrgaoRestos cdOrgao, E.cdUnidadeRestos cdUnidadeOrcamentaria, E.cdDepartamentoRestos cdUnidadeExecutora "
            Else
                strRetorno = "       D.cdFonteRecurso, D.idNaturezaDespesa, "
                ' The aliases swap names. D.cdPrograma comes back as cdSubFuncao and
                ' D.cdSubPrograma as cdPrograma, the same swap the carried-over branch makes with
                ' its Restos columns.
                strRetorno = strRetorno & "      D.cdFuncao, D.cdPrograma cdSubFuncao, D.cdSubPrograma cdPrograma,"
                strRetorno = strRetorno & "      D.cdProjetoAtividade, D.cdDestino, D.cdSubProjetoSubAtividade, "
                strRetorno = strRetorno & "      D.cdOrgao, D.cdUnidade cdUnidadeOrcamentaria, D.cdDepartamento cdUnidadeExecutora"
            End If

            ' When applications are not in use, a literal 0 still fills cdAplicacao, so the column
            ' exists for every later reader.
            If glbidUtilizaAplicacao = enuidAplicacao.Inexistente Then
                strRetorno = strRetorno & ", 0 cdAplicacao "
            Else
                strRetorno = strRetorno & ", E.cdAplicacao "
            End If

            ' State and account specific extra columns. The literal idEmpenho (1 here, 2 in the
            ' extra branch) records which kind of commitment produced the row.
            If (glbUFPrefeitura = "SC" AndAlso glfCdContaCorrenteTCE = 7) OrElse (glbUFPrefeitura = "RO" AndAlso glfCdContaCorrenteTCE = 7) Then
                strRetorno = strRetorno & ", E.nrEmpenho, E.dtAnoEmissao, E.cdUnidadeGestora, 1 idEmpenho"
            ElseIf (glbUFPrefeitura = "SP" AndAlso glfCdContaCorrenteTCE = 9) Then

                strRetorno = strRetorno & ", E.nrEmpenho, E.dtAnoEmissao, E.cdUnidadeGestora, 1 idEmpenho "

                strRetorno = strRetorno & ", E.nrLicitacao, E.dtAnoLicitacao, E.cdTipoLicitacao"

                strRetorno = strRetorno & ", E.cdCatEmpenho cdCategoriaEmpenho, E.cdTipoEmpenho, E.cdFornecedor "
                strRetorno = strRetorno & ", E.dtEmissaoEmpenho"

                ' From the 2020 exercise a correlated subquery fetches the contracting type of the
                ' commitment's initial contract, matched by management unit, year and number.
                ' COALESCE turns "no contract found" into 99.
                If glbExercicio >= 2020 Then
                    strRetorno = strRetorno & ", COALESCE((SELECT cdTipoContratacao"
                    strRetorno = strRetorno & "              FROM ContratoInicial Contrato"
                    strRetorno = strRetorno & "             WHERE Contrato.cdUnidadeGestora = E.cdUnidadeGestora"
                    strRetorno = strRetorno & "               AND Contrato.dtAnoContratoInicial = E.dtAnoContrato"
                    strRetorno = strRetorno & "               AND Contrato.nrContratoInicial = E.nrContrato"
                    strRetorno = strRetorno & "),99) cdTipoContratacao"
                End If
            ElseIf (glbUFPrefeitura = "SP" AndAlso glfCdContaCorrenteTCE = 3) Then
                ' Only the supplier is added for this SP account.
                strRetorno = strRetorno & ", E.cdFornecedor"
            ElseIf (glbUFPrefeitura = "MG" AndAlso glfCdContaCorrenteTCE = 18) Then
                ' The MG RPPS expense type comes straight from the commitment.
                strRetorno = strRetorno & ", E.CD_TIPO_DESPESA_RPPS "
            End If

        Else

            ' Extra commitments carry no budget classification, so every classification column is
            ' a literal 0 under the same alias used above. cdAplicacao here is always read from E,
            ' whatever the application mode.
            strRetorno = "  E.cdFonteRecurso, E.cdAplicacao, 0 idNaturezaDespesa, "
            strRetorno = strRetorno & " 0 cdFuncao, 0 cdSubFuncao, 0 cdPrograma,"
            strRetorno = strRetorno & " 0 cdProjetoAtividade, 0 cdDestino, 0 cdSubProjetoSubAtividade,"
            strRetorno = strRetorno & " 0 cdOrgao, 0 cdUnidadeOrcamentaria, 0 cdUnidadeExecutora "

            If (glbUFPrefeitura = "SC" AndAlso glfCdContaCorrenteTCE = 7) OrElse (glbUFPrefeitura = "RO" AndAlso glfCdContaCorrenteTCE = 7) Then
                strRetorno = strRetorno & ", E.nrEmpenho, E.dtAnoEmissao, E.cdUnidadeGestora, 2 idEmpenho"
            ElseIf (glbUFPrefeitura = "SP" AndAlso glfCdContaCorrenteTCE = 9) Then

                ' Mirrors the SP account 9 columns of the commitment branch. Contract and category
                ' values that EmpenhoExtra does not supply are returned as 0.
                strRetorno = strRetorno & ", E.nrEmpenho, E.dtAnoEmissao, E.cdUnidadeGestora, 2 idEmpenho"
                strRetorno = strRetorno & ", E.nrLicitacao, 0 dtAnoLicitacao, E.cdTipoLicitacao"

                ' cdFornecedor is unqualified, and the extra query reads only EmpenhoExtra E, so
                ' it resolves against that table.
                strRetorno = strRetorno & ", 0 cdCategoriaEmpenho, 0 cdTipoEmpenho, cdFornecedor "
                strRetorno = strRetorno & ", E.dtEmissaoEmpenho"

                If glbExercicio >= 2020 Then
                    ' A fixed 99 matches the fallback value that COALESCE yields in the commitment
                    ' branch.
                    strRetorno = strRetorno & ", 99 cdTipoContratacao"
                End If
            ElseIf (glbUFPrefeitura = "SP" AndAlso glfCdContaCorrenteTCE = 3) Then
                strRetorno = strRetorno & ", cdFornecedor"
            ElseIf (glbUFPrefeitura = "MG" AndAlso glfCdContaCorrenteTCE = 18) Then
                ' A zero keeps the MG column present for extra commitments.
                strRetorno = strRetorno & ", 0 CD_TIPO_DESPESA_RPPS "
            End If
        End If

        ' Returns the text through the function name. strRetorno is assigned on every path, since
        ' both outer branches start by assigning it.
        funRetornaCamposConsultaEmpenhoRetencao = strRetorno

    End Function
    ''' <summary>
    ''' Fills both ByRef query strings for one commitment, identified by management unit, issue year
    ''' and number. The unit and year are concatenated as plain numbers. The commitment number is
    ''' passed through funSQLAjustaString before concatenation.
    ''' </summary>
    Private Sub subMontaSQLEmpenhoRetencao(ByVal paridEmpenho As Short,
                                           ByVal parcdUnidadeGestora As String,
                                           ByVal pardtAnoEmissao As Short,
                                           ByVal parnrEmpenho As String,
                                           ByRef parSQL_Orcamentario As String,
                                           ByRef parSQL_Restos As String)

        ' For a commitment, the carried-over query reads only Empenho. The budget query joins the
        ' commitment to its expense through two UNION halves.
        If paridEmpenho = 1 Then
            'Monta SQL de restos a pagar
            parSQL_Restos = "SELECT "
            parSQL_Restos = parSQL_Restos & funRetornaCamposConsultaEmpenhoRetencao(paridEmpenho, True)
            parSQL_Restos = parSQL_Restos & "   FROM Empenho E"
            parSQL_Restos = parSQL_Restos & "  WHERE E.cdUnidadeGestora = " & parcdUnidadeGestora
            parSQL_Restos = parSQL_Restos & "    AND E.dtAnoEmissao = " & CStr(pardtAnoEmissao)
            parSQL_Restos = parSQL_Restos & "    AND E.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            'Monta SQL do orçamentário
            parSQL_Orcamentario = "SELECT "
            parSQL_Orcamentario = parSQL_Orcamentario & funRetornaCamposConsultaEmpenhoRetencao(paridEmpenho, False)
            parSQL_Orcamentario = parSQL_Orcamentario & "  FROM Despesa D, Empenho E"
            parSQL_Orcamentario = parSQL_Orcamentario & " WHERE D.cdDespesa = E.cdDespesa"
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND D.cdUnidadeGestora = E.cdUnidadeGestora"
            ' The first half keeps only commitments without a secondary expense
            ' (cdDespesaSecundaria = 0). The second half joins DespesaSecundaria on the
            ' commitment's secondary code, so the value of E.cdDespesaSecundaria picks the half
            ' that can match.
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.cdDespesaSecundaria = 0"
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.cdUnidadeGestora = " & parcdUnidadeGestora
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.dtAnoEmissao = " & CStr(pardtAnoEmissao)
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            ' UNION, rather than UNION ALL, drops duplicate rows across the two halves. Both
            ' halves get the same column list, so their column counts agree.
            parSQL_Orcamentario = parSQL_Orcamentario & " UNION "
            parSQL_Orcamentario = parSQL_Orcamentario & "SELECT "
            parSQL_Orcamentario = parSQL_Orcamentario & funRetornaCamposConsultaEmpenhoRetencao(paridEmpenho, False)
            parSQL_Orcamentario = parSQL_Orcamentario & "  FROM DespesaSecundaria D, Empenho E"
            parSQL_Orcamentario = parSQL_Orcamentario & " WHERE D.cdDespesa = E.cdDespesa"
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND D.cdUnidadeGestora = E.cdUnidadeGestora"
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.cdDespesaSecundaria = D.cdDespesaSecundaria"
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.cdUnidadeGestora = " & parcdUnidadeGestora
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.dtAnoEmissao = " & CStr(pardtAnoEmissao)
            parSQL_Orcamentario = parSQL_Orcamentario & "   AND E.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        Else
            'Monta SQL do orçamentário
            parSQL_Orcamentario = "SELECT "
            ' Extra commitments have a single source table, so there is no join and no UNION.
            parSQL_Orcamentario = parSQL_Orcamentario & funRetornaCamposConsultaEmpenhoRetencao(paridEmpenho, False)
            parSQL_Orcamentario = parSQL_Orcamentario & " FROM EmpenhoExtra E"
            parSQL_Orcamentario = parSQL_Orcamentario & " WHERE E.cdUnidadeGestora = " & parcdUnidadeGestora
            parSQL_Orcamentario = parSQL_Orcamentario & " AND E.dtAnoEmissao = " & CStr(pardtAnoEmissao)
            ' The carried-over string gets a copy of this text right after. Callers that run the
            ' carried-over query for older years therefore also read EmpenhoExtra.
            parSQL_Orcamentario = parSQL_Orcamentario & " AND E.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            'Para recuperar o cdAcao, como realizado em subMontaSQLEmpenho, inserir aqui os dados de restos
            parSQL_Restos = parSQL_Orcamentario
        End If

    End Sub
    ''' <summary>
    ''' Builds the action code in one of two layouts. When a budget query answered: destination in
    ''' at least 1 digit, then project/activity and subproject in at least 3 digits each. For
    ''' example, 1, 234 and 5 give "1" &amp; "234" &amp; "005" = "1234005". Otherwise only
    ''' project/activity is used, left-padded with zeros to 7 characters.
    ''' </summary>
    Private Function funFormatacdAcao(parDestino As Short,
                                      parcdProjetoAtividade As Int32,
                                      parcdSubProjetoSubAtividade As Short,
                                      parEhEmpenhoOrcamentarioBaseConsultada As Boolean) As String

        If parEhEmpenhoOrcamentarioBaseConsultada Then
            funFormatacdAcao = Format6(parDestino, "0")
            funFormatacdAcao = funFormatacdAcao & Format6(parcdProjetoAtividade, "000")
            funFormatacdAcao = funFormatacdAcao & Format6(parcdSubProjetoSubAtividade, "000")

        Else
            ' Pads using the length of the decimal text. For example, 1234 has length 4, so 3
            ' zeros are prepended, giving "0001234".
            funFormatacdAcao = String6(7 - Len6(parcdProjetoAtividade.ToString), "0") & parcdProjetoAtividade
        End If

    End Function
    ''' <summary>
    ''' Fills parDadosRetorno with the commitment's classification, movement value, fund source,
    ''' application and, when present, fund-destination fields. It returns False when a query fails,
    ''' when no row is found, or when a conversion or fund-destination lookup fails. Only the
    ''' fund-destination failure writes parMensagemErro.
    ''' </summary>
    Private Function funCarregaDadosEmpenhoRetencaoOrcamentaria(ByVal parDtAnoEmissao As Short,
                         ByVal parCdUnidadeGestora As Short,
                         ByVal parnrEmpenho As String,
                         ByVal parvlMovimento As Decimal,
                         ByVal paridEmpenho As Short,
                         ByVal parFRDoctoExtraPagamento As Integer,
                         ByVal parCADoctoExtraPagamento As Integer,
                         ByVal parDadosLancamentoContabil As clsContainer,
                         ByRef parDadosRetorno As clsContainer,
                         ByRef parMensagemErro As String) As Boolean
        'O valor de retorno indica se ocorreu erro que deva cancelar a operação.
        Dim strSQL_Orcamentario As String
        Dim strSQL_Restos As String
        Dim rdoMovimento As VBLibrary.DAORecordset
        Dim strcdAcao As String
        Dim strMensagemErro As String = ""
        ' Records which query produced the row and picks the cdAcao layout. It is True after a
        ' budget query answers, in the current or another exercise's database. It stays or becomes
        ' False when a carried-over query answered.
        Dim blnConsultouBasePrefixoExercicio As Boolean = False

        Call subMontaSQLEmpenhoRetencao(paridEmpenho,
                            CStr(parCdUnidadeGestora),
                            parDtAnoEmissao,
                            parnrEmpenho,
                            strSQL_Orcamentario,
                            strSQL_Restos)

        ' A commitment issued in the current exercise uses the budget query against the current
        ' movement database.
        If parDtAnoEmissao = glbExercicio Then
            If Not supConsultaSQL(strSQL_Orcamentario, tpCursor.DynamicNonUpdatable, glbDatabaseMvtoODBC, rdoMovimento) Then
                Return False
            End If
            blnConsultouBasePrefixoExercicio = True
        Else
            ' An older commitment is first looked up through the carried-over columns in the
            ' current database.
            If Not supConsultaSQL(strSQL_Restos, tpCursor.DynamicNonUpdatable, glbDatabaseMvtoODBC, rdoMovimento) Then
                Return False
            End If

            If rdoMovimento.EOF Then
                ' When the current database has no carried-over row, the budget query is rerun
                ' against the issue year's database. Its table names get the prefix returned for
                ' that year with "CPE". Each search pattern includes the table alias, so "Despesa
                ' D" cannot match inside "DespesaSecundaria D", nor "Empenho E" inside
                ' "EmpenhoExtra E".
                Dim strPrefixoBaseOutroExercicio As String = FuncoesGerais.fugObterStringNomeBancoOutroExercicio(
                                                            glbPrefixoSql,
                                                            parDtAnoEmissao,
                                                            "CPE")
                Dim cmdSQL As String = Replace(strSQL_Orcamentario, "Despesa D", strPrefixoBaseOutroExercicio & "Despesa D")
                cmdSQL = Replace(cmdSQL, "DespesaSecundaria D", strPrefixoBaseOutroExercicio & "DespesaSecundaria D")
                cmdSQL = Replace(cmdSQL, "Empenho E", strPrefixoBaseOutroExercicio & "Empenho E")
                cmdSQL = Replace(cmdSQL, "EmpenhoExtra E", strPrefixoBaseOutroExercicio & "EmpenhoExtra E")

                ' The pattern must match exactly the text subMontaSQLEmpenhoRetencao wrote
                ' ("E.cdUnidadeGestora = " plus the unit). Replace changes every occurrence, so
                ' both UNION halves switch to the IN list of units from
                ' fugRetornaUGExercicioAnterior.
                cmdSQL = Replace(cmdSQL, "E.cdUnidadeGestora = " & CStr(parCdUnidadeGestora), "E.cdUnidadeGestora IN " & fugRetornaUGExercicioAnterior(parCdUnidadeGestora, ""))

                blnConsultouBasePrefixoExercicio = True
                ' This fallback runs only when the query fails, not when it returns no rows. A
                ' second attempt is made only when the issue year is not the previous exercise. If
                ' the issue year is the previous exercise, the function gives up.
                If Not supConsultaSQL(cmdSQL, 128, glbDatabaseMvtoODBC, rdoMovimento) Then
                    If parDtAnoEmissao <> glbExercicio - 1 Then
                        strPrefixoBaseOutroExercicio = FuncoesGerais.fugObterStringNomeBancoOutroExercicio(glbPrefixoSql, glbExercicio - 1, "CPE")
                        ' Targets the previous exercise's database with the carried-over query.
                        ' "FROM Empenho" is also a prefix of "FROM EmpenhoExtra", so this line
                        ' already prefixes the extra table and the next replacement finds nothing
                        ' more to change.
                        cmdSQL = Replace(strSQL_Restos, "FROM Empenho", "FROM " & strPrefixoBaseOutroExercicio & "Empenho")
                        cmdSQL = Replace(cmdSQL, "FROM EmpenhoExtra", "FROM " & strPrefixoBaseOutroExercicio & "EmpenhoExtra")
                        ' The pattern has no "E." qualifier, so it matches the qualified text in
                        ' the carried-over query and widens it to the previous-exercise unit list.
                        cmdSQL = Replace(cmdSQL, "cdUnidadeGestora = " & CStr(parCdUnidadeGestora), "cdUnidadeGestora IN " & fugRetornaUGExercicioAnterior(parCdUnidadeGestora, ""))

                        If Not supConsultaSQL(cmdSQL, 128, glbDatabaseMvtoODBC, rdoMovimento) Then
                            Return False
                        Else
                            ' This row came from a carried-over query, so cdAcao uses the 7-digit
                            ' padded layout.
                            blnConsultouBasePrefixoExercicio = False
                        End If
                    Else
                        Return False
                    End If

                End If

            End If

        End If

        ' An empty result looks the same as a failure to the caller. The recordset is closed
        ' before returning.
        If rdoMovimento.EOF Then
            rdoMovimento.Close()
            Return False
        End If

        ' The action code is computed from the recordset before loading. Its layout depends on
        ' which query answered.
        strcdAcao = funFormatacdAcao(rdoMovimento.Field("cdDestino").Value,
                                     rdoMovimento.Field("cdProjetoAtividade").Value,
                                     rdoMovimento.Field("cdSubprojetoSubatividade").Value,
                                     blnConsultouBasePrefixoExercicio)

        'Carrega dados obtidos na consulta
        parDadosRetorno.LoadRecordFromRecordset(rdoMovimento)

        ' cdAcao is written only if the container defines it. vlMovimento below is written without
        ' that check.
        If parDadosRetorno.FieldExists("cdAcao") Then

            parDadosRetorno.FieldByName("cdAcao").AsString = strcdAcao

        End If

        parDadosRetorno.FieldByName("vlMovimento").AsCurrency = parvlMovimento

        'Se for empenho extra do RS a partir de 2020, verificar os dados da fonte de recursos do documento extra de pagamento
        'pois a tela de pagamento não salva a fonte de recursos via empenho.
        If glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2020 AndAlso paridEmpenho = 2 AndAlso parDadosRetorno.FieldByName("cdFonteRecurso").AsInteger = 0 Then
            ' Only a zero fund source is replaced by the one from the extra payment document. The
            ' application gets the same treatment on the next condition.
            parDadosRetorno.FieldByName("cdFonteRecurso").AsInteger = parFRDoctoExtraPagamento
        End If
        If glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2020 AndAlso paridEmpenho = 2 AndAlso parDadosRetorno.FieldByName("cdAplicacao").AsInteger = 0 Then
            parDadosRetorno.FieldByName("cdAplicacao").AsInteger = parCADoctoExtraPagamento
        End If

        ' This reads the recordset, so it must stay before the Close below.
        If glbUFPrefeitura = "SP" AndAlso glfCdContaCorrenteTCE = 9 Then
            parDadosRetorno.FieldByName("cdTipoConvenio").AsInteger = funRetornaTipoConvenio(rdoMovimento.Field("nrEmpenho").Value, rdoMovimento.Field("cdUnidadeGestora").Value, rdoMovimento.Field("dtAnoEmissao").Value)
        End If
        rdoMovimento.Close()

        'Em 2020 caso o código da aplicação não esteja preenchido no empenho RS utilizará a aplicação 2016 mapeada 
        If glbidUtilizaAplicacao = enuidAplicacao.AplicacaoSICONFI2011 AndAlso
           glbUFPrefeitura = "RS" AndAlso
           parDadosRetorno.FieldByName("cdAplicacao").AsInteger = 0 AndAlso
           parDtAnoEmissao < glbExercicio Then

            ' The application ID for code 0 in the current exercise is used.
            parDadosRetorno.FieldByName("cdAplicacao").AsInteger = CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao(0, glbExercicio)

        End If

        'Se à fonte de recursos estiver preenchida no empenho, realiza o de para o código da fonte de acordo com o exercício anterior do empenho.
        If Not funObterFonteRecursoRetencaoEmpenho(parDadosRetorno,
                                                  parDtAnoEmissao,
                                                  parDadosLancamentoContabil,
                                                  strMensagemErro) Then
            ' Fund source is resolved before the application. The fund-destination lookup below
            ' needs both final values.
            Return False
        End If
        'Não há necessidade de rever o de-para da aplicação, pois aplicação é cadastro da contabilidade patrimonial
        If Not funObterCodigoAplicacaoRetencaoEmpenho(parDadosRetorno,
                                                        parDtAnoEmissao,
                                                        parDadosLancamentoContabil,
                                                        strMensagemErro) Then
            Return False
        End If

        ' Runs only when the container defines ID_FONTEDESTINACAO. PODER_ORGAO comes from the
        ' posting's management unit. The fund destination is looked up by posting date, fund
        ' source and application, and a result of 0 means no relationship exists, which ends the
        ' function with an explanatory message.
        If parDadosRetorno.FieldExists("ID_FONTEDESTINACAO") Then
            parDadosRetorno.FieldByName("PODER_ORGAO").AsInteger = CInt(CacheCadastrosMSC.ObterPoderOrgao(CShort(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger)))
            parDadosRetorno.FieldByName("ID_FONTEDESTINACAO").AsInteger = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, parDadosRetorno.FieldByName("cdFonteRecurso").AsInteger, parDadosRetorno.FieldByName("cdAplicacao").AsInteger)
            If parDadosRetorno.FieldByName("ID_FONTEDESTINACAO").AsInteger = 0 Then

                parMensagemErro = funRetornaMensagemRelacionamentoFonteDestinacao(parDadosRetorno.FieldByName("cdFonteRecurso").AsInteger,
                                                                                  parDadosRetorno.FieldByName("cdAplicacao").AsInteger,
                                                                                  funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger))
                Return False
            End If
        End If

        ' Reached only after a row was loaded and every conversion succeeded.
        Return True

    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Converte a fonte de recursos ou a aplicação do exercício corrente para o 
    ''' exercício anterior do ano de emissão.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function funConverterFonteouAplicacao_ExercicioAnterior(parcdFonteAplicacao As Integer,
                                                                    pardtAnoEmissao As Integer,
                                                                    paridFuncionalidade As Integer,
                                                                    parCampoUtilizado As enuFonteOuAplicacao,
                                                                    parcdTipoMovimento As Integer) As Integer
        ' For fund sources, SP and ES map a carried-over commitment's code to the restos code, and
        ' MG maps through its DE-PARA container; other states keep the code. Example: SP, exercise
        ' 2021, issue 2019, fund 5, account 1 is mapped, while issue 2021 keeps 5. For
        ' applications, the ID is looked up for the current exercise.
        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
            If glbUFPrefeitura = "SP" OrElse
               glbUFPrefeitura = "ES" Then

                ' All conditions must hold. The rule applies from the 2017 exercise, with a
                ' nonzero issue year earlier than the exercise, a positive code, TCE account 1,
                ' and a functionality other than 27 or 28.
                If (glbExercicio >= 2017) AndAlso
                   (pardtAnoEmissao <> 0) AndAlso
                   (Not InLng(paridFuncionalidade, CStr(27) & "," & CStr(28))) AndAlso
                   (parcdFonteAplicacao > 0) AndAlso
                   (glfCdContaCorrenteTCE = 1) AndAlso
                   (pardtAnoEmissao < glbExercicio) Then

                    Dim contaCorrente As New ContaCorrente01Servico(glbExercicio, glbUFPrefeitura)
                    parcdFonteAplicacao = contaCorrente.ObterPARACodigoFonteRecursoRestos(parcdFonteAplicacao)

                End If

            ElseIf glbUFPrefeitura = "MG" Then

                'Se não for reclassificação da anulação (876) ou reabertura de restos a pagar (877)
                If parcdTipoMovimento <> 876 AndAlso parcdTipoMovimento <> 877 Then

                    ' If the DE-PARA container cannot be loaded, the code is returned unchanged.
                    If funCarregaContainerDEPARA() Then
                        parcdFonteAplicacao = ObterRelacionamentoES_FonteRecursoPara(parcdFonteAplicacao)
                    End If

                End If

            End If
        Else
            ' Application IDs are translated to the current exercise's ID regardless of state.
            parcdFonteAplicacao = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(parcdFonteAplicacao, glbExercicio)
        End If

        Return parcdFonteAplicacao

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Obtém o código que identifica a importação com base no exercício corrente.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function funObterFonteRecursoRetencaoEmpenho(ByRef parMovimentoMultiplos As clsContainer,
                                            parDtAnoEmissao As Integer,
                                            parDadosLancamentoContabil As clsContainer,
                                            ByRef parMensagem As String) As Boolean

        ' Despite the prefix, this holds the integer fund source code.
        Dim strCampo As Integer

        ' Starts from the code loaded from the commitment. The next call may replace it based on
        ' the posting's import/PDC data.
        strCampo = parMovimentoMultiplos.FieldByName("cdFonteRecurso").AsInteger

        'Captura a fonte de recurso de acordo com a importação/PDC.
        If Not funObterFonteRecursoCodigoAplicacaoContaBanco(enuFonteOuAplicacao.FonteDeRecurso,
                                                 parDadosLancamentoContabil,
                                                "X",
                                                 strCampo,
                                                 parMensagem) Then

            ' A failure here propagates as False, with the message left in parMensagem.
            Return False

        End If

        'Converte o campo do exercício corrente para o exercício anterior
        strCampo = funConverterFonteouAplicacao_ExercicioAnterior(strCampo,
                                                     parDtAnoEmissao,
                                                     parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                                     enuFonteOuAplicacao.FonteDeRecurso,
                                                     parDadosLancamentoContabil.FieldByName("cdHistoricoSistemaTela").AsInteger)

        ' The converted code is written back into the same container the caller passed.
        parMovimentoMultiplos.FieldByName("cdFonteRecurso").AsInteger = strCampo

        Return True

    End Function

    ''' <summary>
    ''' ES from the 2019 exercise maps a positive application of an older commitment, within
    ''' functionalities 15 or 16, through the service using the issue year. Every other state
    ''' instead fills a missing (0) application of an older commitment, in those functionalities,
    ''' with the current exercise's ID for code 0. Any other case returns the input unchanged.
    ''' </summary>
    Private Function funConverterCodigoAplicacao_ExercicioAnterior(parcdCodigoAplicacao As Integer,
                                                                   pardtAnoEmissao As Integer,
                                                                   paridFuncionalidade As Integer) As Integer

        If glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2019 Then
            If (InLng(paridFuncionalidade, CStr(15) & "," & CStr(16))) AndAlso
               (parcdCodigoAplicacao > 0) AndAlso
               (pardtAnoEmissao < glbExercicio) Then

                Dim contaCorrente As New ContaCorrente01Servico(glbExercicio, glbUFPrefeitura)
                parcdCodigoAplicacao = contaCorrente.ObterPARACodigoAplicacao(parcdCodigoAplicacao, pardtAnoEmissao)

            End If
        Else
            If (InLng(paridFuncionalidade, CStr(15) & "," & CStr(16))) AndAlso
               (parcdCodigoAplicacao = 0) AndAlso
               (pardtAnoEmissao < glbExercicio) Then
                parcdCodigoAplicacao = CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao(0, glbExercicio)
            End If
        End If

        Return parcdCodigoAplicacao

    End Function

    Private Function funObterCodigoAplicacaoRetencaoEmpenho(ByRef parMovimentoMultiplos As clsContainer,
                                            parDtAnoEmissao As Integer,
                                            parDadosLancamentoContabil As clsContainer,
                                            ByRef parMensagem As String) As Boolean

        ' Starts from the application loaded from the commitment.
        Dim IdAplicacao As Integer

        IdAplicacao = parMovimentoMultiplos.FieldByName("cdAplicacao").AsInteger

        ' With applications off, the container keeps the loaded value and the function always
        ' succeeds.
        If glbidUtilizaAplicacao <> enuidAplicacao.Inexistente Then

            'Se foi carregado o valor da aplicação, obtém ele atualizado.
            If IdAplicacao > 0 Then
                ' A positive ID is first refreshed to the current exercise's ID. After that, the
                ' import/PDC data may override it, and finally it is converted for the
                ' commitment's exercise.
                IdAplicacao = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(IdAplicacao, glbExercicio)
            End If

            'Carrega a aplicação do exercício corrente
            If Not funObterFonteRecursoCodigoAplicacaoContaBanco(enuFonteOuAplicacao.CodigoAplicacao,
                                                 parDadosLancamentoContabil,
                                                "X",
                                                 IdAplicacao,
                                                 parMensagem) Then

                Return False

            End If

            'converte a aplicação para o exercício do empenho
            IdAplicacao = funConverterCodigoAplicacao_ExercicioAnterior(IdAplicacao,
                                                                        parDtAnoEmissao,
                                                                        parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)

            ' Stores the final ID back in the caller's container.
            parMovimentoMultiplos.FieldByName("cdAplicacao").AsInteger = IdAplicacao

        End If

        Return True

    End Function

    ''' <summary>
    ''' Says whether the posting's standardized entry is set up as a balance transfer. Postings
    ''' whose functionality funIdOrigemLancamentoContabil rejects return False without a query. The
    ''' check uses only the configuration in force on the movement date: among several rows, the one
    ''' with the latest vigência not after that date.
    ''' </summary>
    Private Shared Function funLCPTransferenciaSaldo(parLancamentoContabil As clsContainer,
                                                     paridLancamento As Integer) As Boolean

        If funIdOrigemLancamentoContabil(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False Then
            Return False
        End If

        ' The correlated subquery picks the latest vigência at or before the movement date. A row
        ' dated after the movement is ignored even when it is newer. idTipo 1 is also required.
        Dim strSQL As String = "SELECT 1 FROM PPALancamentoPadronizadoConfiguracoes" _
         & " WHERE idLancamento = " & paridLancamento _
         & "   AND idOpcao = " & CInt(enumTipoLancamentoPadronizado.TransferenciaSaldo) _
         & "   AND idTipo = 1 " _
         & "   AND dtVigencia = (SELECT MAX(dtVigencia) " _
         & "                       FROM PPALancamentoPadronizadoConfiguracoes Vigencia" _
         & "                      WHERE Vigencia.idLancamento = PPALancamentoPadronizadoConfiguracoes.idLancamento" _
         & "                        AND Vigencia.dtVigencia <= " & funSQLAjustaData(parLancamentoContabil.FieldByName("dtMovimento").AsDate) _
         & "                    )"

        ' Only whether a row exists matters. The query goes to the PPA database.
        Return supExisteSQL(strSQL, 0, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Verifica se o lançamento configurado na TEL substitui o documento extra de retenção por ação
    ''' </summary>
    ''' <param name="parLancamentoContabil">Classe da forma da funcionalidade</param>
    ''' <returns>TRUE se o documento extra de retenção for substituído pela ação; FALSE, caso contrario</returns>
    ''' <remarks>Usado em AL</remarks> 
    Private Shared Function funLCPAjusteMovtoCC(parLancamentoContabil As clsContainer) As Boolean

        ' Without an idLancamento field in the container there is nothing to look up, so False is
        ' returned before any query.
        If (parLancamentoContabil.FieldExists("idLancamento") = False) OrElse
           (funIdOrigemLancamentoContabil(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False) Then
            Return False
        End If

        ' Same vigência rule as funLCPTransferenciaSaldo, but for the retention-commitment option,
        ' with the entry ID read from the container.
        Dim strSQL As String = "SELECT 1 FROM PPALancamentoPadronizadoConfiguracoes" _
                  & " WHERE idLancamento = " & parLancamentoContabil.FieldByName("idLancamento").AsInteger _
                  & "   AND idOpcao = " & CInt(enumTipoLancamentoPadronizado.RetencaoEmpenho) _
                  & "   AND idTipo = 1" _
                  & "   AND dtVigencia = (SELECT MAX(dtVigencia)" _
                  & "                       FROM PPALancamentoPadronizadoConfiguracoes Vigencia" _
                  & "                      WHERE Vigencia.idLancamento = PPALancamentoPadronizadoConfiguracoes.idLancamento" _
                  & "                        AND Vigencia.dtVigencia <= " & funSQLAjustaData(parLancamentoContabil.FieldByName("dtMovimento").AsDate) _
                  & "                    )"

        Return supExisteSQL(strSQL, 0, glbDataBasePAODBC)

    End Function

    ' CP-30824: Ajustes Lançamentos Complementares SC 
    Private Function FunLCPAjusteLanctosComplementares(parLancamentoContabil As clsContainer) As Boolean
        ' Checks whether this posting's movement, matched by management unit and system sequence
        ' number, has a row of type 460, 461, 464 or 465. The row must also be tied to a
        ' standardized entry configured as retention commitment or balance transfer with idTipo 1.
        Dim strSQL As String
        If (parLancamentoContabil.FieldExists("idLancamento") = False) OrElse
           (funIdOrigemLancamentoContabil(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False) Then
            Return False
        End If

        ' The configuration table is read from the PPA database named with glbPrefixoPPA. It is
        ' joined on the exact vigência stored in the movement, not the latest one. GetHashCode on
        ' the enum values yields their numeric value for the IN list.
        strSQL = "SELECT 1 " _
               & "  FROM Movimento" _
               & String.Format("  INNER JOIN {0}PPA.dbo.PPALancamentoPadronizadoConfiguracoes Lancamento", glbPrefixoPPA) _
               & "         ON (Lancamento.idLancamento = Movimento.idLancamento AND Lancamento.dtVigencia = Movimento.dtVigenciaLancamento)" _
               & "  WHERE Movimento.cdTipoMovimento IN (460,461,464,465)" _
               & String.Format("   AND Movimento.cdUnidadeGestora = {0}", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger) _
               & String.Format("   AND Movimento.nrSequenciaSistema = {0}", parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger) _
               & String.Format("   AND Lancamento.idOpcao IN ({0}", enumTipoLancamentoPadronizado.RetencaoEmpenho.GetHashCode()) _
               & String.Format("                             ,{0})", enumTipoLancamentoPadronizado.TransferenciaSaldo.GetHashCode()) _
               & "    AND Lancamento.idTipo = 1"

        ' Unlike the two checks above, this one queries the movement database.
        Return supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function


#End Region

End Class
