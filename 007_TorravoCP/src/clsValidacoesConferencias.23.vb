' Runs two month-end validations over the movement database for the month in glfMesRegra and the
' unit list in glfinGrupoUnidadeGestora, and returns True when no offending rows are found.
' funValidate_VC56 first finds accounting accounts whose net debit minus credit is zero up to the
' month end. It then builds one UNION ALL query over the mapped current accounts to find
' element-level rows that still carry a non-zero balance. funValidate_VC57 builds a single UNION
' query over movements of current account 107 whose MDE/ASPS flag does not match the education or
' health grouping of their expense. Each routine either records its result through
' subGravaValidacaoResultadoUG when no container is passed, or fills the caller's container with
' detail rows.
Imports System.Text
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class clsValidacoesConferencias

#Region "Declarações"

#End Region

#Region "Funções Privadas"

#Region "ValidaçõesTCE-RO"

    ''' <summary>
    ''' Returns True only when no offending element balance exists. With parContainer Nothing, the
    ''' outcome is recorded per unit group. Otherwise parContainer gets one row per non-zero element
    ''' balance, with one column per element named from dsElementoComum. Any exception is forwarded
    ''' to sugRepassaMensagemExcecao and the result becomes False.
    ''' </summary>
    Public Function funValidate_VC56(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean
        ' Holds every current-account and accounting-account pair with a zero net balance. The two
        ' containers below are derived from it.
        Dim rsCC As New SULibrary.clsContainer
        ' Same pairs collapsed to one row per current account, so the loop below visits each
        ' current account once.
        Dim rsCCGroupBy As New SULibrary.clsContainer
        ' Element descriptors (nmCampoElemento, dsElementoComum, idTipoCampo) that are passed into
        ' funRetornaConsultaElementosCC and read back in the detail pass.
        Dim rsCCSaldo As New SULibrary.clsContainer
        ' Detail rows for one offending current account, unit and accounting account. These are
        ' copied into parContainer.
        Dim rsSaldoZerado As New SULibrary.clsContainer
        ' Subset of rsCC for the current account being visited. Its accounting accounts are joined
        ' into the list handed to the element query.
        Dim rsSaldoContas As New SULibrary.clsContainer

        Dim ssql As StringBuilder

        Try
            'Busca os saldos contábeis das contas v6 para contas correntes mapeadas
            ssql = New StringBuilder("SELECT CCR.cdContaCorrenteTCE")
            ssql.Append("    , SCC.cdContaContabil")

            ssql.Append("  FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC ")
            ssql.Append(" INNER JOIN QueryContaContabilCCR CCR ON CCR.cdContaContabil = SCC.cdContaContabil")
            ' The balance is cumulative up to the last day of the rule month, not only that
            ' month's movements.
            ssql.Append(String.Format(" WHERE SCC.dtMovimento <= {0}", modCalendario.fugRetornaUltimoDiadoMes(glfMesRegra).ToSqlComData()))
            ' Excludes the MSC current-account type. GetHashCode on an enum yields its underlying
            ' integer value.
            ssql.Append(String.Format("   AND CCR.idTipoCC    <> {0}", enumContaCorrente.MSC.GetHashCode))
            ' Only when the informed month is 12 or 16 does the query restrict itself to rows with
            ' idBCTEFinanceiro = 'N'.
            If glfMesRegraInformado = 12 OrElse glfMesRegraInformado = 16 Then ssql.Append(String.Format(" AND idBCTEFinanceiro = {0}", "N".ToSqlComString))
            ' glfinGrupoUnidadeGestora is concatenated as-is, so it must already be a
            ' parenthesised list for IN to parse.
            ssql.Append(String.Format(" AND SCC.cdUnidadeGestora IN {0}", glfinGrupoUnidadeGestora))

            ssql.Append(" GROUP BY CCR.cdContaCorrenteTCE")
            ssql.Append("        , SCC.cdContaContabil")
            ' Keeps only pairs whose net balance is exactly zero. For example, debits of 500 and
            ' credits of 500 keep the pair, while debits of 500 and credits of 400 drop it.
            ssql.Append(" HAVING SUM(vlDebitoLiquido - vlCreditoLiquido) = 0 ")
            ssql.Append("  ORDER BY CCR.cdContaCorrenteTCE ")
            ssql.Append("         , SCC.cdContaContabil")

            ' A failed load is handed to the database error handler instead of raising here.
            If Not rsCC.LoadFromSQL(ssql.ToString, glbDatabaseMvtoODBC, 640, False) Then TratamentoExcecoes.sugRepassaMensagemExcecaoBD()

            ' The copy uses an empty filter, so rsCC keeps every pair while the grouped copy is
            ' reduced to distinct current accounts.
            rsCCGroupBy.LoadFromContainer(rsCC, "", False)
            rsCCGroupBy.GroupBy("cdContaCorrenteTCE", False)

            ' No zero-balance accounts means nothing can be offending. The result is therefore
            ' True and is recorded with no detail recordset.
            If rsCCGroupBy.EOF Then
                funValidate_VC56 = rsCCGroupBy.EOF
                subGravaValidacaoResultadoUG("VC56", funValidate_VC56, glfinGrupoUnidadeGestora, Nothing)
                Exit Function 'Validação OK
            End If

            ' Ensures UNION ALL is written only between subqueries, never before the first one.
            Dim permiteUnion As Boolean = False

            ' Recording the result needs only the distinct units. Filling the container needs the
            ' full triple so that each offender can be queried again in detail.
            If parContainer Is Nothing Then
                ssql = New StringBuilder(" SELECT DISTINCT x.cdUnidadeGestora")
            Else
                ssql = New StringBuilder(" SELECT x.cdContaCorrenteTCE")
                ssql.Append("      , x.cdUnidadeGestora")
                ssql.Append("      , x.cdContaContabil")
            End If
            ssql.Append(" FROM (")

            While Not rsCCGroupBy.EOF()
                rsSaldoContas.DeleteAll()
                ' Cleared first so the rows of the previous current account do not leak into this
                ' one. For example, accounts 111 and 112 under one current account are joined
                ' below as "111,112".
                rsSaldoContas.LoadFromContainer(rsCC, String.Format("cdContaCorrenteTCE = {0}", rsCCGroupBy("cdContaCorrenteTCE").AsString), False)

                If permiteUnion Then ssql.Append(" UNION ALL")
                ssql.Append(" SELECT DISTINCT T.cdContaCorrenteTCE ")
                ssql.Append("                ,T.cdUnidadeGestora ")
                ssql.Append("                ,T.cdContaContabil ")
                ssql.Append("                ,T.cdNivelContabil ")
                ssql.Append("                ,T.dsConta ")
                ssql.Append("                ,T.dsUnidadeGestora ")
                ssql.Append("  FROM (")
                ' Builds the element query for this current account over its accounting accounts,
                ' with the flag False and 9999 in the position where the detail pass passes a real
                ' unit code.
                ssql.Append(funRetornaConsultaElementosCC(rsCCGroupBy("cdContaCorrenteTCE").AsInteger, rsCCSaldo, False, 9999, rsSaldoContas("cdContaContabil").Join(",")))
                ssql.Append("       ) T ")
                ' The offenders are therefore accounts whose overall balance is zero but whose
                ' element breakdown still shows a non-zero balance.
                ssql.Append(" WHERE T.vlSaldo <> 0 ")

                permiteUnion = True
                rsCCGroupBy.MoveNext()
            End While

            ' Closes the derived table aliased x that wraps every per-account subquery.
            ssql.Append(") x ")
            If parContainer IsNot Nothing Then
                If Not String.IsNullOrEmpty(ssql.ToString) Then
                    ssql.Append(" ORDER BY cdContaCorrenteTCE, cdUnidadeGestora, cdContaContabil")
                End If
            End If

            Dim rs As VBLibrary.DAORecordset = Nothing
            ' A failed query raises an ArgumentException, which the Catch below turns into a False
            ' result.
            If Not SULibrary.modSUSQL.supCreateRecordset(ssql.ToString, TratamentoExcecoes.gintValorODBC512, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpSnapShot, SULibrary.glbPlataforma, rs) Then
                Throw New ArgumentException("Erro ao consultar as informações")
            End If
            ' An empty result means no offending rows, which gives True.
            funValidate_VC56 = rs.EOF()

            If parContainer Is Nothing Then
                subGravaValidacaoResultadoUG("VC56", funValidate_VC56, glfinGrupoUnidadeGestora, rs)
            Else
                ' The caches are loaded only when there are rows to translate. They use the
                ' year-end date of glbExercicio and turn the id columns below into codes.
                If Not rs.EOF Then
                    CacheCadastros.InicializaCache()
                    CacheCadastros.CarregaTodasNaturezasReceita(New DateTime(glbExercicio, 12, 31))
                    CacheCadastros.CarregaTodasNaturezasDespesa(New DateTime(glbExercicio, 12, 31))

                    CacheCadastrosMSC.InicializaCache()
                End If

                ' Adds the descriptor columns that the detail loop reads after each call to
                ' funRetornaConsultaElementosCC.
                rsCCSaldo.AddField("nmCampoElemento", SULibrary.enuContainerDataType.adStringVariable)
                rsCCSaldo.AddField("dsElementoComum", SULibrary.enuContainerDataType.adStringVariable)
                rsCCSaldo.AddField("idTipoCampo", SULibrary.enuContainerDataType.adInteger)
                While Not rs.EOF()
                    ' Reset for each offending row so descriptors do not pile up across accounts.
                    rsCCSaldo.DeleteAll()
                    ssql = New StringBuilder("SELECT * FROM (")
                    ' Runs the element query again, narrowed to this current account, unit and
                    ' accounting account, with the flag True.
                    ssql.Append(funRetornaConsultaElementosCC(rs("cdContaCorrenteTCE").Value, rsCCSaldo, True, rs("cdUnidadeGestora").Value, rs("cdContaContabil").Value.ToString))
                    ssql.Append(" ) T ")
                    ssql.Append(" WHERE T.vlSaldo <> 0 ")
                    ssql.Append(" ORDER BY cdContaCorrenteTCE, cdUnidadeGestora, cdContaContabil")
                    rsSaldoZerado.LoadFromSQL(ssql.ToString, glbDatabaseMvtoODBC, 0, False)
                    rsCCSaldo.MoveFirst()
                    While Not rsCCSaldo.EOF()
                        ' Adds each element column to parContainer once across all offenders. Type
                        ' 3 becomes a variable string; any other idTipoCampo is used directly as
                        ' the container data type.
                        If Not parContainer.FieldExists(rsCCSaldo("dsElementoComum").AsString) Then

                            parContainer.AddField(rsCCSaldo("dsElementoComum").AsString, If(rsCCSaldo("idTipoCampo").AsInteger = 3, SULibrary.enuContainerDataType.adStringVariable, rsCCSaldo("idTipoCampo").AsInteger))
                        End If
                        rsCCSaldo.MoveNext()
                    End While

                    rsSaldoZerado.MoveFirst()
                    While Not rsSaldoZerado.EOF()
                        ' Writes one parContainer row per detail row, then fills one column per
                        ' descriptor.
                        parContainer.Insert()
                        rsCCSaldo.MoveFirst()
                        While Not rsCCSaldo.EOF()
                            ' Id-based elements are stored as codes through the caches rather than
                            ' as raw ids.
                            If rsCCSaldo("nmCampoElemento").AsString = "idNaturezaDespesa" Then
                                parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = CacheCadastros.ObterCdNaturezaDespesa(rsSaldoZerado("idNaturezaDespesa").AsInteger)
                            ElseIf rsCCSaldo("nmCampoElemento").AsString = "idNaturezaReceita" Then
                                parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = CacheCadastros.ObterNaturezaReceitaPorIDNaturezaReceita(rsSaldoZerado("idNaturezaReceita").AsInteger)
                            ElseIf rsCCSaldo("nmCampoElemento").AsString = "idNaturezaReceitaOriginal" Then
                                parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = CacheCadastros.ObterNaturezaReceitaPorIDNaturezaReceita(rsSaldoZerado("idNaturezaReceitaOriginal").AsInteger)

                            ElseIf rsCCSaldo("nmCampoElemento").AsString = "ID_NATUREZA_DESPESA" Then
                                ' When the cache returns no Natureza, the MSC lookups leave the
                                ' column unset instead of failing.
                                Dim objNatureza As Natureza
                                objNatureza = CacheCadastrosMSC.ObterNaturezaDespesa(rsSaldoZerado("ID_NATUREZA_DESPESA").AsInteger)
                                If objNatureza IsNot Nothing Then parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = objNatureza.CodigoNatureza
                            ElseIf rsCCSaldo("nmCampoElemento").AsString = "ID_NATUREZA_RECEITA" Then
                                Dim objNatureza As Natureza
                                objNatureza = CacheCadastrosMSC.ObterNaturezaReceita(rsSaldoZerado("ID_NATUREZA_RECEITA").AsInteger)
                                If objNatureza IsNot Nothing Then parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = objNatureza.CodigoNatureza
                            ElseIf rsCCSaldo("nmCampoElemento").AsString = "ID_FONTEDESTINACAO" Then
                                Dim objFonteDestinacao As GARMETIX.Financeira.Dominio.FonteDestinacaoNegocio
                                objFonteDestinacao = CacheCadastrosMSC.ObterDestinacaoRecursos(rsSaldoZerado("ID_FONTEDESTINACAO").AsInteger)
                                ' Both the destination object and its FonteDestinacao must exist
                                ' before CodigoFonte is read.
                                If objFonteDestinacao IsNot Nothing AndAlso objFonteDestinacao.FonteDestinacao IsNot Nothing Then parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = objFonteDestinacao.FonteDestinacao.CodigoFonte

                            ElseIf rsCCSaldo("idTipoCampo").AsInteger = 3 Then
                                ' Type 3 elements are read as dates and stored as text, which
                                ' matches the string column created for them above.
                                parContainer(rsCCSaldo("dsElementoComum").AsString).AsString = rsSaldoZerado(rsCCSaldo("nmCampoElemento").AsString).AsDate
                            Else
                                ' Every other element is copied by value from the detail column
                                ' named in nmCampoElemento.
                                parContainer(rsCCSaldo("dsElementoComum").AsString).Value = rsSaldoZerado(rsCCSaldo("nmCampoElemento").AsString).Value
                            End If
                            rsCCSaldo.MoveNext()
                        End While
                        rsSaldoZerado.MoveNext()
                    End While
                    rs.MoveNext()
                End While
            End If
            ' Only reached once the main query has produced rs. The early exit above returns
            ' before rs exists.
            rs.Close()

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            ' Any failure, including the ArgumentException above, makes the validation report
            ' False.
            funValidate_VC56 = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no current-account 107 movement of types 464 or 465 in the rule month is
    ''' misclassified. If the query itself fails, it returns False immediately and records nothing.
    ''' </summary>
    Public Function funValidate_VC57(Optional ByVal parContainer As SULibrary.clsContainer = Nothing) As Boolean
        Dim rsSaldo As VBLibrary.DAORecordset
        Dim ssql As String
        Dim ssqlGrupoDespesa As String = ""
        Dim ssqlGrupoDespesaS_ASPS As String = ""

        ' Correlated subquery that depends on the outer alias Movimento. It matches when the
        ' expense, or its secondary expense, belongs to education group 1.
        ssqlGrupoDespesa &= "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
        ssqlGrupoDespesa &= "  FROM GRUPO_DESPESA GRUPO_DESPESA"
        ssqlGrupoDespesa &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
        ' glbPrefixoPPA is prepended to the database name so the join reaches the separate PPA
        ' database.
        ssqlGrupoDespesa &= " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
        ssqlGrupoDespesa &= " WHERE GRUPO_DESPESA.CD_DESPESA = Movimento.cdDespesa"
        ssqlGrupoDespesa &= "   AND SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO = 1"
        ssqlGrupoDespesa &= " UNION "
        ssqlGrupoDespesa &= "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
        ssqlGrupoDespesa &= "  FROM GRUPO_DESPESA_SECUNDARIA GRUPO_DESPESA"
        ssqlGrupoDespesa &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
        ssqlGrupoDespesa &= " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
        ssqlGrupoDespesa &= " WHERE GRUPO_DESPESA.CD_DESPESA_SECUNDARIA = Movimento.cdDespesaSecundaria"
        ssqlGrupoDespesa &= "   AND SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO = 1"

        ' Correlated subquery that matches when the primary or secondary expense code appears in
        ' RelLRFGastosSaude with idTipo 2, idNivel 1 and idTipoSaudeSUS 0.
        ssqlGrupoDespesaS_ASPS &= "SELECT cdReduzido"
        ssqlGrupoDespesaS_ASPS &= "  FROM RelLRFGastosSaude"
        ssqlGrupoDespesaS_ASPS &= " WHERE RelLRFGastosSaude.idTipo = 2 and RelLRFGastosSaude.idNivel = 1 and RelLRFGastosSaude.idTipoSaudeSUS = 0"
        ssqlGrupoDespesaS_ASPS &= "   AND RelLRFGastosSaude.cdReduzido = Movimento.cdDespesa"
        ssqlGrupoDespesaS_ASPS &= " UNION "
        ssqlGrupoDespesaS_ASPS &= "SELECT cdReduzido"
        ssqlGrupoDespesaS_ASPS &= "  FROM RelLRFGastosSaude"
        ssqlGrupoDespesaS_ASPS &= " WHERE RelLRFGastosSaude.idTipo = 2 and RelLRFGastosSaude.idNivel = 1 and RelLRFGastosSaude.idTipoSaudeSUS = 0"
        ssqlGrupoDespesaS_ASPS &= "   AND RelLRFGastosSaude.cdReduzido = Movimento.cdDespesaSecundaria"


        ' First branch: the movement is flagged 1 or 2 but its expense is in neither the education
        ' nor the health grouping. The unit is zero-padded, so 7 becomes "0007".
        ssql = " SELECT RIGHT('0000' + CONVERT(NVARCHAR, MOVIMENTO.cdUnidadeGestora), 4) 'Unidade Gestora' "
        ssql &= " ,MOVIMENTO.cdDespesa Despesa "
        ssql &= " ,MOVIMENTO.cdDespesaSecundaria 'Desdobramento da Despesa' "
        ssql &= " , 'Não se Aplica' 'Tipo de Despesa (Cadastro da Despesa)' "
        ssql &= " ,IIF(CD_DESPESA_MDE_ASPS = 1, 'Educação', 'Saúde') 'Tipo de Despesa MDE/ASPS' "
        ssql &= " ,Movimento.NrSequencia 'Número do lançamento' "
        ssql &= " ,Movimento.DtMovimento 'Data do lançamento' "
        ssql &= " From MOVIMENTOCC_TCE "
        ssql &= " INNER Join MOVIMENTO ON MOVIMENTOCC_TCE.nrSequencia = MOVIMENTO.nrSequencia "
        ssql &= " And MOVIMENTOCC_TCE.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
        ssql &= " WHERE cdContaCorrenteTCE = 107 "
        ssql &= "   AND MOVIMENTO.cdDespesa > 0"
        ssql &= "   AND MOVIMENTO.cdTipoMovimento IN (464, 465) "
        ssql &= "   AND MOVIMENTO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        ssql &= "   AND CD_DESPESA_MDE_ASPS IN (1,2) "
        ' Limits the rows to the movements between the first and last day of the rule month.
        ssql &= String.Format("  AND MOVIMENTO.dtMovimento BETWEEN {0} AND {1}", funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaPrimeiroDiadoMes(glfMesRegra)), funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaUltimoDiadoMes(glfMesRegra)))
        ssql &= String.Format("  AND NOT EXISTS ({0})", ssqlGrupoDespesa)
        ssql &= String.Format("  AND NOT EXISTS ({0})", ssqlGrupoDespesaS_ASPS)
        ' A plain UNION collapses rows that are identical in every column across the branches.
        ssql &= " UNION "
        ' Second branch: the flag is 0 but the expense is in the health grouping.
        ssql &= " Select RIGHT('0000' + CONVERT(NVARCHAR, MOVIMENTO.cdUnidadeGestora), 4)  'Unidade Gestora' "
        ssql &= " ,MOVIMENTO.cdDespesa Despesa "
        ssql &= " ,MOVIMENTO.cdDespesaSecundaria 'Desdobramento da Despesa' "
        ssql &= " , 'Saúde' 'Tipo de Despesa (Cadastro da Despesa)' "
        ssql &= " , 'Não se Aplica' 'Tipo de Despesa MDE/ASPS' "
        ssql &= " ,Movimento.NrSequencia 'Número do lançamento' "
        ssql &= vbTab & ",Movimento.DtMovimento 'Data do lançamento' "
        ssql &= " From MOVIMENTOCC_TCE "
        ssql &= " INNER Join MOVIMENTO ON MOVIMENTOCC_TCE.nrSequencia = MOVIMENTO.nrSequencia "
        ssql &= " And MOVIMENTOCC_TCE.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
        ssql &= " WHERE cdContaCorrenteTCE = 107 "
        ssql &= "   AND MOVIMENTO.cdDespesa > 0"
        ssql &= "   AND MOVIMENTO.cdTipoMovimento IN (464, 465) "
        ssql &= "   AND MOVIMENTO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        ssql &= "   AND CD_DESPESA_MDE_ASPS = 0"
        ssql &= String.Format("  AND MOVIMENTO.dtMovimento BETWEEN {0} AND {1}", funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaPrimeiroDiadoMes(glfMesRegra)), funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaUltimoDiadoMes(glfMesRegra)))
        ssql &= String.Format("  AND EXISTS ({0})", ssqlGrupoDespesaS_ASPS)
        ssql &= " UNION "
        ' Third branch: the flag is 0 but the expense is in education group 1.
        ssql &= " SELECT RIGHT('0000' + CONVERT(NVARCHAR, MOVIMENTO.cdUnidadeGestora), 4)  'Unidade Gestora' "
        ssql &= " ,MOVIMENTO.cdDespesa Despesa "
        ssql &= " ,MOVIMENTO.cdDespesaSecundaria 'Desdobramento da Despesa' "
        ssql &= " , 'Educação' 'Tipo de Despesa (Cadastro da Despesa)' "
        ssql &= " , 'Não se Aplica' 'Tipo de Despesa MDE/ASPS' "
        ssql &= " ,Movimento.NrSequencia 'Número do lançamento' "
        ssql &= " ,Movimento.DtMovimento 'Data do lançamento' "
        ssql &= " From MOVIMENTOCC_TCE "
        ssql &= " INNER Join MOVIMENTO ON MOVIMENTOCC_TCE.nrSequencia = MOVIMENTO.nrSequencia "
        ssql &= " And MOVIMENTOCC_TCE.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
        ssql &= " WHERE cdContaCorrenteTCE = 107 "
        ssql &= "   AND MOVIMENTO.cdDespesa > 0"
        ssql &= "   AND MOVIMENTO.cdTipoMovimento IN (464, 465) "
        ssql &= "   AND MOVIMENTO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        ssql &= "   AND CD_DESPESA_MDE_ASPS = 0"
        ssql &= String.Format("  AND MOVIMENTO.dtMovimento BETWEEN {0} AND {1}", funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaPrimeiroDiadoMes(glfMesRegra)), funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaUltimoDiadoMes(glfMesRegra)))
        ssql &= String.Format("  AND EXISTS ({0})", ssqlGrupoDespesa)

        If glbExercicio >= 2022 Then
            'Adiciona Saúde pela Complementação de fonte
            ssql &= " UNION "
            ' These extra branches do not test CD_DESPESA_MDE_ASPS. They select any expense with a
            ' non-zero ID_COMPLEMENTO_FONTE that falls in the education or health grouping.
            ssql &= " SELECT RIGHT('0000' + CONVERT(NVARCHAR, MOVIMENTO.cdUnidadeGestora), 4)  'Unidade Gestora' "
            ssql &= "       ,MOVIMENTO.cdDespesa Despesa "
            ssql &= "       ,MOVIMENTO.cdDespesaSecundaria 'Desdobramento da Despesa' "
            ssql &= "       , 'Educação' 'Tipo de Despesa (Cadastro da Despesa)' "
            ssql &= "       , 'Não se Aplica' 'Tipo de Despesa MDE/ASPS' "
            ssql &= "       ,Movimento.NrSequencia 'Número do lançamento' "
            ssql &= "       ,Movimento.DtMovimento 'Data do lançamento' "
            ssql &= " FROM MOVIMENTOCC_TCE "
            ssql &= " INNER JOIN MOVIMENTO ON MOVIMENTOCC_TCE.nrSequencia = MOVIMENTO.nrSequencia "
            ssql &= "                     AND MOVIMENTOCC_TCE.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
            ' Joins on both expense code and unit, because DESPESA rows are kept per unit.
            ssql &= " INNER JOIN DESPESA ON  MOVIMENTO.cdDespesa = DESPESA.cdDespesa "
            ssql &= "                     AND  Movimento.CdUnidadeGestora = Despesa.cdUnidadeGestora "
            ssql &= " WHERE cdContaCorrenteTCE = 107 "
            ssql &= "                     AND MOVIMENTO.cdDespesa > 0"
            ssql &= "                     AND MOVIMENTO.cdTipoMovimento IN (464, 465) "
            ssql &= "                     AND MOVIMENTO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            ssql &= String.Format("                    AND MOVIMENTO.dtMovimento BETWEEN {0} AND {1}", funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaPrimeiroDiadoMes(glfMesRegra)), funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaUltimoDiadoMes(glfMesRegra)))
            ssql &= "                     AND DESPESA.ID_COMPLEMENTO_FONTE <> 0 "
            ssql &= "                    AND EXISTS ( "
            ssql &= " SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
            ssql &= "  FROM GRUPO_DESPESA GRUPO_DESPESA"
            ssql &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
            ssql &= " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
            ssql &= " WHERE GRUPO_DESPESA.CD_DESPESA = Movimento.cdDespesa"
            ' These Format calls produce the literal list IN (1, 1, 4, 5, 6 ), inlined here
            ' instead of reusing the group-1-only subquery above.
            ssql &= String.Format("                     AND SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO IN ({0}, ", 1)
            ssql &= String.Format("                                                                {0}, ", 1)
            ssql &= String.Format("                                                                {0}, ", 4)
            ssql &= String.Format("                                                                {0}, ", 5)
            ssql &= String.Format("                                                                {0} )", 6)
            ssql &= " UNION "
            ssql &= " Select SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
            ssql &= "  FROM GRUPO_DESPESA_SECUNDARIA GRUPO_DESPESA"
            ssql &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA On (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
            ssql &= " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO On (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
            ssql &= " WHERE GRUPO_DESPESA.CD_DESPESA_SECUNDARIA = Movimento.cdDespesaSecundaria"
            ssql &= String.Format("                     AND SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO IN ({0}, ", 1)
            ssql &= String.Format("                                                                {0}, ", 1)
            ssql &= String.Format("                                                                {0}, ", 4)
            ssql &= String.Format("                                                                {0}, ", 5)
            ' The double parenthesis closes both the IN list and the EXISTS opened above.
            ssql &= String.Format("                                                                {0} ))", 6)
            ssql &= " UNION "
            ' Health counterpart of the complemented-source branch, reusing the health subquery.
            ssql &= " Select RIGHT('0000' + CONVERT(NVARCHAR, MOVIMENTO.cdUnidadeGestora), 4)  'Unidade Gestora' "
            ssql &= "       ,MOVIMENTO.cdDespesa Despesa "
            ssql &= "       ,MOVIMENTO.cdDespesaSecundaria 'Desdobramento da Despesa' "
            ssql &= "       , 'Saúde' 'Tipo de Despesa (Cadastro da Despesa)' "
            ssql &= "       , 'Não se Aplica' 'Tipo de Despesa MDE/ASPS' "
            ssql &= "       ,Movimento.NrSequencia 'Número do lançamento' "
            ssql &= "       ,Movimento.DtMovimento 'Data do lançamento' "
            ssql &= " FROM MOVIMENTOCC_TCE "
            ssql &= " INNER JOIN MOVIMENTO ON MOVIMENTOCC_TCE.nrSequencia = MOVIMENTO.nrSequencia "
            ssql &= "                     AND MOVIMENTOCC_TCE.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
            ssql &= " INNER JOIN DESPESA ON  MOVIMENTO.cdDespesa = DESPESA.cdDespesa "
            ssql &= "                      AND Movimento.CdUnidadeGestora = Despesa.cdUnidadeGestora "
            ssql &= " WHERE cdContaCorrenteTCE = 107 "
            ssql &= "       AND MOVIMENTO.cdDespesa > 0"
            ssql &= "       AND MOVIMENTO.cdTipoMovimento IN (464, 465) "
            ssql &= "       AND MOVIMENTO.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
            ssql &= String.Format("      AND MOVIMENTO.dtMovimento BETWEEN {0} AND {1}", funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaPrimeiroDiadoMes(glfMesRegra)), funSQLAjustaData_SQLSemConversao(modCalendario.fugRetornaUltimoDiadoMes(glfMesRegra)))
            ssql &= "       AND DESPESA.ID_COMPLEMENTO_FONTE <> 0 "
            ssql &= String.Format("      AND EXISTS ({0})", ssqlGrupoDespesaS_ASPS)
        End If
        rsSaldo = Nothing
        If Not SULibrary.modSUSQL.supConsultaSQL(ssql, TratamentoExcecoes.gintValorODBC512, glbDatabaseMvtoODBC, rsSaldo) Then Return False
        ' An empty result means no misclassified movement, which gives True.
        funValidate_VC57 = rsSaldo.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC57", funValidate_VC57, glfinGrupoUnidadeGestora, rsSaldo)
        Else
            ' The caller's container receives the rows with the quoted column aliases as field
            ' names.
            parContainer.LoadFromRecordset(rsSaldo, True)
        End If
        rsSaldo.Close()
    End Function

#End Region


#End Region
End Class
