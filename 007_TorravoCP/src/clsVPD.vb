' Posts accounting movements for a VPD, the value class obtained from the expense-nature
' hierarchy, by pairing a one-record header container (cDados) with a list of accounting accounts
' and amounts (cDadosConta). Callers fill header fields through Data, add accounts with
' InsereContaContabil and then call Executa. For each account row, Executa may write a
' MovimentoVPD row and always calls the shared clsEngrenagemContabil. The lookup methods first
' resolve the VPD in force at dtVigencia. They write its idVPD and dtVigencia back into cDados,
' because the account queries that follow read those two fields from there. When idTipoExecucao is
' 1, account lists and debt data returned by the engine build up in glfListaContas and
' glfDadosDivida, and at the end they are copied back into cDados.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira

Public Class clsVPD

    ''' <summary>
    ''' cDados holds exactly one record, so FieldByName always reads and writes that header.
    ''' cDadosConta holds one row per account to post, and Executa and funChamaEngrenagem rely on
    ''' its cursor and Index.
    ''' </summary>
    Private cDados As SULibrary.clsContainer, cDadosConta As SULibrary.clsContainer
    ''' <summary>
    ''' Collect the engine's returned account list and debt data across the account rows of one
    ''' Executa when idTipoExecucao is 1, and are released after being copied into cDados.
    ''' </summary>
    Private glfListaContas As SULibrary.clsContainer, glfDadosDivida As SULibrary.clsContainer
    ''' <summary>
    ''' One engine instance is shared by every account row of an Executa, so data loaded for the
    ''' first row stays in it for later rows; it is created in the constructor and set to Nothing at
    ''' the end of a successful Executa.
    ''' </summary>
    Private clsEngrenagem As clsEngrenagemContabil

    ''' <summary>
    ''' Returns the header container object itself, so callers set header fields directly on it
    ''' before calling the lookup methods or Executa, and read results such as ListaContas from it
    ''' afterwards.
    ''' </summary>
    Public ReadOnly Property Data() As SULibrary.clsContainer
        Get
            ' Retorna os dados do Container
            Return (cDados)
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds both containers, so calling it again discards any header values and account rows
    ''' already set.
    ''' </summary>
    Public Sub InicializaContainer()

        cDados = New SULibrary.clsContainer
        With cDados

            .AddField("idNaturezaDespesa", SULibrary.enuContainerDataType.ftInteger)
            .AddField("dtVigencia", SULibrary.enuContainerDataType.ftDate)
            .AddField("idVPD", SULibrary.enuContainerDataType.ftInteger)
            .AddField("dsVPD", SULibrary.enuContainerDataType.ftString)

            .AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.ftInteger)
            .AddField("nrSequencia", SULibrary.enuContainerDataType.ftInteger)
            .AddField("nrSequenciaSistema", SULibrary.enuContainerDataType.ftInteger)
            .AddField("cdTipoMovimento", SULibrary.enuContainerDataType.ftInteger)

            ' addFieldCadastroServico
            .AddField("dtAnoEmissao", SULibrary.enuContainerDataType.ftInteger)
            .AddField("nrEmpenho", SULibrary.enuContainerDataType.ftString)
            .AddField("idEmpenho", SULibrary.enuContainerDataType.ftInteger)
            .AddField("nrSequenciaSubEmpenho", SULibrary.enuContainerDataType.ftInteger)

            .AddField("idDespesaConsumoImediato", SULibrary.enuContainerDataType.ftInteger)
            .AddField("idVPDPagaAntecipadamente", SULibrary.enuContainerDataType.ftInteger)

            ' adicao
            .AddField("idSistema", SULibrary.enuContainerDataType.ftInteger)
            .AddField("idNaoConsisteInversaoSaldo", SULibrary.enuContainerDataType.ftInteger)

            ' Alterado em 15.08.2003
            .AddField("idFuncionalidade", SULibrary.enuContainerDataType.ftInteger)
            .AddField("dtMovimento", SULibrary.enuContainerDataType.ftDate)
            .AddField("nrControleFatoContabil", SULibrary.enuContainerDataType.ftString)
            .AddField("idTipoExecucao", SULibrary.enuContainerDataType.ftInteger) ' 1- Alteração, 2 -  Inclusão, 3 - Exclusão
            ' ListaContas and DadosDivida hold nested containers: funChamaEngrenagem reads them
            ' for inclusion (type 2), and Executa replaces them for type 1.
            .AddField("ListaContas", SULibrary.enuContainerDataType.ftObject)

            .AddField("cdAplicacao", SULibrary.enuContainerDataType.ftInteger)
            .AddField("cdObjetoDespesa", SULibrary.enuContainerDataType.ftInteger)
            .AddField("cdCentroCusto", SULibrary.enuContainerDataType.ftInteger)
            .AddField("cdFornecedor", SULibrary.enuContainerDataType.ftInteger)
            .AddField("DadosDivida", SULibrary.enuContainerDataType.ftObject)
            .AddField("cdTCE", SULibrary.enuContainerDataType.ftInteger)
            .AddField("idErroContabilizacaoContaSintetica", SULibrary.enuContainerDataType.ftInteger) ' V-0.611

            .AddField("idAlteraComportamentoPRONIMGP", SULibrary.enuContainerDataType.ftInteger) ' V-0.708

            ' This single Insert creates the only header record; without it the FieldByName
            ' assignments made elsewhere would have no record to target.
            .Insert()
        End With

        ' Only fields are defined here, with no Insert, so the account list starts empty and
        ' funPodeGravar rejects Executa until InsereContaContabil adds rows.
        cDadosConta = New SULibrary.clsContainer
        With cDadosConta
            .AddField("cdContaContabil", SULibrary.enuContainerDataType.ftInteger)
            ' Representa o valor a ser classificado
            .AddField("vlMovimento", SULibrary.enuContainerDataType.ftCurrency)
            ' Retorna a sequencia, caso já tenha sido preenchido
            .AddField("nrSequenciaMovimentoVPD", SULibrary.enuContainerDataType.ftInteger)
        End With

    End Sub

    ''' <summary>
    ''' Appends rows from the caller's container and never clears earlier rows, so repeated calls
    ''' accumulate. Only rows with vlMovimento above zero are kept; for source amounts 100, 0 and
    ''' -5, only the 100 row is added.
    ''' </summary>
    Public Sub InsereContaContabil(ByVal parContasContabeis As SULibrary.clsContainer)

        With parContasContabeis
            .MoveFirst()
            Do While .EOF = False
                If parContasContabeis.FieldByName("vlMovimento").AsCurrency > 0 Then
                    cDadosConta.Insert()
                    ' Insert creates an empty row first; LoadRecordFromContainer then fills it
                    ' from the source's current record.
                    cDadosConta.LoadRecordFromContainer(parContasContabeis)
                End If
                .MoveNext()
            Loop
        End With

    End Sub

    ''' <summary>
    ''' Succeeds only when at least one account row exists. Otherwise it sets the message and leaves
    ''' the result at its default, False.
    ''' </summary>
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean

        If (cDadosConta.Count = 0) Then

            parMensagemErro = "Não foi informado os dados da Conta Contábil."
        Else
            funPodeGravar = True
        End If

    End Function

    ''' <summary>
    ''' Looks up the VPD linked to a parent of the given nature in the nature-of-expense hierarchy,
    ''' limited to idSituacao 0. The VPD's rows replace parVPD's rows, so callers test EOF to see
    ''' whether a VPD was found; if the query itself fails, parVPD keeps its earlier content.
    ''' </summary>
    Private Sub subRetornaVPD_NaturezaDespesa(ByVal parIDNaturezaDespesa As Integer, ByVal parDtVigencia As Date, ByVal parVPD As SULibrary.clsContainer)

        Dim lstrSQL As String

        ' É executado o SQL para pesquisar na Hierarquia de Natureza de Despesas
        lstrSQL = "SELECT idVPD, dtVigencia, dsVPD"
        lstrSQL = lstrSQL & "  FROM PPAVPD VPD, PPAHierarquiaNaturezaDespesa Hierarquia"
        lstrSQL = lstrSQL & " WHERE Hierarquia.idNaturezaDespesaPai = VPD.idNaturezaDespesa"
        lstrSQL = lstrSQL & "   AND Hierarquia.idNaturezaDespesa = " & parIDNaturezaDespesa
        lstrSQL = lstrSQL & "   AND VPD.idSituacao = 0"
        lstrSQL = lstrSQL & "   AND VPD.dtVigencia = "
        ' The correlated subquery picks, for each idVPD, its newest version dated on or before the
        ' given date; with versions in January and July and a March date, the January version is
        ' returned.
        lstrSQL = lstrSQL & "  (SELECT MAX(dtVigencia) dtVigencia "
        lstrSQL = lstrSQL & "     FROM PPAVPD "
        lstrSQL = lstrSQL & "    WHERE PPAVPD.idVPD = VPD.idVPD"
        lstrSQL = lstrSQL & "      AND PPAVPD.dtVigencia <= " & modFuncoesString.funSQLAjustaData(parDtVigencia)
        lstrSQL = lstrSQL & "  )"

        Using rsVPD As New RecordSetFinanceira
            rsVPD.setSQL(lstrSQL, Dominio.enuBancoFinanceira.Planejamento)
            If rsVPD.Exec Then
                With parVPD
                    ' Apaga as contas pesquisadas de execuções anteriores
                    .DeleteAll()
                    If rsVPD.EOF = False Then
                        ' Pode ser pesquisada pela VPD
                        .LoadFromRecordset(rsVPD.snapShot, False)
                    End If
                End With
            End If
        End Using


    End Sub

    ''' <summary>
    ''' Reads the empenho identified by cdUnidadeGestora, nrEmpenho and dtAnoEmissao in cDados. From
    ''' it, the method finds the nature, then the VPD, and finally the available accounts, which end
    ''' up in parContas.
    ''' </summary>
    Public Sub RetornaContasEmpenho(ByVal parContas As SULibrary.clsContainer)

        Dim lstrSQL As String
        Dim larsContaContabil As VBLibrary.DAORecordset
        Dim llngNatureza As Integer

        lstrSQL = "SELECT Empenho.cdCatEmpenho"
        ' An empenho issued in the current exercise takes its nature from the expense view; an
        ' empenho from another year uses the idNaturezaDespesaRestos column of the empenho,
        ' without that join.
        If glbExercicio = cDados.FieldByName("dtAnoEmissao").AsInteger Then
            lstrSQL = lstrSQL & ", idNaturezaDespesa"
        Else
            lstrSQL = lstrSQL & ", idNaturezaDespesaRestos"
        End If
        lstrSQL = lstrSQL & "  " & "FROM EMPENHO "

        'Para exercicio corrente
        If glbExercicio = cDados.FieldByName("dtAnoEmissao").AsInteger Then

            lstrSQL = lstrSQL & "    ,DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
            ' The join accepts either a primary expense with no secondary expense, or a secondary
            ' expense whose principal is the empenho's cdDespesa.
            lstrSQL = lstrSQL & " WHERE ((Empenho.cdDespesa = Despesa.cdDespesa And Empenho.cdDespesaSecundaria = 0)"
            lstrSQL = lstrSQL & "     OR (Empenho.cdDespesaSecundaria = Despesa.cdDespesa AND Empenho.cdDespesa = Despesa.cdDespesaPrincipal))"
            lstrSQL = lstrSQL & " AND "
        Else
            lstrSQL = lstrSQL & " WHERE "
        End If

        lstrSQL = lstrSQL & "   Empenho.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        lstrSQL = lstrSQL & "   AND Empenho.nrEmpenho = " & modFuncoesString.funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrEmpenho").AsString)
        lstrSQL = lstrSQL & "   AND Empenho.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger

        ' If the query returns nothing, the method does nothing else and parContas is left
        ' untouched.
        If SULibrary.modSUSQL.supConsultaSQL(lstrSQL, 512, glbDatabaseMvtoODBC, larsContaContabil) = True Then

            If glbExercicio = cDados.FieldByName("dtAnoEmissao").AsInteger Then
                llngNatureza = CInt(larsContaContabil("idNaturezaDespesa").Value)
            Else
                llngNatureza = CInt(larsContaContabil("idNaturezaDespesaRestos").Value)
            End If

            ' parContas is cleared before the category test, so an excluded category leaves the
            ' caller with an empty container rather than with stale rows.
            parContas.DeleteAll()
            ' Só considera VPD liquidação se a VPD for de REF,RAP NPROC
            If larsContaContabil("cdCatEmpenho").Value <> 1 And Not modFuncoesGerais.fugCategoriaEmpenhoConsideraVPDLiquidacao(larsContaContabil("cdCatEmpenho").Value) Then
                larsContaContabil.Close()
                Exit Sub
            End If
            larsContaContabil.Close()

            ' parContas first receives the VPD rows. Their first row is copied into cDados, and
            ' RetornaContasDisponiveis_VPD then replaces both the fields and the rows of
            ' parContas, using those cDados values.
            subRetornaVPD_NaturezaDespesa(llngNatureza, cDados.FieldByName("dtVigencia").AsDate, parContas)
            If parContas.EOF = False Then
                ' Deve ser populado a vigencia e o IDVPD com os valores da tela
                cDados.FieldByName("dtVigencia").AsDate = parContas.FieldByName("dtVigencia").AsDate
                cDados.FieldByName("idVPD").AsInteger = parContas.FieldByName("idVPD").AsInteger
                ' Deve agora pesquisar as contas que estão ligadas a este VPD
                RetornaContasDisponiveis_VPD(parContas)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves the nature and VPD for one expense through a separate container (cNatureza), so the
    ''' accounts already in parContas are not cleared. This lets several expenses be appended into
    ''' the same container. If no expense or VPD is found, parNumeroVPDs keeps the caller's value.
    ''' </summary>
    Public Sub RetornaContasDespesa(ByVal parCdDespesa As Integer, ByVal parContas As SULibrary.clsContainer, ByRef parNumeroVPDs As Short)


        ' Os parâmetros enviados devem ser:
        '   a despesa
        '   dtVigência para consistir a VPD
        ' O retorno será utilizado com a VPD e as contas que estão sendo utilizadas
        Dim lngNatureza As Integer
        Dim rsDespesa As RecordSetFinanceira = New RecordSetFinanceira
        Dim cNatureza As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim lstrSQL As String

        lstrSQL = "SELECT idNaturezaDespesa"

        lstrSQL = lstrSQL & "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
        lstrSQL = lstrSQL & " WHERE Despesa.CdDespesa = " & parCdDespesa

        rsDespesa.setSQL(lstrSQL, Dominio.enuBancoFinanceira.ExecucaoContabil)
        If rsDespesa.Exec Then

            If rsDespesa.EOF = False Then
                ' Only the first row's nature is used.
                lngNatureza = rsDespesa("idNaturezaDespesa")
                rsDespesa = Nothing

                subRetornaVPD_NaturezaDespesa(lngNatureza, cDados.FieldByName("dtVigencia").AsDate, cNatureza)
                If cNatureza.EOF = False Then
                    ' Deve ser populado a vigencia e o IDVPD com os valores da tela
                    cDados.FieldByName("dtVigencia").AsDate = cNatureza.FieldByName("dtVigencia").AsDate
                    cDados.FieldByName("idVPD").AsInteger = cNatureza.FieldByName("idVPD").AsInteger
                    cDados.FieldByName("dsVPD").AsString = cNatureza.FieldByName("dsVPD").AsString
                    ' Deve agora pesquisar as contas que estão ligadas a este VPD
                    RetornaContasDisponiveis_VPDdespesa(parContas, parCdDespesa, True, parNumeroVPDs)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads, for the header's cdUnidadeGestora and nrSequenciaSistema, the accounts with a
    ''' positive balance in the VPD balance view, ordered by accounting level. vlMovimento starts
    ''' equal to vlSaldo. parContas' previous fields and rows are replaced only when the query runs.
    ''' </summary>
    Public Sub RetornaContasSelecionadasLiquidacao_VPD(ByVal parContas As SULibrary.clsContainer)

        Dim strSQL As String

        ' Retorna as Contas com Saldo no vpd
        strSQL = "SELECT Conta.cdNivelContabil, Conta.cdContaContabil, Conta.dsConta, vlSaldo, vlSaldo vlMovimento, "
        strSQL = strSQL & " Saldo.dtVigencia, Saldo.idVPD, PPAVPD.dsVPD, Saldo.nrSequenciaMovimentoVPD "
        strSQL = strSQL & " FROM DATAVIEW_CONTA_CONTABIL Conta, DATAVIEW_SALDO_VPD Saldo, "
        ' PPAVPD is read from another database whose name is built from glbPrefixoPPA.
        strSQL = strSQL & glbPrefixoPPA & "PPA.dbo.PPAVPD PPAVPD"
        strSQL = strSQL & " WHERE Conta.cdContaContabil = Saldo.cdContaContabil"
        strSQL = strSQL & "   AND Saldo.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        strSQL = strSQL & "   AND Saldo.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
        strSQL = strSQL & "   AND Saldo.idVPD = PPAVPD.idVPD"
        strSQL = strSQL & "   AND Saldo.dtVigencia = PPAVPD.dtVigencia"
        strSQL = strSQL & "   AND Saldo.vlSaldo > 0"
        strSQL = strSQL & " ORDER BY Conta.cdNivelContabil"

        Using rsConta As New RecordSetFinanceira
            rsConta.setSQL(strSQL, Dominio.enuBancoFinanceira.ExecucaoContabil)
            If rsConta.Exec Then
                parContas.DeleteAll()
                parContas.DeleteFields()
                parContas.LoadFromRecordset(rsConta.snapShot, False)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Needs idVPD and dtVigencia already set in cDados. It returns analytical accounts
    ''' (idTipoConta 'A') whose parent in the chart hierarchy is linked to that VPD version, with
    ''' vlMovimento set to zero for the caller to fill.
    ''' </summary>
    Public Sub RetornaContasDisponiveis_VPD(ByVal parContas As SULibrary.clsContainer)

        Dim strSQL As String

        ' Retorna as Contas "disponíveis" ao VPD

        strSQL = "SELECT DISTINCT Conta.cdNivelContabil, Conta.cdContaContabil, Conta.dsConta, CAST(0 as Money) vlMovimento, "
        strSQL = strSQL & " PPAVPD_Contas.dtVigencia, PPAVPD_Contas.idVPD, PPAVPD.dsVPD"
        ' The account view is taken from a database whose name joins the prefix, "CPE" and
        ' glbExercicio, so the chart of the current exercise is used.
        strSQL = strSQL & " FROM " & modConstantesGerais.glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DATAVIEW_CONTA_CONTABIL Conta,"
        strSQL = strSQL & "       PPAHierarquiaPlanoConta Hierarquia,"
        strSQL = strSQL & "       PPAVPD_Contas, PPAVPD"
        strSQL = strSQL & " WHERE Hierarquia.cdContaContabil = Conta.cdContaContabil"
        strSQL = strSQL & "   AND Hierarquia.cdContaContabilPai = PPAVPD_Contas.cdContaContabil"
        strSQL = strSQL & "   AND Conta.idTipoConta = 'A'"
        strSQL = strSQL & "   AND PPAVPD_Contas.dtVigencia = " & modFuncoesString.funSQLAjustaData(cDados.FieldByName("dtVigencia").AsDate)
        strSQL = strSQL & "   AND PPAVPD_Contas.idVPD = " & cDados.FieldByName("idVPD").AsInteger
        strSQL = strSQL & "   AND PPAVPD_Contas.dtVigencia = PPAVPD.dtVigencia"
        strSQL = strSQL & "   AND PPAVPD_Contas.idVPD = PPAVPD.idVPD"
        strSQL = strSQL & " ORDER BY Conta.cdNivelContabil"

        Using rsConta As New RecordSetFinanceira
            rsConta.setSQL(strSQL, Dominio.enuBancoFinanceira.Planejamento)
            If rsConta.Exec Then
                ' Fields are dropped together with rows because the loaded recordset defines the
                ' layout; if Exec fails, parContas keeps what it had.
                parContas.DeleteAll()
                parContas.DeleteFields()
                parContas.LoadFromRecordset(rsConta.snapShot, False)
            End If
        End Using

    End Sub

    '   parIncrementaContainer
    '       Se False, o conteúdo do container é inicializado, caso contrário gera depois dos dados existentes
    Public Sub RetornaContasDisponiveis_VPDdespesa(ByVal parContas As SULibrary.clsContainer, ByVal parCdDespesa As Integer, _
                                                                ByVal parIncrementaContainer As Boolean, ByRef parNumeroVPDs As Short)

        ' Runs the same account query as RetornaContasDisponiveis_VPD, but each row also carries
        ' the expense code and the cDados classification codes as literal columns, so appended
        ' rows from different expenses stay distinguishable. parNumeroVPDs is reset to 0 and is
        ' set to the row count only on the appending path when rows come back.
        Dim strSQL As String

        ' Retorna as Contas "disponíveis" ao VPD

        strSQL = "SELECT DISTINCT " & parCdDespesa & " as CdDespesa, Conta.cdNivelContabil, Conta.cdContaContabil, Conta.dsConta, CAST(0 as Money) vlMovimento, "
        ' Não existe para 00, 11, 13 e 15
        parNumeroVPDs = 0

        strSQL = strSQL & " PPAVPD_Contas.dtVigencia, PPAVPD_Contas.idVPD, PPAVPD.dsVPD,"
        strSQL = strSQL & cDados.FieldByName("cdUnidadeGestora").AsInteger & " cdUnidadeGestora, "
        strSQL = strSQL & cDados.FieldByName("cdAplicacao").AsInteger & " cdAplicacao, "
        strSQL = strSQL & cDados.FieldByName("cdCentroCusto").AsInteger & " cdCentroCusto, "
        strSQL = strSQL & cDados.FieldByName("cdObjetoDespesa").AsInteger & " cdObjetoDespesa, "
        strSQL = strSQL & cDados.FieldByName("cdFornecedor").AsInteger & " cdFornecedor, "
        strSQL = strSQL & cDados.FieldByName("cdTCE").AsInteger & " cdTCE "
        ' Vai sempre considerar a hierarquia de Natureza de despesas a partir do Corrente
        strSQL = strSQL & " FROM " & modConstantesGerais.glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DATAVIEW_CONTA_CONTABIL Conta,"
        strSQL = strSQL & "       PPAHierarquiaPlanoConta Hierarquia,"
        strSQL = strSQL & "       PPAVPD_Contas, PPAVPD"
        strSQL = strSQL & " WHERE Hierarquia.cdContaContabil = Conta.cdContaContabil"
        strSQL = strSQL & "   AND Hierarquia.cdContaContabilPai = PPAVPD_Contas.cdContaContabil"
        strSQL = strSQL & "   AND Conta.idTipoConta = 'A'"
        strSQL = strSQL & "   AND PPAVPD_Contas.dtVigencia = " & modFuncoesString.funSQLAjustaData(cDados.FieldByName("dtVigencia").AsDate)
        strSQL = strSQL & "   AND PPAVPD_Contas.idVPD = " & cDados.FieldByName("idVPD").AsInteger
        strSQL = strSQL & "   AND PPAVPD_Contas.dtVigencia = PPAVPD.dtVigencia"
        strSQL = strSQL & "   AND PPAVPD_Contas.idVPD = PPAVPD.idVPD"
        strSQL = strSQL & " ORDER BY Conta.cdNivelContabil"

        Using rsConta As New RecordSetFinanceira
            rsConta.setSQL(strSQL, Dominio.enuBancoFinanceira.Planejamento)

            If rsConta.Exec Then

                If parIncrementaContainer Then

                    ' When appending, the recordset's fields are added to parContas before the
                    ' rows are loaded, and an empty result leaves parContas unchanged. For
                    ' example, one expense with 3 accounts and then one with 2 leaves 5 rows, and
                    ' parNumeroVPDs is 2 after the second call.
                    If rsConta.RecordCount > 0 Then
                        parContas.LoadFieldsFromRecordset(rsConta.snapShot)
                        parContas.LoadFromRecordset(rsConta.snapShot, parIncrementaContainer)
                        parNumeroVPDs = CShort(rsConta.RecordCount)
                    End If
                Else
                    ' The replacing path clears parContas and leaves parNumeroVPDs at 0.
                    parContas.DeleteAll()
                    parContas.DeleteFields()
                    parContas.LoadFromRecordset(rsConta.snapShot, False)
                End If
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Takes the next sequence number and fills a MovimentoVPD record from the header, plus the
    ''' account and amount of the current cDadosConta row. It returns True only when the write
    ''' succeeds; otherwise the default False makes Executa stop.
    ''' </summary>
    Private Function funInsereMovimentoVPD(ByRef parSequenciaMovimentoVPD As Integer) As Boolean
        Dim objContainerDB As clsContainerDB = New clsContainerDB

        ' Gera Próxima Sequência
        parSequenciaMovimentoVPD = modControleNumeracao.fugObterProximaNumeracao(Dominio.enumProximaNumeracao.ProxSeqMovimentoVPD, 0, -1)
        objContainerDB.Inicializar("MovimentoVPD", Dominio.enuBancoFinanceira.ExecucaoContabil, SULibrary.TipoParametro.SQLServer)
        objContainerDB.Data.LoadRecordFromContainer(cDados)

        ' Carrega a partir do cDadosConta
        objContainerDB.Data.FieldByName("nrSequenciaMovimentoVPD").AsInteger = parSequenciaMovimentoVPD
        objContainerDB.Data.FieldByName("cdContaContabil").AsInteger = cDadosConta.FieldByName("cdContaContabil").AsInteger
        objContainerDB.Data.FieldByName("vlMovimento").AsCurrency = cDadosConta.FieldByName("vlMovimento").AsCurrency

        ' esta funnção ja é chamada com a transaçao iniciada

        If objContainerDB.Executar Then
            ' A nonzero sequence already stored on the account row replaces the newly generated
            ' number that is passed on to the engine; the Integer is tested as a Boolean, so any
            ' nonzero value counts.
            If cDadosConta.FieldByName("nrSequenciaMovimentoVPD").AsInteger Then
                parSequenciaMovimentoVPD = cDadosConta.FieldByName("nrSequenciaMovimentoVPD").AsInteger
            End If
            Return True
        End If
    End Function

    Private Function funChamaEngrenagem(ByVal parSequenciaMovimentoVPD As Integer, _
                                        ByVal parvlMovimento As Decimal, _
                                        ByVal parcdContaContabil As Integer, _
                                        ByVal parMantemConexao As Boolean, _
                                        ByRef paridConjuntoUtilizado As String, _
                                             Optional ByRef parMensagemErro As String = "") As Boolean

        Dim cContasLancamento As New SULibrary.clsContainer

        ' The event is set on every call, before the engine's container can be reset below.
        clsEngrenagem.Evento = cDados.FieldByName("idFuncionalidade").AsInteger

        ' The engine container is reset and the empenho data reloaded when a transaction is active
        ' or on the first account row; otherwise the engine keeps the previous row's data, and
        ' only the fields assigned below change.
        If SULibrary.modSUSQL.glbInTransacao Or cDadosConta.Index = 1 Then

            clsEngrenagem.InicializaContainer()

            ' Na primeira vez que executa ou
            ' Quando  o processamento não for em lote, deve carregar os dados do Empenho
            clsEngrenagem.CarregaCamposEmpenho(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtAnoEmissao").AsInteger, _
                                               cDados.FieldByName("nrEmpenho").AsString, cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, _
                                               cDados.FieldByName("idEmpenho").AsInteger)
        End If

        clsEngrenagem.Data.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
        clsEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequencia").AsInteger
        clsEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = cDados.FieldByName("idFuncionalidade").AsInteger
        clsEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = cDados.FieldByName("nrControleFatoContabil").AsString
        clsEngrenagem.Data.FieldByName("idDespesaConsumoImediato").AsInteger = cDados.FieldByName("idDespesaConsumoImediato").AsInteger
        clsEngrenagem.Data.FieldByName("idVPDPagaAntecipadamente").AsInteger = cDados.FieldByName("idVPDPagaAntecipadamente").AsInteger

        ' Dados do Lançamento do Movimento
        clsEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        clsEngrenagem.Data.FieldByName("idLiquidacaoVPD").AsInteger = 1 ' Para liquidação de VPD
        clsEngrenagem.Data.FieldByName("cdContaContabilVPD").AsInteger = parcdContaContabil
        clsEngrenagem.Data.FieldByName("nrSequenciaMovimentoVPD").AsInteger = parSequenciaMovimentoVPD
        ' The lancamento set read back after Executar is passed in here on the next row, so within
        ' one Executa each row receives the set chosen by the row before it.
        clsEngrenagem.Data.FieldByName("idConjuntoLancamentoUtilizado").AsString = paridConjuntoUtilizado
        clsEngrenagem.Data.FieldByName("idSistema").AsInteger = cDados.FieldByName("idSistema").AsInteger
        clsEngrenagem.Data.FieldByName("idNaoConsisteInversaoSaldo").AsInteger = cDados.FieldByName("idNaoConsisteInversaoSaldo").AsInteger

        clsEngrenagem.Data.FieldByName("idTipoExecucao").AsInteger = cDados.FieldByName("idTipoExecucao").AsInteger

        ' For inclusion, the engine gets fresh copies of the lists. When ListaContas has an Index
        ' field, only rows whose Index matches the current account row are copied; otherwise all
        ' rows are copied, together with the debt data.
        If cDados.FieldByName("idTipoExecucao").AsInteger = 2 Then
            cContasLancamento.LoadFromContainer(CType(cDados.FieldByName("ListaContas").AsObject, SULibrary.clsContainer), _
                              If(cDados.FieldByName("ListaContas").AsObject.FindField("Index"), "Index=" & cDadosConta.Index, ""), False)

            clsEngrenagem.Data.FieldByName("ListaContas").AsObject = New SULibrary.clsContainer
            clsEngrenagem.Data.FieldByName("ListaContas").AsObject.LoadFromContainer(cContasLancamento)

            clsEngrenagem.Data.FieldByName("DadosDivida").AsObject = New SULibrary.clsContainer
            clsEngrenagem.Data.FieldByName("DadosDivida").AsObject.LoadFromContainer(cDados.FieldByName("DadosDivida").AsObject)
        End If

        ' V-0.708
        clsEngrenagem.Data.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger = cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger

        ' parMantemConexao comes from Executa and is True for every account row except the last.
        funChamaEngrenagem = clsEngrenagem.Executar(parMensagemErro, False, parMantemConexao, "", Nothing)

        paridConjuntoUtilizado = clsEngrenagem.Data.FieldByName("idConjuntoLancamentoUtilizado").AsString

        ' V-0.611
        cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger = clsEngrenagem.Data.FieldByName("idErroContabilizacaoContaSintetica").AsInteger
        ' Alteração de comportamento de contabilização para contas sintéticas em razão da IS 337-

        ' V-0.708
        '         - Alteração de comportamento de contabilização para contas sintéticas, através do momento 801.
        If cDados.FieldByName("idAlteraComportamentoPRONIMGP").AsInteger = 2 And cDados.FieldByName("idErroContabilizacaoContaSintetica").AsInteger Then

            ' With idAlteraComportamentoPRONIMGP at 2, a synthetic-account error reported by the
            ' engine is turned into success and the header switches to type 1. The switch lasts
            ' for the rest of the Executa loop, so later rows skip funInsereMovimentoVPD and
            ' Executa copies the collected lists back.
            cDados.FieldByName("idTipoExecucao").AsInteger = 1 ' Como houve erro na Contabilização de Conta Sintética deve gerar agrupado
            funChamaEngrenagem = True
        End If

        If cDados.FieldByName("idTipoExecucao").AsInteger = 1 And funChamaEngrenagem Then
            ' Devolve as contas que foram passadas
            glfListaContas.LoadFromContainer(clsEngrenagem.Data.FieldByName("ListaContas").AsObject, "", True)
            ' Index is added if missing so each returned account can be tagged with the account
            ' row that produced it.
            If Not glfListaContas.FieldExists("Index") Then
                glfListaContas.AddField("Index", SULibrary.enuContainerDataType.ftInteger)
            End If
            glfListaContas.SaveIndex()
            glfListaContas.MoveFirst()
            Do While Not glfListaContas.EOF
                ' Quando é alterada uma conta agrupada, o Conteúdo da conta contábil  fica setado com o index da conta anterior, portato se alterada, deve atualizar o index
                If glfListaContas.FieldByName("Index").AsInteger = 0 Then
                    ' For example, while processing the third account row, rows still tagged 0
                    ' receive 3, and rows tagged on earlier rows keep their numbers.
                    glfListaContas.FieldByName("Index").AsInteger = cDadosConta.Index
                End If
                glfListaContas.MoveNext()
            Loop
            glfListaContas.LoadIndex()
            glfDadosDivida.LoadFromContainer(clsEngrenagem.Data.FieldByName("DadosDivida").AsObject, "", False)

            glfDadosDivida.LoadFromContainer(clsEngrenagem.Data.FieldByName("DadosDivida").AsObject, "", False)
        End If

        cContasLancamento = Nothing
    End Function

    ''' <summary>
    ''' Requires at least one account row. Rows are processed in order, and the method returns False
    ''' at the first failure: parMensagemErro carries the engine's message, but is unchanged when
    ''' the MovimentoVPD insert fails. Rows already processed are not undone here.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String) As Boolean

        Dim llngSequenciaMovimentoVPD As Integer
        Dim lstrConjuntoUtilizado As String = ""

        If funPodeGravar(parMensagemErro) Then

            ' Adiciona neste momento o movimento do VPD
            cDadosConta.MoveFirst()
            Do While cDadosConta.EOF = False

                ' Movimento do VPD devem ser sempre Executados as VPDs
                If cDados.FieldByName("idTipoExecucao").AsInteger = 0 Or cDados.FieldByName("idTipoExecucao").AsInteger = 2 Then
                    If Not funInsereMovimentoVPD(llngSequenciaMovimentoVPD) Then
                        Exit Function
                    End If
                End If

                ' cDadosConta.Index <> cDadosConta.Count is True on every row but the last,
                ' keeping the engine's connection open until the final posting.
                If Not funChamaEngrenagem(llngSequenciaMovimentoVPD, cDadosConta.FieldByName("vlMovimento").AsCurrency, cDadosConta.FieldByName("cdContaContabil").AsInteger, cDadosConta.Index <> cDadosConta.Count, lstrConjuntoUtilizado, parMensagemErro) Then
                    Exit Function
                End If

                cDadosConta.MoveNext()
            Loop

            clsEngrenagem = Nothing

            ' For type 1, the accumulated lists are copied into new containers placed in cDados,
            ' which replace the caller's objects, so the results are read back through Data.
            If cDados.FieldByName("idTipoExecucao").AsInteger = 1 Then

                cDados.FieldByName("ListaContas").AsObject = New SULibrary.clsContainer
                cDados.FieldByName("ListaContas").AsObject.LoadFromContainer(glfListaContas)
                glfListaContas = Nothing

                ' Retorna os dados da Divída
                cDados.FieldByName("DadosDivida").AsObject = New SULibrary.clsContainer
                cDados.FieldByName("DadosDivida").AsObject.LoadFromContainer(glfDadosDivida)
                glfDadosDivida = Nothing

            End If

            Executa = True
        End If

    End Function

    Private Sub Class_Initialize_VB6()
        InicializaContainer()
    End Sub

    ''' <summary>
    ''' The accumulator containers and the engine are created before InicializaContainer, so every
    ''' container the class uses exists once construction ends.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        glfListaContas = New SULibrary.clsContainer
        glfDadosDivida = New SULibrary.clsContainer
        clsEngrenagem = New clsEngrenagemContabil
        Class_Initialize_VB6()
    End Sub
End Class
