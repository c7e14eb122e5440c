' Loads and derives expense budget balances by wrapping SaldoDespesaDAO. The DAO returns either a
' container of rows or a SQL string, and this class turns rows into SaldoDespesaDTO objects or
' sets of ids. The blocked-month query first asks clsEncerramentoMensal which UGs have a blocked
' final month, and only then loads balances for those UGs. CarregaValoresPorDespesa is a
' single-expense shortcut over CarregaValoresPorListaDespesas, which computes the derived totals
' for each row. The remaining methods each create a fresh DAO and return its result unchanged.
Imports SULibrary

Public Class SaldoDespesaServico

    ''' <summary>
    ''' Returns the ids of expense natures that show any movement in the UGs that have a blocked
    ''' final month. The month bound passed to the DAO is the smallest blocked month across those
    ''' UGs. The result is empty when no UG is blocked or when the DAO finds no rows.
    ''' </summary>
    Public Function ObterIDsNaturezasMovimentadasMesBloqueado(ByVal parExercicio As Short) As HashSet(Of Integer)
        Dim cllIDsNaturezasMvto As New HashSet(Of Integer)     'Coleção dos Ids de natureza de despesa movimetadas
        Dim srvControleMes As New clsEncerramentoMensal
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Dim cntSaldoDespesa As clsContainer
        Dim dicMesFinalBloqueadoporUG As Dictionary(Of Short, Short)   'Dicionario para guardar mes final bloqueado por UG
        Dim intMenorMesFinalBloqueado As Short  'Menor mes no qual alguma UG possui o mes bloqueado
        Dim strUGsBloqueadasList As String     'String com UGs Bloqueadas separadas por vírgula

        'Obter meses fixados para bloqueio
        dicMesFinalBloqueadoporUG = srvControleMes.ObterMesFinalBloqueadoporUG(parExercicio)

        'Se ouver alguma UG com bloqueio, será zero se todas tiverem bloqueio no último mes.
        intMenorMesFinalBloqueado = 0
        ' Both values stay at their defaults when the dictionary is empty, and the DAO is then
        ' never called.
        strUGsBloqueadasList = String.Empty

        'Obter Menor Mês de final de mes bloqueado de todas as unidades para carregar saldos
        If dicMesFinalBloqueadoporUG.Count > 0 Then

            'Obter Menor Mês de final de mes bloqueado de todas as unidades para carregar saldos
            intMenorMesFinalBloqueado = (From mesFinal In dicMesFinalBloqueadoporUG.Values Select mesFinal).Min

            'Obter lista de Ids das Unidade Gestoras Bloqueadas para carregar o saldo apenas das unidades com mes bloqueado
            strUGsBloqueadasList = String.Format("({0})", String.Join(",", (From cdUG In dicMesFinalBloqueadoporUG.Keys Select cdUG).ToList()))


            'Não foram encontrados valores
            If Not daoSaldoDespesa.CarregaValoresTabelaSaldo(strUGsBloqueadasList, 1, intMenorMesFinalBloqueado, cntSaldoDespesa) Then Return cllIDsNaturezasMvto


            'Obter lista das naturezas com valores diferentes de zero
            Do Until cntSaldoDespesa.EOF

                ' A row counts as moved when any of these six amounts is non-zero. CBool on a
                ' Decimal is True exactly when it is non-zero, so the empenhado test works the
                ' same way as the others.
                If cntSaldoDespesa.FieldByName("vlOrcado").AsCurrency <> 0 _
                     OrElse cntSaldoDespesa.FieldByName("vlSaldoReservado").AsCurrency <> 0 _
                OrElse cntSaldoDespesa.FieldByName("vlSaldoBloqueado").AsCurrency <> 0 _
                    OrElse CBool(cntSaldoDespesa.FieldByName("vlEmpenhadoBruto").AsCurrency) _
                    OrElse cntSaldoDespesa.FieldByName("vlLiquidado").AsCurrency <> 0 _
                    OrElse cntSaldoDespesa.FieldByName("vlPago").AsCurrency <> 0 Then

                    'Incluir despesa na lista
                    If Not cllIDsNaturezasMvto.Contains(cntSaldoDespesa.FieldByName("idNaturezaDespesa").AsInteger) Then
                        ' Rows from several UGs can carry the same nature id, and the set keeps
                        ' each id only once.
                        cllIDsNaturezasMvto.Add(cntSaldoDespesa.FieldByName("idNaturezaDespesa").AsInteger)
                    End If
                End If

                ' The cursor must advance on every row, whether or not the row matched, or the
                ' loop never reaches EOF.
                cntSaldoDespesa.MoveNext

            Loop

        End If

        ' For example, if UG 3 is blocked to month 5 and UG 7 to month 9, the DAO received "(3,7)"
        ' together with 1 and 5.
        Return cllIDsNaturezasMvto
    End Function

    ''' <summary>
    ''' Passes every argument unchanged to the DAO and returns the SQL filter text it builds.
    ''' Nothing here alters or checks the arguments.
    ''' </summary>
    Public Function ObterFiltroSQLSaldoDespesa(ByVal parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal As objCarregaArvore, ByVal parCarregaDemaisRelacionamentos As objCarregaArvore, ByVal pardtInicial As Date, ByVal pardtFinal As Date, ByVal parCdUG As Short, ByVal parGrupoUnidadeGestora As objGrupoUnidadeGestora, ByVal parFiltro As clsFiltro, ByVal parConsultaMes As Boolean, ByVal parRestrigeDespesaPrincipal As Short, ByVal parTipoConsulta As Short, ByVal parFiltroPorPeriodo As Boolean, ByVal parSQLFiltroGastosSaude As String, ByVal parSQLFiltroGastosEducacao As String) As String

        Dim daoSaldoDespesa As New SaldoDespesaDAO

        Return daoSaldoDespesa.ObterFiltroSQLSaldoDespesa(parCarregaRelacionamentoDespesasNaoComputadasGastosPessoal, parCarregaDemaisRelacionamentos, pardtInicial, pardtFinal, parCdUG, parGrupoUnidadeGestora, parFiltro, parConsultaMes, parRestrigeDespesaPrincipal, parTipoConsulta, parFiltroPorPeriodo, parSQLFiltroGastosSaude, parSQLFiltroGastosEducacao)


    End Function

    ''' <summary>
    ''' Loads the balance of one expense by passing its code as a one-item list with no UG
    ''' restriction. It returns False when nothing is found.
    ''' </summary>
    Public Function CarregaValoresPorDespesa(ByVal parCdDespesa As Integer, ByVal pardtInicial As Date, ByVal pardtFinal As Date, ByVal parConsideraDespesasDesdobradas As Boolean, ByRef parSaldoDespesa As SaldoDespesaDTO) As Boolean

        ' The ByRef output is replaced even when the load fails, so the caller never keeps the
        ' object it passed in.
        parSaldoDespesa = New SaldoDespesaDTO

        Dim listaSaldoDespesas As SULibrary.CetilInfra.IColecao

        If Not CarregaValoresPorListaDespesas(CStr(parCdDespesa), "", pardtInicial, pardtFinal, parConsideraDespesasDesdobradas, listaSaldoDespesas) Then Return False

        ' The loop has no body. It only assigns each element in turn to the ByRef parameter, so
        ' the parameter ends holding the last loaded balance, or the new empty DTO if the list is
        ' empty.
        For Each parSaldoDespesa In listaSaldoDespesas
        Next

        Return True
    End Function

    ''' <summary>
    ''' Converts each DAO row into a SaldoDespesaDTO with its derived totals and adds it to the
    ''' output collection.
    ''' </summary>
    Public Function CarregaValoresPorListaDespesas(ByVal parListaDespesas As String, ByVal parListaUGs As String, ByVal pardtInicial As Date, ByVal pardtFinal As Date, ByVal parConsideraDespesasDesdobradas As Boolean, ByRef parListaSaldoDespesas As SULibrary.CetilInfra.IColecao) As Boolean

        Dim daoSaldoDespesa As New SaldoDespesaDAO

        Dim cntSaldoDespesa As clsContainer

        ' The collection is created before the query, so the caller gets an empty, non-null
        ' collection even when the method returns False.
        parListaSaldoDespesas = New SULibrary.CetilInfra.Colecao

        'Não foram encontrados valores
        If Not daoSaldoDespesa.CarregaValores(parListaDespesas, parListaUGs, pardtInicial, pardtFinal, parConsideraDespesasDesdobradas, cntSaldoDespesa) Then Return False

        Do Until cntSaldoDespesa.EOF

            'Criar objetos de saldo de despesa
            Dim objSaldoDespesa As New SaldoDespesaDTO

            objSaldoDespesa.cdUnidadeGestora = cntSaldoDespesa.FieldByName("cdUnidadeGestora").AsInteger
            objSaldoDespesa.cdDespesa = cntSaldoDespesa.FieldByName("cdDespesa").AsInteger
            objSaldoDespesa.vlOrcado = cntSaldoDespesa.FieldByName("vlOrcado").AsCurrency
            objSaldoDespesa.vlCreditoSuplementar = cntSaldoDespesa.FieldByName("vlCreditoSuplementar").AsCurrency
            objSaldoDespesa.vlCreditoEspecial = cntSaldoDespesa.FieldByName("vlCreditoEspecial").AsCurrency
            objSaldoDespesa.vlCreditoExtraordinario = cntSaldoDespesa.FieldByName("vlCreditoExtraordinario").AsCurrency
            objSaldoDespesa.vlReducaoOrcamentaria = cntSaldoDespesa.FieldByName("vlReducaoOrcamentaria").AsCurrency
            objSaldoDespesa.vlEmpenhadoBruto = cntSaldoDespesa.FieldByName("vlEmpenhadoBruto").AsCurrency
            objSaldoDespesa.vlAnulado = cntSaldoDespesa.FieldByName("vlAnulado").AsCurrency
            objSaldoDespesa.vlEmLiquidacao = cntSaldoDespesa.FieldByName("vlEmLiquidacao").AsCurrency
            objSaldoDespesa.vlLiquidado = cntSaldoDespesa.FieldByName("vlLiquidado").AsCurrency
            objSaldoDespesa.vlPago = cntSaldoDespesa.FieldByName("vlPago").AsCurrency
            objSaldoDespesa.vlSaldoReservado = cntSaldoDespesa.FieldByName("vlSaldoReservado").AsCurrency
            objSaldoDespesa.vlSaldoBloqueado = cntSaldoDespesa.FieldByName("vlSaldoBloqueado").AsCurrency

            'Calcular saldos
            objSaldoDespesa.vlEmpenhadoLiquido = objSaldoDespesa.vlEmpenhadoBruto - objSaldoDespesa.vlAnulado

            'Saldos de Credito
            objSaldoDespesa.vlTotalCreditos = objSaldoDespesa.vlOrcado + objSaldoDespesa.vlCreditoSuplementar + objSaldoDespesa.vlCreditoEspecial + objSaldoDespesa.vlCreditoExtraordinario - objSaldoDespesa.vlReducaoOrcamentaria

            objSaldoDespesa.vlAPagarProcessado = objSaldoDespesa.vlLiquidado - objSaldoDespesa.vlPago
            objSaldoDespesa.vlAPagarNaoProcessado = objSaldoDespesa.vlEmpenhadoLiquido - objSaldoDespesa.vlLiquidado
            objSaldoDespesa.vlTotalAPagar = objSaldoDespesa.vlAPagarProcessado + objSaldoDespesa.vlAPagarNaoProcessado
            ' Continuing the example, saldo dotação is 1100 - 750 = 350, and with reservado 50 and
            ' bloqueado 20 the saldo disponível is 280. When total créditos is zero or negative,
            ' both fields keep their default of 0.
            If objSaldoDespesa.vlTotalCreditos > 0 Then
                objSaldoDespesa.vlSaldoDotacao = objSaldoDespesa.vlTotalCreditos - objSaldoDespesa.vlEmpenhadoLiquido
                objSaldoDespesa.vlSaldoDisponivel = objSaldoDespesa.vlSaldoDotacao - objSaldoDespesa.vlSaldoReservado - objSaldoDespesa.vlSaldoBloqueado
            End If

            ' This value is read after the derived balances and takes no part in any of their
            ' sums.
            objSaldoDespesa.vlSuplementacaoCredEspecial = cntSaldoDespesa.FieldByName("vlSuplementacaoCredEspecial").AsCurrency

            'Adicionar o objeto de saldo a coleção de saldos
            parListaSaldoDespesas.Adiciona(objSaldoDespesa, Nothing)

            'Proximo valor
            cntSaldoDespesa.MoveNext

        Loop

        Return True

    End Function

    ''' <summary>
    ''' The four ByRef amounts are filled by the DAO. The Boolean result is the DAO's own result.
    ''' </summary>
    Public Function ObterSaldoDespesa(ByVal parcdUnidadeGestora As Short, ByRef parDespesaOrcada As Decimal, ByRef parDespesaSuplementada As Decimal, ByRef parDespesaEmpenhada As Decimal, ByRef parDespesaReservada As Decimal) As Boolean
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Return daoSaldoDespesa.ObterSaldoDespesa(parcdUnidadeGestora, parDespesaOrcada, parDespesaSuplementada, parDespesaEmpenhada, parDespesaReservada)
    End Function

    ''' <summary>
    ''' The option-button arrays are passed as-is, so the choices made on the form's controls reach
    ''' the DAO unchanged.
    ''' </summary>
    Public Function obterContainerExecucaoDespesaTCU(ByVal parUnidadeGestora As Integer, ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parPortaria42 As Short, ByVal parOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton), ByVal parClassificacao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)) As clsContainer
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Return daoSaldoDespesa.SQLExecucaoDespesaTCU(parUnidadeGestora, parMesInicial, parMesFinal, parPortaria42, parOpcao, parClassificacao)
    End Function
    Public Function obterContainerBalancoOrcamentarioDespesaTCU(ByVal parUnidadeGestora As Integer, ByVal parMesFinal As Short, ByVal parOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)) As clsContainer
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Return daoSaldoDespesa.SQLBalancoOrcamentarioDespesaTCU(parUnidadeGestora, parMesFinal, parOpcao)
    End Function
    Public Function obterContainerBalancoOrcamentarioDespesaIntraTCU(ByVal parUnidadeGestora As Integer, ByVal parMesFinal As Short, ByVal parOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)) As clsContainer
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Return daoSaldoDespesa.SQLBalancoOrcamentarioDespesaIntraTCU(parUnidadeGestora, parMesFinal, parOpcao)
    End Function
    ''' <summary>
    ''' Takes four containers the caller has already filled, for revenue and expense with their
    ''' intra counterparts, and hands them to the DAO to produce the combined total.
    ''' </summary>
    Public Function obterContainerBalancoOrcamentarioDespesaTCUTotal(ByVal parSaldoReceita As clsContainer, ByVal parSaldoReceitaIntra As clsContainer, ByVal parSaldoDespesa As clsContainer, ByVal parSaldoDespesaIntra As clsContainer) As clsContainer
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Return daoSaldoDespesa.SQLBalancoOrcamentarioDespesaTCUTotal(parSaldoReceita, parSaldoReceitaIntra, parSaldoDespesa, parSaldoDespesaIntra)
    End Function
    Public Function obterContainerBalancoOrcamentarioDespesaIntraTCUTotal(ByVal parSaldoDespesaIntra As clsContainer) As clsContainer
        Dim daoSaldoDespesa As New SaldoDespesaDAO
        Return daoSaldoDespesa.SQLBalancoOrcamentarioDespesaIntraTCUTotal(parSaldoDespesaIntra)
    End Function

End Class
