' Gathers the values the TCE current-account routines need from the movement and planning
' databases: the management unit linked to an agency, funded-debt fields, an S/N funded-debt flag,
' a number of application days for a commitment, and bank or plan-of-accounts values for an
' account. Most helpers build SQL text and read the first row. Some walk the movement chain
' backwards: each Movimento row's nrSequenciaSistema points to an earlier NrSequencia.
' funRetornaPeriodoAplicacao depends on funVlCampoMovimentoOrigem and funVlCampoMovimentoTipo to
' find dates and sequences in that chain. Errors are shown through supSMsgBox instead of being
' thrown, so callers receive the function's initial or default value. Queries rely on the shared
' globals glbDatabaseMvtoODBC, glbPrefixoPPA and glbCdUgCriacao.
#Region "Imports"

Imports Torravo.CP.XBrl.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Utils
Imports System.ComponentModel
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao.Fachadas
Imports GARMETIX.Financeira.CP.Aplicacao.Comum
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports VBLibrary

#End Region
Partial Public Class clsContaCorrenteTCE

#Region "Dados TCE"
    Private Shared Function funRetornaUgVinculadaOrgao(parCdOrgao As Integer) As Integer
        ' Reads the cdUnidadeGestora row that OrgaoUnidade links to the given agency code, using
        ' the movement ODBC database. The integer code is concatenated directly into the query
        ' text.
        Return modSUSQL.supValorSQL("SELECT cdUnidadeGestora FROM OrgaoUnidade WHERE cdOrgao = " & parCdOrgao, 0, glbDatabaseMvtoODBC, "cdUnidadeGestora", 0)
    End Function

    ''' <summary>
    ''' Retorna dados de dívida fundada a partir da unidade gestora, o id da divida fundada e a sequencia do movimento origem (nrSequenciaOrigem do ppaLancamentocontabil)
    ''' </summary>
    ''' <param name="parLancamentoContabil">Dados do ppaLancamentoContabil</param>
    ''' <returns>Container com dados de dívida fundada</returns>
    ''' <remarks></remarks>
    Private Function funBuscaDadosDividaFundada(parLancamentoContabil As clsContainer) As clsContainer
        ' Any exception is reported in a message box, and the function then returns Nothing,
        ' because the Catch has no Return. Callers that read EOF on the result must allow for
        ' that.
        Try
            Dim ctrRetorno As clsContainer = New clsContainer

            ' The lookup key is the management unit, cdDividaFundada, the lancamento's own
            ' nrSequenciaSistema and its dtMovimento. All four are read from the
            ' ppaLancamentoContabil container.
            ctrRetorno.LoadFromContainer(funRetornaContainerDadosDividaFundada(parLancamentoContabil.FieldByName("CdUnidadeGestora").AsInteger, parLancamentoContabil.FieldByName("cdDividaFundada").AsInteger, parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, parLancamentoContabil.FieldByName("dtMovimento").AsDate), "", False)

            Return ctrRetorno
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation)
        End Try
    End Function

    ''' <summary>
    ''' Retorna dadoc comum de dívida fundada
    ''' </summary>
    ''' <param name="parElementoComum">enumElementoComum</param>
    ''' <param name="parDadosDividaFundada">container com dados de dívida fundada</param>
    ''' <param name="parRetornaValorZerado">Informa se o conteúdo do segundo enum</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funRetornaDadosDividaFundada(parElementoComum As enumElementoComum, parDadosDividaFundada As clsContainer, Optional parRetornaValorZerado As Boolean = False) As String
        ' Starts as an empty string. An empty or exhausted container, or an element not listed
        ' below, therefore returns "". The return type is String, so dates and integers are
        ' converted implicitly; for example, idOrigemPrecatorio 3 is returned as "3".
        funRetornaDadosDividaFundada = ""
        Try
            ' Reads the container's current row only. The field is chosen by the element
            ' requested.
            If Not parDadosDividaFundada.EOF Then
                Select Case parElementoComum
                    Case enumElementoComum.ATR_CHAVE_98
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("nrLeiAutorizativa").AsString
                    Case enumElementoComum.ATR_CHAVE_99
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("dtLeiAutorizativa").AsDate
                    Case enumElementoComum.ATR_CHAVE_100
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("nrContrato").AsString
                    Case enumElementoComum.ATR_CHAVE_101
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("dtAssinaturaContrato").AsDate
                    Case enumElementoComum.ATR_CHAVE_89
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("idOrigemPrecatorio").AsInteger
                    Case enumElementoComum.ATR_CHAVE_90
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("idRegimePrecatorio").AsInteger
                    Case enumElementoComum.ATR_CHAVE_1
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("cdFonteRecurso").AsInteger
                    Case enumElementoComum.ATR_CHAVE_21
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("cdAplicacao").AsInteger
                    Case enumElementoComum.ATR_CHAVE_142
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("id_Tipo_Instituicao_Credora").AsInteger
                    Case enumElementoComum.ATR_CHAVE_27
                        funRetornaDadosDividaFundada = parDadosDividaFundada.FieldByName("cdFornecedor").AsInteger
                    Case Else
                        'retorna valor zerado
                End Select
            End If

            ' When the zero flag is set, the value read above is overwritten even if a row
            ' existed. Text elements become "", the two date elements become 1900-01-01 converted
            ' to text in the current culture's format, and the numeric elements become "0".
            ' Elements outside this list keep what was read.
            If parRetornaValorZerado Then
                Select Case parElementoComum
                    Case enumElementoComum.ATR_CHAVE_98
                        funRetornaDadosDividaFundada = ""
                    Case enumElementoComum.ATR_CHAVE_99
                        funRetornaDadosDividaFundada = New Date(1900, 1, 1)
                    Case enumElementoComum.ATR_CHAVE_100
                        funRetornaDadosDividaFundada = ""
                    Case enumElementoComum.ATR_CHAVE_101
                        funRetornaDadosDividaFundada = New Date(1900, 1, 1)
                    Case enumElementoComum.ATR_CHAVE_89
                        funRetornaDadosDividaFundada = 0
                    Case enumElementoComum.ATR_CHAVE_90
                        funRetornaDadosDividaFundada = 0
                    Case enumElementoComum.ATR_CHAVE_1
                        funRetornaDadosDividaFundada = 0
                    Case enumElementoComum.ATR_CHAVE_21
                        funRetornaDadosDividaFundada = 0
                    Case enumElementoComum.ATR_CHAVE_142
                        funRetornaDadosDividaFundada = 0
                    Case enumElementoComum.ATR_CHAVE_27
                        funRetornaDadosDividaFundada = 0
                End Select
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation)
        End Try
    End Function

    ''' <summary>
    ''' Returns "S", "N" or "". The cheap checks run first, and the database is queried only when
    ''' neither of them decides the result.
    ''' </summary>
    Private Shared Function funRetornaDividaConsolidadaMSC(parcdUnidadegestora As Integer, parcdcontaContabil As Integer, paridEmpenho As Short, parcdNaturezaDespesa As String, paridFuncionalidade As enumEngrenagem) As String
        Dim strSQL As New AutoStringBuilder

        ' For a functionality for which funIdOrigemLancamentoContabil is true, the answer is ""
        ' rather than S or N. That check runs before every other test.
        If funIdOrigemLancamentoContabil(paridFuncionalidade) Then
            Return ""
        End If

        If funRetornaEhMovimentoDividaFundada(paridFuncionalidade) OrElse (paridEmpenho = 1 AndAlso (Left(Replace(parcdNaturezaDespesa, ".", ""), 2) = "32" OrElse Left(Replace(parcdNaturezaDespesa, ".", ""), 2) = "46")) Then
            Return "S"
        End If

        strSQL &= "                                                                                                     "
        strSQL &= "                                                                                                     "
        strSQL &= "        SELECT TOP 1 'S' DividaFundada                                                               "
        ' glbPrefixoPPA is placed before the ppa database name, so the debt table is read across
        ' databases from the movement connection.
        strSQL &= String.Format("          FROM {0}ppa.dbo.PPADividaFundada                                               ", glbPrefixoPPA)
        strSQL &= "         WHERE 1=1                                                                                   "
        ' The account code is the left side of IN. A debt row matches when the code equals either
        ' its non-current or its current liability account.
        strSQL &= String.Format("           AND {0} IN                                                               ", parcdcontaContabil)
        strSQL &= "                                      (                                                              "
        strSQL &= "                                           cdContaContabilPassivoNaoCirculante                       "
        strSQL &= "                                         , cdContaContabilPassivoCirculante                          "
        strSQL &= "                                      )                                                              "
        ' Limits the match to debt rows whose cdGrupoUnidadeGestora is a group that
        ' DATAVIEW_GRUPO_UG_MAP maps to the given management unit.
        strSQL &= "           and cdGrupoUnidadeGestora IN                                                              "
        strSQL &= "                                        (                                                            "
        strSQL &= "                                            SELECT cdGrupoUnidadeGestora                             "
        strSQL &= "                                            FROM DATAVIEW_GRUPO_UG_MAP                               "
        strSQL &= String.Format("                                            WHERE cdUnidadeGestora = {0}           ", parcdUnidadegestora)
        strSQL &= "                                        )                                                            "
        strSQL &= "                                                                                                     "
        strSQL &= "                                                                                                     "

        ' When no debt row matches, supValorSQL falls back to the "N" default.
        Return modSUSQL.supValorSQL(strSQL, parBancoDeDados:=glbDatabaseMvtoODBC, parCampo:="DividaFundada", pardefault:="N")
    End Function

    ''' <summary>
    ''' Efetua o calculo dos dias de aplicação do empenho
    ''' </summary>
    ''' <param name="parLancamentoContabil"></param>
    ''' <param name="parContaContabil"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funRetornaPeriodoAplicacao(parLancamentoContabil As clsContainer, parContaContabil As Integer, parCdContaCorrenteTCE As Integer) As Integer
        ' Stays 0 unless the reversal lookup or the date calculation below sets it. 0 is therefore
        ' also the answer for a lancamento without a commitment number.
        Dim intQuantidadeDiasAplicacao As Integer = 0
        Dim dtDataVencimento As Date
        Dim intSequenciaMovimentoPreEmpenho As Integer

        Dim strSQL As String = ""
        Dim objQueryGenerica As New RecordSetFinanceira
        ' 0 is the result for every early Exit Function below and for the error path.
        funRetornaPeriodoAplicacao = 0
        Try
            ' Only lancamentos carrying a commitment number greater than zero get a period. All
            ' others return 0.
            If parLancamentoContabil.FieldByName("nrEmpenho").AsInteger > 0 Then
                'pega o prazo lançado no ato do estorno
                If parLancamentoContabil.FieldByName("idEstorno").AsInteger = 1 Then
                    ' A non-recursive read: it returns the nrsequenciasistema of the Movimento row
                    ' whose NrSequencia is this lancamento's nrSequenciaSistema, which is the
                    ' movement one step back in the chain. That value then ties the stored
                    ' MovimentoCC_TCE row to that movement.
                    intSequenciaMovimentoPreEmpenho = funVlCampoMovimentoOrigem("nrsequenciasistema", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)
                    'pega o tipo de movimento baseado no numercoNE(exceto movimento 536)
                    strSQL = "SELECT TOP 1 t.qtDiasAplicacao FROM MovimentoCC_TCE t, Movimento m"
                    strSQL = strSQL & " WHERE t.nrEmpenho = " & funSQLAjustaString(parLancamentoContabil.FieldByName("nrEmpenho").AsString)
                    strSQL = strSQL & " AND t.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                    strSQL = strSQL & " AND t.nrSequenciaSubempenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubempenho").AsInteger
                    strSQL = strSQL & " AND t.cdContaContabil = " & parContaContabil
                    strSQL = strSQL & " AND t.cdContaCorrenteTCE = " & parCdContaCorrenteTCE
                    strSQL = strSQL & " AND m.nrsequenciaSistema = " & intSequenciaMovimentoPreEmpenho
                    strSQL = strSQL & " AND t.nrsequencia = m.nrsequencia"
                    strSQL = strSQL & " AND t.cdUnidadeGestora = m.cdUnidadeGestora"
                    ' A failed query or a missing stored row ends the function with 0. It does not
                    ' fall through to the calculation below.
                    If Not objQueryGenerica.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto) Then Exit Function
                    If objQueryGenerica.EOF Then Exit Function

                    ' A NULL stored value leaves the count at 0, and so does a stored 0. Either
                    ' way, the calculation below then runs for the reversal as well.
                    If Not IsNull(objQueryGenerica("qtDiasAplicacao")) Then
                        intQuantidadeDiasAplicacao = objQueryGenerica("qtDiasAplicacao")
                    End If
                End If

                ' Calculation path. It is used for non-reversals and for reversals with no usable
                ' stored value.
                If intQuantidadeDiasAplicacao = 0 Then
                    'pega o tipo de movimento baseado no numercoNE(exceto movimento 536)
                    Dim dtDataMaxima As Date
                    ' dtDataMaxima is the dtMovimento of the nearest movement, walking back from
                    ' this lancamento's sequence, whose type is in the given list. That movement
                    ' must also carry the same commitment number and issue year. It is the start
                    ' date from which the days are counted.
                    dtDataMaxima = funVlCampoMovimentoTipo("dtMovimento", "445,453,530,536", "", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, "nrEmpenho = " & funSQLAjustaString(parLancamentoContabil.FieldByName("nrEmpenho").AsString) & " AND dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger)

                    'verifica se tem a data limite de prestação de contas informado no empenho
                    strSQL = "SELECT TOP 1 dtLimitePrestacaoContas FROM ValoresEmpenho "
                    ' Reads the explicit accountability deadline recorded for this commitment,
                    ' sub-commitment, unit and issue year. With no such row the function returns
                    ' 0.
                    strSQL = strSQL & " WHERE nrEmpenho = " & funSQLAjustaString(parLancamentoContabil.FieldByName("nrEmpenho").AsString)
                    strSQL = strSQL & " AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                    strSQL = strSQL & " AND nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                    strSQL = strSQL & " AND dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                    If Not objQueryGenerica.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto) Then Exit Function
                    If objQueryGenerica.EOF Then Exit Function

                    'pega a data de vencimento do empenho
                    If Not IsNull(objQueryGenerica("dtLimitePrestacaoContas")) AndAlso objQueryGenerica("dtLimitePrestacaoContas") > dtDataMaxima Then
                        ' The stored deadline is used only when it is later than dtDataMaxima.
                        ' Otherwise dtDataVencimento keeps the Date default of 01/01/0001, which
                        ' the next test treats as absent.
                        dtDataVencimento = objQueryGenerica("dtLimitePrestacaoContas")
                    End If

                    'se NÃO tem data limite de prestação de contas informada, calcula a partir da categoria do empenho
                    If dtDataVencimento <= CDate("1900-01-01") Then
                        ' Reached when no usable deadline was found: both the unset default date
                        ' and a stored 1900-01-01 count as absent. The deadline is then derived
                        ' from the commitment category.
                        strSQL = "SELECT TOP 1 cdCatEmpenho FROM Empenho "
                        strSQL = strSQL & "WHERE nrEmpenho = " & funSQLAjustaString(parLancamentoContabil.FieldByName("nrEmpenho").AsString)
                        strSQL = strSQL & " AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                        strSQL = strSQL & " AND dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger

                        ' A fresh recordset is created before the category query instead of
                        ' reusing the one that holds the deadline row.
                        objQueryGenerica = New RecordSetFinanceira
                        If Not objQueryGenerica.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto) Then Exit Function
                        If objQueryGenerica.EOF Then Exit Function

                        ' fugCalculaDataLimitePrestacaoContas derives the due date from the
                        ' category and the start date. The result is then the whole-day difference
                        ' from dtDataMaxima to that date. For example, a movement on 10 March with
                        ' a due date of 9 April gives 30, and a due date before the start gives a
                        ' negative count.
                        dtDataVencimento = fugCalculaDataLimitePrestacaoContas(objQueryGenerica("cdCatEmpenho"), dtDataMaxima)
                    End If

                    'calcula a diferença entre a data de vencimento do empenho e o lançamento do tipo de movimento desejado
                    intQuantidadeDiasAplicacao = DateDiff("d", dtDataMaxima, dtDataVencimento)
                End If
                ' Releases the recordset reference before returning.
                objQueryGenerica = Nothing
            End If

            funRetornaPeriodoAplicacao = intQuantidadeDiasAplicacao
        Catch ex As Exception
            ' Errors are shown as a warning, and the function returns the 0 assigned at the start.
            supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation)
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Retorna o valor de um campo genérico de Elemento Comum, este deve possuir um cadastro na tabela de 
    ''' mapeamento de campo do lançamento contábil par.
    ''' Exemplos de campos que podem ser utilizadas são cdUGVinculada, cdFonteRecurso, cdFornecedor, 
    ''' cdContaContabilNaoCirculante, etc.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">Unidade gestora</param>
    ''' <param name="parcdContaContabil">Conta contábil</param>
    ''' <param name="paridElementoComum">Coluna que pode ser mapeada</param>
    ''' <param name="parnmCampo">Nome do campo que será buscado no lancamento de conta corrente a ser buscado</param>
    ''' <returns>Retorna valor do Elemento Comum segunda a coluna do lançamento contábil, em caso 
    ''' de coluna inválida, retorna um valor vazio (EMPTY)</returns>
    ''' <remarks></remarks>
    Private Function funRetornaVlElementoContaContabil(parCdUnidadeGestora As Short, parcdContaContabil As Integer, paridElementoComum As Integer, parnmCampo As String) As Object
        Dim strSQL As String = ""
        ' Empty6 is the value returned when the element id is not one of the handled cases, when
        ' no row is found, or when execution or reading fails.
        funRetornaVlElementoContaContabil = VB6VariantMethods.Empty6
        ' This handler covers only the building of the query. From the Resume Next further down,
        ' later errors are skipped silently instead of reaching L0.
        On Error GoTo L0
        strSQL = "SELECT TOP 1 "

        Select Case paridElementoComum
            ' For ids 20 and 21, reads the named column from QueryPlanoConta. The account is taken
            ' from the creation unit glbCdUgCriacao, and the row must have cdUGVinculada 9999 or
            ' equal to the requested unit.
            Case 20, 21
                strSQL = strSQL & parnmCampo & " AS ValorCampo FROM QueryPlanoConta "
                strSQL = strSQL & " WHERE cdContaContabil = " & parcdContaContabil
                strSQL = strSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
                strSQL = strSQL & " AND (QueryPlanoConta.cdUGVinculada = 9999 "
                strSQL = strSQL & "      OR QueryPlanoConta.cdUGVinculada = " & parCdUnidadeGestora
                strSQL = strSQL & " ) "
            ' Same filter as above, but joined with dataview_conta_corrente on account and unit.
            ' An account without a row in that view therefore returns Empty.
            Case enumElementoComum.ATR_CHAVE_24
                strSQL = strSQL & parnmCampo & " AS ValorCampo "
                strSQL = strSQL & "FROM QueryPlanoConta "
                strSQL = strSQL & " INNER JOIN dataview_conta_corrente ON dataview_conta_corrente.cdContaContabil=QueryPlanoConta.cdContaContabil "
                strSQL = strSQL & " and dataview_conta_corrente.cdUnidadeGestora = QueryPlanoConta.cdUnidadeGestora "
                strSQL = strSQL & " WHERE QueryPlanoConta.cdContaContabil = " & parcdContaContabil
                strSQL = strSQL & " AND QueryPlanoConta.cdUnidadeGestora = " & glbCdUgCriacao
                strSQL = strSQL & " AND (QueryPlanoConta.cdUGVinculada = 9999 "
                strSQL = strSQL & "      OR QueryPlanoConta.cdUGVinculada = " & parCdUnidadeGestora
                strSQL = strSQL & " ) "
            Case enumElementoComum.ATR_CHAVE_25
                ' Builds the agency text. STR(cdAgencia, 6, 0) right-aligns the number in six
                ' characters, and the trims remove that padding. A dash and the check digit are
                ' added only when the digit is not blank; for example, 1234 with digit "5" gives
                ' "1234-5", and 1234 with a blank digit gives "1234".
                strSQL = strSQL & "  (LTRIM(RTRIM(STR(dataview_conta_corrente.cdAgencia, 6, 0))) + CASE"
                strSQL = strSQL & "                                               WHEN LEN (LTRIM(RTRIM(dataview_conta_corrente.dgagencia))) = 0 THEN ''"
                strSQL = strSQL & "                                               ELSE ('-' + dataview_conta_corrente.dgAgencia)"
                strSQL = strSQL & "                                             END) AS ValorCampo "
                strSQL = strSQL & "FROM QueryPlanoConta "
                strSQL = strSQL & " INNER JOIN dataview_conta_corrente ON dataview_conta_corrente.cdContaContabil=QueryPlanoConta.cdContaContabil "
                strSQL = strSQL & " and dataview_conta_corrente.cdUnidadeGestora = QueryPlanoConta.cdUnidadeGestora "
                strSQL = strSQL & " WHERE QueryPlanoConta.cdContaContabil = " & parcdContaContabil
                strSQL = strSQL & " AND QueryPlanoConta.cdUnidadeGestora = " & glbCdUgCriacao
                strSQL = strSQL & " AND (QueryPlanoConta.cdUGVinculada = 9999 "
                strSQL = strSQL & "      OR QueryPlanoConta.cdUGVinculada = " & parCdUnidadeGestora
                strSQL = strSQL & " ) "

            Case enumElementoComum.ATR_CHAVE_26
                ' Builds the account number text the same way: the trimmed number, plus "-" and
                ' the check digit only when the digit is non-blank. For example, "98765" with
                ' digit "X" gives "98765-X".
                strSQL = strSQL & " (LTRIM(RTRIM(dataview_conta_corrente.cdContaCorrente)) + CASE"
                strSQL = strSQL & "                                                       WHEN LEN (LTRIM(RTRIM(dataview_conta_corrente.dgContaCorrente))) = 0 THEN ''"
                strSQL = strSQL & "                                                       ELSE ('-' + dataview_conta_corrente.dgContaCorrente)"
                strSQL = strSQL & "                                                     END) AS ValorCampo "
                strSQL = strSQL & "FROM QueryPlanoConta "
                strSQL = strSQL & " INNER JOIN dataview_conta_corrente ON dataview_conta_corrente.cdContaContabil=QueryPlanoConta.cdContaContabil "
                strSQL = strSQL & " and dataview_conta_corrente.cdUnidadeGestora = QueryPlanoConta.cdUnidadeGestora "
                strSQL = strSQL & " WHERE QueryPlanoConta.cdContaContabil = " & parcdContaContabil
                strSQL = strSQL & " AND QueryPlanoConta.cdUnidadeGestora = " & glbCdUgCriacao
                strSQL = strSQL & " AND (QueryPlanoConta.cdUGVinculada = 9999 "
                strSQL = strSQL & "      OR QueryPlanoConta.cdUGVinculada = " & parCdUnidadeGestora
                strSQL = strSQL & " ) "

        End Select

        Dim objQuery As New RecordSetFinanceira
        ' Unlike the movement lookups, which use the Mvto database, this query runs against the CP
        ' database.
        objQuery.setSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.CP)
        On Error Resume Next
        ' With Resume Next active, a failed Exec returns the Empty default, and so does an error
        ' raised inside it.
        If Not objQuery.Exec() Then Exit Function

        If Not objQuery.EOF Then
            ' TOP 1 has no ORDER BY here. If both a 9999 row and a row for the unit match, the
            ' query does not fix which value is returned.
            funRetornaVlElementoContaContabil = objQuery.Fields("ValorCampo").Value
        End If
        objQuery.Dispose()

        Exit Function

' Reached only by errors raised before the switch to Resume Next.
L0:
        supSMsgBox(supRetornaErroTraduzido(Err), vbExclamation)

    End Function

    ''' <summary>
    ''' Retorna o valor de um campo apartir do Movimento
    ''' </summary>
    ''' <param name="parnmCampo"></param>
    ''' <param name="parCdUnidadeGestora"></param>
    ''' <param name="parnrSequenciaBusca"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function funVlCampoMovimentoOrigem(parnmCampo As String, parCdUnidadeGestora As Integer,
                                               parnrSequenciaBusca As Integer, Optional parIdBuscaRecursiva As Boolean = False)
        ' Returns a column of a Movimento row found by unit and NrSequencia. In recursive mode it
        ' keeps following nrSequenciaSistema back through earlier movements until the column holds
        ' a filled value.
        Dim strSQL As String = ""

        Try
            'inicializa valor default da função
            funVlCampoMovimentoOrigem = ""

            ' Single lookup. The result is "" when the query fails or no row exists, and otherwise
            ' the column's value as stored.
            If Not parIdBuscaRecursiva Then
                strSQL = "SELECT TOP 1 "
                strSQL = strSQL & parnmCampo
                strSQL = strSQL & " FROM Movimento "
                strSQL = strSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                strSQL = strSQL & " AND NrSequencia = " & parnrSequenciaBusca

                Using objRecordsetGenerico As New RecordSetFinanceira 'Nome da Tabela
                    If Not objRecordsetGenerico.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto) Then Exit Function

                    If Not objRecordsetGenerico.EOF Then
                        funVlCampoMovimentoOrigem = objRecordsetGenerico.Fields(parnmCampo).Value
                    End If
                End Using

                Exit Function
            Else
                ' The walk starts at the given sequence and stops when the link is 0 or less, when
                ' a row is missing, or when a filled value is found.
                Dim intProximoMovimento As Integer = parnrSequenciaBusca
                Dim objVlCampoMovimentoOrigem As Object = ""
                'busca recursiva 
                While intProximoMovimento > 0

                    ' Each step reads the requested column together with nrSequenciaSistema, which
                    ' links to the next, earlier movement.
                    strSQL = "SELECT TOP 1 "
                    strSQL = strSQL & parnmCampo & ", nrSequenciaSistema "
                    strSQL = strSQL & " FROM Movimento "
                    strSQL = strSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                    strSQL = strSQL & " AND NrSequencia = " & intProximoMovimento

                    Using objRecordsetGenerico As New RecordSetFinanceira 'Nome da Tabela
                        If Not objRecordsetGenerico.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto, 512) Then Exit Function
                        ' A failed query or a missing row returns the initial "". No value has
                        ' been found at that point, because a found value leaves the loop first.
                        If objRecordsetGenerico.EOF Then Exit Function

                        ' The type code of the requested column decides what counts as filled:
                        ' numbers must be above zero, dates must be non-null, and text must be
                        ' non-blank. A column of any other type never stops the walk, so the walk
                        ' runs to the chain's end and returns "".
                        Select Case objRecordsetGenerico.snapShot.Fields(0).Type
                            Case 2, 3, 4, 5, 6, 7, 16, 19, 20, 21 'tipos Integer 
                                If objRecordsetGenerico.snapShot.Fields(0).Value > 0 Then
                                    objVlCampoMovimentoOrigem = objRecordsetGenerico.snapShot.Fields(0).Value
                                    Exit While
                                End If
                            Case 8 'tipos data 
                                If Not IsNull(objRecordsetGenerico.snapShot.Fields(0).Value) Then
                                    objVlCampoMovimentoOrigem = objRecordsetGenerico.snapShot.Fields(0).Value
                                    Exit While
                                End If
                            Case 10, 12, 18 'tipos String 
                                If Not IsNull(objRecordsetGenerico.snapShot.Fields(0).Value) AndAlso Not String.IsNullOrWhiteSpace(objRecordsetGenerico.snapShot.Fields(0).Value) Then
                                    objVlCampoMovimentoOrigem = objRecordsetGenerico.snapShot.Fields(0).Value
                                    Exit While
                                End If
                        End Select

                        ' Moves to the linked earlier movement. For example, starting at 50, a 0
                        ' there and a link to 42 whose value is 7 returns 7. If 42 links to 0 and
                        ' also holds 0, the result is "".
                        intProximoMovimento = objRecordsetGenerico("nrSequenciaSistema")
                    End Using 'Nome da Tabela
                End While

                ' Still "" when the chain ended without a filled value.
                funVlCampoMovimentoOrigem = objVlCampoMovimentoOrigem
            End If
            Exit Function
        Catch ex As Exception
            ' Errors are shown as a critical message, and the function returns the "" assigned
            ' before the Try.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    ''' <summary>
    ''' Busca um determinado campo dentro de todo histórico de movimentações a fim de preencher um determinado campo
    ''' Caso não ache valor no movimento desejado, percorre o histórico de movimentação.
    ''' Caso ache valor, retorna objVlCampoMovimentoOrigem preenchido e sai da função.
    ''' </summary>
    ''' <param name="parnmCampo">Campo da movimentação desejada</param>
    ''' <param name="parcdTiposMovimento">Tipos de movimento informado na junção de elementos, 
    ''' cada tipo de movimento será verificado a partir da movimentação atual até a mais antiga</param>
    ''' <param name="parcdHistoricosSistema">Histórico do sistema informado na junção de elementos, 
    ''' cada histórico do sistema será verificado a partir  da movimentação atual até a mais antiga, 
    ''' caso esse histórico não exista, a condição não será avaliada</param>
    ''' <param name="parcdHistoricoPadrao">Histórico padrão informado na junção de elementos, 
    ''' cada histórico padrao será verificado a partir da movimentação atual até a mais antiga, 
    ''' caso exista o histórico padrão com esse valor, a condição do histórico não será avaliada, 
    ''' caso não exista é avaliado e, se existir, aceita-se a informação</param>
    ''' <param name="parCdUnidadeGestora">Unidade Gestora do ppaLancamentoContabil</param>
    ''' <param name="parnrSequenciaSistema">Sequência da movimentação do ppaLancamentoContabil</param>
    ''' <returns>Caso exista valor, retorna objVlCampoMovimentoOrigem preenchido e sai da função
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function funVlCampoMovimentoTipo(parnmCampo As String, parcdTiposMovimento As String, parcdHistoricosSistema As String, parCdUnidadeGestora As Integer,
                                               parnrSequenciaSistema As Integer, Optional parWhere As String = "", Optional parcdHistoricoPadrao As String = "0")
        ' Walks the movement chain backwards from parnrSequenciaSistema. It returns the requested
        ' column of the first movement whose type, and optionally whose histories, are accepted by
        ' InLng against the given lists.
        Dim strSQL As String = ""
        ' "" is the answer when the chain ends, a row is missing, or a query fails without a
        ' match.
        funVlCampoMovimentoTipo = ""
        Try
            Dim intProximoMovimento As Integer = parnrSequenciaSistema
            Dim objVlCampoMovimentoOrigem As Object = ""
            ' Starts false and becomes true once a Movimento row reports inMovimentoRestos. From
            ' then on, every later step reads MovimentoRestos. The flag is not selected from that
            ' table, so it never turns back off.
            Dim inMovimentoRestos As Boolean = False

            'percorre a movimentação da funcionalidade até a sequencia 1, sequencial inverso
            While intProximoMovimento > 0

                strSQL = "SELECT TOP 1 " & parnmCampo
                strSQL = strSQL & ", NrSequenciaSistema, cdTipoMovimento "

                ' The history columns are selected only when a system-history filter is given,
                ' since only then are they read below.
                If Not String.IsNullOrEmpty(parcdHistoricosSistema) Then
                    strSQL = strSQL & ", cdHistoricoSistema, cdHistoricoPadrao "
                End If

                If inMovimentoRestos Then
                    strSQL = strSQL & " FROM MovimentoRestos"
                Else
                    strSQL = strSQL & ", inMovimentoRestos"
                    strSQL = strSQL & " FROM Movimento"
                End If

                strSQL = strSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                strSQL = strSQL & " AND NrSequencia = " & intProximoMovimento

                ' parWhere filters the row at every step, not only the match. A movement in the
                ' chain that does not satisfy it produces no row, which ends the search with "".
                If Not String.IsNullOrWhiteSpace(parWhere) Then
                    strSQL = strSQL & " AND " & parWhere
                End If

                Using objRecordsetGenerico As New RecordSetFinanceira
                    If Not objRecordsetGenerico.ExecSQL(strSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto) Then Return ""
                    If objRecordsetGenerico.EOF Then Return ""

                    ' The movement type is tested first. Without a system-history filter, an
                    ' accepted type alone is enough to capture the column.
                    If InLng(CInt(objRecordsetGenerico("cdTipoMovimento")), parcdTiposMovimento) Then
                        If String.IsNullOrEmpty(parcdHistoricosSistema) Then
                            'caso não tenha histórico de sistema e o tipo de movimento bater, captura o campo
                            objVlCampoMovimentoOrigem = objRecordsetGenerico.Fields(parnmCampo).Value

                            Exit While
                        Else
                            ' With a system-history filter, both parts must hold: InLng must
                            ' accept the system history against parcdHistoricosSistema, and it
                            ' must not accept the standard history against parcdHistoricoPadrao.
                            ' parcdHistoricoPadrao defaults to "0".
                            If InLng(CInt(objRecordsetGenerico("cdhistoricosistema")), parcdHistoricosSistema) AndAlso Not InLng(CInt(objRecordsetGenerico("cdHistoricoPadrao")), parcdHistoricoPadrao) Then
                                'caso tenha histórico de sistema, o tipo de movimento e histórico bateu, captura o campo
                                objVlCampoMovimentoOrigem = objRecordsetGenerico.Fields(parnmCampo).Value

                                Exit While
                            End If
                        End If
                    End If

                    ' Moves to the earlier movement named by nrSequenciaSistema. The restos flag
                    ' is then read from the current row, so the switch to MovimentoRestos takes
                    ' effect from the next step on.
                    intProximoMovimento = objRecordsetGenerico("nrSequenciaSistema")

                    'Caso seja MovimentoResto, passa a pesquisar nas tabelas MovimentoRestos
                    If Not inMovimentoRestos Then inMovimentoRestos = objRecordsetGenerico("inMovimentoRestos")

                End Using
            End While

            ' Holds the captured value, or "" when the walk reached sequence 0 without a match.
            funVlCampoMovimentoTipo = objVlCampoMovimentoOrigem

            Exit Function
        Catch ex As Exception
            ' Errors are shown as a critical message, and the function returns the initial "".
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Class
