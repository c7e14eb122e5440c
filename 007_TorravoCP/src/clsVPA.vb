' Builds and records VPA movement rows for a revenue, and finds the accounting accounts a VPA can
' use. The constructor calls InicializaContainer, so cDados starts with a fixed field list and one
' empty row that callers fill through Data. RetornaContasReceita maps cdReceita to a revenue
' nature and picks the VPA in force at dtVigencia. It writes that VPA's idVPA and dtVigencia back
' into cDados, then lists the available accounts through RetornaContasDisponiveis_VPA, which
' filters on those cDados fields. Executa walks the cDados rows and inserts each one into
' MovimentoVPA under a new sequence number.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsVPA


    ''' <summary>
    ''' Shared state of the class: read by every query method to build its filters and walked row by
    ''' row by Executa.
    ''' </summary>
    Private cDados As clsContainer

    Public ReadOnly Property Data() As clsContainer
        Get
            Data = cDados
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds cDados from scratch and discards any earlier rows. The trailing Insert leaves one
    ''' blank current row, so FieldByName assignments have a row to land on.
    ''' </summary>
    Public Sub InicializaContainer()
        cDados = New clsContainer
        cDados.AddField("cdUnidadeGestora", enuContainerDataType.datLong)
        cDados.AddField("nrSequenciaMovimentoVPA", enuContainerDataType.datLong)
        cDados.AddField("dtVigencia", enuContainerDataType.datDate)
        cDados.AddField("idVPA", enuContainerDataType.datLong)
        cDados.AddField("dsVPA", enuContainerDataType.datString)
        cDados.AddField("nrSequencia", enuContainerDataType.datLong)
        cDados.AddField("nrSequenciaSistema", enuContainerDataType.datLong)
        cDados.AddField("cdTipoMovimento", enuContainerDataType.datLong)
        cDados.AddField("cdContaContabil", enuContainerDataType.datLong)
        cDados.AddField("vlMovimento", enuContainerDataType.datCurrency)
        cDados.AddField("cdReceita", enuContainerDataType.datLong)
        cDados.AddField("idDeducaoReceita", enuContainerDataType.datLong)
        cDados.Insert()
    End Sub

    ''' <summary>
    ''' Loads into parVPA the active VPAs (idSituacao 0) attached to the parent natures of
    ''' parIDNaturezaReceita in the nature hierarchy. Each VPA comes at its latest vigência that is
    ''' not after parDtVigencia. For example, if one idVPA has two vigência dates and the later one
    ''' falls after parDtVigencia, only the earlier version is returned.
    ''' </summary>
    Private Sub subRetornaVPA_NaturezaReceita(ByVal parIDNaturezaReceita As Integer, ByVal parDtVigencia As Date, ByVal parVPA As clsContainer)
        Dim lstrSQL As String

        lstrSQL = "SELECT idVPA, dtVigencia, dsVPA"
        lstrSQL = lstrSQL & "  FROM PPAVPA VPA, PPAHierarquiaNaturezaReceita Hierarquia"
        lstrSQL = lstrSQL & " WHERE Hierarquia.idNaturezaReceitaPai = VPA.idNaturezaReceita"
        lstrSQL = lstrSQL & "   AND Hierarquia.idNaturezaReceita = " & parIDNaturezaReceita
        lstrSQL = lstrSQL & "   AND VPA.idSituacao = 0"
        lstrSQL = lstrSQL & "   AND VPA.dtVigencia = "
        lstrSQL = lstrSQL & "  (SELECT MAX(dtVigencia) dtVigencia "
        lstrSQL = lstrSQL & "     FROM PPAVPA "
        lstrSQL = lstrSQL & "    WHERE PPAVPA.idVPA = VPA.idVPA"
        lstrSQL = lstrSQL & "      AND PPAVPA.dtVigencia <= " & funSQLAjustaData(parDtVigencia)
        lstrSQL = lstrSQL & "  )"

        Using objRecordset As New RecordSetFinanceira
            objRecordset.setSQL(lstrSQL, enuBancoFinanceira.PPA)
            If Not objRecordset.Exec() Then
                Exit Sub
            End If
            ' The rows are cleared only after a successful Exec, so a failed query leaves the
            ' caller's rows in place.
            parVPA.DeleteAll()
            parVPA.LoadFromRecordset(objRecordset.snapShot, False)
        End Using
    End Sub

    ''' <summary>
    ''' A cdReceita with no nature makes supValorSQL return its default 0, which gives False.
    ''' parContas is first filled with the matching VPA and then, if one was found, replaced by the
    ''' accounts available to it. When no VPA row is loaded, the function still returns True and
    ''' cDados is left unchanged.
    ''' </summary>
    Public Function RetornaContasReceita(ByVal parContas As clsContainer) As Boolean
        Dim lintCodigo As Integer

        lintCodigo = supValorSQL("SELECT idNaturezaReceita" & _
                                "  FROM DATAVIEW_RECEITA Receita" & _
                                " WHERE cdReceita = " & cDados.FieldByName("cdReceita").AsInteger, _
                                dbUseODBC, _
                                glbDatabaseMvtoODBC, _
                                "idNaturezaReceita", _
                                0)

        If lintCodigo = 0 Then
            RetornaContasReceita = False
            Exit Function
        End If
        Call subRetornaVPA_NaturezaReceita(lintCodigo, cDados.FieldByName("dtVigencia").AsDate, parContas)
        If Not parContas.EOF Then
            ' These two fields must be set before RetornaContasDisponiveis_VPA runs, because its
            ' query filters on them.
            cDados.FieldByName("dtVigencia").AsDate = parContas.FieldByName("dtVigencia").AsDate
            cDados.FieldByName("idVPA").AsInteger = parContas.FieldByName("idVPA").AsInteger
            If Not RetornaContasDisponiveis_VPA(parContas) Then
                supSMsgBox("Não foi possível retornar as contas contábeis da VPA " & cDados.FieldByName("idVPA").AsInteger, vbExclamation)
                RetornaContasReceita = False
                Exit Function
            End If
        End If
        RetornaContasReceita = True
    End Function

    ''' <summary>
    ''' Fills parContas with the accounts that still have a positive VPA balance for the unit and
    ''' nrSequenciaSistema held in cDados, ordered by accounting level. vlMovimento starts equal to
    ''' vlSaldo, so each account defaults to moving its whole balance. DeleteFields lets the query
    ''' define the columns, and a failed query leaves parContas untouched.
    ''' </summary>
    Public Sub RetornaContasSelecionadasLiquidacao_VPA(ByVal parContas As clsContainer)
        Dim lstrSQL As String

        lstrSQL = "SELECT Conta.cdNivelContabil, Conta.cdContaContabil, Conta.dsConta, vlSaldo, vlSaldo vlMovimento, " & _
                " Saldo.dtVigencia, Saldo.idVPA, PPAVPA.dsVPA, Saldo.nrSequenciaMovimentoVPA " & _
                " FROM DATAVIEW_CONTA_CONTABIL Conta, DATAVIEW_SALDO_VPA Saldo, "
        ' The query runs against CP, so the PPAVPA table is reached through the
        ' glbPrefixoPPA-qualified PPA database path.
        lstrSQL = lstrSQL & glbPrefixoPPA & "PPA.dbo.PPAVPA PPAVPA"
        lstrSQL = lstrSQL & " WHERE Conta.cdContaContabil = Saldo.cdContaContabil"
        lstrSQL = lstrSQL & "   AND Saldo.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        lstrSQL = lstrSQL & "   AND Saldo.nrSequencia = " & cDados.FieldByName("nrSequenciaSistema").AsInteger
        lstrSQL = lstrSQL & "   AND Saldo.idVPA = PPAVPA.idVPA"
        lstrSQL = lstrSQL & "   AND Saldo.dtVigencia = PPAVPA.dtVigencia"
        lstrSQL = lstrSQL & "   AND Saldo.vlSaldo > 0"
        lstrSQL = lstrSQL & " ORDER BY Conta.cdNivelContabil"

        Using objRecordset As New RecordSetFinanceira
            objRecordset.setSQL(lstrSQL, enuBancoFinanceira.CP)
            If Not objRecordset.Exec() Then
                Exit Sub
            End If
            parContas.DeleteAll()
            parContas.DeleteFields()
            parContas.LoadFromRecordset(objRecordset.snapShot, False)
        End Using
    End Sub

    ''' <summary>
    ''' Lists the analytic accounts (idTipoConta 'A') that sit below the accounts linked to the VPA
    ''' identified by cDados idVPA, dtVigencia and idDeducaoReceita. Rows are cleared before the
    ''' query runs, so a failed or empty query returns False with no rows. On success, each row's
    ''' vlMovimento is 0 and then the current row receives cDados.vlMovimento.
    ''' </summary>
    Public Function RetornaContasDisponiveis_VPA(ByVal parContas As clsContainer) As Boolean
        Dim lstrSQL As String

        lstrSQL = "SELECT Conta.cdNivelContabil, Conta.cdContaContabil, Conta.dsConta, 0 AS vlMovimento, "
        lstrSQL = lstrSQL & " PPAVPA_Contas.dtVigencia, PPAVPA_Contas.idVPA, PPAVPA.dsVPA"

        ' The account view is read from the CPE database whose name is built from glbPrefixoSql
        ' and glbExercicio.
        lstrSQL = lstrSQL & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".DBO.DATAVIEW_CONTA_CONTABIL Conta,"

        lstrSQL = lstrSQL & "       PPAHierarquiaPlanoConta Hierarquia,"
        lstrSQL = lstrSQL & "       PPAVPA_Contas, PPAVPA"

        lstrSQL = lstrSQL & " WHERE Hierarquia.cdContaContabil = Conta.cdContaContabil"
        lstrSQL = lstrSQL & "   AND Hierarquia.cdContaContabilPai = PPAVPA_Contas.cdContaContabil"
        lstrSQL = lstrSQL & "   AND Conta.idTipoConta = 'A'"

        lstrSQL = lstrSQL & "   AND PPAVPA_Contas.dtVigencia = " & funSQLAjustaData(cDados.FieldByName("dtVigencia").AsDate)
        lstrSQL = lstrSQL & "   AND PPAVPA_Contas.idVPA = " & cDados.FieldByName("idVPA").AsInteger
        lstrSQL = lstrSQL & "   AND PPAVPA_Contas.idDeducaoReceita = " & cDados.FieldByName("idDeducaoReceita").AsInteger

        lstrSQL = lstrSQL & "   AND PPAVPA_Contas.dtVigencia = PPAVPA.dtVigencia"
        lstrSQL = lstrSQL & "   AND PPAVPA_Contas.idVPA = PPAVPA.idVPA"

        lstrSQL = lstrSQL & " ORDER BY Conta.cdNivelContabil"

        Using objRecordset As New RecordSetFinanceira
            objRecordset.setSQL(lstrSQL, enuBancoFinanceira.PPA)
            parContas.DeleteAll()
            If Not objRecordset.Exec() Then
                Exit Function
            End If
            If objRecordset.EOF() Then
                Exit Function
            End If
            ' Fields are dropped only when rows exist, so on EOF the container keeps its previous
            ' columns.
            parContas.DeleteFields()
            parContas.LoadFromRecordset(objRecordset.snapShot, False)
            parContas.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
        End Using
        RetornaContasDisponiveis_VPA = True

    End Function

    ''' <summary>
    ''' True when parReceita is the code of a revenue nature whose latest occurrence is active and
    ''' which belongs to a group under cdGrupoAssunto 87. Single quotes are doubled so the code
    ''' stays inside its SQL literal.
    ''' </summary>
    Public Function RetornaNaturezaReceitaGrupoAlienacaoBens(ByVal parReceita As String) As Boolean
        If Not supExisteSQL("SELECT PPANATREC.IdNaturezaReceita " & _
   " From PPANATUREZARECEITAOCORRENCIA PPAOCOR " & _
   " ,PPANATUREZARECEITA PPANATREC " & _
   " ,PPANATUREZARECEITAGRUPOSREC PPGR " & _
   " ,PPANATUREZARECEITAGRUPOS PPG " & _
   " ,PPAGrupoAssunto PPGAS " & _
    " WHERE PPAOCOR.idNaturezaReceita = PPANATREC.idNaturezaReceita " & _
    " And PPAOCOR.idSituacao = 0 " & _
    " And PPG.idNaturezaReceitaGrupos = PPGR.idNaturezaReceitaGrupos " & _
    " And PPAOCOR.idNaturezaReceita = PPGR.IdNaturezaReceita " & _
    " And PPG.idGrupoAssunto = PPGAS.idGrupoAssunto " & _
    vbTab & "And PPAOCOR.dtAlteracao = ( " & _
    " Select MAX(dtAlteracao) " & _
    " From PPANATUREZARECEITAOCORRENCIA PPAOC " & _
    " Where PPAOCOR.idNaturezaReceita = PPAOC.idNaturezaReceita " & _
    " ) " & _
    vbTab & "AND PPGAS.cdGrupoAssunto = 87 " & _
    " AND CDNATUREZARECEITA = '" & Replace(parReceita, "'", "''") & "'", dbUseODBC, glbDataBasePAODBC) Then
            RetornaNaturezaReceitaGrupoAlienacaoBens = False
        Else
            RetornaNaturezaReceitaGrupoAlienacaoBens = True
        End If
    End Function

    ''' <summary>
    ''' AndAlso skips the database check when TipoConta is 4 or less. For example, TipoConta 5 with
    ''' a matching nature gives True, while TipoConta 3 gives False without running any query.
    ''' </summary>
    Public Function VerificaNaturezaReceitaAlienacaoBens125VPAReceita126VPADeducao(ByVal parReceita As String, ByVal TipoConta As Integer) As Boolean
        If TipoConta > 4 AndAlso RetornaNaturezaReceitaGrupoAlienacaoBens(parReceita) Then
            VerificaNaturezaReceitaAlienacaoBens125VPAReceita126VPADeducao = True
        Else
            VerificaNaturezaReceitaAlienacaoBens125VPAReceita126VPADeducao = False
        End If

    End Function


    ''' <summary>
    ''' Inserts the current cDados row into MovimentoVPA under a new number from
    ''' fugObterProximaNumeracao, and that number is also returned through the ByRef argument. After
    ''' a successful insert, a non-zero nrSequenciaMovimentoVPA already in the row is returned
    ''' instead. Returns False when Executar fails.
    ''' </summary>
    Private Function funInsereMovimentoVPA(ByRef parSequenciaMovimentoVPA As Integer) As Boolean
        Dim objPersist As clsContainerDB

        objPersist = New clsContainerDB

        parSequenciaMovimentoVPA = fugObterProximaNumeracao(enumProximaNumeracao.enuNumMovimentoVPA, 0, -1)

        Call objPersist.Inicializar("MovimentoVPA", enuBancoFinanceira.CP, dbOpenDynaset)

        objPersist.Data.LoadRecordFromContainer(cDados)
        objPersist.Data.FieldByName("nrSequenciaMovimentoVPA").AsInteger = parSequenciaMovimentoVPA
        objPersist.Data.FieldByName("cdContaContabil").AsInteger = cDados.FieldByName("cdContaContabil").AsInteger
        objPersist.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency

        If objPersist.Executar Then
            If cDados.FieldByName("nrSequenciaMovimentoVPA").AsInteger <> 0 Then
                parSequenciaMovimentoVPA = cDados.FieldByName("nrSequenciaMovimentoVPA").AsInteger
            End If
            funInsereMovimentoVPA = True
        End If
    End Function

    ''' <summary>
    ''' Returns False at the first row that fails to insert, and rows after it are not attempted.
    ''' MoveFirst restarts at the first row wherever earlier calls left the cursor.
    ''' </summary>
    Public Function Executa(ByVal parMensagemErro As String) As Boolean

        Dim lintSequenciaMovimentoVPA As Integer

        cDados.MoveFirst()
        While Not cDados.EOF
            If Not funInsereMovimentoVPA(lintSequenciaMovimentoVPA) Then
                Exit Function
            End If

            cDados.MoveNext()
        End While

        Executa = True

    End Function


    Private Sub Class_Initialize_VB6()
        Call InicializaContainer()
    End Sub
    ''' <summary>
    ''' Prepares cDados at construction, so Data can be used immediately.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

End Class
