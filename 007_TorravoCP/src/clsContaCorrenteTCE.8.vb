' Implants the balance of one accounting account, together with its TCE current-account (conta
' corrente) detail, numbering the new detail rows in the exercise after glbExercicio. The single
' function first reads the origin account's current-account setup and its common-element fields.
' It then builds a grouped SQL over MovimentoCC_TCE that sums debits, credits and due values per
' unit, account, current account and element. Through the rules engine it posts one accounting
' entry for the debit total and one for the credit total. After each posting it walks the grouped
' rows again and inserts MovimentoCC_TCE detail rows tied to the sequence numbers that the engine
' returned, while the class-level glfDeParaContas holds the caller's de-para data for the length
' of the call.
Partial Public Class clsContaCorrenteTCE

  ''' <summary>
  ''' Returns True only when every query, both postings and every detail insert succeed, or when the
  ''' grouped query finds no balance. It returns False on a failed query or posting. Runtime errors
  ''' and failed inserts go through SaidaErro, which shows a message. parDadosEngrenagem is both
  ''' input and scratch: its vlMovimento, cdContaContabil and cdContaContabil2 fields are
  ''' overwritten before each posting and keep the last values written.
  ''' </summary>
  Function ImplantarSaldoContaContabil(ByVal parClasseMotorRegras As SULibrary.clsMotorRegras, _
                                       ByVal parDadosEngrenagem As SULibrary.clsContainer, _
                                       ByVal parDadosTela As SULibrary.clsContainer, _
                                       ByVal parDadosDeParaContas As SULibrary.clsContainer, _
                                       ByVal parRetorno As Object, _
                                       ByVal parContaContabilOrigem As Integer, _
                                       ByVal parDataBaseNovo As VBLibrary.DAODatabase, _
                                       ByVal parDatabaseNovoODBC As VBLibrary.DAODatabase) As Boolean
    Dim rstBuscaContaCorrente As VBLibrary.DAORecordset
    Dim rstMovimentoCC As VBLibrary.DAORecordset
    Dim rstContasContabeis As VBLibrary.DAORecordset
    Dim strSql As String = ""
    ' Current-account codes linked to the two accounts of the posted MOVIMENTO row found by the
    ' sequence check; zero means that side has no current account.
    Dim cdContaCorrenteTCEDebito As Integer
    Dim cdContaCorrenteTCECredito As Integer
    Dim dscontadebito As Integer
    Dim dscontacredito As Integer
    Dim cdFonteRecurso As Integer
    Dim cdAplicacao As Integer
    ' Reset and recreated before each insert, so no field values from one inserted row leak into
    ' the next.
    Dim objContainer As New clsContainerDB
    Dim rtnSequenciaTexto As String = ""
    ' Sequence numbers of the posting's debit and credit movements as returned by the rules
    ' engine; the account-side and contra-side detail rows link to them.
    Dim rtnSequenciaDebito As Integer
    Dim rtnSequenciaCredito As Integer
    ' Second pair of sequence numbers, present only when the engine returns four values; the extra
    ' detail row written under blnContaNaoExcluir links to this pair.
    Dim tmpSequenciaDebito As Integer
    Dim tmpSequenciaCredito As Integer
    ' Holds the origin account's current-account row; its cdContaCorrenteTCE and dtAlteracao drive
    ' the element query and are stamped on every inserted row.
    Dim tmpContasContabil As SULibrary.clsContainer
    Dim tmpDadosDeParaContas As SULibrary.clsContainer
    Dim tmpElementoComum As SULibrary.clsContainer
    Dim dsCamposAgrupar As String = ""
    Dim dsCamposElementoComum As String = ""
    Dim dsValoresElementoComum As String = ""
    Dim dsCamposSoma As String = ""
    ' Each of these two flags is True when the posting's first or second account carries
    ' current-account detail, and each turns on the matching insert in the row loops.
    Dim existeContaCorrente As Boolean
    Dim sqlTabelaansi1 As Boolean
    Dim blnDePara As Boolean

    ' Any runtime error from here on, including a failed CShort on an empty level code or too few
    ' sequence values from the engine, jumps to SaidaErro.
    On Error GoTo SaidaErro

    ' Early Exit Function paths rely on this, so that a failed query returns False without a
    ' message.
    ImplantarSaldoContaContabil = False
    ' Set only by the four-sequence check after a posting; when that check does not run, the value
    ' from the earlier phase carries over.
    Dim blnContaNaoExcluir As Boolean = False
    tmpContasContabil = New SULibrary.clsContainer
    tmpElementoComum = New SULibrary.clsContainer
    tmpDadosDeParaContas = New SULibrary.clsContainer

    ' Copied from the caller's container so that it lives at class level during this call; both
    ' the normal exit and SaidaErro set it back to Nothing.
    glfDeParaContas = New SULibrary.clsContainer
    glfDeParaContas.LoadFromContainer(parDadosDeParaContas, "", False)

    'implantação parametrizada
    blnDePara = True
    ' Only in the SC exercise-2014 case, and only for idTipoImplantacao 3 or 4, can the de-para of
    ' the switch account be turned off; every other case keeps blnDePara True.
    If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
      'EDITA PARÂMETROS QUE NÃO DEVEM EXECUTAR DE-PARA DA CONTA DE TROCA!
      If InInt(CShort(parDadosTela.FieldByName("idTipoImplantacao").AsInteger), "3,4") Then
        ' AndAlso binds tighter than OrElse, so this reads as (neither gear account equals the
        ' origin) OrElse (the from and to balance natures differ). For example, with debit 10,
        ' credit 20, origin 30 and equal natures, de-para is turned off; with origin 10 and
        ' natures 1 and 2, it is turned off as well.
        If Not parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger = parContaContabilOrigem AndAlso _
           Not parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger = parContaContabilOrigem OrElse _
           Not parDadosTela.FieldByName("idNaturezaSaldoDe").AsInteger = parDadosTela.FieldByName("idNaturezaSaldoPara").AsInteger Then
          ' With blnDePara False, the account pair for each posting is chosen by the level-code
          ' rules further down instead of by the sign of the amount.
          blnDePara = False
        End If
      End If
    End If

    ' Fetches the origin account's current-account setup; the LEFT JOIN keeps the account even
    ' when PPACC_TCE has no matching current-account row.
    strSql = "Select * FROM QueryContaContabilCCR a"
    'TEM CONTA CORRENTE PARA SUPERAVIT SE FOR EXERCICIO ATUAL (PPA DIFERENTE DE NADA - QUANDO EXERCICIO ATUAL) 
    strSql = strSql & " LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.PPACC_TCE b On b.cdContaCorrenteTCE = a.cdContaCorrenteTCE "

    ' In the SC exercise-2014 case the movement lives under the old account codes, so the origin
    ' is first translated back through the 2014 de-para table and the mvto database is queried.
    If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
      'CASO O EXERCÍCIO ATUAL DO MOVIMENTO (glbDtMovimento) FOR 2014, entao o de/para eh IGUAL
      strSql = strSql & "  WHERE a.cdContaContabil = (Select TOP 1 cdContaDe FROM " & glbPrefixoPPA & "PPA.dbo.PPADeParaContaContabil RC "
      strSql = strSql & "                              WHERE dtExercicio = 2014 And RC.cdContaPara = " & parContaContabilOrigem & ")"
      ' TOP 1 keeps a single cdContaDe even when several old accounts map to this origin; only
      ' that one account's setup is read here.
      If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstBuscaContaCorrente) Then
        Exit Function
      End If
    Else
      'CASO OS EXERCÌCIOS ENVOLVIDOS NO CONTA CORRENTE NÃO SEJAM PRÉ 2014, entaoo a ligação é feita pelo cdContaContabil
      strSql = strSql & " WHERE a.cdContaContabil = " & parContaContabilOrigem

      ' Outside the SC exercise-2014 case the origin code is used as it stands, against the new
      ' database.
      If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, parDatabaseNovoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstBuscaContaCorrente) Then
        Exit Function
      End If
    End If

    ' LoadFromRecordset copies the rows into the container so that the recordset can be closed and
    ' the variable reused for the next query.
    If Not rstBuscaContaCorrente.EOF Then
      tmpContasContabil.LoadFromRecordset(rstBuscaContaCorrente, False)
    End If
    ' rstBuscaContaCorrente is reused below for the element query, so it is closed first.
    rstBuscaContaCorrente.Close()

    'busca elementos comuns que fazem parte do conta corrente 
    strSql = "Select * FROM PPACC_TCE_Elementos a "
    ' Because idTipo = 3 sits in the ON clause of a LEFT JOIN, it only limits which
    ' PPAElementoComum rows attach; element rows of PPACC_TCE_Elementos are not dropped by it.
    strSql = strSql & " LEFT JOIN PPAElementoComum b On b.idElementoComum = a.idElementoComum "

    'tenta com o elemento da despesa
    strSql = strSql & "   And b.idTipo = " & 3
    ' Elements are filtered by both the current-account code and its dtAlteracao, so only the
    ' element set of the version read above is used.
    strSql = strSql & " WHERE a.cdContaCorrenteTCE = " & tmpContasContabil.FieldByName("cdContaCorrenteTCE").AsInteger
    strSql = strSql & "   And a.dtAlteracao = " & funSQLAjustaData(tmpContasContabil.FieldByName("dtAlteracao").AsDate)

    ' This query runs against the PA database pair, not the mvto or new database.
    If Not SULibrary.supCreateRecordset(strSql, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstBuscaContaCorrente) Then
      Exit Function
    End If

    If Not rstBuscaContaCorrente.EOF Then
      tmpElementoComum.LoadFromRecordset(rstBuscaContaCorrente, False)
    End If

    rstBuscaContaCorrente.Close()

    'sem elemento conta corrente no mvto está agrupando somente por conta contabil
    'decidi deixar isso para não perder o vinculo e ficar sem mvto de troca contrapartida
    'e não fazer uma lib neste modulo somente para buscar o reduzido
    dsCamposAgrupar = "a.cdUnidadeGestora, a.cdContaContabil, a.cdContaCorrenteTCE"

    ' Each type of movement is summed separately. For example, rows D 100 and C 30 give vlDebitos
    ' 100, vlCreditos 30 and vlSaldo -70 (debits negated plus credits); coalesce turns an empty
    ' group into 0.
    dsCamposSoma = "coalesce(SUM(Case When a.idTipoValor = " & funSQLAjustaString("D") & " Then a.vlMovimento Else 0 End),0) As vlDebitos"
    dsCamposSoma = dsCamposSoma & ", coalesce(SUM(Case When a.idTipoValor = " & funSQLAjustaString("C") & " Then a.vlMovimento Else 0 End),0) As vlCreditos"
    dsCamposSoma = dsCamposSoma & ", coalesce(SUM(Case When a.idTipoValor = " & funSQLAjustaString("D") & " Then a.vlMovimento * -1 Else a.vlMovimento End),0) As vlSaldo"

    ' The same three sums are taken over vlVencimento, so each grouped row carries due-value
    ' totals that the detail inserts copy into vlVencimento.
    dsCamposSoma = dsCamposSoma & ", coalesce(SUM(Case When a.idTipoValor = " & funSQLAjustaString("D") & " Then a.vlVencimento Else 0 End),0) As vlDebitosVencimentos"
    dsCamposSoma = dsCamposSoma & ", coalesce(SUM(Case When a.idTipoValor = " & funSQLAjustaString("C") & " Then a.vlVencimento Else 0 End),0) As vlCreditosVencimentos"
    dsCamposSoma = dsCamposSoma & ", coalesce(SUM(Case When a.idTipoValor = " & funSQLAjustaString("D") & " Then a.vlVencimento * -1 Else a.vlVencimento End),0) As vlSaldoVencimentos"

    dsCamposElementoComum = ""
    dsValoresElementoComum = ""

    ' Builds a comma-separated list of the element columns with prefix a. (for example
    ' "a.nrEmpenho, a.cdFonte"). The queries below join it with ", " and so expect at least one
    ' element field.
    Do While Not tmpElementoComum.EOF
      If VBLibrary.VB6Methods.Len6(dsCamposElementoComum) <> 0 Then
        dsCamposElementoComum = dsCamposElementoComum & ", "
        dsValoresElementoComum = dsValoresElementoComum & ", "
      End If
      ' The column names come from the dsCampoElementoComum data and are put straight into the SQL
      ' text.
      dsCamposElementoComum = dsCamposElementoComum & "a." & tmpElementoComum.FieldByName("dsCampoElementoComum").AsString
      ' The b. list is filled only for SC exercise 2014, where it becomes the outer SELECT and
      ' GROUP BY list of the re-mapping query; elsewhere it stays empty and unused.
      If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
        'INDEPENDENTEMENTE SE É ELEMENTO TIPO DESPESA/RECEITA ETC, ele sempre vai tentar replicar esses campos vindos do PPA na cláusula INTO
        dsValoresElementoComum = dsValoresElementoComum & "b." & tmpElementoComum.FieldByName("dsCampoElementoComum").AsString
      End If
      tmpElementoComum.MoveNext()
    Loop

    ' InStr with vbTextCompare is a case-insensitive substring test. When empenho number is
    ' grouped but its issue year is not, the year is added so that grouped rows stay distinct per
    ' year.
    If InStr(1, dsCamposElementoComum, "nrEmpenho", vbTextCompare) > 0 And InStr(1, dsCamposElementoComum, "dtAnoEmissao", vbTextCompare) = 0 Then
      dsCamposElementoComum = dsCamposElementoComum & ", a.dtAnoEmissao"
      If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
        dsValoresElementoComum = dsValoresElementoComum & ", b.dtAnoEmissao"
      End If
    End If

    'dsc/tcm ES - incluir id empenho tb.
    If glbUFPrefeitura = "SC" Or glbUFPrefeitura = "ES" Then
      ' For SC and ES, idEmpenho is also added to the grouping when nrEmpenho is present, with the
      ' same substring test against duplicating it.
      If InStr(1, dsCamposElementoComum, "nrEmpenho", vbTextCompare) > 0 And InStr(1, dsCamposElementoComum, "idEmpenho", vbTextCompare) = 0 Then
        dsCamposElementoComum = dsCamposElementoComum & ", a.idEmpenho"
        If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
          dsValoresElementoComum = dsValoresElementoComum & ", b.idEmpenho"
        End If
      End If
    End If

    ' Grouping key of the outer SC exercise-2014 query: unit and current account from the inner
    ' rows, with the account replaced by the new code from QNova.
    Dim dsCamposElementoComum_SC_2014 As String = ""

    If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
      'CASO O EXERCÍCIO ATUAL do MVTO (glbDtMovimento) FOR 2014 então O DE/PARA É IGUAL - COM CORREÇÃO DAS CONTAS 1.2.1.1.1.35.02.0.031 01'
      dsCamposElementoComum_SC_2014 = "b.cdUnidadeGestora, QNova.cdContaContabil, b.cdContaCorrenteTCE"
      ' The outer SELECT sums the inner groups again, so several old accounts that map to one new
      ' account fold into one row per unit, new account, current account and element values.
      strSql = "Select " & dsCamposElementoComum_SC_2014 & ", " & dsValoresElementoComum & ", "
      strSql = strSql & " SUM(vlDebitos) vlDebitos, SUM(vlCreditos) vlCreditos,"
      strSql = strSql & " SUM(vlSaldo) vlSaldo, SUM(vlDebitosVencimentos) vlDebitosVencimentos, "
      strSql = strSql & " SUM(vlCreditosVencimentos) vlCreditosVencimentos, SUM(vlSaldoVencimentos) vlSaldoVencimentos"
      strSql = strSql & " FROM ("
      strSql = strSql & " Select * FROM ("
      strSql = strSql & " Select " & dsCamposAgrupar & ", " & dsCamposElementoComum & ", " & dsCamposSoma
      strSql = strSql & "  FROM MovimentoCC_TCE a "
      strSql = strSql & "  LEFT JOIN UnidadeGestora g On g.cdUnidadeGestora = a.cdUnidadeGestora "

      ' For idTipoImplantacao 1 or 2, only the single old account that funBuscaContaDe returns for
      ' the screen's origin is read; other types read every old account that maps to the origin in
      ' 2014.
      If InLng(parDadosTela.FieldByName("idTipoImplantacao").AsInteger, "1,2") Then
        strSql = strSql & "  WHERE a.cdContaContabil = " & funBuscaContaDe(parDadosTela.FieldByName("cdContaContabilOrigem").AsInteger)
      Else
        strSql = strSql & "  WHERE a.cdContaContabil In (Select cdContaDe FROM " & glbPrefixoPPA & "PPA.dbo.PPADeParaContaContabil RC "
        strSql = strSql & "                                               WHERE dtExercicio = 2014 And RC.cdContaPara = " & parContaContabilOrigem & ")"
      End If

      strSql = strSql & "    And a.cdUnidadeGestora = " & funSQLAjustaNumerico(parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger)
      ' The inner GROUP BY must list the same columns as its SELECT before the sums, that is
      ' dsCamposAgrupar followed by dsCamposElementoComum.
      strSql = strSql & " GROUP BY " & dsCamposAgrupar & ", " & dsCamposElementoComum
      strSql = strSql & ") a "
      ' Groups whose credits minus debits is zero are dropped before re-mapping, so they produce
      ' no posting and no detail row.
      strSql = strSql & " WHERE a.vlSaldo <> 0) b "
      ' The INNER JOINs drop any old account that has no 2014 de-para row, or whose target is
      ' missing from the next-year chart.
      strSql = strSql & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPADeParaContaContabil RC "
      strSql = strSql & "   On dtExercicio = 2014 And RC.cdContaDe = b.cdContaContabil "
      ' The database name is built from the movement year plus one: if glbDtMovimento falls in
      ' year N, the view is read from glbPrefixoSqlNovo & "CPE" & (N + 1).
      strSql = strSql & " INNER JOIN " & glbPrefixoSqlNovo & "CPE" & (Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) + 1) & ".dbo.DATAVIEW_CONTA_CONTABIL QNova "
      strSql = strSql & "   On QNova.cdContaContabil = RC.cdContaPara"
      ' The outer GROUP BY must match the outer SELECT, so the b. element list built above has to
      ' line up with the a. list one to one.
      strSql = strSql & " GROUP BY " & dsCamposElementoComum_SC_2014 & ", " & dsValoresElementoComum
    Else
      ' In the general case a single grouped level is enough: one row per unit, account, current
      ' account and element values, keeping only nonzero balances.
      strSql = "Select * FROM ("
      strSql = strSql & " Select " & dsCamposAgrupar & ", " & dsCamposElementoComum & ", " & dsCamposSoma
      strSql = strSql & "  FROM MovimentoCC_TCE a "
      strSql = strSql & "  LEFT JOIN UnidadeGestora g On g.cdUnidadeGestora = a.cdUnidadeGestora "

      ' Only the first character of each level code is tested; an empty or non-numeric code makes
      ' CShort raise an error, which goes to SaidaErro.
      If InInt(CShort(Left(parDadosTela.FieldByName("cdNivelContaDebito").AsString, 1)), "1,2") OrElse _
         InInt(CShort(Left(parDadosTela.FieldByName("cdNivelContaCredito").AsString, 1)), "1,2") Then
        strSql = strSql & "  WHERE a.cdContaContabil = " & parDadosTela.FieldByName("cdContaContabilOrigem").AsInteger
      Else
        'New. Busco as contas 'de's da despesa para as contas 'para's pois como eh implantacao de saldo definitivo, o MOVIMENTOCC_TCE so trata com as ultimas contas 'de'.
        strSql = strSql & "  WHERE a.cdContaContabil In "
        ' Reads the movement under every "de" account that maps to the origin in the current
        ' exercise, because MovimentoCC_TCE holds only the latest "de" codes.
        strSql = strSql & "    (Select dp1.cdcontade"
        strSql = strSql & "       FROM " & glbPrefixoPPA & "PPA.dbo.ppadeparacontacontabil dp1"
        strSql = strSql & "      WHERE dp1.cdcontapara = " & parContaContabilOrigem
        strSql = strSql & "        And dp1.dtexercicio = " & glbExercicio
        ' UNION ALL adds the origin itself when no de-para row has it as "de" with a nonzero
        ' "para". For example, origin 500 with only the row 400→500 reads accounts 400 and 500; a
        ' row 500→700 would leave only 400.
        strSql = strSql & "      UNION ALL"
        strSql = strSql & "     Select " & parContaContabilOrigem & " As cdcontade"
        strSql = strSql & "      WHERE Not EXISTS (Select 1"
        strSql = strSql & "                          FROM " & glbPrefixoPPA & "PPA.dbo.ppadeparacontacontabil dp1"
        strSql = strSql & "                         WHERE dp1.cdcontade = " & parContaContabilOrigem
        strSql = strSql & "                           And dp1.cdcontapara <> 0"
        strSql = strSql & "                           And dp1.dtexercicio = " & glbExercicio & "))"
      End If

      ' Limits the movement to the unit being implanted, taken from the gear container.
      strSql = strSql & "    And a.cdUnidadeGestora = " & funSQLAjustaNumerico(parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger)

      ' Only the values F and P filter by superávit type; any other value, including empty, reads
      ' movement of every type.
      If parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "F" OrElse _
      parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
        strSql = strSql & " And a.idSuperavitFinanceiro = '" & parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString & "'"
      End If

      strSql = strSql & " GROUP BY " & dsCamposAgrupar & ", " & dsCamposElementoComum
      strSql = strSql & ") a "
      ' Unlike the SC branch, this one has no outer re-mapping: the grouped rows keep the account
      ' codes found in MovimentoCC_TCE.
      strSql = strSql & " WHERE a.vlSaldo <> 0"
    End If

    ' Both branches are run on the mvto database connection.
    If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstMovimentoCC) Then
      Exit Function
    End If

    Dim vlMovtoTmp As Decimal
    Dim vlCreditosVencimentos As Decimal
    Dim vlDebitosVencimentos As Decimal
    ' The current UG permission is captured here so that it can be put back after each
    ' rules-engine posting, on success and on failure.
    Dim intPermUGLCP As Short = glbPermissaoUG

    ' With no grouped rows nothing is posted, and the function goes straight to the close and
    ' returns True.
    If Not rstMovimentoCC.EOF Then
      tmpDadosDeParaContas.LoadFromRecordset(rstMovimentoCC, False)

      ' All grouped rows are loaded so that column totals can be taken. vlDebitosVencimentos and
      ' vlCreditosVencimentos receive the totals of vlDebitos and vlCreditos, and these are the
      ' amounts posted below.
      vlMovtoTmp = tmpDadosDeParaContas.FieldByName("vlSaldo").Sum
      vlDebitosVencimentos = tmpDadosDeParaContas.FieldByName("vlDebitos").Sum
      vlCreditosVencimentos = tmpDadosDeParaContas.FieldByName("vlCreditos").Sum

      'GERAR DEBITOS
      vlMovtoTmp = vlDebitosVencimentos * -1

      ' A debit posting is made only when some debit total exists. For example, rows with debits
      ' 100 and 50 give vlMovtoTmp -150 and vlMovimento 150.
      If vlMovtoTmp <> 0 Then
        rtnSequenciaTexto = ""
        ' The posted amount is always positive; the sign of vlMovtoTmp only chooses which gear
        ' account goes first.
        parDadosEngrenagem.FieldByName("vlMovimento").Value = Math.Abs(vlMovtoTmp)
        parDadosEngrenagem.FieldByName("cdContaContabil").Value = parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger
        parDadosEngrenagem.FieldByName("cdContaContabil2").Value = parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger

        'implantação parametrizada
        If blnDePara Then
          'SC: O IF SERÁ VÁLIDO APENAS PARA ANOS MIGRADOS PELO CPE = 2014'
          parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(If(vlMovtoTmp < 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger))
          ' vlMovtoTmp is negative in this phase whenever debits are positive, so the de-para of
          ' cdContaContabilDebito goes into cdContaContabil and that of cdContaContabilCredito
          ' into cdContaContabil2. A negative debit total would swap them.
          parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(If(vlMovtoTmp > 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger))
        Else
          ' With de-para turned off in the SC exercise-2014 case, a debit or credit level
          ' beginning with 5 or 6 swaps the pair, putting the credit account first.
          If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
            If InInt(CShort(Left(parDadosTela.FieldByName("cdNivelContaDebito").AsString, 1)), "5,6") OrElse _
             InInt(CShort(Left(parDadosTela.FieldByName("cdNivelContaCredito").AsString, 1)), "5,6") Then
              parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
              parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger)
            Else
              parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger)
              parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
            End If
          Else
            ' Outside that case both accounts are still translated through funBuscaDeParaContabil
            ' in debit-then-credit order.
            parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger)
            parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
          End If
        End If

        'new - gerar o lancamento contabil
        If parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno) Then
          'restaurar a permissao ug lcp
          glbPermissaoUG = intPermUGLCP

          ' After posting, the raw account codes are put back using the same sign rule, so the
          ' later lookups and the funBuscaDeParaContabil calls on the detail rows start from the
          ' untranslated codes.
          If blnDePara Then
            'SC: O IF SERÁ VÁLIDO APENAS PARA ANOS MIGRADOS PELO CPE = 2014'
            parDadosEngrenagem.FieldByName("cdContaContabil").Value = If(vlMovtoTmp < 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
            parDadosEngrenagem.FieldByName("cdContaContabil2").Value = If(vlMovtoTmp > 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
          End If

          'buscar o numero sequencia das contas contabeis (debito e credito)            
          If parRetorno.FindField("Sequencia") Then
            ' The engine returns its sequence numbers in a Sequencia field, joined here into text
            ' such as "101,102" or "101,102,103,104".
            rtnSequenciaTexto = parRetorno.FieldByName("Sequencia").Join(",")
          End If
          ' Elements 0 and 1 are read unconditionally, so the engine is expected to return at
          ' least two sequences; fewer raise an error that goes to SaidaErro.
          rtnSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(0)
          rtnSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(1)
          ' UBound above 2 means at least four values, that is two movement pairs; only then is
          ' the order checked and the extra current-account row prepared.
          If VBLibrary.VB6ArrayMethods.UBound6(VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary), 1) > 2 Then
            'VERIFICAR SE O LACAMENTO FOI EFETUADO NA ORDEM CORRETA - PARA NAO CONFUNDIR QUAL CC IRA CORRESPONDER A QUAL CONTA NO MVTOCC
            tmpSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(2)
            ' The check queries MOVIMENTO for the first sequence of each pair, excluding
            ' idTipoContaLCP 4, to learn which pair is the ordinary movement row.
            tmpSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(3)
            strSql = "select a.nrsequencia, a.cdContaContabil, coalesce(d.cdcontacorrentetce,0) as CCDebito, a.cdContrapartida, coalesce(c.cdcontacorrentetce,0) as CCCredito from MOVIMENTO a "
            strSql = strSql & " left join querycontacontabilccr d on d.cdcontacontabil = a.cdContaContabil"
            strSql = strSql & " left join querycontacontabilccr c on c.cdcontacontabil = a.cdContrapartida"
            ' The sequence numbers go into the SQL as plain numbers from the parsed text.
            strSql = strSql & " where a.nrSequencia in (" & rtnSequenciaDebito & "," & tmpSequenciaDebito & ")" & " and a.idTipoContaLCP <> 4"

            ' This lookup uses the new database, where the posting has just been written.
            If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, parDatabaseNovoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstContasContabeis) Then
              Exit Function
            End If
            If Not rstContasContabeis.EOF Then
              ' If the first row returned is not the pair-two sequence, the pairs are swapped. For
              ' example, with "101,102,103,104" the start is rtn 101/102 and tmp 103/104; a first
              ' row of 101 makes tmp 101/102 and rtn 103/104.
              If rstContasContabeis("nrSequencia").Value <> tmpSequenciaDebito Then
                tmpSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(0)
                tmpSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(1)
                rtnSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(2)
                rtnSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(3)
              End If
              ' The accounts and current-account codes of that returned MOVIMENTO row become the
              ' source for the extra detail row written under blnContaNaoExcluir.
              dscontadebito = rstContasContabeis("cdContaContabil").Value
              dscontacredito = rstContasContabeis("cdContrapartida").Value
              cdContaCorrenteTCEDebito = rstContasContabeis("CCDebito").Value
              cdContaCorrenteTCECredito = rstContasContabeis("CCCredito").Value
              ' The extra row is written only when at least one side of that MOVIMENTO row has a
              ' current account.
              blnContaNaoExcluir = (cdContaCorrenteTCEDebito > 0 OrElse cdContaCorrenteTCECredito > 0)
            End If
            ' Reused just below for the fonte/aplicação lookup, so it is closed here.
            rstContasContabeis.Close()
          End If

          ' Fonte and aplicação are looked up only when a linked current account differs from the
          ' origin's; otherwise cdFonteRecurso and cdAplicacao keep their earlier values, starting
          ' at 0.
          If blnContaNaoExcluir Then
            If tmpContasContabil.FieldByName("cdContaCorrenteTCE").AsInteger <> cdContaCorrenteTCEDebito AndAlso cdContaCorrenteTCEDebito > 0 OrElse _
               tmpContasContabil.FieldByName("cdContaCorrenteTCE").AsInteger <> cdContaCorrenteTCECredito AndAlso cdContaCorrenteTCECredito > 0 Then
              ' Zeroed first so that an account missing from DATAVIEW_CONTA_CONTABIL gives 0
              ' rather than the values of a previous phase.
              cdFonteRecurso = 0
              cdAplicacao = 0
              ' Read from the mvto database for the account now in cdContaContabil, which holds
              ' the raw code when blnDePara is True and the translated code otherwise.
              strSql = "SELECT c.cdFonteRecurso, c.cdAplicacao FROM DATAVIEW_CONTA_CONTABIL c "
              strSql = strSql & " WHERE c.cdContaContabil = " & parDadosEngrenagem.FieldByName("cdContaContabil").AsString
              If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstContasContabeis) Then
                Exit Function
              End If
              If Not rstContasContabeis.EOF Then
                cdFonteRecurso = rstContasContabeis("cdFonteRecurso").Value
                cdAplicacao = rstContasContabeis("cdAplicacao").Value
              End If
              rstContasContabeis.Close()
            End If
          End If

          ' Decides whether each side of the posting gets its own detail row. The SC exercise-2014
          ' case tests the codes as they stand; other cases translate them through
          ' funBuscaDeParaContabil first.
          If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
            existeContaCorrente = ContaContabilEhContaCorrenteSC2014(CInt(parDadosEngrenagem.FieldByName("cdContaContabil").AsString), parDatabaseNovoODBC)
            sqlTabelaansi1 = ContaContabilEhContaCorrenteSC2014(CInt(parDadosEngrenagem.FieldByName("cdContaContabil2").AsString), parDatabaseNovoODBC)
          Else
            existeContaCorrente = ContaContabilEhContaCorrenteSC2014(funBuscaDeParaContabil(CInt(parDadosEngrenagem.FieldByName("cdContaContabil").AsString)), parDatabaseNovoODBC)
            sqlTabelaansi1 = ContaContabilEhContaCorrenteSC2014(funBuscaDeParaContabil(CInt(parDadosEngrenagem.FieldByName("cdContaContabil2").AsString)), parDatabaseNovoODBC)
          End If

          ' The grouped recordset was already read to its end when the totals were taken, so it is
          ' rewound before each phase's loop.
          rstMovimentoCC.MoveFirst()
          Do While Not rstMovimentoCC.EOF
            ' Each grouped row adds one set of detail rows carrying that row's own debit total and
            ' due debits, so the detail rows add up to the posted amount.
            vlMovtoTmp = VBLibrary.VB6Methods.Abs6(rstMovimentoCC("vlDebitos").Value)
            vlDebitosVencimentos = VBLibrary.VB6Methods.Abs6(rstMovimentoCC("vlDebitosVencimentos").Value)

            ' Rows without debits are skipped in this phase; they are picked up by the credit
            ' phase when they have credits.
            If vlMovtoTmp > 0 Then

              If existeContaCorrente Then
                ' Released and rebuilt through AutoNew6 so that each insert starts from a fresh
                ' container instead of the previous row's fields.
                objContainer = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(objContainer)
                ' Each container is bound to MovimentoCC_TCE on the new database pair, with
                ' nrSequenciaCC_TCE as its key column.
                objContainer.InicializarDB("MovimentoCC_TCE", parDataBaseNovo, parDatabaseNovoODBC, enuPlataforma.SQLServer, CType(512, SULibrary.TipoParametro), CType(0, GARMETIX.Financeira.Dominio.enuBancoFinanceira))
                objContainer.CamposChave = "nrSequenciaCC_TCE"

                'carregar dados do registro de origem
                objContainer.Data.LoadRecordFromRecordset(rstMovimentoCC)
                ' Each detail row takes a new number from the numbering series for exercise
                ' glbExercicio + 1.
                objContainer.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = _
                  fugObterProximaNumeracao(CType(30, GARMETIX.Financeira.Dominio.enumProximaNumeracao), CShort(glbExercicio + 1), -1)
                ' The account-side detail row copies the grouped row's unit, current account and
                ' element values, and is linked to the debit movement of this posting.
                objContainer.Data.FieldByName("nrSequencia").AsInteger = rtnSequenciaDebito
                ' cdContaContabil is replaced by the translated code of the posting's first
                ' account, so the detail row points at the account actually posted.
                objContainer.Data.FieldByName("cdContaContabil").AsString = CStr(funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger))

                ' Always D here, for every case; only the contra-side row below varies its type by
                ' case.
                objContainer.Data.FieldByName("idTipoValor").AsString = "D"
                objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = 460
                objContainer.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                objContainer.Data.FieldByName("vlMovimento").Value = vlMovtoTmp
                objContainer.Data.FieldByName("vlVencimento").Value = vlDebitosVencimentos

                objContainer.Data.FieldByName("idStatus").Value = 0
                objContainer.Data.FieldByName("dsStatus").Value = ""

                objContainer.Data.FieldByName("cdUsuario").Value = SULibrary.glbCdUsuario
                objContainer.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                ' dtAlteracao is taken from the origin's current-account version, keeping the new
                ' detail in step with the element set used for grouping.
                objContainer.Data.FieldByName("dtAlteracao").Value = CDate(tmpContasContabil.FieldByName("dtAlteracao").AsDate)
                objContainer.Data.FieldByName("idBcteFinanceiro").Value = "N"

                objContainer.Data.FieldByName("idSuperavitFinanceiro").AsString = CStr(parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)

                ' The aplicação code is converted only when the copied row has a nonzero one; the
                ' conversion uses the year of the posting date.
                If objContainer.Data.FieldExists("cdAplicacao") Then
                  If objContainer.Data.FieldByName("cdAplicacao").AsInteger <> 0 Then
                    objContainer.Data.FieldByName("cdAplicacao").AsInteger = _
                      fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(objContainer.Data.FieldByName("cdAplicacao").AsInteger), _
                                              CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                  End If
                End If

                ' A failed insert jumps to SaidaErro; rows already inserted and the posting
                ' already made stay as they are.
                If Not objContainer.Executar() Then
                  GoTo SaidaErro
                End If
              End If

              ' The contra-side row links to the credit movement of the posting and to the
              ' translated second account.
              If sqlTabelaansi1 Then
                objContainer = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(objContainer)
                objContainer.InicializarDB("MovimentoCC_TCE", parDataBaseNovo, parDatabaseNovoODBC, enuPlataforma.SQLServer, CType(512, SULibrary.TipoParametro), CType(0, GARMETIX.Financeira.Dominio.enuBancoFinanceira))
                objContainer.CamposChave = "nrSequenciaCC_TCE"

                'carregar dados do registro de origem
                objContainer.Data.LoadRecordFromRecordset(rstMovimentoCC)
                objContainer.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = _
                  fugObterProximaNumeracao(CType(30, GARMETIX.Financeira.Dominio.enumProximaNumeracao), CShort(glbExercicio + 1), -1)
                objContainer.Data.FieldByName("nrSequencia").AsInteger = rtnSequenciaCredito
                objContainer.Data.FieldByName("cdContaContabil").AsString = CStr(funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger))

                ' In the SC exercise-2014 case the contra-side row is written as C with 461;
                ' otherwise it is D with 460, the same as the account side.
                If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
                  objContainer.Data.FieldByName("idTipoValor").AsString = "C"
                  objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = 461
                Else
                  objContainer.Data.FieldByName("idTipoValor").AsString = "D"
                  objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = 460
                End If

                objContainer.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                objContainer.Data.FieldByName("vlMovimento").Value = vlMovtoTmp
                objContainer.Data.FieldByName("vlVencimento").Value = vlDebitosVencimentos

                objContainer.Data.FieldByName("idStatus").Value = 0
                objContainer.Data.FieldByName("dsStatus").Value = ""

                objContainer.Data.FieldByName("cdUsuario").Value = SULibrary.glbCdUsuario
                objContainer.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                objContainer.Data.FieldByName("dtAlteracao").Value = CDate(tmpContasContabil.FieldByName("dtAlteracao").AsDate)
                objContainer.Data.FieldByName("idBcteFinanceiro").Value = "N"

                objContainer.Data.FieldByName("idSuperavitFinanceiro").AsString = CStr(parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)

                If objContainer.Data.FieldExists("cdAplicacao") Then
                  If objContainer.Data.FieldByName("cdAplicacao").AsInteger <> 0 Then
                    objContainer.Data.FieldByName("cdAplicacao").AsInteger = _
                      fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(objContainer.Data.FieldByName("cdAplicacao").AsInteger), _
                                              CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                  End If
                End If

                If Not objContainer.Executar() Then
                  GoTo SaidaErro
                End If
              End If

              ' This extra row is built from scratch rather than copied, and takes its current
              ' account, account and sequence from the MOVIMENTO row found by the order check.
              If blnContaNaoExcluir Then

                objContainer = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(objContainer)
                objContainer.InicializarDB("MovimentoCC_TCE", parDataBaseNovo, parDatabaseNovoODBC, enuPlataforma.SQLServer, CType(512, SULibrary.TipoParametro), CType(0, GARMETIX.Financeira.Dominio.enuBancoFinanceira))
                objContainer.CamposChave = "nrSequenciaCC_TCE"

                objContainer.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = _
                  fugObterProximaNumeracao(CType(30, GARMETIX.Financeira.Dominio.enumProximaNumeracao), CShort(glbExercicio + 1), -1)

                objContainer.Data.FieldByName("cdUnidadeGestora").Value = parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger
                ' The debit side wins when both sides carry a current account; the same choice
                ' drives the sequence, account, type and code below.
                objContainer.Data.FieldByName("cdContaCorrenteTCE").Value = If((cdContaCorrenteTCEDebito > 0), cdContaCorrenteTCEDebito, cdContaCorrenteTCECredito)
                objContainer.Data.FieldByName("nrSequencia").AsInteger = If((cdContaCorrenteTCEDebito > 0), tmpSequenciaDebito, tmpSequenciaCredito)
                objContainer.Data.FieldByName("cdContaContabil").AsString = CStr(If((cdContaCorrenteTCEDebito > 0), dscontadebito, dscontacredito))
                ' In this phase the type follows the chosen side: D with 460 for the debit side, C
                ' with 461 for the credit side.
                objContainer.Data.FieldByName("idTipoValor").AsString = If((cdContaCorrenteTCEDebito > 0), "D", "C")
                objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = If((cdContaCorrenteTCEDebito > 0), 460, 461)
                objContainer.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                objContainer.Data.FieldByName("vlMovimento").Value = vlMovtoTmp
                objContainer.Data.FieldByName("vlVencimento").Value = vlDebitosVencimentos
                ' These are the values from the fonte/aplicação lookup, or the earlier values when
                ' that lookup was skipped.
                objContainer.Data.FieldByName("cdFonteRecurso").Value = cdFonteRecurso
                ' Unlike the copied rows, the aplicação conversion here runs even when cdAplicacao
                ' is 0.
                objContainer.Data.FieldByName("cdAplicacao").Value = fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(cdAplicacao), CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                objContainer.Data.FieldByName("idStatus").Value = 0
                objContainer.Data.FieldByName("dsStatus").Value = ""

                objContainer.Data.FieldByName("cdUsuario").Value = SULibrary.glbCdUsuario
                objContainer.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                objContainer.Data.FieldByName("dtAlteracao").Value = CDate(tmpContasContabil.FieldByName("dtAlteracao").AsDate)
                objContainer.Data.FieldByName("idBcteFinanceiro").Value = "N"

                objContainer.Data.FieldByName("idSuperavitFinanceiro").AsString = CStr(parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)

                If Not objContainer.Executar() Then
                  GoTo SaidaErro
                End If
              End If
            End If

            ' Moves to the next grouped row; every row gets the same three insert decisions, since
            ' the flags are set once per phase.
            rstMovimentoCC.MoveNext()
          Loop
        Else
          'restaurar a permissao ug lcp
          glbPermissaoUG = intPermUGLCP

          ' A failed debit posting closes the recordset and returns False without a message and
          ' without trying the credit phase.
          rstMovimentoCC.Close()
          Exit Function
        End If
      End If

      'GERAR SALDO CREDOR
      vlMovtoTmp = vlCreditosVencimentos

      ' The credit phase repeats the debit flow using the credit total. For example, credits of 30
      ' give vlMovtoTmp 30 and vlMovimento 30.
      If vlMovtoTmp <> 0 Then

        ' Cleared so that, if the engine returns no Sequencia field, the debit phase's text is not
        ' reused.
        rtnSequenciaTexto = ""
        'novo valor
        parDadosEngrenagem.FieldByName("vlMovimento").Value = Math.Abs(vlMovtoTmp)
        ' The credit account goes first here, the mirror of the debit phase.
        parDadosEngrenagem.FieldByName("cdContaContabil").Value = parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger
        parDadosEngrenagem.FieldByName("cdContaContabil2").Value = parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger

        'implantação parametrizada
        If blnDePara Then
          'SC: O IF SERÁ VÁLIDO APENAS PARA ANOS MIGRADOS PELO CPE = 2014'
          parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(If(vlMovtoTmp < 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger))
          ' vlMovtoTmp is positive when credits are positive, so the credit account goes into
          ' cdContaContabil and the debit account into cdContaContabil2.
          parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(If(vlMovtoTmp > 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger))
        Else
          ' With de-para turned off in the SC exercise-2014 case, levels beginning with 5 or 6 put
          ' the debit account first here, again the reverse of the other levels.
          If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
            If InInt(CShort(Left(parDadosTela.FieldByName("cdNivelContaDebito").AsString, 1)), "5,6") OrElse _
             InInt(CShort(Left(parDadosTela.FieldByName("cdNivelContaCredito").AsString, 1)), "5,6") Then
              parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger)
              parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
            Else
              parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger)
              parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
            End If
          Else
            ' Outside that case the credit account goes first, both translated.
            parDadosEngrenagem.FieldByName("cdContaContabil2").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger)
            parDadosEngrenagem.FieldByName("cdContaContabil").Value = funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
          End If
        End If

        'new - gerar o lancamento contabil
        parRetorno.DeleteAll()
        ' The debit phase's results are cleared so that the Sequencia read after this posting
        ' belongs only to the credit entry.
        parRetorno.DeleteFields()
        ' Posts the credit entry; what follows mirrors the debit phase step for step.
        If parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno) Then
          'restaurar a permissao ug lcp
          glbPermissaoUG = intPermUGLCP

          ' The raw codes are put back with the same sign rule, before the sequence check and the
          ' lookups.
          If blnDePara Then
            'SC: O IF SERÁ VÁLIDO APENAS PARA ANOS MIGRADOS PELO CPE = 2014'
            parDadosEngrenagem.FieldByName("cdContaContabil").Value = If(vlMovtoTmp < 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
            parDadosEngrenagem.FieldByName("cdContaContabil2").Value = If(vlMovtoTmp > 0, parDadosEngrenagem.FieldByName("cdContaContabilDebito").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabilCredito").AsInteger)
          End If

          'buscar o numero sequencia das contas contabeis (debito e credito)            
          If parRetorno.FindField("Sequencia") Then
            ' The same parsing rules as in the debit phase apply: at least two values, and four
            ' for the order check.
            rtnSequenciaTexto = parRetorno.FieldByName("Sequencia").Join(",")
          End If
          rtnSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(0)
          rtnSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(1)
          ' blnContaNaoExcluir and the two tmp sequences are updated only inside this check;
          ' otherwise they keep the debit phase's values.
          If VBLibrary.VB6ArrayMethods.UBound6(VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary), 1) > 2 Then
            'VERIFICAR SE O LACAMENTO FOI EFETUADO NA ORDEM CORRETA - PARA NAO CONFUNDIR QUAL CC IRA CORRESPONDER A QUAL CONTA NO MVTOCC
            tmpSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(2)
            tmpSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(3)
            strSql = "select a.nrsequencia, a.cdContaContabil, coalesce(d.cdcontacorrentetce,0) as CCDebito, a.cdContrapartida, coalesce(c.cdcontacorrentetce,0) as CCCredito from MOVIMENTO a "
            strSql = strSql & " left join querycontacontabilccr d on d.cdcontacontabil = a.cdContaContabil"
            strSql = strSql & " left join querycontacontabilccr c on c.cdcontacontabil = a.cdContrapartida"
            ' The query is the same as in the debit phase, now with this posting's sequence
            ' numbers.
            strSql = strSql & " where a.nrSequencia in (" & rtnSequenciaDebito & "," & tmpSequenciaDebito & ")" & " and a.idTipoContaLCP <> 4"

            If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, parDatabaseNovoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstContasContabeis) Then
              Exit Function
            End If
            If Not rstContasContabeis.EOF Then
              ' The same swap rule applies: the pair whose first sequence matches the first row
              ' returned becomes the tmp pair.
              If rstContasContabeis("nrSequencia").Value <> tmpSequenciaDebito Then
                tmpSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(0)
                tmpSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(1)
                rtnSequenciaDebito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(2)
                rtnSequenciaCredito = VBLibrary.VB6Methods.Split6(rtnSequenciaTexto, ",", -1, CompareMethod.Binary)(3)
              End If
              dscontadebito = rstContasContabeis("cdContaContabil").Value
              dscontacredito = rstContasContabeis("cdContrapartida").Value
              cdContaCorrenteTCEDebito = rstContasContabeis("CCDebito").Value
              cdContaCorrenteTCECredito = rstContasContabeis("CCCredito").Value
              ' Recomputed from the credit posting's MOVIMENTO row whenever the four-sequence
              ' check runs.
              blnContaNaoExcluir = (cdContaCorrenteTCEDebito > 0 OrElse cdContaCorrenteTCECredito > 0)
            End If
            rstContasContabeis.Close()
          End If

          ' As in the debit phase, fonte and aplicação are refreshed only when a linked current
          ' account differs from the origin's.
          If blnContaNaoExcluir Then
            If tmpContasContabil.FieldByName("cdContaCorrenteTCE").AsInteger <> cdContaCorrenteTCEDebito AndAlso cdContaCorrenteTCEDebito > 0 OrElse _
               tmpContasContabil.FieldByName("cdContaCorrenteTCE").AsInteger <> cdContaCorrenteTCECredito AndAlso cdContaCorrenteTCECredito > 0 Then
              cdFonteRecurso = 0
              cdAplicacao = 0
              ' Reads the aplicação of the account now in cdContaContabil, which in this phase is
              ' normally the credit-side account.
              strSql = "select c.cdFonteRecurso, c.cdAplicacao from DATAVIEW_CONTA_CONTABIL c "
              strSql = strSql & " where c.cdContaContabil = " & parDadosEngrenagem.FieldByName("cdContaContabil").AsString
              If Not SULibrary.supCreateRecordset(strSql, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpDynaset, 2, rstContasContabeis) Then
                Exit Function
              End If
              If Not rstContasContabeis.EOF Then
                cdFonteRecurso = rstContasContabeis("cdFonteRecurso").Value
                cdAplicacao = rstContasContabeis("cdAplicacao").Value
              End If
              rstContasContabeis.Close()
            End If
          End If

          ' The flags are recomputed for this posting's pair, which is usually in the reverse
          ' order from the debit phase.
          If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
            existeContaCorrente = ContaContabilEhContaCorrenteSC2014(CInt(parDadosEngrenagem.FieldByName("cdContaContabil").AsString), parDatabaseNovoODBC)
            sqlTabelaansi1 = ContaContabilEhContaCorrenteSC2014(CInt(parDadosEngrenagem.FieldByName("cdContaContabil2").AsString), parDatabaseNovoODBC)
          Else
            existeContaCorrente = ContaContabilEhContaCorrenteSC2014(funBuscaDeParaContabil(CInt(parDadosEngrenagem.FieldByName("cdContaContabil").AsString)), parDatabaseNovoODBC)
            sqlTabelaansi1 = ContaContabilEhContaCorrenteSC2014(funBuscaDeParaContabil(CInt(parDadosEngrenagem.FieldByName("cdContaContabil2").AsString)), parDatabaseNovoODBC)
          End If

          ' Rewinds again so that the credit loop sees every grouped row.
          rstMovimentoCC.MoveFirst()
          Do While Not rstMovimentoCC.EOF
            ' The credit totals of each grouped row feed this phase; the variable
            ' vlDebitosVencimentos now holds the row's due credits.
            vlMovtoTmp = VBLibrary.VB6Methods.Abs6(rstMovimentoCC("vlCreditos").Value)
            ' Rows whose credit total is zero are skipped by the test just below.
            vlDebitosVencimentos = VBLibrary.VB6Methods.Abs6(rstMovimentoCC("vlCreditosVencimentos").Value)

            If vlMovtoTmp > 0 Then

              ' The account-side row links to the first sequence of the credit posting.
              If existeContaCorrente Then
                objContainer = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(objContainer)
                objContainer.InicializarDB("MovimentoCC_TCE", parDataBaseNovo, parDatabaseNovoODBC, enuPlataforma.SQLServer, CType(512, SULibrary.TipoParametro), CType(0, GARMETIX.Financeira.Dominio.enuBancoFinanceira))
                objContainer.CamposChave = "nrSequenciaCC_TCE"

                'carregar dados do registro de origem
                objContainer.Data.LoadRecordFromRecordset(rstMovimentoCC)
                objContainer.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = _
                  fugObterProximaNumeracao(CType(30, GARMETIX.Financeira.Dominio.enumProximaNumeracao), CShort(glbExercicio + 1), -1)
                ' rtnSequenciaDebito here is the first sequence returned by the credit posting,
                ' not the debit posting.
                objContainer.Data.FieldByName("nrSequencia").AsInteger = rtnSequenciaDebito
                objContainer.Data.FieldByName("cdContaContabil").AsString = CStr(funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger))

                ' In the SC exercise-2014 case the account side is written as D with 460;
                ' otherwise as C with 461.
                If glbExercicio = 2014 And glbUFPrefeitura = "SC" Then
                  objContainer.Data.FieldByName("idTipoValor").AsString = "D"
                  objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = 460
                Else
                  objContainer.Data.FieldByName("idTipoValor").AsString = "C"
                  objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = 461
                End If

                objContainer.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                objContainer.Data.FieldByName("vlMovimento").Value = vlMovtoTmp
                objContainer.Data.FieldByName("vlVencimento").Value = vlDebitosVencimentos

                objContainer.Data.FieldByName("idStatus").Value = 0
                objContainer.Data.FieldByName("dsStatus").Value = ""

                objContainer.Data.FieldByName("cdUsuario").Value = SULibrary.glbCdUsuario
                objContainer.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                objContainer.Data.FieldByName("dtAlteracao").Value = CDate(tmpContasContabil.FieldByName("dtAlteracao").AsDate)
                objContainer.Data.FieldByName("idBcteFinanceiro").Value = "N"

                objContainer.Data.FieldByName("idSuperavitFinanceiro").AsString = CStr(parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)

                If objContainer.Data.FieldExists("cdAplicacao") Then
                  If objContainer.Data.FieldByName("cdAplicacao").AsInteger <> 0 Then
                    objContainer.Data.FieldByName("cdAplicacao").AsInteger = _
                      fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(objContainer.Data.FieldByName("cdAplicacao").AsInteger), _
                                              CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                  End If
                End If

                If Not objContainer.Executar() Then
                  GoTo SaidaErro
                End If
              End If

              If sqlTabelaansi1 Then
                objContainer = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(objContainer)
                objContainer.InicializarDB("MovimentoCC_TCE", parDataBaseNovo, parDatabaseNovoODBC, enuPlataforma.SQLServer, CType(512, SULibrary.TipoParametro), CType(0, GARMETIX.Financeira.Dominio.enuBancoFinanceira))
                objContainer.CamposChave = "nrSequenciaCC_TCE"

                'carregar dados do registro de origem
                objContainer.Data.LoadRecordFromRecordset(rstMovimentoCC)
                objContainer.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = _
                  fugObterProximaNumeracao(CType(30, GARMETIX.Financeira.Dominio.enumProximaNumeracao), CShort(glbExercicio + 1), -1)
                ' The contra-side row links to the second sequence of the credit posting.
                objContainer.Data.FieldByName("nrSequencia").AsInteger = rtnSequenciaCredito
                objContainer.Data.FieldByName("cdContaContabil").AsString = CStr(funBuscaDeParaContabil(parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger))

                ' The contra-side type is C with 461 in every case in this phase.
                objContainer.Data.FieldByName("idTipoValor").AsString = "C"
                objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = 461

                objContainer.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                objContainer.Data.FieldByName("vlMovimento").Value = vlMovtoTmp
                objContainer.Data.FieldByName("vlVencimento").Value = vlDebitosVencimentos

                objContainer.Data.FieldByName("idStatus").Value = 0
                objContainer.Data.FieldByName("dsStatus").Value = ""

                objContainer.Data.FieldByName("cdUsuario").Value = SULibrary.glbCdUsuario
                objContainer.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                objContainer.Data.FieldByName("dtAlteracao").Value = CDate(tmpContasContabil.FieldByName("dtAlteracao").AsDate)
                objContainer.Data.FieldByName("idBcteFinanceiro").Value = "N"

                objContainer.Data.FieldByName("idSuperavitFinanceiro").AsString = CStr(parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)

                If objContainer.Data.FieldExists("cdAplicacao") Then
                  If objContainer.Data.FieldByName("cdAplicacao").AsInteger <> 0 Then
                    objContainer.Data.FieldByName("cdAplicacao").AsInteger = _
                      fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(objContainer.Data.FieldByName("cdAplicacao").AsInteger), _
                                              CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                  End If
                End If

                If Not objContainer.Executar() Then
                  GoTo SaidaErro
                End If
              End If

              ' The extra row again comes from the MOVIMENTO row found by the credit posting's
              ' order check.
              If blnContaNaoExcluir Then
                objContainer = Nothing
                VBLibrary.VB6SpecialMethods.AutoNew6(objContainer)
                objContainer.InicializarDB("MovimentoCC_TCE", parDataBaseNovo, parDatabaseNovoODBC, enuPlataforma.SQLServer, CType(512, SULibrary.TipoParametro), CType(0, GARMETIX.Financeira.Dominio.enuBancoFinanceira))
                objContainer.CamposChave = "nrSequenciaCC_TCE"

                objContainer.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = _
                  fugObterProximaNumeracao(CType(30, GARMETIX.Financeira.Dominio.enumProximaNumeracao), CShort(glbExercicio + 1), -1)

                objContainer.Data.FieldByName("cdUnidadeGestora").Value = parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger
                objContainer.Data.FieldByName("cdContaCorrenteTCE").Value = If((cdContaCorrenteTCEDebito > 0), cdContaCorrenteTCEDebito, cdContaCorrenteTCECredito)
                objContainer.Data.FieldByName("nrSequencia").AsInteger = If((cdContaCorrenteTCEDebito > 0), tmpSequenciaDebito, tmpSequenciaCredito)
                objContainer.Data.FieldByName("cdContaContabil").AsString = CStr(If((cdContaCorrenteTCEDebito > 0), dscontadebito, dscontacredito))
                ' The types are reversed from the debit phase: C with 461 when the debit side
                ' carries the current account, D with 460 otherwise.
                objContainer.Data.FieldByName("idTipoValor").AsString = If((cdContaCorrenteTCEDebito > 0), "C", "D")
                objContainer.Data.FieldByName("cdTipoMovimento").AsInteger = If((cdContaCorrenteTCEDebito > 0), 461, 460)
                objContainer.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                objContainer.Data.FieldByName("vlMovimento").Value = vlMovtoTmp
                objContainer.Data.FieldByName("vlVencimento").Value = vlDebitosVencimentos
                objContainer.Data.FieldByName("cdFonteRecurso").Value = cdFonteRecurso
                objContainer.Data.FieldByName("cdAplicacao").Value = fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(cdAplicacao), CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                objContainer.Data.FieldByName("idStatus").Value = 0
                objContainer.Data.FieldByName("dsStatus").Value = ""

                objContainer.Data.FieldByName("cdUsuario").Value = SULibrary.glbCdUsuario
                objContainer.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                objContainer.Data.FieldByName("dtAlteracao").Value = CDate(tmpContasContabil.FieldByName("dtAlteracao").AsDate)
                objContainer.Data.FieldByName("idBcteFinanceiro").Value = "N"

                objContainer.Data.FieldByName("idSuperavitFinanceiro").AsString = CStr(parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)

                ' As above, a failed insert goes to SaidaErro and returns False.
                If Not objContainer.Executar() Then
                  GoTo SaidaErro
                End If
              End If
            End If

            ' Moves to the next grouped row of the credit loop.
            rstMovimentoCC.MoveNext()
          Loop
        Else
          'restaurar a permissao ug lcp
          glbPermissaoUG = intPermUGLCP

          ' A failed credit posting leaves the debit posting and its detail rows in place and
          ' returns False without a message.
          rstMovimentoCC.Close()
          Exit Function
        End If
      End If

    End If

    ' Reached after both phases, or directly when the grouped query returned no rows.
    rstMovimentoCC.Close()

    ' The class-level de-para copy is released before returning.
    glfDeParaContas = Nothing

    ' Return True skips the error block that follows.
    Return True

SaidaErro:
    ' The class-level de-para copy is released here too, so that an error does not leave it set.
    glfDeParaContas = Nothing
    ' The message shows the account pair that was in parDadosEngrenagem at the moment of failure;
    ' the function then ends with the False set at the start.
    supSMsgBox("Não foi possível executar o lançamento (" & parDadosEngrenagem.FieldByName("cdContaContabil").Value & ") D x (" & parDadosEngrenagem.FieldByName("cdContaContabil2").Value & ") C e os detalhamentos" & _
                            " do Conta Corrente. Processo Cancelado.", vbInformation)

  End Function
End Class
