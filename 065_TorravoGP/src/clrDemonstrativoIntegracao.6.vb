' Prints the accounting-integration statement in three passes over the work table named by
' LocNomeTabela. The first pass prints detail lines grouped by lotação with totals per level. The
' second prints a summary per verba, and the third a summary per ledger account. The lotação rows
' of the accounting organogram are loaded into snpControleQuebra and walked forward in step with
' the detail cursor snpWork, both ordered by cdLotacao, and Analisar_Quebra_De_Nivel is called
' whenever the break cursor moves. Amounts build up in locTabNiveis by level, in locCdVerbas by
' verba and in local sums for the account pass. Every line is composed with supMontaLinha and
' printed with supImprimeLinha between supInicializaRelatorio and supFinalizaRelatorio, with
' VerificaCabecalho called after most printed lines.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Diversos
Imports GP.Dominio

Partial Public Class clrDemonstrativoIntegracao
    Inherits SUControlador

#Region "Impressão de Relatório"
    ''' <summary>
    ''' The three passes must run in this order: locAux3 and locAux7 carry over from the detail pass
    ''' into the account pass, and locPrimeiraPagina stays True until the account pass starts.
    ''' </summary>
    Private Sub ImprimeRelatorio1()

  '****************************************************************
  Dim LocTipoTotalizacao As New VB6FixedString(2)
  Dim locVlDebito As Double
  Dim locVlCredito As Double
  ' Running debit and credit of the current account line in the account pass, printed and reset
  ' when the account key changes.
  Dim locVlDebitoW1 As Double
  Dim locVlCreditoW1 As Double
  Dim locVlDebitoGeral As Double
  Dim locVlCreditoGeral As Double
  ' Last lotação code seen in the detail pass, used to detect lotação changes and header triggers.
  Dim locAux2 As String = ""
  Dim locAux3 As String = ""
  Dim locSelec As Short
  Dim locI As Short
  Dim locAux7 As String = ""
  ' Verba summary table. Row 1 holds cdVerba, row 2 the accumulated value as text, row 3
  ' tpNatureza, row 4 DsVerba and row 5 inRetificacao. There is one column per distinct verba,
  ' natureza and retificação combination, and the highest column is always left empty as the next
  ' free slot.
  Dim locCdVerbas(,) As Object
  Dim locContSub As Short
  Dim locAux5 As String = ""
  Dim locAux4 As Short
  ' A Short holding True (-1), passed to every VerificaCabecalho call and set to False only before
  ' the account pass.
  Dim locPrimeiraPagina As Short = True
  Dim locSqlQuery As String
  '****************************************************************

  Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


      ' Break-control rows are every lotação of the accounting organogram, limited to levels up to
      ' the totalization level when one is set. They use the same cdLotacao order as the detail
      ' query so both cursors can only move forward together.
      locSqlQuery = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & LocCdOrganogramaContabil

      If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
         locSqlQuery = locSqlQuery & " AND Lotacao.nrNivel <= " & dadosSelecaoFuncionario.nrNivelTotalizacao
      End If

      locSqlQuery = locSqlQuery & " ORDER BY Lotacao.CdLotacao"

  If Not supCreateRecordset(locSqlQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dmOpenForwardOnly, glbPlataforma, snpControleQuebra) Then
      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
  End If

  ' With no lotação rows the break cursor could never be positioned, so the report is abandoned
  ' before it is initialized.
  If (snpControleQuebra.EOF = True) Then
      snpControleQuebra.Close()
      supSMsgBox("Não existe Lotação para classificação.", vbOKOnly + vbExclamation)
      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Exit Sub
  End If

      '***********************************************************************************
      LocTamanhoMascara = 0

      ' LocTamanhoMascara is the length of a lotação code at the totalization level and serves as
      ' the prefix length when matching detail rows to break rows. When it is 0, Left returns
      ' empty strings and every comparison matches.
      If dadosSelecaoFuncionario.nrNivelTotalizacao > 0 Then
          LocTamanhoMascara = Len6(Monta_Lotacao(LocCdOrganogramaContabil, dadosSelecaoFuncionario.nrNivelTotalizacao))
      End If

      LocMascara = ProcuraMascaraLotacao(LocCdOrganogramaContabil)

      '***********************************************************************************
      '   Tamanho da linha:                               132
      locLinha = String6(132, " ")

      '***********************************************************************************
      If Not supInicializaRelatorio(117, "<@ " & glbNomeEmpresa & "@>" & _
         "<@ Movimento: " & Me.mskdtDe.FormattedText & " - " & Me.mskdtAte.FormattedText & "@>" & _
         "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
         "<1/6>" & _
          If(LocTipoTotalizacao.Value = "N", "<SR>", ""), Nothing) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
      End If

      '***********************************************************************************
      ' o quadro  de resumo Geral por Lotacao fica sempre no inicio do relatório
      supImprimeLinha(Chr6(12S), "")

      supMontaLinha(locLinha, "Resumo por Lotação", 50, "D", 1)
      supImprimeLinha(locLinha, "")

      ' The header is composed by several supMontaLinha calls on the same locLinha before one
      ' supImprimeLinha, so the labels at columns 99, 101 and 118 and the calculation type at
      ' column 1 print on a single line.
      supMontaLinha(locLinha, "R", 1, "D", 99)
      supMontaLinha(locLinha, "Débito", 15, "D", 101)
      supMontaLinha(locLinha, "Crédito", 15, "D", 118)

      'MONTAR O TIPO DO CÁLCULO NO RESUMO GERAL
      supMontaLinha(locLinha, "Tipo de Cálculo: " & CType(cboTipoCalculo, ISUControl).Text, 50, "E", 1)

      'Imprime linha em Branco
      supImprimeLinha(locLinha, "")

      ' ---------------------------------------------------

      locSqlQuery = String.Format( _
          "SELECT * " & vbNewLine & _
          "                     FROM {0}", LocNomeTabela)

      ' The query is filtered only for an inclusive selection list (option "O" without the except
      ' flag) that has entries. Each non-empty entry adds an OR clause matching the first
      ' locTamanhoMascaraAux characters of cdLotacao, with single quotes doubled.
      If (dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O") And _
         (dadosSelecaoFuncionario.inSelecionaExceto = 0) Then
         If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
            locSqlQuery = locSqlQuery & " WHERE ("
            locSelec = 0
            For locI = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                If dadosSelecaoFuncionario.SelecaoLotacao(locI) <> "" Then
                   ' At level 1 with LocInTotalFilial set, the exact code formatted to three
                   ' digits is also accepted. For example, a selected "5" matches cdLotacao '005'
                   ' as well as passing the prefix test.
                   If (LocInTotalFilial And dadosSelecaoFuncionario.nrNivelTotalizacao = 1) Then
                     locSqlQuery = locSqlQuery & " cdLotacao ='" & Replace(Format6(dadosSelecaoFuncionario.SelecaoLotacao(locI), "000", 0, 0), "'", "''") & "' OR " & vbNewLine & _
                                                 "                                        SUBSTRING(cdLotacao, 1, " & locTamanhoMascaraAux & ") ='" & Replace(dadosSelecaoFuncionario.SelecaoLotacao(locI), "'", "''") & "' OR "
                   Else
                     locSqlQuery = locSqlQuery & " SUBSTRING(cdLotacao, 1, " & locTamanhoMascaraAux & ") ='" & Replace(dadosSelecaoFuncionario.SelecaoLotacao(locI), "'", "''") & "' OR "
                   End If
                   locSelec = -1
                End If
            Next
            ' If any clause was added, the list is closed with a clause for lotação '0', and OR
            ' cdVerba = 0 sits outside the parenthesis, so those rows are kept whatever the
            ' selection. Otherwise the last 7 characters, "WHERE (", are cut off and the query
            ' stays unfiltered.
            If locSelec Then
              locSqlQuery = locSqlQuery & " cdLotacao  = '0')" & vbNewLine & _
                            "                                 OR cdVerba = 0"
            Else
              locSqlQuery = Mid(locSqlQuery, 1, Len6(locSqlQuery) - 7)
            End If
         End If
      End If

      locSqlQuery = locSqlQuery & " ORDER BY cdLotacao, cdTipoClassificacao, cdVerba"

  If Not supCreateRecordset(locSqlQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dmOpenForwardOnly, glbPlataforma, snpWork) Then
     Exit Sub
  End If

      locVlDebitoGeral = 0
      locVlCreditoGeral = 0

      LocMascara = ProcuraMascaraLotacao(LocCdOrganogramaContabil)
      ' locTabNiveis gets one slot per level from 0 to the totalization level. Slot 0 is the
      ' "Geral" bucket for rows without a lotação, and its Valor pair, sums and counter start at
      ' zero.
      Redim6(locTabNiveis, 0, dadosSelecaoFuncionario.nrNivelTotalizacao)
      locTabNiveis(0).Nivel = 0
      locTabNiveis(0).cdLotacao = ""
      locTabNiveis(0).nome = "Geral"
      locTabNiveis(0).ValAnt = 0
      locTabNiveis(0).ValAtu = 0

      locTabNiveis(0).Valor(1) = 0
      locTabNiveis(0).Valor(2) = 0
      locTabNiveis(0).reglidos = 0

      locImprimeCabecalho = True
      locVlDebito = 0
      locVlCredito = 0

      ' Analisar_Quebra_De_Nivel is first called with the first break row's level before any
      ' detail is read, then again each time the break cursor advances.
      Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
      ' *********************************************
      ReDim locCdVerbas(5, 1)
      While Not snpWork.EOF

          If glbRelatorioCancelado = True Then Exit While

          ' Rows with lotação '0' or blank leave the break cursor where it is. Other rows advance
          ' it until its first LocTamanhoMascara characters equal the row's; with mask length 3,
          ' break row 001 covers detail rows 001002 and 001003. With no totalization level the
          ' cursor never advances.
          If Trim(snpWork("cdLotacao").Value) <> "0" And Trim(snpWork("cdLotacao").Value) <> "" Then
             While Not (Left(Trim(snpControleQuebra!cdLotacao.Value), LocTamanhoMascara) = Left(Trim(snpWork("cdLotacao").Value), LocTamanhoMascara) Or _
                    dadosSelecaoFuncionario.nrNivelTotalizacao = 0)
                 ' muda de lotacao
                 snpControleQuebra.MoveNext()
                 Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
             End While
          End If

          ' A new header is forced when coming back from a lotação '0' row or when moving to a
          ' longer lotação code than the previous one. Every lotação change also resets
          ' locVlDebito and locVlCredito.
          If Trim(locAux2) = "0" And Trim(snpWork("cdLotacao").Value) <> "0" Then
              locImprimeCabecalho = True
          End If

          If snpWork("cdLotacao").Value <> locAux2 And Trim(snpWork("cdLotacao").Value) <> "0" Then
              If Len6(locAux2) < Len6(snpWork("cdLotacao").Value) Then
                  locImprimeCabecalho = True
              End If
              locAux2 = snpWork("cdLotacao").Value
              locVlDebito = 0
              locVlCredito = 0
          End If

          ' LocSaltarPagina is honoured only when a page-break level is configured. It is cleared
          ' right after the form feed, so each request breaks the page once and forces a header.
          If (dadosSelecaoFuncionario.nrNivelSaltoPagina > 0) Then

              If (LocSaltarPagina) Then
                  supImprimeLinha(Chr6(12S), "")
                  LocSaltarPagina = False
                  locImprimeCabecalho = True
              End If
          End If

          Call VerificaCabecalho(locPrimeiraPagina)

          ' A new dsVariavel starts a group. The group prints the classification code (first two
          ' characters) with its description, then the variable text cut to 98 characters only if
          ' it differs from locAux7, then two blank lines.
          If locAux3 <> snpWork("dsVariavel").Value Then

              supImprimeLinha(locLinha, "")

              Call VerificaCabecalho(locPrimeiraPagina)

              supMontaLinha(locLinha, Mid(snpWork("CdTipoClassificacao").Value, 1, 2) & "-" & snpWork("dsTipoClassificacao").Value, 132, "E", 1)

              supImprimeLinha(locLinha, "")

              If locAux7 <> Mid(Trim(snpWork("dsVariavel").Value), 1, 98) Then
                  supMontaLinha(locLinha, Mid(Trim(snpWork("dsVariavel").Value), 1, 98), 98, "E", 1)
                  locAux7 = Mid(Trim(snpWork("dsVariavel").Value), 1, 98)
              End If

              supImprimeLinha(locLinha, "")

              Call VerificaCabecalho(locPrimeiraPagina)
              supImprimeLinha(locLinha, "")

              Call VerificaCabecalho(locPrimeiraPagina)

              locAux3 = snpWork("dsVariavel").Value
          End If

          '*********************************************************
          glbParametro = False
          ' A linear search looks for the column with the same cdVerba, tpNatureza and
          ' inRetificacao. A hit adds the amount, rounded by funFormataValor, to the stored text
          ' value and sets glbParametro so no column is inserted.
          For locContSub = 1 To UBound6(locCdVerbas, 2)
              If locCdVerbas(1, locContSub) = snpWork("cdVerba").Value And _
                 locCdVerbas(3, locContSub) = snpWork("tpNatureza").Value And _
                 locCdVerbas(5, locContSub) = snpWork("inRetificacao").Value Then
                 locCdVerbas(2, locContSub) = CStr(CDbl(locCdVerbas(2, locContSub)) + CDbl(funFormataValor(snpWork("vlLotacao").Value, 2)))
                 glbParametro = True
                 Exit For
              End If
          Next

          ' On a miss the loop ends with locContSub one past the old upper bound. The table then
          ' grows by one column, and the data goes into the old last, empty column, leaving a
          ' fresh empty one on top. For example, with bounds 1..2 and column 2 empty, the loop
          ' ends at 3, the table grows to 1..3 and column 2 is filled.
          If glbParametro = False Then
          '*********************************************************
              ReDim Preserve locCdVerbas(5, UBound6(locCdVerbas, 2) + 1)
              locCdVerbas(1, locContSub - 1) = snpWork("cdVerba").Value
              locCdVerbas(2, locContSub - 1) = CStr(snpWork("vlLotacao").Value)
              locCdVerbas(3, locContSub - 1) = CStr(snpWork("tpNatureza").Value)
              locCdVerbas(4, locContSub - 1) = CStr(snpWork("DsVerba").Value)
              locCdVerbas(5, locContSub - 1) = CStr(snpWork("inRetificacao").Value)
          End If

          ' locAux4 remembers the last verba printed, so the verba heading appears once per run of
          ' equal cdVerba values.
          If locAux4 <> snpWork("cdVerba").Value Then
              supMontaLinha(locLinha, Format6(snpWork("cdVerba").Value, "0000", 0, 0) & "-" & snpWork("DsVerba").Value, 132, "E", 1)
              supImprimeLinha(locLinha, "")
              Call VerificaCabecalho(locPrimeiraPagina)
              locAux4 = snpWork("cdVerba").Value
          End If

          ' The detail line shows the project code, or the word ZERO, followed by the account
          ' description cut to 88 characters in a 98-wide field, with the retificação flag at
          ' column 100.
          If (snpWork("cdProjeto").Value = 0) Then
              supMontaLinha(locLinha, "Proj.ZERO " & Mid(snpWork("dsConta").Value, 1, 88), 98, "E", 1)
          Else
              supMontaLinha(locLinha, "Proj." & Format6(snpWork("cdProjeto").Value, "0000", 0, 0) & " " & Mid(snpWork("dsConta").Value, 1, 88), 98, "E", 1)
          End If

          supMontaLinha(locLinha, snpWork("inRetificacao").Value, 1, "E", 100)


          ' Rows whose classification is listed in LocTipoObrigacao are printed and added to the
          ' current break level's Valor slots. Column 3 of the matching entry gives the debit slot
          ' and the next index the credit slot, so an entry with "3" sends debits to Valor(3) and
          ' credits to Valor(4). The loop does not stop at the first match, so every matching
          ' entry adds.
          glbParametro = False
          For LocContadorInt = 1 To UBound6(LocTipoObrigacao, 2)
              If Trim(snpWork("CdTipoClassificacao").Value) = Trim(LocTipoObrigacao(1, LocContadorInt)) Then
                 If snpWork("tpNatureza").Value = "D" Then
                    supMontaLinha(locLinha, funFormataValor(snpWork("vlLotacao").Value, 2), 15, "D", 101)
                    locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt))) = locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt))) + funFormataValor(snpWork("vlLotacao").Value, 2)
                 Else
                    supMontaLinha(locLinha, funFormataValor(snpWork("vlLotacao").Value, 2), 15, "D", 118)
                    locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1) = locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1) + funFormataValor(snpWork("vlLotacao").Value, 2)
                 End If
                 glbParametro = True
              End If
          Next LocContadorInt

          ' Other rows go to the running general totals and to the level buckets: debits into
          ' ValAnt, credits into ValAtu, plus one count in reglidos. Rows with lotação '0' or
          ' blank use level 0 instead of the break cursor's level.
          If glbParametro = False Then
              If snpWork("tpNatureza").Value = "D" Then
                  supMontaLinha(locLinha, funFormataValor(snpWork("vlLotacao").Value, 2), 15, "D", 101)
                  locVlDebitoGeral = locVlDebitoGeral + funFormataValor(snpWork("vlLotacao").Value, 2)
              Else
                  supMontaLinha(locLinha, funFormataValor(snpWork("vlLotacao").Value, 2), 15, "D", 118)
                  locVlCreditoGeral = locVlCreditoGeral + funFormataValor(snpWork("vlLotacao").Value, 2)
              End If
              If Trim(snpWork("cdLotacao").Value) <> "0" And Trim(snpWork("cdLotacao").Value) <> "" Then
                  If snpWork("tpNatureza").Value = "D" Then
                      locTabNiveis(snpControleQuebra!nrNivel.Value).ValAnt = locTabNiveis(snpControleQuebra!nrNivel.Value).ValAnt + funFormataValor(snpWork("vlLotacao").Value, 2)
                  Else
                      locTabNiveis(snpControleQuebra!nrNivel.Value).ValAtu = locTabNiveis(snpControleQuebra!nrNivel.Value).ValAtu + funFormataValor(snpWork("vlLotacao").Value, 2)
                  End If
                  locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos = locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos + 1
              Else
                  If snpWork("tpNatureza").Value = "D" Then
                      locTabNiveis(0).ValAnt = locTabNiveis(0).ValAnt + funFormataValor(snpWork("vlLotacao").Value, 2)
                  Else
                      locTabNiveis(0).ValAtu = locTabNiveis(0).ValAtu + funFormataValor(snpWork("vlLotacao").Value, 2)
                  End If
                  locTabNiveis(0).reglidos = locTabNiveis(0).reglidos + 1
              End If
          End If

          supImprimeLinha(locLinha, "")

          Call VerificaCabecalho(locPrimeiraPagina)

          snpWork.MoveNext()

      End While

      snpWork.Close()

      ' After the last detail row the pending breaks are processed for level 1 and then for level
      ' 0, in that order.
      Call Analisar_Quebra_De_Nivel(1)
      Call Analisar_Quebra_De_Nivel(0)

      supImprimeLinha(Chr6(12S), "")

      supMontaLinha(locLinha, "Resumo Geral por Verba", 50, "D", 1)
      supImprimeLinha(locLinha, "")

      supMontaLinha(locLinha, "R", 1, "D", 99)
      supMontaLinha(locLinha, "Débito", 15, "D", 101)
      supMontaLinha(locLinha, "Crédito", 15, "D", 118)

      'MONTAR O TIPO DO CÁLCULO NO RESUMO GERAL
      supMontaLinha(locLinha, "Tipo de Cálculo: " & CType(cboTipoCalculo, ISUControl).Text, 50, "E", 1)

      'Imprime linha em Branco
      supImprimeLinha(locLinha, "")


      ' Imprime Linha com os totais Gerais das verbas
      supImprimeLinha(locLinha, "")

      ' The verba summary recomputes its totals from locCdVerbas. The empty top column is not
      ' printed, and since it has no nature and no value it adds zero to the credit total.
      locVlDebitoGeral = 0
      locVlCreditoGeral = 0
      For locContSub = 1 To UBound6(locCdVerbas, 2)

          If locContSub > UBound6(locCdVerbas, 2) Then
              Exit For
          End If

          If CStr(locCdVerbas(1, locContSub)) <> "" Then
              supMontaLinha(locLinha, Format6(locCdVerbas(1, locContSub), "0000", 0, 0) & "-" & Mid(locCdVerbas(4, locContSub), 1, 30), 35, "E", 1)
              supMontaLinha(locLinha, locCdVerbas(5, locContSub), 1, "E", 100)
              ' The stored nature picks the column: "D" prints under Débito at 101, anything else
              ' under Crédito at 118.
              If CStr(locCdVerbas(3, locContSub)) = "D" Then
                  supMontaLinha(locLinha, funFormataValor(locCdVerbas(2, locContSub), 2), 15, "D", 101)
              Else
              supMontaLinha(locLinha, funFormataValor(locCdVerbas(2, locContSub), 2), 15, "D", 118)
              End If
              supImprimeLinha(locLinha, "")
          End If

          If CStr(locCdVerbas(3, locContSub)) = "D" Then
              locVlDebitoGeral = locVlDebitoGeral + funFormataValor(CDbl(locCdVerbas(2, locContSub)), 2)
          Else
              locVlCreditoGeral = locVlCreditoGeral + funFormataValor(CDbl(locCdVerbas(2, locContSub)), 2)
          End If

      Next locContSub

      supMontaLinha(locLinha, "", 132, "E", 1)
      supMontaLinha(locLinha, "TOTAL ", 132, "E", 1)
      ' Totals use width 16 from columns 100 and 117, so they end on the same columns as the
      ' 15-wide values at 101 and 118.
      supMontaLinha(locLinha, funFormataValor(locVlDebitoGeral, 2), 16, "D", 100)
      supMontaLinha(locLinha, funFormataValor(locVlCreditoGeral, 2), 16, "D", 117)
      supImprimeLinha(locLinha, "")

      ' ---------------------------------------------------
      locSqlQuery = String.Format( _
          "SELECT cdTipoClassificacao" & vbNewLine & _
          "                          ,dsTipoClassificacao" & vbNewLine & _
          "                          ,dsConta" & vbNewLine & _
          "                          ,dsVariavel" & vbNewLine & _
          "                          ,tpNatureza" & vbNewLine & _
          "                          ,inRetificacao" & vbNewLine & _
          "                          ,vlLotacao AS Total" & vbNewLine & _
          "                     FROM {0}", LocNomeTabela)

      ' This is the same lotação filter as the detail query, again with the cdVerba = 0 clause
      ' outside the parenthesis.
      If (dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O") And _
         (dadosSelecaoFuncionario.inSelecionaExceto = 0) Then
         If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
            locSqlQuery = locSqlQuery & " WHERE ("
            locSelec = 0
            For locI = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                If dadosSelecaoFuncionario.SelecaoLotacao(locI) <> "" Then
                     If (LocInTotalFilial And dadosSelecaoFuncionario.nrNivelTotalizacao = 1) Then
                         locSqlQuery = locSqlQuery & String.Format(" cdLotacao ='{0}' OR " & vbNewLine & _
                                                             "                                         SUBSTRING(cdLotacao, 1, {1}) ='{2}' OR ", Replace(Format6(dadosSelecaoFuncionario.SelecaoLotacao(locI), "000", 0, 0), "'", "''"), locTamanhoMascaraAux, Replace(dadosSelecaoFuncionario.SelecaoLotacao(locI), "'", "''"))
                     Else
                         locSqlQuery = locSqlQuery & " SUBSTRING(cdLotacao,1, " & locTamanhoMascaraAux & ") ='" & Replace(dadosSelecaoFuncionario.SelecaoLotacao(locI), "'", "''") & "' OR "
                     End If
                  locSelec = -1
                End If
            Next
            If locSelec Then
                locSqlQuery = locSqlQuery & " cdLotacao  = '0')"
                locSqlQuery = locSqlQuery & " OR cdVerba = 0"
            Else
              locSqlQuery = Mid(locSqlQuery, 1, Len6(locSqlQuery) - 7)
            End If
         End If
      End If

      ' Rows come grouped by classification and then by account. The change checks on locAux5
      ' (account plus retificação) and locAux3 (classification plus variable) rely on this order.
      locSqlQuery = locSqlQuery & " ORDER BY cdTipoClassificacao" & vbNewLine & _
                                  "                              ,dsTipoClassificacao" & vbNewLine & _
                                  "                              ,dsConta" & vbNewLine & _
                                  "                              ,dsVariavel" & vbNewLine & _
                                  "                              ,tpNatureza" & vbNewLine & _
                                  "                              ,inRetificacao "

  If Not supCreateRecordset(locSqlQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dmOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

      ' ---------------------------------------------------

      locVlDebitoGeral = 0
      locVlCreditoGeral = 0

      locVlDebito = 0
      locVlCredito = 0

      ' Imprime Titulo
      supImprimeLinha(Chr6(12S), "")
      supMontaLinha(locLinha, "Resumo por Conta Contábil", 50, "D", 1)
      supImprimeLinha(locLinha, "")

      supMontaLinha(locLinha, "R", 1, "D", 99)
      supMontaLinha(locLinha, "Débito", 15, "D", 101)
      supMontaLinha(locLinha, "Crédito", 15, "D", 118)

      'MONTAR O TIPO DO CÁLCULO NO RESUMO GERAL
      supMontaLinha(locLinha, "Tipo de Cálculo: " & CType(cboTipoCalculo, ISUControl).Text, 50, "E", 1)

      supImprimeLinha(locLinha, "")
      ' From here on VerificaCabecalho receives False.
      locPrimeiraPagina = False

      While Not (snpWork.EOF)

          If glbRelatorioCancelado = True Then Exit While
          ' When the account plus retificação key changes, the previous account is printed with
          ' its accumulated amounts, but only if either amount is non-zero. Its retificação flag
          ' is the last character of the stored key. On the first row both sums are still zero, so
          ' nothing is printed for the empty starting key.
          If locAux5 <> snpWork("dsConta").Value & snpWork("inRetificacao").Value Then
              supMontaLinha(locLinha, Mid(locAux5, 1, 98), 98, "E", 1)
              If locVlDebitoW1 <> 0 Or locVlCreditoW1 <> 0 Then
                  supMontaLinha(locLinha, Right(locAux5, 1), 1, "D", 100)
                  If locVlDebitoW1 <> 0 Then supMontaLinha(locLinha, funFormataValor(locVlDebitoW1, 2), 15, "D", 101)
                  If locVlCreditoW1 <> 0 Then supMontaLinha(locLinha, funFormataValor(locVlCreditoW1, 2), 15, "D", 118)
                  supImprimeLinha(locLinha, "")
                  Call VerificaCabecalho(locPrimeiraPagina)
              End If

              locAux5 = snpWork("dsConta").Value & snpWork("inRetificacao").Value
              locAux7 = snpWork("dsVariavel").Value
              locVlDebitoW1 = 0
              locVlCreditoW1 = 0
          End If

          ' This check runs after the account check so a group's last account line prints before
          ' the group's Sub-Total. Its key joins classification and variable text, unlike the
          ' dsVariavel-only value left in locAux3 by the detail pass.
          If locAux3 <> snpWork("CdTipoClassificacao").Value & snpWork("dsVariavel").Value Then
              ' Inside the loop a Sub-Total is printed only when a sum is positive. After the
              ' loop, any non-zero sum prints one.
              If locVlDebito > 0 Or locVlCredito > 0 Then
                  supMontaLinha(locLinha, "Sub-Total ", 132, "E", 1)
                  supMontaLinha(locLinha, funFormataValor(locVlDebito, 2), 16, "D", 100)
                  supMontaLinha(locLinha, funFormataValor(locVlCredito, 2), 16, "D", 117)
                  supImprimeLinha(locLinha, "")
                  Call VerificaCabecalho(locPrimeiraPagina)
                  locVlDebito = 0
                  locVlCredito = 0
              End If
              supImprimeLinha(locLinha, "")
              supMontaLinha(locLinha, Mid(snpWork("CdTipoClassificacao").Value, 1, 2) & "-" & snpWork("dsTipoClassificacao").Value, 132, "E", 1)
              supImprimeLinha(locLinha, "")
              Call VerificaCabecalho(locPrimeiraPagina)
              supMontaLinha(locLinha, Mid(Trim(snpWork("dsVariavel").Value), 1, 98), 98, "E", 1)
              supImprimeLinha(locLinha, "")
              Call VerificaCabecalho(locPrimeiraPagina)
              supImprimeLinha(locLinha, "")
              Call VerificaCabecalho(locPrimeiraPagina)
              locAux3 = snpWork("CdTipoClassificacao").Value & snpWork("dsVariavel").Value
          End If

          ' Each amount feeds three sums: the grand total, the group Sub-Total and the current
          ' account line.
          If snpWork("tpNatureza").Value = "D" Then
              locVlDebitoGeral = locVlDebitoGeral + funFormataValor(snpWork("Total").Value, 2)
              locVlDebito = locVlDebito + funFormataValor(snpWork("Total").Value, 2)
              locVlDebitoW1 = locVlDebitoW1 + funFormataValor(snpWork("Total").Value, 2)
          Else
              locVlCreditoGeral = locVlCreditoGeral + funFormataValor(snpWork("Total").Value, 2)
              locVlCredito = locVlCredito + funFormataValor(snpWork("Total").Value, 2)
              locVlCreditoW1 = locVlCreditoW1 + funFormataValor(snpWork("Total").Value, 2)
          End If
          snpWork.MoveNext()

      End While

      snpWork.Close()

      ' Prints the last group's Sub-Total once the cursor is exhausted.
      If locVlDebito <> 0 Or locVlCredito <> 0 Then
          supMontaLinha(locLinha, "Sub-Total ", 132, "E", 1)
          supMontaLinha(locLinha, funFormataValor(locVlDebito, 2), 16, "D", 100)
          supMontaLinha(locLinha, funFormataValor(locVlCredito, 2), 16, "D", 117)
          supImprimeLinha(locLinha, "")
          Call VerificaCabecalho(locPrimeiraPagina)
          locVlDebito = 0
          locVlCredito = 0
      End If

      ' The grand total is printed only when either sum is positive, so a run with all-zero or
      ' all-negative sums prints no final line.
      If locVlDebitoGeral > 0 Or locVlCreditoGeral > 0 Then
          supImprimeLinha(locLinha, "")
          Call VerificaCabecalho(locPrimeiraPagina)
          supMontaLinha(locLinha, "Total Geral das Contas", 132, "E", 1)
          supMontaLinha(locLinha, funFormataValor(locVlDebitoGeral, 2), 16, "D", 100)
          supMontaLinha(locLinha, funFormataValor(locVlCreditoGeral, 2), 16, "D", 117)
          supImprimeLinha(locLinha, "")
          Call VerificaCabecalho(locPrimeiraPagina)
      End If

    lblmsg.Caption = ""

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    ' Closes the report after lblmsg has been cleared.
    Call supFinalizaRelatorio(Nothing)
    ' **************************************************************************
  End Sub
#End Region
End Class
