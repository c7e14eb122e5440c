' Runs four ledger consistency rules (VC23, VC24, VC31 and VC32), each returning True when its
' query finds no offending rows. Each rule works in one of two modes chosen by the optional
' parContainer. When it is Nothing, the query selects only distinct cdUnidadeGestora values, and
' the result and recordset are passed to subGravaValidacaoResultadoUG under the rule code. When a
' container is given, the query selects ordered detail columns that fill the container. The rules
' share the class state glfMesRegra, glfinGrupoUnidadeGestora and glfValidaUGConsolidada, plus
' globals such as glbExercicio. VC23 assembles its query from fragments returned by
' funRetornaConsultaElementosCC and adds container columns at run time.
Imports CP.Financeira
Imports GARMETIX.Financeira.ApplicationCore.Support
Imports GARMETIX.Financeira.Data.Providers.Data
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Class clsValidacoesConferencias

#Region "Atributos de inicialização"
    ' <summary>
    ' Mês da regra
    ' </summary>
    ' <remarks>Usa-se um mês diferente do atual pois algumas vezes utiliza-se o saldo do mês anterior de acordo com a natureza do saldo</remarks>

    ' <summary>
    ' Variável indica se a validação será com base na UG do tipo consolidadora
    ' </summary>
    ' <remarks>A regra será validada para a UG consolidadora. Só não será validada se a variável estiver desligada e a UG da tela estiver consolidada.</remarks>

    ' <summary>
    ' Armazena o grupo de UG separado por vírgula
    ' </summary>

#End Region

#Region "VC - Regras Padrão"

#Region "VC-23"

    ' Declaração das regras
    Public Function funValidate_VC23(Optional parContainer As clsContainer = Nothing) As Boolean

        'Obter todas as contas que no mês estão gerando superávit na Gestão ativa no mês.
        Dim rsCCAtivas As VBLibrary.DAORecordset
        ' The assembled query text. It is built once for the summary pass, then rebuilt for each
        ' offending row in detail mode.
        Dim clComandoSQL As VBLibrary.AutoStringBuilder = ""
        ' Holds the detail rows for one current-account, UG and ledger-account combination. It is
        ' reloaded on each pass of the detail loop.
        Dim clsConsultaSaldoGestaoAtiva As New SULibrary.clsContainer
        Dim clComandoSQLContaCorrente As VBLibrary.AutoStringBuilder = ""
        Dim blnPrimeiraInclusao As Boolean
        Dim clsConsulta As New SULibrary.clsContainer
        ' Descriptor list filled by funRetornaConsultaElementosCC. Each row pairs a source column
        ' (nmCampoElemento) with a target container column (dsElementoComum) and a type
        ' (idTipoCampo).
        Dim clsConsultaSaldoContaContabil As New SULibrary.clsContainer

        ' These three fields must exist before the first call, because the detail loop reads them
        ' back by name.
        clsConsultaSaldoContaContabil.AddField("nmCampoElemento", SULibrary.enuContainerDataType.CPpString)
        clsConsultaSaldoContaContabil.AddField("dsElementoComum", SULibrary.enuContainerDataType.CPpString)
        clsConsultaSaldoContaContabil.AddField("idTipoCampo", SULibrary.enuContainerDataType.CPpInteger)

        Try
            ' For each TCE current-account code, uses the row with the latest dtAlteracao whose
            ' year is not after glbExercicio. It then keeps that row only if idtipo is not 2 and
            ' idSituacao is 0.
            clComandoSQLContaCorrente = "SELECT cdContaCorrenteTCE " &
                           "  FROM PPACC_TCE A " &
                           " WHERE A.dtAlteracao = (SELECT MAX(CC.dtAlteracao)" &
                           "                          FROM PPACC_TCE CC" &
                           "                         WHERE CC.cdContaCorrenteTCE = A.cdContaCorrenteTCE" &
                           "                           AND YEAR(CC.dtAlteracao) <= " & glbExercicio & ")" &
                           "   and idtipo <> " & 2 &
                           "   and idSituacao = 0          " &
                           " ORDER BY cdContaCorrenteTCE"

            ' Each loaded code produces one UNION ALL branch in the query below.
            clsConsulta.LoadFromSQL(clComandoSQLContaCorrente, glbDataBasePAODBC, 0, False)

            ' Keeps UNION ALL between branches only. For codes 10 and 20 the text becomes "FROM (
            ' SELECT ... (fragment 10) T WHERE ... UNION ALL SELECT ... (fragment 20) T WHERE ...
            ' ) x".
            blnPrimeiraInclusao = False
            ' Summary mode needs only the UG list. Detail mode needs the triple that the later
            ' loop uses to reload each case.
            If parContainer Is Nothing Then
                clComandoSQL = " SELECT DISTINCT x.cdUnidadeGestora"
            Else
                clComandoSQL = " SELECT x.cdContaCorrenteTCE"
                clComandoSQL &= "      , x.cdUnidadeGestora"
                clComandoSQL &= "      , x.cdContaContabil"
            End If

            ' Derived table x wraps every branch, so the outer SELECT and ORDER BY apply to the
            ' union as a whole.
            clComandoSQL &= " FROM ("

            ' Walks clsConsulta once. The recordset is not rewound, so this loop can run only once
            ' per load.
            Do While Not clsConsulta.EOF
                If blnPrimeiraInclusao = True Then
                    clComandoSQL &= " UNION ALL"
                End If
                clComandoSQL &= " SELECT DISTINCT T.cdContaCorrenteTCE "
                clComandoSQL &= "                ,T.cdUnidadeGestora "
                clComandoSQL &= "                ,T.cdContaContabil "
                clComandoSQL &= "                ,T.cdNivelContabil "
                clComandoSQL &= "                ,T.dsConta "
                clComandoSQL &= "                ,T.dsUnidadeGestora "

                clComandoSQL &= "  FROM ("
                ' The fragment must expose every column that T uses here, plus vlSaldo and
                ' idNaturezaSaldo for the filter below.
                clComandoSQL &= funRetornaConsultaElementosCC(clsConsulta.FieldByName("cdContaCorrenteTCE").AsInteger, clsConsultaSaldoContaContabil, False, 9999, String.Empty)

                clComandoSQL &= "       ) T "
                ' Keeps nonzero balances whose sign does not match idNaturezaSaldo. For example,
                ' vlSaldo -50 with natureza 1 is kept, +50 with natureza 1 is dropped, and 0 is
                ' always dropped.
                clComandoSQL &= " WHERE T.vlSaldo <> 0 "
                clComandoSQL &= "   AND ((T.idNaturezaSaldo = " & 1
                clComandoSQL &= "   AND T.vlSaldo < 0) "
                clComandoSQL &= "    OR (T.idNaturezaSaldo = " & 2
                clComandoSQL &= "   AND T.vlSaldo > 0)) "

                ' Set after the first branch, so every later branch is prefixed with UNION ALL.
                blnPrimeiraInclusao = True
                clsConsulta.MoveNext()

            Loop

            ' Closes the derived table that was opened before the loop.
            clComandoSQL &= ") x"

            If Not parContainer Is Nothing Then
                ' The text always contains at least " FROM (", so the ORDER BY is added whenever a
                ' container was passed.
                If Trim(clComandoSQL) <> "" Then
                    clComandoSQL &= " ORDER BY cdContaCorrenteTCE, cdUnidadeGestora, cdContaContabil"
                End If
            End If

            ' A failed query raises an exception, which the Catch turns into a False result.
            If Not supCreateRecordset(clComandoSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ptrOpenDynamic, glbPlataforma, rsCCAtivas) Then
                Throw New ArgumentException("Erro ao consultar as informações")
            End If

            ' True only when no account shows a balance against its natureza.
            funValidate_VC23 = rsCCAtivas.EOF

            ' Summary mode stores the outcome per UG in glfinGrupoUnidadeGestora.
            If parContainer Is Nothing Then
                'Grava em Tabela
                subGravaValidacaoResultadoUG("VC23", funValidate_VC23, glfinGrupoUnidadeGestora, rsCCAtivas)
            Else
                ' The caches are reset and loaded only when there are rows to expand. The nature
                ' lookups below depend on them, using 31 December of glbExercicio as the reference
                ' date.
                If Not rsCCAtivas.EOF Then
                    'Se já existem declaradas, limpa as variáveis globais
                    CacheCadastros.InicializaCache()

                    'Natureza Receita
                    CacheCadastros.CarregaTodasNaturezasReceita(New Date(glbExercicio, 12, 31))
                    CacheCadastros.CarregaTodasNaturezasDespesa(New Date(glbExercicio, 12, 31))

                    CacheCadastrosMSC.InicializaCache()
                End If

                ' Each offending row is queried again, this time with True and its own UG, then
                ' narrowed to its UG and ledger account.
                Do While Not rsCCAtivas.EOF

                    ' Clearing the descriptors stops earlier accounts' columns from piling up,
                    ' because the fragment call below refills them.
                    clsConsultaSaldoContaContabil.DeleteAll()

                    clComandoSQL = "SELECT * FROM ("
                    'Montagem Tabela para visão do Banco
                    clComandoSQL &= funRetornaConsultaElementosCC(rsCCAtivas("cdContaCorrenteTCE").Value, clsConsultaSaldoContaContabil, True, rsCCAtivas("cdUnidadeGestora").Value, String.Empty)

                    clComandoSQL &= " ) T"
                    clComandoSQL &= " WHERE T.vlSaldo <> 0 "
                    clComandoSQL &= "   AND ((T.idNaturezaSaldo = " & 1
                    clComandoSQL &= "   AND T.vlSaldo < 0) "
                    clComandoSQL &= "    OR (T.idNaturezaSaldo = " & 2
                    clComandoSQL &= "   AND T.vlSaldo > 0)) "
                    clComandoSQL &= "   AND T.cdUnidadeGestora = " & rsCCAtivas("cdUnidadeGestora").Value
                    clComandoSQL &= "   AND T.cdContaContabil = " & rsCCAtivas("cdContaContabil").Value
                    clComandoSQL &= " ORDER BY cdContaCorrenteTCE, cdUnidadeGestora, cdContaContabil"
                    ' Detail rows for this combination only, ordered the same way as the outer
                    ' query.
                    clsConsultaSaldoGestaoAtiva.LoadFromSQL(clComandoSQL, glbDatabaseMvtoODBC, 0, False)

                    ' Adds a container column for each descriptor not already present. Type 3
                    ' becomes a string because dates are stored as text below. Columns accumulate
                    ' across accounts, so rows added earlier have no values in columns added
                    ' later.
                    clsConsultaSaldoContaContabil.MoveFirst()
                    Do While Not clsConsultaSaldoContaContabil.EOF
                        If Not parContainer.FieldExists(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString) Then
                            parContainer.AddField(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString,
                                If(clsConsultaSaldoContaContabil.FieldByName("idTipoCampo").AsInteger = 3, SULibrary.enuContainerDataType.CPpString, clsConsultaSaldoContaContabil.FieldByName("idTipoCampo").AsInteger))
                        End If

                        clsConsultaSaldoContaContabil.MoveNext()

                    Loop

                    'final das colunas para a contas contabeis

                    clsConsultaSaldoGestaoAtiva.MoveFirst()

                    ' Each detail row becomes one container row, filled column by column from the
                    ' descriptors.
                    Do While Not clsConsultaSaldoGestaoAtiva.EOF

                        parContainer.Insert()

                        clsConsultaSaldoContaContabil.MoveFirst()

                        Do While Not clsConsultaSaldoContaContabil.EOF

                            ' Nature ids are converted to their codes through CacheCadastros,
                            ' which is why the caches were loaded above.
                            If clsConsultaSaldoContaContabil.FieldByName("nmCampoElemento").AsString = "idNaturezaDespesa" Then
                                parContainer.FieldByName(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString).AsString =
                                  CacheCadastros.ObterCdNaturezaDespesa(clsConsultaSaldoGestaoAtiva.FieldByName("idNaturezaDespesa").AsInteger)

                            ElseIf clsConsultaSaldoContaContabil.FieldByName("nmCampoElemento").AsString = "idNaturezaReceita" Then
                                'natureza de receita
                                parContainer.FieldByName(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString).AsString =
                                  CacheCadastros.ObterNaturezaReceitaPorIDNaturezaReceita(clsConsultaSaldoGestaoAtiva.FieldByName("idNaturezaReceita").AsInteger)

                            ElseIf clsConsultaSaldoContaContabil.FieldByName("nmCampoElemento").AsString = "idNaturezaReceitaOriginal" Then
                                'natureza de receita original
                                parContainer.FieldByName(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString).AsString =
                                  CacheCadastros.ObterNaturezaReceitaPorIDNaturezaReceita(clsConsultaSaldoGestaoAtiva.FieldByName("idNaturezaReceitaOriginal").AsInteger)
                            Else
                                'Se o campo for data é convertido para String
                                If clsConsultaSaldoContaContabil.FieldByName("idTipoCampo").AsInteger = 3 Then
                                    ' A date value is assigned to a string column, so it is stored
                                    ' as its text form.
                                    parContainer.FieldByName(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString).AsString = clsConsultaSaldoGestaoAtiva.FieldByName(clsConsultaSaldoContaContabil.FieldByName("nmCampoElemento").AsString).AsDate
                                Else
                                ' All other columns are copied as they are, using the descriptor's
                                ' source and target names.
                                parContainer.FieldByName(clsConsultaSaldoContaContabil.FieldByName("dsElementoComum").AsString).Value = clsConsultaSaldoGestaoAtiva.FieldByName(clsConsultaSaldoContaContabil.FieldByName("nmCampoElemento").AsString).Value
                                End If
                            End If

                            clsConsultaSaldoContaContabil.MoveNext()

                        Loop

                        clsConsultaSaldoGestaoAtiva.MoveNext()

                    Loop

                    ' Moves to the next offending triple, and the descriptors are rebuilt on the
                    ' next pass.
                    rsCCAtivas.MoveNext()

                Loop
            End If

            rsCCAtivas.Close()

        Catch ex As Exception
            ' Any failure is passed to the exception handler and the rule is reported as failed.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funValidate_VC23 = False
        End Try

    End Function

#End Region

#Region "VC-24"

    ''' <summary>
    ''' Finds balances on movement types 460 to 465 whose surplus flag differs from the one implied
    ''' by the ledger account's indicator.
    ''' </summary>
    Public Function funValidate_VC24(Optional parContainer As clsContainer = Nothing) As Boolean
        Dim rs As VBLibrary.DAORecordset
        Dim strSQL As String = ""

        ' Any runtime error, and a False from supConsultaSQL, jumps to trata_erro.
        On Error GoTo trata_erro

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT Movimento.cdUnidadeGestora "
        Else
            '22/06/2020 Usar o CAST para remover os espaços à direita e facilitar a ordenação
            strSQL = " SELECT "
            strSQL += "       Conta.cdContaContabil 'Conta Contábil',"
            strSQL += "       Conta.cdNivelContabil 'Nível Contábil',"
            strSQL += "       Conta.dsConta 'Descrição da Conta Contábil',"
            strSQL += "       CASE WHEN Conta.idIndicadorSuperavit = 0 THEN 'Permanente' ELSE 'Financeiro' END AS 'Ind. Superavit Conta', "
            ' Pads the UG to four digits, so UG 7 is shown as '0007'.
            strSQL += "       RIGHT('0000' + CAST(Movimento.cdUnidadeGestora as VARCHAR(4)),4) 'UG', "
            strSQL += "       CASE WHEN Movimento.idSuperavitFinanceiro = 'P' THEN 'Permanente' ELSE 'Financeiro' END 'Ind. Superavit Saldo',"
            ' The balance is signed: types 460, 463 and 464 add, and the others subtract. For
            ' example, 100 on 460 and 30 on 461 give a 'Saldo Atual' of 70 and 'D'; a net of -70
            ' shows 70 and 'C'.
            strSQL += "       ABS(SUM(CASE WHEN cdTipoMovimento in (460,463,464) THEN vlMovimento ELSE vlMovimento*-1 END)) AS 'Saldo Atual', "
            strSQL += "       CASE WHEN SUM(CASE WHEN cdTipoMovimento in (460,463,464) THEN vlMovimento ELSE vlMovimento*-1 END) < 0 THEN 'C' ELSE 'D' END AS 'D/C'"
        End If

        ' Account attributes are read from the table function as they stand on the last day of
        ' glfMesRegra.
        strSQL += "   FROM " & glbPrefixoPPA & "PPA.dbo.FC_PPAContaContabil_Data(" & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & ",1) Conta"
        strSQL += "  INNER JOIN Movimento ON (Movimento.cdContaContabil = Conta.cdContaContabil)"
        strSQL += "  WHERE Conta.idIndicadorSuperavit in (0,1)"
        strSQL += "    AND Movimento.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra))
        strSQL += "    AND Movimento.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL += "    AND Movimento.cdTipoMovimento IN (460,461,462,463,464,465)" '28/09/2020
        ' Account indicator 0 selects movements not marked 'P', and indicator 1 selects movements
        ' not marked 'F'.
        strSQL += "    AND Movimento.idSuperavitFinanceiro <> CASE WHEN Conta.idIndicadorSuperavit = 0 THEN 'P' ELSE 'F' END"
        strSQL += "  GROUP BY Conta.cdContaContabil, Conta.cdNivelContabil, Conta.dsConta, Movimento.cdUnidadeGestora,"
        strSQL += "           Movimento.idSuperavitFinanceiro, Conta.idIndicadorSuperavit"
        ' Groups that net to zero are not reported, even when their flag is mismatched.
        strSQL += " HAVING SUM(CASE WHEN cdTipoMovimento in (460,463,464) THEN vlMovimento ELSE vlMovimento*-1 END) <> 0"

        If Not parContainer Is Nothing Then
            strSQL += " ORDER BY Conta.cdContaContabil"
        End If

        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rs) Then GoTo trata_erro

        ' True when no mismatched balance exists.
        funValidate_VC24 = rs.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC24", funValidate_VC24, Me.glfinGrupoUnidadeGestora, rs)
        Else
            ' Detail mode copies the recordset's named columns directly into the container.
            parContainer.LoadFromRecordset(rs, True)
        End If

        rs.Close()

        Exit Function

trata_erro:
        ' Reports the error and marks the rule as failed.
        sugTrataMensagensSistema("")

        funValidate_VC24 = False

    End Function

#End Region

#Region "VC-31"

    Public Function funValidate_VC31(Optional parContainer As clsContainer = Nothing) As Boolean
        Dim rs As VBLibrary.DAORecordset
        Dim blnRetorno As Boolean
        Dim strSQL As String = ""

        ' The rule passes at once when fugIntegradoLC returns False.
        On Error GoTo trata_erro

        'Só verifica se estiver integrado com Lançamento Contábil
        If Not fugIntegradoLC() Then Return True

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT cdUnidadeGestora"
        Else
            '22/06/2020 Usar o CAST para remover os espaços à direita e facilitar a ordenação
            strSQL = "SELECT RIGHT('0000' + CAST(T.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
            ' The reserve value shown is the amount reserved minus reversed reservations. It is
            ' set against the amount written off.
            strSQL += " nrPedidoEmpenho AS 'Pedido de Empenho', "
            strSQL += " nrNotaReservaSaldo AS 'Número da Reserva', "
            strSQL += " vlSomaReserva - vlSomaEstornoReserva AS 'Valor da Reserva de Saldo', "
            strSQL += " vlSomaBaixa AS 'Valor da Baixa'"
        End If

        'Removido o cálculo dos valores de Prestação de Contas Detalhados
        'O mesmo número da Reserva pode ser baixado em mais de uma Prestação de Contas e com valores maiores que o valor reservado
        'a Prestação Detalhada não será mais usada
        strSQL += "  FROM ( "
        ' Aggregates per UG, request and reserve. Type 411 with nrempenho '000000' gives
        ' vlSomaReserva, and type 412 with '000000' gives vlSomaEstornoReserva. Where nrempenho is
        ' set, the 412 total minus the 411 total gives vlSomaBaixa.
        strSQL += "  SELECT UnidadeGestora.cdUnidadeGestora, dsUnidadeGestora, nrPedidoEmpenho, ReservaSaldo.nrNotaReservaSaldo, Sum (CASE"
        strSQL += "                WHEN cdtipomovimento = 411"
        strSQL += "                     AND nrempenho = '000000' THEN vlmovimento"
        strSQL += "                ELSE 0"
        strSQL += "              END)             AS vlSomaReserva,"
        strSQL += "         Sum (CASE"
        strSQL += "                WHEN cdtipomovimento = 412"
        strSQL += "                     AND nrempenho = '000000' THEN vlmovimento"
        strSQL += "                ELSE 0"
        strSQL += "              END)             AS vlSomaEstornoReserva,"
        strSQL += "         Sum (CASE"
        strSQL += "                WHEN cdtipomovimento = 412"
        strSQL += "                     AND nrempenho <> '000000' THEN vlmovimento"
        strSQL += "                ELSE 0"
        strSQL += "              END) - Sum (CASE"
        strSQL += "                            WHEN cdtipomovimento = 411"
        strSQL += "                                 AND nrempenho <> '000000' THEN vlmovimento"
        strSQL += "                            ELSE 0"
        strSQL += "                          END) AS vlSomaBaixa"
        strSQL += "  FROM Movimento INNER JOIN ReservaSaldo"
        strSQL += "       ON Movimento.cdUnidadeGestora = ReservaSaldo.cdUnidadeGestora"
        strSQL += "      AND Movimento.nrNotaReservaSaldo = ReservaSaldo.nrNotareservaSaldo"
        strSQL += "    INNER JOIN UnidadeGestora"
        strSQL += "       ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        strSQL += "  WHERE Movimento.cdunidadegestora IN " & glfinGrupoUnidadeGestora
        ' Both filters compare months only, against glfMesRegra.
        strSQL += "    AND MONTH(Movimento.dtMovimento) <= " & glfMesRegra
        strSQL += "    AND MONTH(dtReservaSaldo) <= " & glfMesRegra
        strSQL += "    AND nrpedidoempenho > 0 "
        strSQL += "    AND movimento.cdTipoMovimento IN (411,412)" '04/02/2021
        strSQL += "  GROUP BY UnidadeGestora.cdUnidadeGestora, dsUnidadeGestora, nrPedidoEmpenho, ReservaSaldo.nrNotaReservaSaldo) T"
        ' For example, 1000 reserved and 200 reversed leaves 800. A write-off of 500 is reported;
        ' a write-off of 800 passes.
        strSQL += "  WHERE vlSomaReserva - vlSomaEstornoReserva <> vlSomaBaixa"

        If Not parContainer Is Nothing Then
            strSQL += " ORDER BY cdUnidadeGestora, nrPedidoEmpenho"
        End If

        ' A failed query jumps to the handler, which shows the error.
        If Not supCreateRecordset(strSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ptrOpenDynamic, glbPlataforma, rs) Then GoTo trata_erro

        ' True when every reserve's net amount equals its write-off.
        blnRetorno = rs.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC31", blnRetorno, Me.glfinGrupoUnidadeGestora, rs)
        Else
            parContainer.LoadFromRecordset(rs, True)
        End If

        funValidate_VC31 = blnRetorno

        rs.Close()

        Exit Function

trata_erro:
        ' The result is never assigned on this path, so the function returns False.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        Exit Function

    End Function

#End Region

#Region "VC-32"

    Public Function funValidate_VC32(Optional parContainer As clsContainer = Nothing) As Boolean
        Dim rs As VBLibrary.DAORecordset
        Dim blnRetorno As Boolean
        Dim dtData As Date
        Dim dtDiaAtualAno As Date
        Dim strSQL As String = ""

        On Error GoTo trata_erro

        '02/03/2021
        dtData = VBLibrary.VB6Methods.CDate6("01/" & glfMesRegra & "/" & glbExercicio)
        ' dtData supplies only the year. dtDiaAtualAno is the last day of glfMesRegra in
        ' glbExercicio, and both are built from day/month/year text. The SQL literals below format
        ' that day as mm/dd/yyyy.
        dtDiaAtualAno = fugRetornaUltimoDiaMes(CDate("01/" & glfMesRegra & "/" & glbExercicio))

        If parContainer Is Nothing Then
            strSQL = "SELECT DISTINCT T.cdUnidadeGestora"
        Else
            '22/06/2020 Usar o CAST para remover os espaços à direita e facilitar a ordenação
            strSQL = "SELECT RIGHT('0000' + CAST(T.cdUnidadeGestora as VARCHAR(4)),4) + ' - ' + dsUnidadeGestora 'UG', "
            strSQL += " T.cdContaContabil 'Conta Contábil', cdNivelContabil 'Nível Contábil', dsConta 'Descrição da Conta Contábil', "
            ' The difference column is compared with 'Valor a Conciliar' in the outer filter.
            strSQL += " T.vlSaldoNaContabilidade 'Saldo Contábil', T.vlSaldoNoBanco 'Saldo Bancário',"
            strSQL += " T.vlSaldoNaContabilidade - T.vlSaldoNoBanco AS 'Diferença', T.vlAConciliar 'Valor a Conciliar'"
        End If

        strSQL += "  FROM ( "
        strSQL += "  SELECT UnidadeGestora.cdUnidadeGestora, dsUnidadeGestora, "
        strSQL += "         DATAVIEW_CONTA_CONTABIL.cdContaContabil, DATAVIEW_CONTA_CONTABIL.cdNivelContabil, DATAVIEW_CONTA_CONTABIL.dsConta, "
        ' The ledger balance runs from 1 January to the last day of the month. Types 460, 463, 464
        ' and 880 add, and 461, 462, 465 and 881 subtract.
        strSQL += "     SUM(CASE WHEN dtMovimento BETWEEN '01/01/" & Year(dtData) & "' AND '" & VBLibrary.VB6Methods.Format6(dtDiaAtualAno, "mm/dd/yyyy", 0, 0) & "' AND cdTipoMovimento in (460,463,464,880) THEN vlMovimento "
        strSQL += "            WHEN dtMovimento BETWEEN '01/01/" & Year(dtData) & "' AND '" & VBLibrary.VB6Methods.Format6(dtDiaAtualAno, "mm/dd/yyyy", 0, 0) & "' AND cdTipomOVIMENTO in (461,462,465,881) THEN vlMovimento * -1 ELSE 0 END) AS vlSaldoNaContabilidade, "
        ' The bank balance counts only types 500 and 505 dated exactly on the month's last day.
        strSQL += "     SUM(CASE WHEN cdTipoMovimento IN (500,505) AND dtMovimento = '" & VBLibrary.VB6Methods.Format6(dtDiaAtualAno, "mm/dd/yyyy", 0, 0) & "' THEN vlMovimento ELSE 0 END) AS vlSaldoNoBanco, "
        ' The amount to reconcile is the net of ledger movements not yet reconciled, or reconciled
        ' after the rule month. Types 501 and 504 dated to the rule month are then added, and 502
        ' and 503 subtracted.
        strSQL += "     SUM(CASE WHEN cdTipomOVIMENTO in (460,463,464,880) AND (idMovConciliado = 'N' OR (idMovConciliado = 'S' AND dtMesConciliacao > " & glfMesRegra & ")) THEN vlMovimento ELSE 0 END) - "
        strSQL += "     SUM(CASE WHEN cdTipoMovimento in (461,462,465,881) AND (idMovConciliado = 'N' OR (idMovConciliado = 'S' AND dtMesConciliacao > " & glfMesRegra & ")) THEN vlMovimento ELSE 0 END) + "
        strSQL += "     SUM(CASE WHEN dtMesConciliacao = " & glfMesRegra & " AND cdTipoMovimento in (501,504) THEN vlMovimento "
        strSQL += "              WHEN dtMesConciliacao = " & glfMesRegra & " AND cdTipoMovimento in (502,503) THEN vlMovimento * -1 "
        strSQL += "         ELSE 0 END) as vlAConciliar "
        strSQL += "     FROM Movimento "
        strSQL += "      INNER JOIN DATAVIEW_CONTA_CONTABIL ON Movimento.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        strSQL += "      INNER JOIN UnidadeGestora"
        ' When glfValidaUGConsolidada is on, accounts whose cdUGVinculada is 9999 are grouped
        ' under UG 9999 instead of under the movement's UG.
        If Me.glfValidaUGConsolidada Then
            strSQL += "       ON   UnidadeGestora.cdUnidadeGestora = CASE WHEN DATAVIEW_CONTA_CONTABIL.cdUGVinculada = 9999 THEN DATAVIEW_CONTA_CONTABIL.cdUGVinculada ELSE Movimento.cdUnidadeGestora END"
        Else
            strSQL += "       ON   UnidadeGestora.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        End If
        ' Only ledger accounts in grupo assunto 1 or 2 are checked.
        strSQL += "     WHERE  Movimento.cdContaContabil IN (SELECT GA.cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO GA"
        strSQL += "                                           WHERE GA.cdGrupoAssunto IN (" & 1 & ","
        strSQL += "                                                                       " & 2
        strSQL += "                                                                                       ))"
        strSQL += "           AND Movimento.dtMovimento <= '" & VBLibrary.VB6Methods.Format6(dtDiaAtualAno, "mm/dd/yyyy", 0, 0) & "' "
        strSQL += "           AND Movimento.vlmovimento <> 0 "
        strSQL += "           AND ( Movimento.cdTipoMovimento IN ( 460, 461, 462, 463, 464, 465, 880, 881 )"
        strSQL += "                OR ( Movimento.cdTipoMovimento IN ( 501, 502, 503, 504 ) "
        ' Reconciliation movements count only when their reconciliation month and day match the
        ' last day of the rule month.
        strSQL += "                    AND Movimento.dtMesConciliacao = " & glfMesRegra 'Só considera conciliação para dt e mês igual ao mês da conciliação
        strSQL += "                    AND Movimento.dtDiaConciliacao = " & Day(dtDiaAtualAno)
        ' From 2016 onward, when glbUFPrefeitura is "RJ", those reconciliation movements must also
        ' be unreconciled.
        If glbExercicio >= 2016 AndAlso glbUFPrefeitura = "RJ" Then
            strSQL += " AND idMovConciliado = 'N'"
        End If
        strSQL += " ) "
        ' Types 500 and 505 pass this filter at any date; the CASE above limits them to the
        ' month's last day.
        strSQL += "                OR Movimento.cdTipoMovimento IN (500,505)) "
        strSQL += "           AND Movimento.cdUnidadeGestora IN " & glfinGrupoUnidadeGestora
        strSQL += "      GROUP BY UnidadeGestora.cdUnidadeGestora, dsUnidadeGestora, "
        strSQL += "               DATAVIEW_CONTA_CONTABIL.cdContaContabil, DATAVIEW_CONTA_CONTABIL.cdNivelContabil, DATAVIEW_CONTA_CONTABIL.dsConta) T "
        ' A row is reported when the ledger-to-bank difference is not matched by the amount to
        ' reconcile. For example, ledger 1000, bank 900 and 100 to reconcile passes, while 50 to
        ' reconcile is reported.
        strSQL += "      WHERE vlSaldoNaContabilidade - vlSaldoNoBanco <> vlAConciliar "
        ' Rows with nothing to reconcile are never reported, whatever their difference.
        strSQL += "        AND vlAConciliar <> 0 "

        If Not parContainer Is Nothing Then
            strSQL += " ORDER BY T.cdUnidadeGestora, T.cdContaContabil"
        End If

        If Not supCreateRecordset(strSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ptrOpenDynamic, glbPlataforma, rs) Then GoTo trata_erro

        ' True when no UG and account combination fails the comparison.
        blnRetorno = rs.EOF

        If parContainer Is Nothing Then
            subGravaValidacaoResultadoUG("VC32", blnRetorno, Me.glfinGrupoUnidadeGestora, rs)
        Else
            parContainer.LoadFromRecordset(rs, True)
        End If

        funValidate_VC32 = blnRetorno

        rs.Close()

        Exit Function

trata_erro:
        ' Shows the translated error. The result stays False because funValidate_VC32 is never
        ' assigned on this path.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        Exit Function

    End Function
#End Region

#End Region

End Class
