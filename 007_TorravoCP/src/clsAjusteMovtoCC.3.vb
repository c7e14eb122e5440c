' Finds accounting movements whose bank details disagree with an account's registered current
' account, or whose account has a zero accounting balance while its current-account detail does
' not, and lists them for review. Each Carrega routine runs a query for the selected management
' units. When it finds rows, it adds an entry to glfContainer holding a copy of the results and
' the name of the routine that fixes them, and adds messages to glfDadosContaContabil.
' AjustaCCDomicilioBancario later reads that stored copy and posts the correcting entries inside
' one transaction. The private helpers repeat the same posting steps as reusable functions.
Imports SULibrary

Partial Public Class clsAjusteMovtoCC

  ''' <summary>
  ''' Detects type-2 current-account movements whose bank, agency or account number differs from the
  ''' registered current account of the same accounting account. It registers them for correction
  ''' only when at least one such row exists.
  ''' </summary>
  Public Sub CarregaAjusteCCDomicilioBancario()
    Dim locConsulta As New SULibrary.clsContainer

    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
    glbSQL = ""
    glbSQL += "   SELECT MTCE.cdUnidadeGestora, "
    glbSQL += "          MTCE.cdContaContabil, "
    glbSQL += "          MTCE.nrSequencia, "
    glbSQL += "          MTCE.nrSequenciaCC_TCE, "
    glbSQL += "          CC.cdBanco, "
    ' The registered agency is shown with its check digit appended when that digit is not empty,
    ' e.g. agency 1234 with digit "5" gives "1234-5", and with no digit gives "1234". The account
    ' number is formatted the same way.
    glbSQL += "          CAST(CC.cdAgencia AS VARCHAR) + CASE WHEN CC.dgAgencia <> '' THEN '-' + CC.dgAgencia ELSE '' END AS cdAgencia, "
    glbSQL += "          CAST(CC.cdContaCorrente AS VARCHAR) + CASE WHEN CC.dgContaCorrente <> '' THEN '-' + CC.dgContaCorrente ELSE '' END AS cdContaCorrente, "
    glbSQL += "          MTCE.cdBanco AS cdBancoCC, "
    glbSQL += "          MTCE.cdAgencia AS cdAgenciaCC, "
    glbSQL += "          MTCE.cdContaCorrente AS cdContaCorrenteCC, "
    glbSQL += "          MTCE.idTipoValor, "
    glbSQL += "          MTCE.vlMovimento "
    glbSQL += "     FROM MovimentoCC_TCE MTCE "
    ' A movement with no matching registered account gets NULL CC columns, so the inequality tests
    ' below are not true for it and the row is dropped.
    glbSQL += "LEFT JOIN DATAVIEW_CONTA_CORRENTE CC "
    glbSQL += "       ON CC.cdContaContabil = MTCE.cdContaContabil "
    glbSQL += "    WHERE MTCE.cdContaCorrenteTCE = 2 "
    glbSQL += "      AND MTCE.cdUnidadeGestora IN " + glfInUG
    ' The movement's own agency and account are compared as plain text against the formatted
    ' registered values, so a stored "1234" does not match a registered "1234-5".
    glbSQL += "      AND (CC.cdBanco <> MTCE.cdBanco "
    glbSQL += "           OR CAST(CC.cdAgencia AS VARCHAR) + CASE WHEN CC.dgAgencia <> '' THEN '-' + CC.dgAgencia ELSE '' END <> CAST(MTCE.cdAgencia AS VARCHAR)"
    glbSQL += "           OR CAST(CC.cdContaCorrente AS VARCHAR) + CASE WHEN CC.dgContaCorrente <> '' THEN '-' + CC.dgContaCorrente ELSE '' END <> CAST(MTCE.cdContaCorrente AS VARCHAR))"
    ' Keeps a row only if the net balance of its exact bank, agency and account combination is
    ' non-zero. Credits count as positive and debits as negative, e.g. C 100 and D 100 net to 0
    ' and are excluded.
    glbSQL += "      AND (SELECT COALESCE(SUM(CASE "
    glbSQL += "                                    WHEN M2.idTipoValor = 'D' THEN "
    glbSQL += "                                      M2.vlMovimento * -1 "
    glbSQL += "                                    ELSE M2.vlMovimento "
    glbSQL += "                               END), "
    glbSQL += "                           0) "
    glbSQL += "             FROM MovimentoCC_TCE M2 "
    glbSQL += "            WHERE M2.cdUnidadeGestora = MTCE.cdUnidadeGestora "
    glbSQL += "              AND M2.cdContaContabil = MTCE.cdContaContabil "
    glbSQL += "              AND M2.cdContaCorrenteTCE = 2 "
    glbSQL += "              AND M2.cdBanco = MTCE.cdBanco "
    glbSQL += "              AND M2.cdAgencia = MTCE.cdAgencia "
    glbSQL += "              AND M2.cdContaCorrente = MTCE.cdContaCorrente) <> 0 "
    glbSQL += "    ORDER BY MTCE.cdUnidadeGestora, "
    glbSQL += "             MTCE.cdContaContabil "

    If locConsulta.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False) Then
      If Not locConsulta.EOF Then
        glfContainer.Insert
        glfContainer.FieldByName("Opcao").AsInteger = enuGridOpcao.enuAjusteCCDomicilioBancario
        glfContainer.FieldByName("Titulo").AsString = "Conta Corrente de Domicílio Bancário"
        glfContainer.FieldByName("Executar").AsString = "AjustaCCDomicilioBancario"
        ' AjustaCCDomicilioBancario later reads this copy of the results from the same
        ' glfContainer row.
        glfContainer.FieldByName("Consulta").AsObject = New SULibrary.clsContainer
        glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(locConsulta)
        ' Adds one message row per movement. GroupBy below then collapses them to one line per
        ' option, unit and account.
        Do While Not locConsulta.EOF
          glfDadosContaContabil.Insert
          glfDadosContaContabil.FieldByName("Titulo").AsString = "Conta Corrente de Domicílio Bancário"
          glfDadosContaContabil.FieldByName("Opcao").AsInteger = enuGridOpcao.enuAjusteCCDomicilioBancario
          glfDadosContaContabil.FieldByName("cdUnidadeGestora").AsInteger = locConsulta.Fields("cdUnidadeGestora").AsInteger
          glfDadosContaContabil.FieldByName("cdContaContabil").AsInteger = locConsulta.Fields("cdContaContabil").AsInteger
          glfDadosContaContabil.FieldByName("dsMensagem").AsString = "Dados Bancários Inconsistentes"
          locConsulta.MoveNext
        Loop
        glfDadosContaContabil.GroupBy("Opcao,cdUnidadeGestora, cdContaContabil", False)
      End If
    End If
    locConsulta = Nothing
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
  End Sub
  ''' <summary>
  ''' Fixes the rows found by CarregaAjusteCCDomicilioBancario. For each accounting account, it
  ''' posts a balanced debit and credit adjustment. Then, for each wrong movement, it inserts a
  ''' reversal on the old bank details and a re-post on the registered ones, all in a single
  ''' transaction.
  ''' </summary>
  Public Sub AjustaCCDomicilioBancario()
    Dim locError As Integer
    Dim locConsulta As New SULibrary.clsContainer
    Dim locMovimento As New clsMovimento
    Dim locDBMovCC As New clsContainerDB
    Dim locnrSequenciaDebito As Integer
    Dim locnrSequenciaCredito As Integer

    On Error GoTo TratarErro

    ' GeraId lets the container generate nrSequenciaCC_TCE for each inserted row.
    locDBMovCC.Inicializar("MovimentoCC_TCE")
    locDBMovCC.CamposChave = "nrSequenciaCC_TCE"
    locDBMovCC.GeraId = True

    ' Assumes glfContainer is positioned on this option's row, so Consulta holds the rows loaded
    ' for it.
    locConsulta = glfContainer.FieldByName("Consulta").AsObject

    locConsulta.MoveFirst()
    Dim locnrSequenciaSistema As Integer
    Dim locSaldoDiferenca As Decimal

    ' Both start at -1 so the first row always starts a new unit/account group. This relies on the
    ' query's ORDER BY keeping each pair's rows together.
    Dim intCdUnidade As Integer = -1
    Dim intCdContaContabil As Integer = -1

    ' Everything up to sugCommitTrans is one unit. Any failure below jumps to Finalizar, which
    ' rolls back.
    sugBeginTrans()
    Do While Not locConsulta.EOF
      If intCdUnidade <> locConsulta.FieldByName("cdUnidadeGestora").AsInteger Or _
         intCdContaContabil <> locConsulta.FieldByName("cdContaContabil").AsInteger Then

        intCdUnidade = locConsulta.FieldByName("cdUnidadeGestora").AsInteger
        intCdContaContabil = locConsulta.FieldByName("cdContaContabil").AsInteger

        ' Sums vlMovimento over every row of the pair without applying the D/C sign, e.g. rows of
        ' 100 and 40 give 140. The adjustment then posts the absolute value.
        locSaldoDiferenca = locConsulta.SumWhere("vlMovimento", "cdUnidadeGestora=" & locConsulta.FieldByName("cdUnidadeGestora").AsInteger & " AND cdContaContabil=" & locConsulta.FieldByName("cdContaContabil").AsInteger)

        With locMovimento

          ' First Executar writes the header entry (type 816, fact 137). Its generated nrSequencia
          ' becomes nrSequenciaSistema for the debit and credit entries that follow.
          .DescricaoLog = DESCRICAO_ROTINA
          .InicializaContainer()
          .Data("cdUnidadeGestora").AsInteger = locConsulta.FieldByName("cdUnidadeGestora").AsInteger
          .Data("nrSequenciaSistema").AsInteger = 0
          .Data("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(locSaldoDiferenca)
          .Data("dtMovimento").AsDate = glfDtMovimento
          .Data("idBcteFinanceiro").AsString = "M"

          .Data("cdUsuario").AsInteger = glbCdUsuario
          .Data("cdTipoMovimento").AsInteger = 816
          .Data("cdHistoricoSistema").AsInteger = 816
          .Data("cdHistoricoPadrao").AsInteger = 816
          .Data("idFatoContabil").AsInteger = 137
          .Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(locConsulta.FieldByName("cdUnidadeGestora").AsInteger)
          If .Executar() Then

            locnrSequenciaSistema = .Data("nrSequencia").AsInteger
            .Data("nrSequenciaSistema").AsInteger = locnrSequenciaSistema
            ' Resetting nrSequencia to 0 before each Executar makes the next entry a new record
            ' instead of reusing the header's number.
            .Data("nrSequencia").AsInteger = 0
            .Data("cdContaContabil").AsInteger = locConsulta.FieldByName("cdContaContabil").AsInteger
            .Data("cdContraPartida").AsInteger = locConsulta.FieldByName("cdContaContabil").AsInteger
            ' The debit entry (464) uses the same account as both account and counterpart. Its
            ' sequence is kept so the reversing current-account rows can point to it.
            .Data("cdTipoMovimento").AsInteger = 464
            .Data("cdHistoricoSistema").AsInteger = 464
            .Data("cdHistoricoPadrao").AsInteger = 816
            .Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(.Data("cdContaContabil").AsInteger)
            If .Executar() Then
              locnrSequenciaDebito = .Data("nrSequencia").AsInteger
              ' The balance is updated right after each entry. Passing True applies the value as a
              ' debit, and False applies it as a credit below.
              If funAtualizaSaldoContaContabil(True, .Data("cdUnidadeGestora").AsInteger, .Data("cdContaContabil").AsInteger, .Data("vlMovimento").AsCurrency) Then
                .Data("nrSequenciaSistema").AsInteger = locnrSequenciaSistema
                .Data("nrSequencia").AsInteger = 0
                .Data("cdContaContabil").AsInteger = locConsulta.FieldByName("cdContaContabil").AsInteger
                .Data("cdContraPartida").AsInteger = locConsulta.FieldByName("cdContaContabil").AsInteger
                ' The credit entry (465) mirrors the debit, so the accounting balance ends
                ' unchanged.
                .Data("cdTipoMovimento").AsInteger = 465
                .Data("cdHistoricoSistema").AsInteger = 465
                .Data("cdHistoricoPadrao").AsInteger = 816
                .Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(.Data("cdContaContabil").AsInteger)
                If .Executar() Then
                  locnrSequenciaCredito = .Data("nrSequencia").AsInteger
                  If funAtualizaSaldoContaContabil(False, .Data("cdUnidadeGestora").AsInteger, .Data("cdContaContabil").AsInteger, .Data("vlMovimento").AsCurrency) Then
                    ' Clears the posted data so the next unit/account group starts from an empty
                    ' container.
                    .Data.Data.DeleteAll()
                  Else
                    GoTo Finalizar
                  End If
                Else
                  GoTo Finalizar
                End If
              Else
                GoTo Finalizar
              End If
            Else
              GoTo Finalizar
            End If
          Else
            ' Every failed step exits through Finalizar without calling subAddErroAjuste. Only
            ' runtime errors reach TratarErro and get recorded.
            GoTo Finalizar
          End If

        End With

      End If
      ' Runs for every row, not only at group changes, using the debit and credit sequences from
      ' the latest group posting.
      With locDBMovCC
        .Servico = enumContainerDBServico.enuSelect
        ' Looks up the original movement by unit and nrSequenciaCC_TCE. If it is not found, the
        ' row is skipped silently.
        .Selecionar("cdUnidadeGestora=" & locConsulta.FieldByName("cdUnidadeGestora").AsInteger & " AND nrSequenciaCC_TCE=" & locConsulta.FieldByName("nrSequenciaCC_TCE").AsInteger, "")
        If Not .Data.EOF Then
          ' Switching to insert reuses the loaded values, so the new rows copy the original
          ' movement except for the fields overwritten here.
          .Servico = enumContainerDBServico.enuInsert
          locDBMovCC("dtMovimento").AsDate = glfDtMovimento
          ' The first insert reverses the original. A "D" row becomes "C", gets the credit
          ' sequence and type 465, and keeps the old bank details.
          locDBMovCC("idTipoValor").AsString = If(locDBMovCC("idTipoValor").AsString = "C", "D", "C")
          locDBMovCC("nrSequencia").AsInteger = If(locDBMovCC("idTipoValor").AsString = "C", locnrSequenciaCredito, locnrSequenciaDebito)
          locDBMovCC("cdTipoMovimento").AsInteger = If(locDBMovCC("idTipoValor").AsString = "C", 465, 464)
          locDBMovCC("idBcteFinanceiro").AsString = "M"
          locDBMovCC("dtAtual").AsDate = fugRetornaDataCorrente()
          locDBMovCC("cdUsuario").AsInteger = glbCdUsuario
          If Not .Executar() Then
            GoTo Finalizar
          End If

          ' Flipping again applies to the value set for the first insert, so it restores the
          ' original type. That type then picks the matching sequence and movement type.
          locDBMovCC("dtMovimento").AsDate = glfDtMovimento
          locDBMovCC("idTipoValor").AsString = If(locDBMovCC("idTipoValor").AsString = "C", "D", "C")
          locDBMovCC("nrSequencia").AsInteger = If(locDBMovCC("idTipoValor").AsString = "C", locnrSequenciaCredito, locnrSequenciaDebito)
          locDBMovCC("cdTipoMovimento").AsInteger = If(locDBMovCC("idTipoValor").AsString = "C", 465, 464)
          ' The re-posted row takes the registered bank, formatted agency and formatted account
          ' number from the query, which removes the mismatch.
          locDBMovCC("cdBanco").AsInteger = locConsulta.FieldByName("cdBanco").AsInteger
          locDBMovCC("cdAgencia").AsString = locConsulta.FieldByName("cdAgencia").AsString
          locDBMovCC("cdContaCorrente").AsString = locConsulta.FieldByName("cdContaCorrente").AsString
          locDBMovCC("idBcteFinanceiro").AsString = "M"
          locDBMovCC("dtAtual").AsDate = fugRetornaDataCorrente()
          locDBMovCC("cdUsuario").AsInteger = glbCdUsuario
          If Not .Executar() Then
            GoTo Finalizar
          End If
        End If

        ' Clears the container so the next row's Selecionar starts empty.
        .Clear()
      End With

      locConsulta.MoveNext()
    Loop
    ' After commit, the jump to Finalizar only releases objects, since no transaction should
    ' remain open.
    sugCommitTrans()
    GoTo Finalizar
' Runtime errors roll back and record the message. Execution then falls through into Finalizar.
TratarErro:
    If glbInTransacao Then
      sugRollback()
    End If
    subAddErroAjuste(Err.Description)
Finalizar:
    If glbInTransacao Then
      sugRollback()
    End If
    locConsulta = Nothing
    locMovimento = Nothing
    locDBMovCC = Nothing
  End Sub

#Region " Ajusta Saldo Conta Contábil x Saldo ConSTa Corrente "

  ''' <summary>
  ''' Lists accounting accounts with zero balance whose current-account movements, grouped by the
  ''' detail fields of their type, still have non-zero balances.
  ''' </summary>
  Public Sub CarregaAjusteSaldoContaContabilContaCorrente()
    Dim locConsulta As New SULibrary.clsContainer
    Dim locConsultaMovimento As New SULibrary.clsContainer
    Dim locCamposElemento As New SULibrary.clsContainer
    Dim locSQL As String
    Dim intNrSeqCC As Short
    Dim locCamposSelecao As String = ""
    Dim locCamposGroupBy As String = ""
    Dim locCamposElementoComum As String = ""
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

    ' Finds unit/account pairs with the current-account type and version linked to each account,
    ' keeping only pairs whose net debit minus credit is zero.
    locSQL = ""
    locSQL += "SELECT SCC.cdUnidadeGestora,"
    locSQL += "       SCC.cdContaContabil,"
    locSQL += "       CCR.cdContaCorrenteTCE,"
    locSQL += "       CCR.dtAlteracao,"
    locSQL += "       CC.dsIdentificador"
    locSQL += "  FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC "
    locSQL += "  JOIN QueryContaContabilCCR CCR"
    locSQL += "    ON CCR.cdContaContabil = SCC.cdContaContabil"
    locSQL += "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE CC"
    locSQL += "    ON CC.cdContaCorrenteTCE = CCR.cdContaCorrenteTCE "
    locSQL += "   AND CC.dtAlteracao = CCR.dtAlteracao"
    locSQL += " WHERE SCC.cdUnidadeGestora IN " & glfInUG
    ' Accounts whose accounting level starts with 5.2. or 6.2. are excluded from the check.
    locSQL += "   AND SUBSTRING(scc.cdnivelcontabil,1,4) <> '5.2.'"
    locSQL += "   AND SUBSTRING(scc.cdnivelcontabil,1,4) <> '6.2.'"
    locSQL += " GROUP BY SCC.cdUnidadeGestora, "
    locSQL += "          SCC.cdContaContabil, "
    locSQL += "          CCR.cdContaCorrenteTCE, "
    locSQL += "          CCR.dtAlteracao, "
    locSQL += "          CC.dsIdentificador "
    locSQL += "HAVING SUM(SCC.vlDebitoLiquido - SCC.vlCreditoLiquido) = 0"
    ' Sorting by type first lets the loop rebuild the detail field list only when the type
    ' changes.
    locSQL += " ORDER BY CCR.cdContaCorrenteTCE, "
    locSQL += "          SCC.cdUnidadeGestora, "
    locSQL += "          SCC.cdContaContabil "

    If locConsulta.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False) Then
      Do While Not locConsulta.EOF
        If intNrSeqCC <> locConsulta.FieldByName("cdContaCorrenteTCE").AsInteger Then
          intNrSeqCC = locConsulta.FieldByName("cdContaCorrenteTCE").AsInteger
          ' Reads, from the PPA database, the column names that make up this current-account
          ' type's detail.
          locSQL = ""
          locSQL += "SELECT B.dsCampoElementoComum AS nmCampoElemento,"
          locSQL += "       B.dsFinalidade AS dsCampoElemento,"
          locSQL += "       B.idTipoCampo"
          locSQL += "  FROM PPACC_TCE_Elementos A "
          locSQL += "  JOIN PPAElementoComum B "
          locSQL += "    ON B.idElementoComum = A.idElementoComum "
          locSQL += "   AND B.idTipo = " & enuTipoElemento.enuContaCorrente
          locSQL += " WHERE A.cdContaCorrenteTCE = " & locConsulta.FieldByName("cdContaCorrenteTCE").AsInteger
          locSQL += "   AND A.dtAlteracao = " & locConsulta.FieldByName("dtAlteracao").SQLDate
          If Not locCamposElemento.LoadFromSQL(locSQL, glbDataBasePAODBC, 0, False) Then
            GoTo Finalizar
          End If

          subAddContainerDadosCC(locConsulta, locCamposElemento)
          locCamposSelecao = "a.cdUnidadeGestora, a.cdContaContabil, a.cdContaCorrenteTCE"
          ' Signed sums treat credits as positive and debits as negative, both for the movement
          ' value and for the due-date value.
          locCamposElementoComum = "COALESCE(SUM(CASE WHEN a.idTipoValor = 'D' THEN a.vlMovimento * -1 ELSE a.vlMovimento END), 0) AS vlSaldo"
          locCamposElementoComum += ", COALESCE(SUM(CASE WHEN a.idTipoValor = 'D' THEN a.vlVencimento * -1 ELSE a.vlVencimento END),0) AS vlSaldoVencimento"
          locCamposGroupBy = ""
          With locCamposElemento
            ' Builds a comma list of a.<column> for the type's detail columns. It is used both in
            ' SELECT and in GROUP BY.
            Do While Not .EOF
              If locCamposGroupBy <> "" Then
                locCamposGroupBy += ", "
              End If
              locCamposGroupBy += "a." & .FieldByName("nmCampoElemento").AsString
              .MoveNext()
            Loop
          End With
          ' When the detail includes nrEmpenho but not dtAnoEmissao, the year is added. For
          ' example, "a.nrEmpenho, a.cdFonte" becomes "a.nrEmpenho, a.cdFonte, a.dtAnoEmissao".
          If InStr(1, locCamposGroupBy, "nrEmpenho", vbTextCompare) > 0 And InStr(1, locCamposGroupBy, "dtAnoEmissao", vbTextCompare) = 0 Then
            locCamposGroupBy += ", a.dtAnoEmissao"
          End If
        End If
        ' Type 14 is judged by its due-date balance, and all other types by the movement balance.
        ' vlSaldoGeral exposes whichever applies.
        locSQL = "SELECT *, CASE WHEN cdContaCorrenteTCE = 14 THEN vlSaldoVencimento ELSE vlSaldo END AS vlSaldoGeral, "
        locSQL += " CAST(" & locConsulta.FieldByName("dtAlteracao").SQLDate & " AS DATETIME) AS dtAlteracao "
        locSQL += " FROM ("
        locSQL += " SELECT " & locCamposSelecao & ", " & locCamposGroupBy & ", " & locCamposElementoComum
        locSQL += "   FROM MovimentoCC_TCE a "
        locSQL += "  WHERE a.cdContaContabil = " & locConsulta.FieldByName("cdContaContabil").AsInteger
        locSQL += "    AND a.cdContaCorrenteTCE = " & locConsulta.FieldByName("cdContaCorrenteTCE").AsInteger
        locSQL += "    AND a.cdUnidadeGestora = " & locConsulta.FieldByName("cdUnidadeGestora").AsInteger
        locSQL += "  GROUP BY " & locCamposSelecao & ", " & locCamposGroupBy
        locSQL += ") a "
        ' Keeps only detail groups that still carry a balance under that same rule.
        locSQL += " WHERE (a.vlSaldo <> 0 AND a.cdContaCorrenteTCE <> 14)"
        locSQL += "    OR (a.vlSaldoVencimento <> 0 AND a.cdContaCorrenteTCE = 14)"
        locSQL += "  ORDER BY cdUnidadeGestora, cdContaContabil"

        ' All accounts load into the same locConsultaMovimento. This load passes True as the last
        ' argument, unlike the other loads here.
        If Not locConsultaMovimento.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, True) Then
          GoTo Finalizar
        End If
        locConsulta.MoveNext()
      Loop
      ' Registers the option once, after all accounts, with a copy of the accumulated rows for
      ' AjustaSaldoContaContabilContaCorrente.
      If Not locConsultaMovimento.EOF Then
        glfContainer.Insert()
        glfContainer.FieldByName("Opcao").AsInteger = enuGridOpcao.enuAjusteSaldoContaContabilContaCorrente
        glfContainer.FieldByName("Titulo").AsString = "Conta Contábil sem Saldo X Conta Corrente com Saldo"
        glfContainer.FieldByName("Executar").AsString = "AjustaSaldoContaContabilContaCorrente"
        glfContainer.FieldByName("Consulta").AsObject = New SULibrary.clsContainer
        glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(locConsultaMovimento)
        Do While Not locConsultaMovimento.EOF
          glfDadosContaContabil.Insert()
          glfDadosContaContabil.FieldByName("Titulo").AsString = "Conta Contábil sem Saldo X Conta Corrente com Saldo"
          glfDadosContaContabil.FieldByName("Opcao").AsInteger = enuGridOpcao.enuAjusteSaldoContaContabilContaCorrente
          glfDadosContaContabil.FieldByName("cdUnidadeGestora").AsInteger = locConsultaMovimento.Fields("cdUnidadeGestora").AsInteger
          glfDadosContaContabil.FieldByName("cdContaContabil").AsInteger = locConsultaMovimento.Fields("cdContaContabil").AsInteger
          ' The message names the current-account type, e.g. "- CC 14".
          glfDadosContaContabil.FieldByName("dsMensagem").AsString = "- CC " & locConsultaMovimento.Fields("cdContaCorrenteTCE").AsInteger
          locConsultaMovimento.MoveNext()
        Loop
        glfDadosContaContabil.GroupBy("Opcao,cdUnidadeGestora, cdContaContabil", False)
      End If
    End If
' Also reached when either query fails, so objects are released and the cursor is restored.
Finalizar:
    locConsulta = Nothing
    locConsultaMovimento = Nothing
    locCamposElemento = Nothing
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

  End Sub

#End Region

  ''' <summary>
  ''' Posts the same three entries as the inline code in AjustaCCDomicilioBancario: header 816,
  ''' debit 464 and credit 465 on one account, each followed by its balance update. It returns the
  ''' debit and credit sequence numbers ByRef. The value is posted exactly as passed, with no Abs
  ''' applied.
  ''' </summary>
  Private Function funGravaMovimentoContabilAjuste(ByVal locMovimento As clsMovimento, _
                                                   ByVal parCdUnidadeGestora As Short, _
                                                   ByVal parcdContaContabil As Integer, _
                                                   ByVal parvlMovimento As Decimal, _
                                                   ByRef parnrSequenciaDebito As Integer, _
                                                   ByRef parnrSequenciaCredito As Integer) As Boolean
    With locMovimento
      .DescricaoLog = DESCRICAO_ROTINA
      .InicializaContainer()
      .Data("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
      .Data("nrSequenciaSistema").AsInteger = 0
      .Data("vlMovimento").AsCurrency = parvlMovimento
      .Data("dtMovimento").AsDate = glfDtMovimento
      .Data("idBcteFinanceiro").AsString = "M"
      .Data("cdUsuario").AsInteger = glbCdUsuario
      .Data("cdTipoMovimento").AsInteger = 816
      .Data("cdHistoricoSistema").AsInteger = 816
      .Data("cdHistoricoPadrao").AsInteger = 816
      .Data("idFatoContabil").AsInteger = 137
      .Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(parCdUnidadeGestora)
      If .Executar() Then

        Dim locnrSequenciaSistema As Integer = .Data("nrSequencia").AsInteger
        .Data("nrSequenciaSistema").AsInteger = locnrSequenciaSistema
        .Data("nrSequencia").AsInteger = 0
        .Data("cdContaContabil").AsInteger = parcdContaContabil
        .Data("cdContraPartida").AsInteger = parcdContaContabil
        .Data("cdTipoMovimento").AsInteger = 464
        .Data("cdHistoricoSistema").AsInteger = 464
        .Data("cdHistoricoPadrao").AsInteger = 816
        .Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(.Data("cdContaContabil").AsInteger)
        If .Executar() Then

          parnrSequenciaDebito = .Data("nrSequencia").AsInteger
          If funAtualizaSaldoContaContabil(True, .Data("cdUnidadeGestora").AsInteger, .Data("cdContaContabil").AsInteger, .Data("vlMovimento").AsCurrency) Then
            .Data("nrSequenciaSistema").AsInteger = locnrSequenciaSistema
            .Data("nrSequencia").AsInteger = 0
            .Data("cdContaContabil").AsInteger = parcdContaContabil
            .Data("cdContraPartida").AsInteger = parcdContaContabil
            .Data("cdTipoMovimento").AsInteger = 465
            .Data("cdHistoricoSistema").AsInteger = 465
            .Data("cdHistoricoPadrao").AsInteger = 816
            .Data("idSuperavitFinanceiro").AsString = funRetornaIdSuperavitFinanceiro(.Data("cdContaContabil").AsInteger)
            If .Executar() Then
              parnrSequenciaCredito = .Data("nrSequencia").AsInteger
              If funAtualizaSaldoContaContabil(False, .Data("cdUnidadeGestora").AsInteger, .Data("cdContaContabil").AsInteger, .Data("vlMovimento").AsCurrency) Then
                .Data.Data.DeleteAll()
                ' True only when all three writes and both balance updates succeeded. The
                ' container is cleared only in that case.
                Return True
              End If
            End If
          End If
        End If

      End If
    End With
    ' Any failed step returns False. The ByRef sequences may already hold values from the steps
    ' that did succeed.
    Return False
  End Function

  ''' <summary>
  ''' Stamps each loaded current-account row with the matching accounting sequence, then saves them
  ''' all in one Executar call.
  ''' </summary>
  Private Function funGravaMovimentoCC(ByVal locMovCC As clsContainerDB, _
                                       ByVal parnrSequenciaDebito As Integer, _
                                       ByVal parnrSequenciaCredito As Integer) As Boolean

    locMovCC.Data.MoveFirst()
    Do While Not locMovCC.Data.EOF
      ' A "D" row gets the debit sequence, and any other value gets the credit sequence. For
      ' example, with debit 501 and credit 502, rows D, C get 501, 502.
      locMovCC("nrSequencia").AsInteger = If(locMovCC("idTipoValor").AsString = "D", parnrSequenciaDebito, parnrSequenciaCredito)
      locMovCC.Data.MoveNext()
    Loop
    locMovCC.Data.MoveFirst()

    ' The rows are deleted only after a successful save. On failure they remain for the caller.
    If locMovCC.Executar() Then
      locMovCC.Data.DeleteAll()
      Return True
    End If
    Return False
  End Function

End Class
