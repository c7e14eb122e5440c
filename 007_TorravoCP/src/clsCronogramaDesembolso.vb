' Records one disbursement-schedule movement, split by month, and reads schedule balances back
' from the saldo view. Two containers carry the state: cDados is a one-row header (UG,
' organization levels, resource source, application, expense group, accounts, total value,
' movement type) and cDadosMes holds one row per month. InicializaContainer must run before
' anything else. Callers then fill the header through Data, add months with InsereValorMes or
' MontaValoresRealocacao, and call Executar. Executar clears unused organization levels, validates
' the months against the total and the accounts, writes a history complement, optionally a general
' movement, one MovimentoCronograma row per nonzero month, and the accounting-engine posting.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Every public and private method reads or writes the current row of cDados or cDadosMes, so the
''' same instance carries one movement from setup through Executar.
''' </summary>
Public Class clsCronogramaDesembolso

    ''' <summary>
    ''' Header container. It holds exactly the one row that InicializaContainer inserts, so every
    ''' FieldByName call on it targets that row.
    ''' </summary>
    Private cDados As New clsContainer
    ''' <summary>
    ''' Month rows: dtMesCronograma holds the month number, vlMovimentoMes the value and
    ''' RealocacaoValor a flag. The flag is 0 for a plain movement, 1 for a decrease and 2 for an
    ''' increase, as funValidaDados and funGravaMovimentoCronograma read it.
    ''' </summary>
    Private cDadosMes As New clsContainer

    ''' <summary>
    ''' Returns the container itself rather than a copy of its values, so callers set header fields
    ''' on it before calling Executar or MontaConsultaSQL.
    ''' </summary>
    Public ReadOnly Property Data() As clsContainer
        Get
            Data = Me.cDados
        End Get
    End Property

    ''' <summary>
    ''' Exposes the month container, for example so a caller can inspect or clear the month rows it
    ''' has added.
    ''' </summary>
    Public ReadOnly Property DataMes() As clsContainer
        Get
            DataMes = Me.cDadosMes
        End Get
    End Property

    ''' <summary>
    ''' Builds SQL only for the action "Realocação do Cronograma de Desembolso"; any other action
    ''' gets an empty string. It reads dtMovimento, cdUnidadeGestora and the key fields from cDados,
    ''' so these must be set first. With parEncerramentoMensal the result sums balances per
    ''' organization, unit and department for the UG. Without it, the result sums balances per
    ''' schedule month for the single key currently in the header.
    ''' </summary>
    Public Function MontaConsultaSQL(ByVal parAcao As String, Optional ByVal parEncerramentoMensal As Boolean = False) As String

        Dim sSQL As String
        sSQL = ""

        If parAcao = "Realocação do Cronograma de Desembolso" Then

            sSQL = " SELECT DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso , DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao , DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa AS cdGrupo ,"
            ' The extra SELECT columns chosen here match the GROUP BY and ORDER BY branches below,
            ' so all three blocks must change together.
            If parEncerramentoMensal Then
                sSQL = sSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento,"
            Else
                sSQL = sSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma, "
            End If

            sSQL = sSQL & " SUM (vlSaldo) AS vlFixado , SUM ( vlDebito ) AS Deb , SUM ( vlCredito ) AS Cred"
            sSQL = sSQL & " from DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
            ' The account is the one linked to the disbursement-schedule group as of the header's
            ' dtMovimento, so a different movement date can select a different account.
            sSQL = sSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso, cDados.FieldByName("dtMovimento").AsDate)
            sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger

            If parEncerramentoMensal Then
                ' Only the month of dtMovimento is used. For a dtMovimento in March the value is
                ' 3, and both movement months and schedule months 1 to 3 are summed.
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesMovimento  <= " & Month(cDados.FieldByName("dtMovimento").AsDate)
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma <= " & Month(cDados.FieldByName("dtMovimento").AsDate)
            Else
                ' The non-closing query pins every key field of the header, so its result holds at
                ' most one row per schedule month.
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & cDados.FieldByName("cdOrgao").AsInteger
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & cDados.FieldByName("cdUnidade").AsInteger
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & cDados.FieldByName("cdDepartamento").AsInteger
                sSQL = sSQL & "   And DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & cDados.FieldByName("cdFonteRecurso").AsInteger
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & cDados.FieldByName("cdAplicacao").AsInteger
                sSQL = sSQL & "   AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & cDados.FieldByName("cdGrupoDespesa").AsInteger
            End If

            sSQL = sSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao,"
            sSQL = sSQL & "          DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa, "
            If parEncerramentoMensal Then
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade, "
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento"
            Else
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.dtMesCronograma"
            End If
            ' Combinations whose summed balance is exactly zero are dropped from the result.
            sSQL = sSQL & " Having Sum(vlSaldo) <> 0"

            sSQL = sSQL & " ORDER BY "

            If parEncerramentoMensal Then
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade, "
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento, "
                ' cdGrupo is the alias given to cdGrupoDespesa in the SELECT list.
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao , cdGrupo"
            Else
                sSQL = sSQL & "DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao , cdGrupo , dtMesCronograma"
            End If

        End If

        ' An empty string is returned when the action did not match.
        MontaConsultaSQL = sSQL

    End Function

    ''' <summary>
    ''' Adds the decrease and increase for one month of a reallocation. The header is set only when
    ''' parMes is 1, so the caller must pass month 1 for the movement type and accounts to be
    ''' filled. A month with parValorDiminuir 100 and parValorAumentar 0 adds the single row (month,
    ''' 100, 1). Values of zero or below add no row.
    ''' </summary>
    Public Sub MontaValoresRealocacao(ByVal parnrSequenciaSistemaCronograma As Integer, ByVal parMes As Short, ByVal parValorDiminuir As Decimal, ByVal parValorAumentar As Decimal)

        If parMes = 1 Then
            cDados.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.enuTipoMovimentoRealocacaoCronogramaDesembolso
            ' Credit and debit receive the same schedule account. funGravaMovimentoCronograma
            ' later sets one side of each row to 0, depending on the flag and the account's
            ' nature.
            cDados.FieldByName("cdContaCredito").AsInteger = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso, cDados.FieldByName("dtMovimento").AsDate)
            cDados.FieldByName("cdContaDebito").AsInteger = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso, cDados.FieldByName("dtMovimento").AsDate)
        End If

        If parValorDiminuir > 0 Then
            ' Flag 1 marks the decrease. Only rows with flag 0 or 1 count toward the total that
            ' funValidaDados compares with vlMovimentoCronograma.
            InsereValorMes(parnrSequenciaSistemaCronograma, parMes, parValorDiminuir, 1)
        End If

        If parValorAumentar > 0 Then
            ' Flag 2 marks the increase. Such rows are written but contribute 0 to the validated
            ' total.
            InsereValorMes(parnrSequenciaSistemaCronograma, parMes, parValorAumentar, 2)
        End If

    End Sub

    ''' <summary>
    ''' Appends a month row without checking its values. Negative values on flag 0 or 1 rows are
    ''' rejected later in funValidaDados, and zero-valued rows are skipped when writing.
    ''' </summary>
    Public Sub InsereValorMes(ByVal parnrSequenciaSistemaCronograma As Integer, ByVal parMesCronograma As Short, ByVal parValorMes As Decimal, ByVal parRealocacaoValor As Short)

        cDadosMes.Insert()
        cDadosMes.FieldByName("dtMesCronograma").AsInteger = parMesCronograma
        cDadosMes.FieldByName("vlMovimentoMes").AsCurrency = parValorMes
        cDadosMes.FieldByName("RealocacaoValor").AsInteger = parRealocacaoValor

    End Sub

    ''' <summary>
    ''' Must be called once, before any other member, because FieldByName on either container needs
    ''' these fields to exist.
    ''' </summary>
    Public Sub InicializaContainer()
        cDados.AddField("vlMovimentoCronograma", enuContainerDataType.enuCurrencyType)
        cDados.AddField("cdUnidadeGestora", enuContainerDataType.enuLongType)
        cDados.AddField("cdOrgao", enuContainerDataType.enuLongType)
        cDados.AddField("cdUnidade", enuContainerDataType.enuLongType)
        cDados.AddField("cdDepartamento", enuContainerDataType.enuLongType)
        cDados.AddField("cdFonteRecurso", enuContainerDataType.enuLongType)
        cDados.AddField("cdAplicacao", enuContainerDataType.enuLongType)
        cDados.AddField("cdGrupoDespesa", enuContainerDataType.enuLongType)
        cDados.AddField("idEstorno", enuContainerDataType.enuBooleanType)
        cDados.AddField("dtMovimento", enuContainerDataType.enuDateType)
        cDados.AddField("nrSequencia", enuContainerDataType.enuLongType)
        cDados.AddField("nrSequenciaSistema", enuContainerDataType.enuLongType)
        cDados.AddField("cdTipoMovimentoCronograma", enuContainerDataType.enuLongType)
        cDados.AddField("nrComplHistorico", enuContainerDataType.enuLongType)

        cDados.AddField("cdContaDebito", enuContainerDataType.enuLongType)
        cDados.AddField("cdContaCredito", enuContainerDataType.enuLongType)
        cDados.AddField("dsComplemento", enuContainerDataType.enuStringType)

        cDados.AddField("idEstorno", enuContainerDataType.enuBooleanType)
        cDados.AddField("nrFundamentoLegal", enuContainerDataType.enuStringType)
        cDados.AddField("idFundamentoLegal", enuContainerDataType.enuLongType)
        cDados.AddField("cdEmenta", enuContainerDataType.enuLongType)

        cDados.AddField("idGeraMovimento", enuContainerDataType.enuBooleanType)
        cDados.AddField("cdTipoMovimento", enuContainerDataType.enuLongType)

        cDados.AddField("nrSequenciaSistemaCronograma", enuContainerDataType.enuLongType)
        cDados.AddField("idCorrecao", enuContainerDataType.enuLongType)
        cDados.AddField("ID_FUNDAMENTO_LEGAL", enuContainerDataType.enuLongType)
        ' Creates the single header row. The month container gets no row here; its rows come only
        ' from InsereValorMes.
        cDados.Insert()

        ' The month field is a plain integer holding the month number, not a date value.
        cDadosMes.AddField("dtMesCronograma", enuContainerDataType.enuLongType)
        cDadosMes.AddField("vlMovimentoMes", enuContainerDataType.enuCurrencyType)
        cDadosMes.AddField("RealocacaoValor", enuContainerDataType.enuLongType)

    End Sub

    ''' <summary>
    ''' Maps cdTipoMovimento to the engine event and to the credit and debit plan groups through
    ''' three independent Select blocks. A type that a block does not list leaves that ByRef
    ''' argument as the caller passed it. For a reallocation the results are the event
    ''' RealocacaoCronogramaDesembolso, the credit group CronogramaDesembolso and the debit group
    ''' AssuntoAdicional.
    ''' </summary>
    Private Sub subRetornaInformacoesTipoMovimento(ByRef parEvento As enumEngrenagem,
                                                   ByRef parTipoGrupoAssuntoCredito As enuCodigoGruposAssuntoPlano,
                                                   ByRef parTipoGrupoAssuntoDebito As enuCodigoGruposAssuntoPlano)

        Select Case cDados.FieldByName("cdTipoMovimento").AsInteger
            Case enuTipoMovimento.enuTipoMovimentoAlteraDisponibilidadeCredito
                parEvento = enumEngrenagem.EEP_CalendarioFinanceiro_AcaoValorDisponibilidadeCredito
            Case enuTipoMovimento.enuTipoMovimentoAlteraDisponibilidadeOrcamentaria
                parEvento = enumEngrenagem.EEP_CalendarioFinanceiro_AcaoValorDisponibilidadeFinanceira
            Case enuTipoMovimento.enuTipoMovimentoRealocacaoCronogramaDesembolso
                parEvento = enumEngrenagem.EEP_PlanoOrcamento_RealocacaoCronogramaDesembolso
            Case enuTipoMovimento.enuTipoMovimentoCreditoSuplementar
                parEvento = enumEngrenagem.EEP_CreditoSuplementar
            Case enuTipoMovimento.enuTipoMovimentoEstornoCreditoSuplementar
                parEvento = enumEngrenagem.EEP_CreditoSuplementar_Estorno
            Case enuTipoMovimento.enuTipoMovimentoCreditoEspecial
                parEvento = enumEngrenagem.EEP_CreditoEspecial
            Case enuTipoMovimento.enuTipoMovimentoEstornoCreditoEspecial
                parEvento = enumEngrenagem.EEP_CreditoEspecial_Estorno
            Case enuTipoMovimento.enuTipoMovimentoCreditoExtraordinario
                parEvento = enumEngrenagem.EEP_CreditoExtraordinario
            Case enuTipoMovimento.enuTipoMovimentoEstornoCreditoExtraordinario
                parEvento = enumEngrenagem.EEP_CreditoExtraordinario_Estorno
        End Select

        ' The credit and debit groups are used only to name the missing or invalid account in the
        ' messages of funValidaDados.
        Select Case cDados.FieldByName("cdTipoMovimento").AsInteger
            Case enuTipoMovimento.enuTipoMovimentoEstornoDisponibilidadeCredito
                parTipoGrupoAssuntoCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoCreditoOrcamentario
            Case enuTipoMovimento.enuTipoMovimentoEstornoDisponibilidadeOrcamentaria,
                 enuTipoMovimento.enuTipoMovimentoEstornoCreditoEspecial,
                 enuTipoMovimento.enuTipoMovimentoCreditoExtraordinario,
                 enuTipoMovimento.enuTipoMovimentoEstornoCreditoExtraordinario
                parTipoGrupoAssuntoCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso
            Case enuTipoMovimento.enuTipoMovimentoCreditoSuplementar
                parTipoGrupoAssuntoCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoSuplementacao
            Case enuTipoMovimento.enuTipoMovimentoRealocacaoCronogramaDesembolso
                parTipoGrupoAssuntoCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso
            Case enuTipoMovimento.enuTipoMovimentoEstornoCreditoSuplementar,
                 enuTipoMovimento.enuTipoMovimentoCreditoEspecial
                parTipoGrupoAssuntoCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoAdicional
        End Select

        ' When a caller passes the same variable for credit and debit, this block runs last, so
        ' its value is the one left whenever both blocks match.
        Select Case cDados.FieldByName("cdTipoMovimento").AsInteger
            Case enuTipoMovimento.enuTipoMovimentoEstornoDisponibilidadeCredito,
                 enuTipoMovimento.enuTipoMovimentoEstornoCreditoSuplementar,
                 enuTipoMovimento.enuTipoMovimentoEstornoCreditoEspecial,
                 enuTipoMovimento.enuTipoMovimentoCreditoExtraordinario
                parTipoGrupoAssuntoDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso
            Case enuTipoMovimento.enuTipoMovimentoEstornoDisponibilidadeOrcamentaria
                parTipoGrupoAssuntoDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoCreditoOrcamentario
            Case enuTipoMovimento.enuTipoMovimentoCreditoSuplementar
                parTipoGrupoAssuntoDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoSuplementacao
            Case enuTipoMovimento.enuTipoMovimentoRealocacaoCronogramaDesembolso
                parTipoGrupoAssuntoDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoAdicional
        End Select

    End Sub

    ''' <summary>
    ''' Zeroes the organization levels that the global schedule mode does not use. In mode Orgao,
    ''' department and unit become 0 and the organization code is kept. In mode OrgaoUnidade only
    ''' the department is cleared. In any other mode all three are cleared. Executar calls this
    ''' first, so validation and the inserted rows see the adjusted codes.
    ''' </summary>
    Private Sub subAjustaInformacoesOrgaoUnidadeDepartamento()

        If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            cDados.FieldByName("cdDepartamento").AsInteger = 0
        End If

        If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And _
           glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            cDados.FieldByName("cdUnidade").AsInteger = 0
        End If

        If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And _
           glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade And _
           glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            cDados.FieldByName("cdOrgao").AsInteger = 0
        End If

    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, leaving a message in
    ''' parMensagemErro. The order is: at least one month row; no negative counted value; the
    ''' counted sum equals vlMovimentoCronograma; a credit account and then a debit account are set.
    ''' For credit supplements in SP with Audesp, the current-account type of both accounts is then
    ''' checked.
    ''' </summary>
    Private Function funValidaDados(ByRef parMensagemErro As String) As Boolean

        Dim sMensagem As String
        Dim blnRetorno As Boolean
        Dim parTipoEvento As enumEngrenagem
        Dim enumTipoGrupoAssuntoCredito As enuCodigoGruposAssuntoPlano
        Dim enumTipoGrupoAssuntoDebito As enuCodigoGruposAssuntoPlano
        Dim rsCC As DAORecordset
        Dim rsGrupoAssunto As New clsContainer
        Dim vlAumentar As Decimal, vlDiminuir As Decimal
        Dim vlAcumulado As Decimal
        vlDiminuir = 0
        vlAumentar = 0
        vlAcumulado = 0


        ' With no month rows the message identifies the key. With Órgão 2, Unidade 0 and Grupo 3
        ' the detail is "Órgão: 2, Grupo: 3", because zero or negative codes are left out.
        If Me.cDadosMes.Count = 0 Then
            sMensagem = ""
            If cDados.FieldByName("cdOrgao").AsInteger > 0 Then
                sMensagem = "Órgão: " & cDados.FieldByName("cdOrgao").AsInteger
            End If
            If cDados.FieldByName("cdUnidade").AsInteger > 0 Then
                ' The IIf adds the ", " separator only when some text has already been written.
                sMensagem = sMensagem & IIf(Trim(sMensagem) = "", "", ", ") & "Unidade: " & cDados.FieldByName("cdUnidade").AsInteger
            End If
            If cDados.FieldByName("cdDepartamento").AsInteger > 0 Then
                sMensagem = sMensagem & IIf(Trim(sMensagem) = "", "", ", ") & "Unid. Exec.: " & cDados.FieldByName("cdDepartamento").AsInteger
            End If
            If cDados.FieldByName("cdGrupoDespesa").AsInteger > 0 Then
                sMensagem = sMensagem & IIf(Trim(sMensagem) = "", "", ", ") & "Grupo: " & cDados.FieldByName("cdGrupoDespesa").AsInteger
            End If
            If cDados.FieldByName("cdFonteRecurso").AsInteger > 0 Then
                sMensagem = sMensagem & IIf(Trim(sMensagem) = "", "", ", ") & "FR: " & cDados.FieldByName("cdFonteRecurso").AsInteger
            End If
            If cDados.FieldByName("cdAplicacao").AsInteger > 0 Then
                ' The application is shown through fugRetornaCdAplicacaoID rather than its raw
                ' code.
                sMensagem = sMensagem & IIf(Trim(sMensagem) = "", "", ", ") & "CA: " & (fugRetornaCdAplicacaoID(cDados.FieldByName("cdAplicacao").AsInteger))
            End If

            parMensagemErro = "Não foi informado o valor do cronograma para cada um dos meses."
            parMensagemErro = parMensagemErro & vbNewLine & vbNewLine & sMensagem
            funValidaDados = False
            blnRetorno = False
        Else

            ' The cursor is moved to the first row because earlier calls may have left it anywhere
            ' in the month container.
            Me.cDadosMes.MoveFirst()
            Do Until cDadosMes.EOF

                ' Only flag 0 and flag 1 rows add their value; flag 2 rows add 0. With rows (3,
                ' 100, 1) and (5, 100, 2) and a total of 100, the accumulated value is 100 and the
                ' check passes. Because flag 2 rows count as 0, the negative check below never
                ' fires for them.
                vlAumentar = IIf(cDadosMes.FieldByName("RealocacaoValor").AsInteger = 0 Or cDadosMes.FieldByName("RealocacaoValor").AsInteger = 1, cDadosMes.FieldByName("vlMovimentoMes").AsCurrency, 0)

                vlAcumulado = vlAcumulado + vlAumentar

                If vlAumentar < 0 Then
                    parMensagemErro = "Não é possível movimentar o cronograma no mês " & cDadosMes.FieldByName("dtMesCronograma").AsInteger & " pois foi informado um valor negativo."
                    funValidaDados = False
                    blnRetorno = False
                    Exit Function
                End If

                cDadosMes.MoveNext()
            Loop

            ' The comparison is exact on Decimal values, so rounding differences between the
            ' months and the total fail the check.
            If vlAcumulado <> cDados.FieldByName("vlMovimentoCronograma").AsCurrency Then
                parMensagemErro = "O valor informado para cada um dos meses do cronograma é diferente do valor total."
                funValidaDados = False
                blnRetorno = False
                Exit Function
            End If

            ' Called here only to learn which plan groups to name if an account is missing.
            subRetornaInformacoesTipoMovimento(parTipoEvento, enumTipoGrupoAssuntoCredito, enumTipoGrupoAssuntoDebito)

            If cDados.FieldByName("cdContaCredito").AsInteger = 0 Then
                parMensagemErro = "Não foi informada a conta de crédito"
                ' The group description is appended only when the lookup returns a record;
                ' otherwise the message ends without it.
                rsGrupoAssunto = fugRetornaTipoGrupoAssunto(enuOrigemGrupoAssuntoPlano.enuAssuntoPlano, enumTipoGrupoAssuntoCredito)
                If Not rsGrupoAssunto.EOF Then
                    parMensagemErro = parMensagemErro & " (" & rsGrupoAssunto.FieldByName("dsGrupoAssunto").AsString & ")"
                End If
                parMensagemErro = parMensagemErro & "."
                funValidaDados = False
                blnRetorno = False
                Exit Function
            ElseIf cDados.FieldByName("cdContaDebito").AsInteger = 0 Then
                parMensagemErro = "Não foi informada a conta de débito"
                rsGrupoAssunto = fugRetornaTipoGrupoAssunto(enuOrigemGrupoAssuntoPlano.enuAssuntoPlano, enumTipoGrupoAssuntoDebito)
                If Not rsGrupoAssunto.EOF Then
                    parMensagemErro = parMensagemErro & " (" & rsGrupoAssunto.FieldByName("dsGrupoAssunto").AsString & ")"
                End If
                parMensagemErro = parMensagemErro & "."
                funValidaDados = False
                blnRetorno = False
                Exit Function
            End If

            'Verifica se a conta corrente está de acordo (Audesp - SP)
            If glbUsaAudesp And glbUFPrefeitura = "SP" And cDados.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.enuTipoMovimentoCreditoSuplementar Then
                ' Reads the current-account type of the debit account from the creation UG's
                ' chart. Matches are limited to accounts linked to the movement's UG or to the
                ' fixed linked-UG value in this condition.
                glbSQL = "SELECT idContaCorrente FROM ContaContabil WHERE cdContaContabil = " & cDados.FieldByName("cdContaDebito").AsInteger
                glbSQL = glbSQL & " AND (cdUGVinculada = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " OR cdUGVinculada = 9999)"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)

                ' When the recordset cannot be opened, the function returns False without setting
                ' parMensagemErro.
                If Not supCreateRecordset((glbSQL), 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, rsCC) Then
                    funValidaDados = False
                    blnRetorno = False
                    Exit Function
                End If
                ' An account the query does not find passes this check, because the type is
                ' compared only when a row exists.
                If Not rsCC.EOF AndAlso rsCC("idContaCorrente").Value <> 12 Then 'codigo 12 = tipo conta corrente zero;
                    parMensagemErro = _
                    "Conta corrente inválida para a conta de débito (" & cDados.FieldByName("cdContaDebito").AsInteger & _
                    ") ." & vbLf & "Verifique o cadastro do Grupo do Plano de Contas (" & enumTipoGrupoAssuntoDebito & ") e desmarque a mesma!"
                    rsCC.Close()
                    funValidaDados = False
                    blnRetorno = False
                    ' Jumps to en, where blnRetorno, already False, becomes the result.
                    GoTo en
                End If
                rsCC.Close()

                ' The credit account goes through the same lookup and rule as the debit account
                ' above.
                glbSQL = "SELECT idContaCorrente FROM ContaContabil WHERE cdContaContabil = " & cDados.FieldByName("cdContaCredito").AsInteger
                glbSQL = glbSQL & " AND (cdUGVinculada = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " OR cdUGVinculada = 9999)"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)

                If Not supCreateRecordset((glbSQL), 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, rsCC) Then
                    funValidaDados = False
                    blnRetorno = False
                    Exit Function
                End If
                If Not rsCC.EOF AndAlso rsCC("idContaCorrente").Value <> 12 Then 'codigo 12 = tipo conta corrente zero;
                    parMensagemErro = _
                    "Conta corrente inválida para a conta de crédito (" & cDados.FieldByName("cdContaCredito").AsInteger & _
                    ") ." & vbLf & "Verifique o cadastro do Grupo do Plano de Contas (" & enumTipoGrupoAssuntoCredito & ")!"
                    rsCC.Close()
                    funValidaDados = False
                    blnRetorno = False
                    GoTo en
                End If
                rsCC.Close()
            End If

            ' Both are set because en assigns blnRetorno to the result whenever control falls
            ' through to it.
            funValidaDados = True
            blnRetorno = True
        End If

en:
        ' Reached by falling through after success or by GoTo from the current-account checks; the
        ' result always comes from blnRetorno.
        funValidaDados = blnRetorno

    End Function

    ''' <summary>
    ''' Posts the movement total to the accounting engine. It returns True without posting when
    ''' idCorrecao is 1, or when the UG's schedule approval state is anything other than
    ''' OrcamentoAprovaContabiliza. parnrControleFatoContabil is the control number that
    ''' funGravaMovimento received from the general movement.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parEvento As enumEngrenagem,
                                        ByVal parnrSequenciaSistema As Integer,
                                        ByVal parnrControleFatoContabil As String,
                                        ByRef parMensagemErro As String) As Boolean

        If Me.cDados.FieldByName("idCorrecao").AsInteger = 1 Then
            funChamaEngrenagem = True
            Exit Function
        End If

        'cronograma deve ser alterado durante a fase orçamentária quando já houver lote contabilização concluido para o mês, o gerenciador orçamentário não irá bloqueá-lo.
        If fugRetornaSituacaoAprovacao(Val(glbCdUgCriacao), enumTipoAprovacao.enuTipoAprovacaoCronograma) <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
            funChamaEngrenagem = True
            Exit Function
        End If

        ' The engine receives the header total, not the individual month values.
        Dim objEngrenagemContabil As New clsEngrenagemContabil
        objEngrenagemContabil.InicializaContainer()

        objEngrenagemContabil.Evento = parEvento
        objEngrenagemContabil.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        objEngrenagemContabil.Data.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        objEngrenagemContabil.Data.FieldByName("vlMovimento").AsCurrency = Me.cDados.FieldByName("vlMovimentoCronograma").AsCurrency
        objEngrenagemContabil.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
        ' The event value is passed both as Evento and as idFuncionalidade.
        objEngrenagemContabil.Data.FieldByName("idFuncionalidade").AsInteger = parEvento
        objEngrenagemContabil.Data.FieldByName("nrControleFatoContabil").AsString = parnrControleFatoContabil
        funChamaEngrenagem = objEngrenagemContabil.Executar(parMensagemErro)
    End Function

    ''' <summary>
    ''' Copies the header into a general movement record and executes it. cdTipoMovimento is reused
    ''' as the standard history code and the system history code. On success, the new movement's
    ''' control number and sequence come back through the ByRef arguments.
    ''' </summary>
    Private Function funGravaMovimento(ByVal parnrHistoricoDisponivel As Integer,
                                       ByRef parnrMovDisponivel As Integer,
                                       ByVal parEvento As enumEngrenagem,
                                       ByRef parnrControleFatoContabil As String) _
                                       As Boolean

        Dim objMovimentoCDA As New clsMovimento
        objMovimentoCDA.DescricaoLog = "Cronograma de Desembolso"
        objMovimentoCDA.InicializaContainer()

        ' The Boolean idEstorno is read through AsInteger to fill EhMovimentoEstorno.
        objMovimentoCDA.EhMovimentoEstorno = cDados.FieldByName("idEstorno").AsInteger
        objMovimentoCDA.Data.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        objMovimentoCDA.Data.FieldByName("cdTipoMovimento").AsInteger = cDados.FieldByName("cdTipoMovimento").AsInteger
        objMovimentoCDA.Data.FieldByName("vlMovimento").AsCurrency = Me.cDados.FieldByName("vlMovimentoCronograma").AsCurrency
        objMovimentoCDA.Data.FieldByName("cdHistoricoPadrao").AsInteger = cDados.FieldByName("cdTipoMovimento").AsInteger
        objMovimentoCDA.Data.FieldByName("nrComplHistorico").AsInteger = parnrHistoricoDisponivel
        objMovimentoCDA.Data.FieldByName("nrFundamentoLegal").AsString = cDados.FieldByName("nrFundamentoLegal").AsString
        objMovimentoCDA.Data.FieldByName("idFundamentoLegal").AsInteger = cDados.FieldByName("idFundamentoLegal").AsInteger
        objMovimentoCDA.Data.FieldByName("cdEmenta").AsInteger = cDados.FieldByName("cdEmenta").AsInteger
        objMovimentoCDA.Data.FieldByName("ID_FUNDAMENTO_LEGAL").AsInteger = cDados.FieldByName("ID_FUNDAMENTO_LEGAL").AsInteger
        objMovimentoCDA.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        objMovimentoCDA.Data.FieldByName("cdHistoricoSistema").AsInteger = cDados.FieldByName("cdTipoMovimento").AsInteger
        objMovimentoCDA.Data.FieldByName("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
        objMovimentoCDA.Data.FieldByName("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger
        objMovimentoCDA.Data.FieldByName("cdUsuario").AsInteger = glbcdUsuarioAutentica
        objMovimentoCDA.Data.FieldByName("idFatoContabil").AsInteger = parEvento
        objMovimentoCDA.Data.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger

        If objMovimentoCDA.Executar = False Then
            funGravaMovimento = False
        Else
            ' Both ByRef outputs are assigned only when Executar succeeds; on failure they keep
            ' the values the caller passed.
            parnrControleFatoContabil = objMovimentoCDA.Data.FieldByName("nrControleFatoContabil").AsString
            parnrMovDisponivel = objMovimentoCDA.Data.FieldByName("nrSequencia").AsInteger
            funGravaMovimento = True

        End If

    End Function

    ''' <summary>
    ''' Order matters. The history complement is saved first so its number can go into every record
    ''' written after it. When idGeraMovimento is set, the general movement is written next, because
    ''' the schedule rows need its sequence and the engine needs its control number. Without
    ''' idGeraMovimento, only schedule rows are written, using the parnrMovDisponivel that Executar
    ''' passed in, which is the header's nrSequencia.
    ''' </summary>
    Private Function funGeraMovimento(ByRef parNrHistDisponivel As Integer,
                                      ByRef parnrMovDisponivel As Integer,
                                      ByVal parEvento As enumEngrenagem,
                                      ByRef parMensagemErro As String) As Boolean

        Dim objCompHist As New objComplementoHistorico, strControleFatoContabil As String

        strControleFatoContabil = ""

        objCompHist.cdUnidadeGestora = CShort(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger)
        ' The complement is saved with number 0, and the number is read back from the object after
        ' the update.
        objCompHist.nrComplHistorico = 0
        objCompHist.dsComplHistorico = cDados.FieldByName("dsComplemento").AsString
        If objCompHist.funAtualizaRegistro_ComplementoHistorico(dtMovimento:=CDate("01/01/9999")) = False Then
            funGeraMovimento = False
            Exit Function
        End If
        parNrHistDisponivel = objCompHist.nrComplHistorico

        If cDados.FieldByName("idGeraMovimento").AsInteger Then
            If funGravaMovimento(parNrHistDisponivel, parnrMovDisponivel, parEvento, strControleFatoContabil) = False Then
                parMensagemErro = "Erro na gravação do Movimento! Execute a recuperação de Integridade Referencial no CPADM!"
                funGeraMovimento = False
                Exit Function
            End If
            If Me.funGravaMovimentoCronograma(parNrHistDisponivel, parnrMovDisponivel) = False Then
                ' glbRetorno is appended to the message.
                parMensagemErro = "Erro na gravação do saldo do cronograma." & glbRetorno
                funGeraMovimento = False
                Exit Function
            End If
            ' The engine runs only after both writes succeed. An engine failure returns False with
            ' the engine's own message, after the movement and schedule rows have already been
            ' written.
            If funChamaEngrenagem(parEvento, parnrMovDisponivel, strControleFatoContabil, parMensagemErro) = False Then
                funGeraMovimento = False
                Exit Function
            End If
        Else
            ' On this branch a failure returns False without setting parMensagemErro.
            If Me.funGravaMovimentoCronograma(parNrHistDisponivel, parnrMovDisponivel) = False Then
                funGeraMovimento = False
                Exit Function
            End If
        End If

        funGeraMovimento = True

    End Function

    ''' <summary>
    ''' Resolves the debit and credit schedule accounts for an action name as of pardtMovimento.
    ''' Each action selects a debit group and a credit group, and each group is turned into an
    ''' account. For "Redução de Crédito", debit group CreditoOrcamentario gives account A and
    ''' credit group CronogramaDesembolso gives B. That action is not a reversal, so the credit
    ''' output is A and the debit output is B. "Estorno de Redução de Crédito" returns credit B and
    ''' debit A. An unknown action returns False and leaves both outputs untouched.
    ''' </summary>
    Public Function ObterContasContabeisCronograma(ByVal parAcao As String, ByVal pardtMovimento As Date, ByRef parcdContaDebito As Integer, ByRef parcdContaCredito As Integer) As Boolean

        Dim intContaDebito As Integer, intContaCredito As Integer
        Dim tgaCredito As enuCodigoGruposAssuntoPlano, tgaDebito As enuCodigoGruposAssuntoPlano

        Select Case parAcao

            Case "Bloqueio de Crédito", "Desbloqueio de Crédito"
                ' With Audesp, blocking and unblocking take their debit side from the
                ' AssuntoAdicional group instead of the DisponibilidadeCredito group.
                If glbUsaAudesp Then
                    tgaDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoAdicional
                Else

                    tgaDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoDisponibilidadeCredito
                End If
                tgaCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso

            Case "Redução de Crédito", "Estorno de Redução de Crédito"
                tgaDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoCreditoOrcamentario
                tgaCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso

            Case "Crédito Suplementar", "Estorno de Crédito Suplementar", "Crédito Especial", "Estorno de Crédito Especial",
                  "Crédito Extraordinário", "Estorno de Crédito Extraordinário"
                tgaDebito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso
                tgaCredito = enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolsoAssuntoSuplementacao

            Case Else
                ObterContasContabeisCronograma = False
                Exit Function

        End Select

        intContaDebito = fugRetornaContaContabilGrupo(tgaDebito, pardtMovimento)
        intContaCredito = fugRetornaContaContabilGrupo(tgaCredito, pardtMovimento)

        ' The reversal actions keep each group on its own side; all other matched actions exchange
        ' the two accounts below.
        If parAcao = "Desbloqueio de Crédito" OrElse
           parAcao = "Estorno de Redução de Crédito" OrElse
           parAcao = "Estorno de Crédito Suplementar" OrElse
           parAcao = "Estorno de Crédito Especial" OrElse
           parAcao = "Estorno de Crédito Extraordinário" Then

            parcdContaCredito = intContaCredito
            parcdContaDebito = intContaDebito

        Else
            parcdContaCredito = intContaDebito
            parcdContaDebito = intContaCredito

        End If

        ObterContasContabeisCronograma = True

    End Function

    ''' <summary>
    ''' Entry point that writes the movement. Its steps run in order: clear unused organization
    ''' levels, validate, resolve the event, set the link to the original schedule movement, then
    ''' generate the records. Any step that fails stops the rest and returns False.
    ''' </summary>
    Public Function Executar(ByRef parMensagemErro As String) As Boolean

        Dim nrHistorico As Integer, nrMovimento As Integer, parTipoEvento As enumEngrenagem
        Dim enumTipoGrupoAssunto As enuCodigoGruposAssuntoPlano
        Dim rsMovimento As DAORecordset

        subAjustaInformacoesOrgaoUnidadeDepartamento()

        If Me.funValidaDados(parMensagemErro) = False Then
            Executar = False
            Exit Function
        End If

        ' The same variable receives both group results. Only the event is used here.
        subRetornaInformacoesTipoMovimento(parTipoEvento, enumTipoGrupoAssunto, enumTipoGrupoAssunto)
        ' A movement type with no mapped event stops execution only when idGeraMovimento is set;
        ' schedule-only writes continue with event 0.
        If Not (parTipoEvento <> 0) And cDados.FieldByName("idGeraMovimento").AsInteger Then
            parMensagemErro = "Não foi identificado o tipo de movimentação."
            Executar = False
            Exit Function
        End If

        ' This value becomes the movement number of the schedule rows when no general movement is
        ' generated. Otherwise funGravaMovimento replaces it.
        nrMovimento = cDados.FieldByName("nrSequencia").AsInteger

        'retornando nrSequenciaSistemaCronograma para apresentar no rejeita ou concilia
        cDados.FieldByName("nrSequenciaSistemaCronograma").AsInteger = 0
        ' For the first list of types, nrSequenciaSistema points to an earlier movement. Its
        ' MovimentoCronograma sequence is copied so each new row carries
        ' nrSequenciaSistemaCronograma. For the second list, nrSequenciaSistema is cleared
        ' instead.
        If InInt(cDados.FieldByName("cdTipoMovimento").AsInteger, "412,433,513") Then
            If Not supCreateRecordset("SELECT nrSequenciaCronograma FROM MovimentoCronograma WHERE nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rsMovimento) Then
                Executar = False
                Exit Function
            Else
                If Not rsMovimento.EOF Then
                    ' When no earlier schedule row exists, the value stays 0 as set above.
                    cDados.FieldByName("nrSequenciaSistemaCronograma").AsInteger = rsMovimento("nrSequenciaCronograma").Value
                End If

                rsMovimento.Close()
            End If

        ElseIf InInt(cDados.FieldByName("cdTipoMovimento").AsInteger, "411,430,512") Then

            ' Cleared so that funGravaMovimento writes 0 as the system sequence for these types.
            cDados.FieldByName("nrSequenciaSistema").AsInteger = 0

        End If

        If funGeraMovimento(nrHistorico, nrMovimento, parTipoEvento, parMensagemErro) = False Then
            Executar = False
            Exit Function
        End If

        Executar = True


    End Function

    ''' <summary>
    ''' Inserts one MovimentoCronograma row for the month row at the current cursor position of
    ''' cDadosMes, which funGravaMovimentoCronograma positions. The key fields come from the header,
    ''' and the month and value come from that row.
    ''' </summary>
    Private Function funInsereMovimentoCronograma(ByVal parnrMovDisponivel As String,
                                                  ByVal parNrHistDisponivel As String,
                                                  ByVal parcdContaDebito As Integer,
                                                  ByVal parcdContaCredito As Integer) As Boolean

        Dim objMovimentoCronograma As New clsContainerDB
        Dim blnRetorno As Boolean

        blnRetorno = False

        If cDadosMes.FieldByName("vlMovimentoMes").AsCurrency = 0 Then
            'Não insere quando valor for Zero(0). Na realocação, será gerada uma linha para diminuir e outra para aumentar. Caso só tenha um mês a ser alterado, apenas uma linha será inserida.
            blnRetorno = True
            funInsereMovimentoCronograma = blnRetorno
            Exit Function
        End If

        ' The container is set up to insert into MovimentoCronograma in the CP database with all
        ' fields.
        objMovimentoCronograma.Servico = enumContainerDBServico.enuInsert
        objMovimentoCronograma.Inicializar("MovimentoCronograma",
                                           enuBancoFinanceira.enuCP,
                                           TipoParametro.ParSQLAllFieldsGravacao)
        objMovimentoCronograma.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        objMovimentoCronograma.Data.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        ' Each inserted row takes the next number from the MovimentoCronograma numbering, so two
        ' rows of one movement get different numbers.
        objMovimentoCronograma.Data.FieldByName("nrSequenciaCronograma").AsInteger = fugObterProximaNumeracao(enumProximaNumeracao.NRMovimentoCronograma)
        objMovimentoCronograma.Data.FieldByName("nrSequenciaSistemaCronograma").AsInteger = cDados.FieldByName("nrSequenciaSistemaCronograma").AsInteger
        objMovimentoCronograma.Data.FieldByName("nrSequencia").AsInteger = parnrMovDisponivel
        ' The row's nrSequenciaSistema receives the header's nrSequencia, not its
        ' nrSequenciaSistema.
        objMovimentoCronograma.Data.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequencia").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdOrgao").AsInteger = cDados.FieldByName("cdOrgao").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdUnidade").AsInteger = cDados.FieldByName("cdUnidade").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdDepartamento").AsInteger = cDados.FieldByName("cdDepartamento").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdFonteRecurso").AsInteger = cDados.FieldByName("cdFonteRecurso").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdAplicacao").AsInteger = cDados.FieldByName("cdAplicacao").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdGrupoDespesa").AsInteger = cDados.FieldByName("cdGrupoDespesa").AsInteger
        objMovimentoCronograma.Data.FieldByName("dtMesCronograma").AsInteger = cDadosMes.FieldByName("dtMesCronograma").AsInteger
        ' The header's movement type is stored as the schedule movement type of every row.
        objMovimentoCronograma.Data.FieldByName("cdTipoMovimentoCronograma").AsInteger = cDados.FieldByName("cdTipoMovimento").AsInteger
        objMovimentoCronograma.Data.FieldByName("cdContaDebito").AsInteger = parcdContaDebito
        objMovimentoCronograma.Data.FieldByName("cdContaCredito").AsInteger = parcdContaCredito
        objMovimentoCronograma.Data.FieldByName("nrComplHistorico").AsInteger = parNrHistDisponivel
        objMovimentoCronograma.Data.FieldByName("vlMovimentoCronograma").AsCurrency = cDadosMes.FieldByName("vlMovimentoMes").AsCurrency

        If objMovimentoCronograma.Executar Then
            objMovimentoCronograma = Nothing
            blnRetorno = True
        Else
            objMovimentoCronograma = Nothing
            blnRetorno = False
        End If

        funInsereMovimentoCronograma = blnRetorno

    End Function

    ''' <summary>
    ''' Writes one schedule row per month row, choosing debit and credit by flag. Flag 0 uses both
    ''' header accounts. For flag 1, nature 1 keeps only credit and any other nature keeps only
    ''' debit. For flag 2 the sides are reversed. In a reallocation with both accounts X and nature
    ''' 1, the decrease row posts credit X and the increase row posts debit X.
    ''' </summary>
    Private Function funGravaMovimentoCronograma(ByVal parNrHistDisponivel As Integer,
                                                 ByVal parnrMovDisponivel As Integer) As Boolean

        Dim cdContaDebito As Integer, cdContaCredito As Integer

        funGravaMovimentoCronograma = False
        ' A runtime error in the loop jumps to the handler at the end instead of returning
        ' directly.
        On Error GoTo erro

        Dim natureza As Byte
        ' The debit account's nature is read only when some row has flag 1 or 2. Otherwise
        ' natureza stays 0, which only the flag 1 and flag 2 branches would read.
        If cDadosMes.LocateWhere("RealocacaoValor=1 or RealocacaoValor=2") Then
            'pega a natureza
            natureza = fugRetornaidNaturezaConta(cDados.FieldByName("cdContaDebito").AsInteger)
        End If

        ' Restarts at the first row wherever the search above left the cursor.
        Me.cDadosMes.MoveFirst()

        Do Until cDadosMes.EOF

            'por mês
            Select Case cDadosMes.FieldByName("RealocacaoValor").AsInteger

                Case 0 '0 quando não houve realocação
                    cdContaDebito = cDados.FieldByName("cdContaDebito").AsInteger
                    cdContaCredito = cDados.FieldByName("cdContaCredito").AsInteger

                Case 1 '1 No caso em que valor é menor que o informado
                    ' The helper's summary gives 1 as the normal nature. Any other value,
                    ' including 0 for an account that was not found, takes the Else side.
                    If natureza = 1 Then
                        cdContaDebito = 0
                        cdContaCredito = cDados.FieldByName("cdContaCredito").AsInteger

                    Else
                        cdContaDebito = cDados.FieldByName("cdContaDebito").AsInteger
                        cdContaCredito = 0
                    End If

                Case 2 ' 2 No caso em que o valor é maior que o informado
                    If natureza = 1 Then
                        cdContaDebito = cDados.FieldByName("cdContaDebito").AsInteger
                        cdContaCredito = 0
                    Else
                        cdContaDebito = 0
                        cdContaCredito = cDados.FieldByName("cdContaCredito").AsInteger
                    End If
            End Select

            ' On the first failure the function returns False, as set at the start. Later months
            ' are not written, and rows already inserted remain.
            If funInsereMovimentoCronograma(parnrMovDisponivel, parNrHistDisponivel, cdContaDebito, cdContaCredito) = False Then
                Exit Function
            End If

            ' The move to the next month row must follow the insert, because
            ' funInsereMovimentoCronograma reads the current row.
            cDadosMes.MoveNext()

        Loop

        funGravaMovimentoCronograma = True

        Exit Function
erro:

        ' Shows the message that supRetornaErroTraduzido gives for Err.Number.
        supSMsgBox(supRetornaErroTraduzido(Err.Number), vbCritical)
        Resume

    End Function

    ''' <summary>
    ''' Devolve o id da natureza da conta. Normal == 1,Invertida == 2!
    ''' </summary>
    Private Function fugRetornaidNaturezaConta(ByVal parcdContaContabil As Integer,
                                               Optional ByRef pardtAlteracao As Date = #1/1/1900#) As Short

        ' Returns 0 when the plan lookup finds no row for the account.
        Dim lista As New clsContainer
        fugRetornaidNaturezaConta = 0

        ' A date at or before the default is replaced by 31 December of glbExercicio. Because the
        ' parameter is ByRef, a variable the caller passed also receives that date.
        If pardtAlteracao <= #1/1/1900# Then pardtAlteracao = CDate("31/12/" & glbExercicio)

        ' Reads the balance nature of the plan entry as idNaturezaConta, filtered by the given
        ' account and the plan state at pardtAlteracao.
        sugCarregaCamposPlano("PCO.idNaturezaSaldo as idNaturezaConta", dtAlteracao:=pardtAlteracao, parFiltro:="PC.cdContaContabil = " & CStr(parcdContaContabil), parListaPlano:=lista)


        If Not lista.EOF Then
            fugRetornaidNaturezaConta = lista.FieldByName("idNaturezaConta").AsInteger
        End If


        lista = Nothing

    End Function


    ''' <summary>
    ''' Fills parSaldoCronogramaMes with one row per schedule month, holding the summed balance for
    ''' the given key and account. Account 0 is resolved from the disbursement-schedule group as of
    ''' glbDtMovimento; if still 0, a message box is shown and False is returned. A failed query
    ''' returns False with the container untouched. A successful query clears the container first
    ''' and returns True even when no rows came back.
    ''' </summary>
    Public Function RetornaSaldoCronogramaDesembolsoMensal(ByVal parUG As Short,
                                                           ByVal parcdContaContabil As Integer,
                                                           ByVal parCdOrgao As Short,
                                                           ByVal parcdUnidade As Short,
                                                           ByVal parCdDepartamento As Short,
                                                           ByVal parCdFonteRecurso As Integer,
                                                           ByVal parcdAplicacao As Integer,
                                                           ByVal parcdGrupoDespesa As Short,
                                                           ByVal parSaldoCronogramaMes As clsContainer) _
                                                             As Boolean

        Dim strSQL As String
        strSQL = ""

        RetornaSaldoCronogramaDesembolsoMensal = False


        If parcdContaContabil = 0 Then
            ' The global movement date is used here, not a header field, because this method does
            ' not read cDados.
            parcdContaContabil = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.enuGrupoAssuntoCronogramaDesembolso, VariaveisGlobais.glbDtMovimento)
        End If

        If parcdContaContabil = 0 Then

            supSMsgBox("Não foi informada a conta correspondente do Cronograma de Desembolso", vbExclamation)
            Exit Function

        End If


        strSQL = " SELECT dtMesCronograma, SUM(vlSaldo) as vlSaldo"
        strSQL = strSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
        strSQL = strSQL & " WHERE cdUnidadeGestora = " & parUG
        ' The organization filters follow the global schedule mode. A mode other than these three
        ' adds no organization filter.
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            strSQL = strSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & parCdOrgao
        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            strSQL = strSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & parCdOrgao
            strSQL = strSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & parcdUnidade
        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            strSQL = strSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & parCdOrgao
            strSQL = strSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & parcdUnidade
            strSQL = strSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & parCdDepartamento
        End If
        strSQL = strSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
        ' Val converts the numeric application code before concatenation.
        strSQL = strSQL & " AND cdAplicacao = " & Val(parcdAplicacao)
        strSQL = strSQL & " AND cdGrupoDespesa = " & parcdGrupoDespesa
        strSQL = strSQL & " AND cdcontacontabil = " & parcdContaContabil
        strSQL = strSQL & " GROUP BY dtMesCronograma"

        Using objRecordSet As New RecordSetFinanceira

            objRecordSet.setSQL(strSQL, enuBancoFinanceira.enuCP)

            If Not objRecordSet.Exec Then
                Exit Function
            End If

            ' The container is emptied only after the query has succeeded, so a failed query
            ' leaves the caller's earlier contents in place.
            parSaldoCronogramaMes.DeleteAll()

            If Not objRecordSet.EOF Then
                ' Rows are loaded only when the recordset has data, so an empty result leaves the
                ' container empty.
                parSaldoCronogramaMes.LoadFromRecordset(objRecordSet.snapShot)
            End If

        End Using

        RetornaSaldoCronogramaDesembolsoMensal = True


    End Function

End Class
