' Works out the cdFonteRecurso or cdAplicacao code, chosen by an enuFonteOuAplicacao argument,
' that a current-account (conta corrente TCE) entry of an accounting posting should carry, and
' reports whether that code counts as valid. The main function picks one lookup strategy from the
' state in glbUFPrefeitura, the origin of the posting (idFuncionalidade and related fields) and
' global flags such as glfCC_MSC and glbUsaAudesp. The strategies read the posting container
' itself, EmpenhoExtra, Movimento, Receita, MOVIMENTOCC_TCE, Empenho or account-level helpers.
' Except for the early returns, every path ends at the FIM label, where the candidate value goes
' through a fixed chain of overrides in turn: bank account, retention account, contract (ES, shown
' below), an RO default (shown below) and a prior-year conversion. The SC branch also fills the
' shared collection glfMovimentoFonteRecursoCC as a side effect.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Returns False only when a query or one of the FIM override helpers fails, and True
    ''' otherwise, with the result in the ByRef outputs. The two early returns skip the whole FIM
    ''' override chain. parFonteRecursoValida can be set by a lookup, from whether the code exists
    ''' in QueryFonteRecurso or ppacodigoAplicacao, or at the end when the final code is positive.
    ''' </summary>
    Private Function funRetornaFonteRecursoCodigoAplicacaoCC(parCampoUtilizado As enuFonteOuAplicacao,
                                              parcdContaContabil As Integer,
                                              parDadosLancamentoContabil As SULibrary.clsContainer,
                                              parcdTipoMovimentoOrigem As Integer,
                                              parCdContaCorrenteTCE As Integer,
                                              parTipoLancamento As String,
                                              parNrSequencia As Integer,
                                              parBuscarDaConta As Boolean,
                                              ByRef parFonteRecursoValida As Boolean,
                                              ByRef parFonteRecursoCodigoAplicacaoCC As Integer,
                                              ByRef parMensagemErro As String
                                              ) As Boolean

        Dim strSQL As String = ""
        Dim rs As DAORecordset
        Dim strCampoFonteAplicacao As String
        ' intDE holds the candidate code. Each branch writes into it, and only at the end is it
        ' copied to parFonteRecursoValida's companion output.
        Dim intDE As Integer


        ' The same column name is used as the container field, as the SQL column, as the base of
        ' the "Valida" alias and with a "2" suffix for double events, so both choices must stay in
        ' step across all queries.
        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
            strCampoFonteAplicacao = "cdFonteRecurso"
        ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
            strCampoFonteAplicacao = "cdAplicacao"
        End If

        ' Outputs are reset first, so a Return False from any later query leaves the caller with
        ' code 0 and not valid.
        intDE = 0
        parFonteRecursoValida = False
        parFonteRecursoCodigoAplicacaoCC = 0


        ' A bank-account transposition posting takes the code straight from the posting and
        ' returns. Bank, retention, contract, default and prior-year adjustments are not applied
        ' to it.
        If funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso FunidOrigemTransposicaoContasBancarias(parDadosLancamentoContabil.FieldByName("cdHistoricoSistemaTela").AsInteger) Then
            parFonteRecursoValida = True
            parFonteRecursoCodigoAplicacaoCC = parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao).AsInteger
            Return True
        End If

        ' Applies only to the fonte. A posting with fonte 0 is accepted as valid with value 0 when
        ' a zero fonte exists and the account is in the fonte group or accounting runs at DDR
        ' level. For cdAplicacao this test never matches and processing continues.
        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso AndAlso
           parDadosLancamentoContabil.FieldByName("cdFonterecurso").AsInteger = 0 AndAlso
           funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso
           fugExisteFonteRecursoZero() AndAlso
           (CacheCadastrosMSC.ContaPertenceGrupoFonteRecurso(parcdContaContabil) OrElse funContabilizacaoNivelDDR()) Then
            parFonteRecursoValida = True
            Return True
        End If


        ' For SC postings of lancamento contabil origin, all lookups are skipped unless MSC
        ' current accounts are on and the Empenho_DedadodeReceita option is marked. Jumping to FIM
        ' with 0 still lets the override chain supply a code.
        If glbUFPrefeitura = "SC" AndAlso
           funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso
           (Not glfCC_MSC OrElse Not glfOpcaoMarcadaLCP_LancamentoContabil.Contains(enumTipoLancamentoPadronizado.Empenho_DedadodeReceita)) Then
            intDE = 0
            GoTo FIM
        End If


        ' Matches two cases. The first is SC without MSC, a current account other than 7, and an
        ' extra-payment origin. The second is RS from 2020, with an extra-payment origin or an
        ' extra empenho of retention origin. Both read the code from the EmpenhoExtra row of the
        ' posting's empenho.
        If (glbUFPrefeitura = "SC" AndAlso Not glfCC_MSC AndAlso parCdContaCorrenteTCE <> 7 AndAlso funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)) OrElse
            (glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2020 AndAlso (funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Extra AndAlso funIdOrigemEmpenhoRetencao(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)))) Then
            If glbUFPrefeitura = "RS" OrElse glbUFPrefeitura = "SC" Then
                strSQL = _
                    "SELECT " & strCampoFonteAplicacao & " " & _
                    "  FROM EmpenhoExtra a" & _
                    " WHERE a.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString & _
                    "   AND a.nrEmpenho = " & funSQLAjustaString(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString) & _
                    "   AND a.dtAnoEmissao = " & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsString

                If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rs) Then
                    Return False
                End If

                ' When no EmpenhoExtra row is found, intDE keeps 0.
                If Not rs.EOF Then
                    intDE = rs.Fields(strCampoFonteAplicacao).Value
                End If

                rs.Close()

                ' SC fallback when EmpenhoExtra gave 0: the movement fonte list is loaded into the
                ' shared glfMovimentoFonteRecursoCC. The posting's own field is used only if that
                ' list comes back empty. Otherwise intDE stays 0 and the list remains loaded for
                ' later use.
                If glbUFPrefeitura = "SC" Then
                    If intDE = 0 Then
                        subCarregaMovimentoFonteRecursoCC(parDadosLancamentoContabil, glfMovimentoFonteRecursoCC)
                    End If
                    If intDE = 0 AndAlso glfMovimentoFonteRecursoCC.Count = 0 Then
                        intDE = parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao).AsInteger
                    End If

                End If

            End If

        Else


            ' PR lancamento contabil postings whose glfNivelContabil starts with 7.2.1 or 8.2.1;
            ' Left takes the first five characters, so "8.2.1.1.01" matches. The code comes from
            ' the PPA account definition valid on the movement date, for movements of type 464 or
            ' 465 in the same system sequence whose account is in assunto group 16. Only the first
            ' row is read.
            If glbUFPrefeitura = "PR" AndAlso funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso (Left(glfNivelContabil, 5) = "7.2.1" OrElse Left(glfNivelContabil, 5) = "8.2.1") Then
                strSQL = "SELECT DISTINCT Conta." & strCampoFonteAplicacao
                strSQL = strSQL & "  FROM Movimento"
                strSQL = strSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_GRUPO_ASSUNTO (" & funSQLAjustaData_SQLSemConversao(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate) & ",0) Grupo ON Grupo.cdContaContabil = Movimento.cdContaContabil"
                strSQL = strSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil_Data(" & funSQLAjustaData_SQLSemConversao(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate) & ",0) Conta ON Conta.cdContaContabil = Movimento.cdContaContabil"
                strSQL = strSQL & " WHERE Movimento.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                strSQL = strSQL & "   AND Movimento.nrSequenciaSistema = " & parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
                strSQL = strSQL & "   AND cdTipoMovimento in (464,465)"
                strSQL = strSQL & "   AND Grupo.cdGrupoAssunto = " & 16

                If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rs) Then Return False

                If Not rs.EOF Then
                    intDE = rs.Fields(strCampoFonteAplicacao).Value
                End If

                rs.Close()

            ElseIf InLng(parcdTipoMovimentoOrigem, "660,661,662,664,665,666,650,651,652,655,656,657,663,668,667,669,653,654,658,659") OrElse
                    (funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) AndAlso
                     funObterCodigoTranferenciaFinanceita(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString,
                                                         parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                         parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger)) Then

                ' Movement types in the listed origin codes, or extra payments whose EmpenhoExtra
                ' row has a positive idTransferenciaFinanceiraFR, take the code from the transfer
                ' movement helper.
                intDE = funRetornaDadosMovimentoTransferencia(strCampoFonteAplicacao, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)

            Else

                ' With MSC on, empenho or liquidação postings of a prior-year empenho, or of an
                ' extra empenho, take the code from the posting's Receita. The LEFT JOIN yields a
                ' null "Valida" column when the code is not in the validity source. For
                ' cdAplicacao the join also demands an id above 0, so code 0 is never valid.
                If glfCC_MSC AndAlso InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, enumEngrenagem.Empenho & "," & enumEngrenagem.Liquidacao) AndAlso
                   ((parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Empenho AndAlso parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger < glbExercicio) OrElse parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Extra) Then
                    strSQL = "SELECT Receita." & strCampoFonteAplicacao & "                                                                                        "
                    strSQL = strSQL & "     , QFRCA." & strCampoFonteAplicacao & " AS " & strCampoFonteAplicacao & "Valida"
                    strSQL = strSQL & " FROM Receita "
                    If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                        strSQL = strSQL & " LEFT JOIN QueryFonteRecurso QFRCA ON QFRCA.cdFonteRecurso = Receita.cdFonteRecurso "
                    ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoAplicacao QFRCA ON (QFRCA.idCodigoAplicacao = Receita.cdAplicacao AND QFRCA.idCodigoAplicacao > 0)"
                    End If
                    strSQL = strSQL & " WHERE cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                    strSQL = strSQL & "   AND cdReceita = " & parDadosLancamentoContabil.FieldByName("cdReceita").AsInteger

                    If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.supRsDynaset, 2, rs) Then Return False

                    If Not rs.EOF Then
                        ' The Receita value is kept in intDE even when it is not valid. Only the
                        ' flag records the missing match.
                        parFonteRecursoValida = Not IsNull(rs.Fields(strCampoFonteAplicacao & "Valida").Value)
                        intDE = rs.Fields(strCampoFonteAplicacao).Value
                    End If

                    rs.Close()

                'MSC
                ElseIf glfCC_MSC AndAlso
                       (parDadosLancamentoContabil.FieldByName("cdreceita").AsInteger = 0 OrElse CacheCadastrosMSC.ContaPertenceGrupoControleRetencoes(parcdContaContabil)) AndAlso
                       (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Empenho OrElse (parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Extra And Not parBuscarDaConta)) Then
                    ' MSC postings with no receita, or with an account in the retention-control
                    ' group, for a normal empenho or an extra empenho not searched from the
                    ' account. Up to three sources are tried in order: the MOVIMENTOCC_TCE row at
                    ' parNrSequencia, then the Empenho, then the parent payment movement. Each
                    ' later source runs only while no valid code has been found, and it overwrites
                    ' intDE only when it returns a row.
                    If fugUtilizaControleContaCorrente(False, False, True) Then
                        strSQL = " SELECT cc." & strCampoFonteAplicacao & ", QFRCA." & strCampoFonteAplicacao & " As " & strCampoFonteAplicacao & "Valida"
                        strSQL = strSQL & " FROM MOVIMENTOCC_TCE cc"
                        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                            strSQL = strSQL & " LEFT JOIN QueryFonteRecurso QFRCA ON QFRCA." & strCampoFonteAplicacao & " = CC." & strCampoFonteAplicacao & " "
                        ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                            strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoAplicacao QFRCA ON (QFRCA.idCodigoAplicacao = CC.cdAplicacao AND QFRCA.idCodigoAplicacao>0)"
                        End If
                        strSQL = strSQL & " WHERE cc.nrsequencia = " & parNrSequencia
                        strSQL = strSQL & "   AND cc.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString

                        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rs) Then Return False

                        If Not rs.EOF Then
                            parFonteRecursoValida = Not IsNull(rs.Fields(strCampoFonteAplicacao & "Valida").Value)
                            intDE = rs.Fields(strCampoFonteAplicacao).Value
                        End If

                        rs.Close()
                    End If

                    ' Even when the current-account row was found but had an invalid code, its
                    ' value is in intDE. The Empenho lookup replaces it only if the Empenho row
                    ' exists.
                    If Not parFonteRecursoValida And parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Empenho Then
                        'Se para obter a fonte de recurso e não obteve das verificações acima. Busca a fonte do empenho.
                        strSQL = "Select Empenho." & strCampoFonteAplicacao & ", QFRCA." & strCampoFonteAplicacao & " As " & strCampoFonteAplicacao & "Valida"
                        strSQL = strSQL & " FROM Empenho"
                        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                            strSQL = strSQL & " LEFT JOIN QueryFonteRecurso QFRCA ON QFRCA." & strCampoFonteAplicacao & " = Empenho." & strCampoFonteAplicacao & " "
                        ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                            strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoAplicacao QFRCA ON (QFRCA.idCodigoAplicacao = Empenho.cdAplicacao AND QFRCA.idCodigoAplicacao > 0)"
                        End If
                        strSQL = strSQL & " WHERE cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                        strSQL = strSQL & "   And nrEmpenho = " & funSQLAjustaString(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString)
                        strSQL = strSQL & "   And dtAnoEmissao = " & parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsString

                        If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.supRsDynaset, 2, rs) Then Return False

                        If Not rs.EOF Then
                            parFonteRecursoValida = Not IsNull(rs.Fields(strCampoFonteAplicacao & "Valida").Value)
                            intDE = rs.Fields(strCampoFonteAplicacao).Value
                        End If

                        rs.Close()
                    End If

                    ' For extra empenhos of Modfrp or Modfpa origin, the code is read from the
                    ' parent payment movement (the OB).
                    If Not parFonteRecursoValida AndAlso parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enumTipoEmpenho.Extra AndAlso InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, enumEngrenagem.Modfrp & "," & enumEngrenagem.Modfpa) Then
                        ' Buscando a Fonte ou Aplicação da OB(Pagamento)
                        strSQL = String.Format(" SELECT MPai.{0}, QFRCA.{1} As {2}Valida", strCampoFonteAplicacao, strCampoFonteAplicacao, strCampoFonteAplicacao)
                        strSQL = strSQL & " FROM MOVIMENTO M"
                        strSQL = strSQL & " INNER JOIN MOVIMENTO MPai"
                        strSQL = strSQL & "    ON MPai.cdUnidadeGestora = M.cdUnidadeGestora"
                        ' The parent is found by matching its nrSequencia to the child's
                        ' nrSequenciaSistema within the same unidade gestora.
                        strSQL = strSQL & "   AND MPai.nrSequencia = M.nrSequenciaSistema"
                        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                            strSQL = strSQL & String.Format(" LEFT JOIN QueryFonteRecurso QFRCA ON QFRCA.{0} = MPai.{1}", strCampoFonteAplicacao, strCampoFonteAplicacao)
                        ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                            strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoAplicacao QFRCA ON (QFRCA.idCodigoAplicacao = MPai.cdAplicacao AND QFRCA.idCodigoAplicacao > 0)"
                        End If

                        strSQL = strSQL & " WHERE M.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                        strSQL = strSQL & "   AND M.nrSequencia = " & parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
                        ' The parent must have both movement type and history 453 for Modfrp, and
                        ' 454 for any other origin that reaches here, which in practice is Modfpa.
                        If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.Modfrp Then
                            strSQL = strSQL & "   AND MPai.cdTipoMovimento = " & 453
                            strSQL = strSQL & "   AND MPai.cdHistoricoSistema = " & 453
                        Else
                            strSQL = strSQL & "   AND MPai.cdTipoMovimento = " & 454
                            strSQL = strSQL & "   AND MPai.cdHistoricoSistema = " & 454
                        End If

                        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rs) Then Return False

                        If Not rs.EOF Then
                            parFonteRecursoValida = Not IsNull(rs.Fields(strCampoFonteAplicacao & "Valida").Value)
                            intDE = rs.Fields(strCampoFonteAplicacao).Value
                        End If

                        rs.Close()

                    End If

                ElseIf funRetornaEhMovimentoDividaFundada(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then

                    ' Dívida fundada postings read the despesa fonte or aplicação element from the
                    ' debt data. Val turns the returned text into a number, and non-numeric text
                    ' gives 0.
                    If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                        intDE = Val(funRetornaDadosDividaFundada(enumElementoComum.DespesaFonteRec, funBuscaDadosDividaFundada(parDadosLancamentoContabil), False))
                    ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                        intDE = Val(funRetornaDadosDividaFundada(enumElementoComum.DespesaCodAplicacao, funBuscaDadosDividaFundada(parDadosLancamentoContabil), False))
                    End If

                ElseIf glbUsaAudesp Then
                    'Define se vai trabalhar com Fonte ou Aplicacao se os campos intFonte2
                    'e intAplicacao2 for diferente de zero, significara que e um evento duplo
                    'entao eu vou trabalhar com os campos 2.
                    If parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao & "2").AsInteger > 0 Then

                        ' Cheque-transfer and lancamento contabil origins still use the primary
                        ' field in a double event. All other origins use the second field.
                        If funidOrigemChequeTransferencia(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) OrElse funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                            intDE = parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao & "").AsInteger
                        Else
                            intDE = parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao & "2").AsInteger
                        End If

                    Else

                        ' Without a double event, a positive posting value is used as is.
                        ' Otherwise the code is derived from the accounting account: the fonte
                        ' helper also sets the validity flag, and the aplicação helper reads
                        ' element 21.
                        If parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao).AsInteger > 0 Then
                            intDE = parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao).AsInteger
                        Else
                            If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                                intDE = funRetornaVlElementoContaContabil_FonteRec(parDadosLancamentoContabil, parcdContaContabil, parFonteRecursoValida)
                            ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                                intDE = funRetornaVlElementoContaContabil(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parcdContaContabil, 21, "cdAplicacao")
                            End If
                        End If

                    End If

                Else

                    ' Default path: the posting's own positive value wins unless parBuscarDaConta
                    ' forces an account-based lookup. A zero or negative value always falls
                    ' through to the account.
                    If Not parBuscarDaConta AndAlso parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao).AsInteger > 0 Then
                        intDE = parDadosLancamentoContabil.FieldByName(strCampoFonteAplicacao).AsInteger
                    Else
                        If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                            intDE = funRetornaVlElementoContaContabil_FonteRec(parDadosLancamentoContabil, parcdContaContabil, parFonteRecursoValida)
                        ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                            intDE = funRetornaVlElementoContaContabil(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parcdContaContabil, 21, "cdAplicacao")
                        End If
                    End If

                End If

                ' When the CC movement is being rebuilt without MSC, postings of empenho,
                ' liquidação or restos inscription/reinscription origin that carry a receita have
                ' the code replaced by the Receita's. This overwrites whatever any earlier branch
                ' put in intDE.
                If glfRefazMovimentoCC AndAlso
                   Not glfCC_MSC AndAlso
                   InLng(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                         enumEngrenagem.Empenho & "," & enumEngrenagem.Liquidacao & "," & enumEngrenagem.NotaLiquidacaoInscricaoRestos & "," & enumEngrenagem.ReinscricaoRestos) AndAlso
                   parDadosLancamentoContabil.FieldByName("cdReceita").AsInteger > 0 Then
                    strSQL = "SELECT Receita." & strCampoFonteAplicacao & "                                                                                        "
                    strSQL = strSQL & "     , QFRCA." & strCampoFonteAplicacao & " AS " & strCampoFonteAplicacao & "Valida"
                    strSQL = strSQL & " FROM Receita "
                    If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                        strSQL = strSQL & " LEFT JOIN QueryFonteRecurso QFRCA ON QFRCA.cdFonteRecurso = Receita.cdFonteRecurso "
                    ElseIf parCampoUtilizado = enuFonteOuAplicacao.CodigoAplicacao Then
                        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoAplicacao QFRCA ON (QFRCA.idCodigoAplicacao = Receita.cdAplicacao)"
                    End If
                    strSQL = strSQL & " WHERE cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                    strSQL = strSQL & "   AND cdReceita = " & parDadosLancamentoContabil.FieldByName("cdReceita").AsInteger

                    If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supRsDynaset, glbPlataforma, rs) Then Return False

                    If Not rs.EOF Then
                        ' A null Receita column becomes 0 before CInt, so a receita without a code
                        ' yields 0 and not a conversion error.
                        intDE = CInt(If(IsNull(rs.Fields(strCampoFonteAplicacao).Value), 0, rs.Fields(strCampoFonteAplicacao).Value))
                    End If

                    rs.Close()

                End If

            End If
        End If

' All non-early paths meet here. The order matters, because each step sees the previous step's
' result. The prior-year conversion runs last, so it applies to a code from any source, including
' the RO default.
FIM:

        If Not funObterFonteRecursoCodigoAplicacaoContaBanco(parCampoUtilizado, parDadosLancamentoContabil, parTipoLancamento, intDE, parMensagemErro) Then
            Return False
        End If

        If Not funObterFonteRecursoCodigoAplicacaoContaRetencao(parCampoUtilizado, parDadosLancamentoContabil, intDE, parMensagemErro) Then
            Return False
        End If

        ' Only the contract helper, defined below, is shown changing intDE, through its ByRef
        ' parameter.
        If Not funObterFonteRecursoCodigoAplicacaoContrato(parCampoUtilizado, parDadosLancamentoContabil, intDE) Then
            Return False
        End If

        ' Replaces intDE only when it is still 0 and the RO conditions hold. In that case it also
        ' marks the code valid.
        intDE = FunObterFonteRecursoCodigoAplicacaoPadrao(parCampoUtilizado, parCdContaCorrenteTCE, parDadosLancamentoContabil, intDE, parFonteRecursoValida)

        intDE = funConverterFonteouAplicacao_ExercicioAnterior(intDE, parDadosLancamentoContabil.FieldByName("DtAnoEmissao").AsInteger, parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, parCampoUtilizado, parDadosLancamentoContabil.FieldByName("cdHistoricoSistemaTela").AsInteger)

        parFonteRecursoCodigoAplicacaoCC = intDE

        ' A positive final code is always reported as valid. For 0 or a negative value, the flag
        ' keeps whatever an earlier lookup or the default set.
        If intDE > 0 Then
            parFonteRecursoValida = True
        End If

        Return True

    End Function

    ''' <summary>
    ''' Supplies a default code for RO from 2021, and only when nothing was found (parValor 0). The
    ''' current account must be 1 or 2, and the posting must have ExecutaLancamentoContabil set and
    ''' idSistema 2. Example: parValor 0 with current account 1 on a qualifying posting returns
    ''' fonte 100 and marks it valid. For cdAplicacao it returns the id that CacheCadastros maps
    ''' code 0 to for the exercise. In every other case parValor is returned unchanged.
    ''' </summary>
    Private Function FunObterFonteRecursoCodigoAplicacaoPadrao(parCampoUtilizado As enuFonteOuAplicacao,
                                                               parcdContaCorrenteTCE As Integer,
                                                               parDadosLancamentoContabil As SULibrary.clsContainer,
                                                               parValor As Integer,
                                                               ByRef parFonteRecursoValida As Boolean) As Integer


        Dim result As Integer


        If parValor = 0 AndAlso glbUFPrefeitura = "RO" AndAlso glbExercicio >= 2021 Then

            If parcdContaCorrenteTCE = 1 OrElse parcdContaCorrenteTCE = 2 Then

                If parDadosLancamentoContabil.FieldByName("ExecutaLancamentoContabil").AsBoolean AndAlso parDadosLancamentoContabil.FieldByName("idSistema").AsInteger = 2 Then

                    parFonteRecursoValida = True

                    If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                        result = 100
                    Else
                        result = CacheCadastros.ObterIDCodigoAplicacaoAPartirCodigoAplicacao(0, glbExercicio)
                    End If

                    Return result

                End If

            End If


        End If


        Return parValor


    End Function

    ''' <summary>
    ''' Returns True only when the extra empenho's EmpenhoExtra row exists and has a positive
    ''' idTransferenciaFinanceiraFR. A failed query, a missing row or a value of 0 all give False,
    ''' so the caller cannot tell a query failure from "no transfer".
    ''' </summary>
    Private Function funObterCodigoTranferenciaFinanceita(parEmpenho As String, parUG As Integer, parDtAnoEmissao As Integer) As Boolean

        Dim rs As DAORecordset

        If Not supConsultaSQL("SELECT idTransferenciaFinanceiraFR " &
                              " FROM EmpenhoExtra " &
                              " WHERE cdUnidadeGestora = " & parUG &
                              " AND nrEmpenho = " & funSQLAjustaString(parEmpenho) &
                              " AND dtAnoEmissao = " & parDtAnoEmissao, 0, glbDatabaseMvtoODBC, rs) Then
            Return False
        End If

        If Not rs.EOF Then
            If rs("idTransferenciaFinanceiraFR").Value > 0 Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' For ES from 2019, postings of contract-signature origin take the fonte or aplicação of the
    ''' contract named by nrContrato and dtAnoContrato, replacing parValor. Other postings leave
    ''' parValor untouched. The function returns True on every path, so it never stops the FIM
    ''' chain.
    ''' </summary>
    Private Function funObterFonteRecursoCodigoAplicacaoContrato(parCampoUtilizado As enuFonteOuAplicacao,
                                                                 parDadosLancamentoContabil As SULibrary.clsContainer,
                                                                 ByRef parValor As Integer) As Boolean

        Dim objContratoDTO As ContratoDTO


        If glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2019 AndAlso funIdOrigemAssinaturaContrato(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then

            objContratoDTO = New ContratoSRV().ObterDadosContrato(parDadosLancamentoContabil.FieldByName("nrContrato").AsString, parDadosLancamentoContabil.FieldByName("dtAnoContrato").AsInteger)

            ' Any value other than FonteDeRecurso, including CodigoAplicacao, reads the contract's
            ' cdAplicacao.
            If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                parValor = objContratoDTO.cdFonteRecurso

            Else
                parValor = objContratoDTO.cdAplicacao

            End If

        End If


        Return True

    End Function

    ''' <summary>
    ''' Maps an ES empenho fonte code to its restos code by exercise. From 2019, 1 becomes 2. Before
    ''' 2019, 1 becomes 3 and 2 becomes 6. Any other code is returned unchanged.
    ''' </summary>
    Private Function funObterPARACodigoFonteRecursoRestosES(parExercicio As Integer, parDECodigoFonteRecurso As Integer) As Integer

        Dim intCodigoFonteRecurso As Integer


        intCodigoFonteRecurso = parDECodigoFonteRecurso


        If parExercicio >= 2019 Then

            'Dessa forma, se:
            'Despesa Empenho x Fonte Recurso = 01 Destino para Fonte Recurso = PARA Restos 2º Semestre 2018 = 02 
            If parDECodigoFonteRecurso = 1 Then
                intCodigoFonteRecurso = 2
            End If

        Else

            'Dessa forma, se:
            'Despesa Empenho x Fonte Recurso = 01 Destino para Fonte Recurso = PARA Restos = 03 
            If parDECodigoFonteRecurso = 1 Then
                intCodigoFonteRecurso = 3
            End If

            'Despesa Empenho x Fonte Recurso = 02 Destino para Fonte Recurso = PARA Restos = 06 
            If parDECodigoFonteRecurso = 2 Then
                intCodigoFonteRecurso = 6
            End If

        End If


        Return intCodigoFonteRecurso


    End Function


End Class
