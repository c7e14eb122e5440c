' Finds grouped MovimentoCC_TCE balances whose cdFonteRecurso or cdAplicacao differs from their
' empenho's, and posts entries that move each nonzero balance onto the empenho's codes.
' CarregaAjustePrestacaoConta runs the query and, when it returns rows, appends an entry to the
' shared glfContainer holding the result in its Consulta field. AjustaPrestacaoConta reads that
' Consulta field, so it depends on the loader having filled it, and processes the rows inside one
' transaction. For each row it writes a parent movement and two linked child movements, updates
' account balances and inserts a reversing pair of MovimentoCC_TCE rows; a failure rolls the whole
' batch back.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio


Partial Public Class clsAjusteMovtoCC

   ''' <summary>
   ''' Runs one aggregate query and publishes it as a new option row in glfContainer only if it
   ''' returns at least one row; with no rows or a failed load nothing is added.
   ''' </summary>
   Public Sub CarregaAjustePrestacaoConta()

      Dim lclContainer As New clsContainer

      ' Shows the hourglass cursor while the query runs; it is set back to 0 at the end.
      Screen6.MousePointer = 11

      ' The SQL is built in the shared glbSQL variable, so it is reset before concatenation.
      glbSQL = ""
      glbSQL = glbSQL & "SELECT MCC.cdUnidadeGestora, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdContaContabil, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdContaCorrenteTCE, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdFonteRecurso, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdAplicacao, " & vbNewLine
      glbSQL = glbSQL & "       MCC.idNaturezaDespesa, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdFuncao, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdSubfuncao, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdPrograma, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdAcao, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdOrgao, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdUnidadeOrcamentaria, " & vbNewLine
      glbSQL = glbSQL & "       MCC.cdUnidadeExecutora, " & vbNewLine
      glbSQL = glbSQL & "       M.dtAnoEmissao, " & vbNewLine
      glbSQL = glbSQL & "       M.nrEmpenho, " & vbNewLine
      glbSQL = glbSQL & "       E.cdFonteRecurso AS cdFonteRecursoEmp, " & vbNewLine
      glbSQL = glbSQL & "       E.cdAplicacao AS cdAplicacaoEmp, " & vbNewLine
      ' This subquery has no link to the outer row, so every result row carries the same
      ' dtAlteracao taken from QueryContaContabilCCR for conta corrente 27.
      glbSQL = glbSQL & "       (SELECT TOP 1 dtAlteracao " & vbNewLine
      glbSQL = glbSQL & "          FROM QueryContaContabilCCR " & vbNewLine
      glbSQL = glbSQL & "         WHERE cdContaCorrenteTCE = 27) AS dtAlteracao, " & vbNewLine
      ' vlSaldo nets the movements: rows with idTipoValor 'D' count negative and the rest
      ' positive, so debits of 100 and credits of 30 give -70.
      glbSQL = glbSQL & "       COALESCE(SUM(CASE WHEN MCC.idTipoValor = 'D' THEN " & vbNewLine
      glbSQL = glbSQL & "                           MCC.vlMovimento * -1 " & vbNewLine
      glbSQL = glbSQL & "                    ELSE MCC.vlMovimento " & vbNewLine
      glbSQL = glbSQL & "                    END), " & vbNewLine
      glbSQL = glbSQL & "                0) AS vlSaldo " & vbNewLine
      glbSQL = glbSQL & "  FROM MovimentoCC_TCE MCC " & vbNewLine
      glbSQL = glbSQL & "  JOIN MOVIMENTO M " & vbNewLine
      glbSQL = glbSQL & "    ON M.cdUnidadeGestora = MCC.cdUnidadeGestora " & vbNewLine
      glbSQL = glbSQL & "   AND M.nrSequencia = MCC.nrSequencia " & vbNewLine
      ' MPAI is the parent movement, found through M.nrSequenciaSistema; its type and
      ' idFatoContabil decide below which movements qualify.
      glbSQL = glbSQL & "  JOIN MOVIMENTO MPAI " & vbNewLine
      glbSQL = glbSQL & "    ON MPAI.cdUnidadeGestora = M.cdUnidadeGestora " & vbNewLine
      glbSQL = glbSQL & "   AND MPAI.nrSequencia = M.nrSequenciaSistema " & vbNewLine
      glbSQL = glbSQL & "  JOIN EMPENHO E " & vbNewLine
      glbSQL = glbSQL & "    ON E.cdUnidadeGestora = M.cdUnidadeGestora " & vbNewLine
      glbSQL = glbSQL & "   AND E.dtAnoEmissao = M.dtAnoEmissao " & vbNewLine
      glbSQL = glbSQL & "   AND E.nrEmpenho = M.nrEmpenho " & vbNewLine
      glbSQL = glbSQL & "  JOIN DATAVIEW_CONTA_CONTABIL C " & vbNewLine
      glbSQL = glbSQL & "    ON C.cdContaContabil = MCC.cdContaContabil " & vbNewLine
      glbSQL = glbSQL & " WHERE MCC.cdContaCorrenteTCE = 27 " & vbNewLine
      ' glfInUG is inserted as is, so it must already be a parenthesised list for the IN clause.
      glbSQL = glbSQL & "   AND MCC.cdUnidadeGestora IN " & glfInUG & vbNewLine
      ' The two level patterns for C.cdNivelContabil differ only at level 6, which may be 3 or 4.
      glbSQL = glbSQL & "   AND ((dbo.funRetornaNivel(C.cdNivelContabil, 1) = 6 " & vbNewLine
      glbSQL = glbSQL & "         AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 2 " & vbNewLine
      glbSQL = glbSQL & "         AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 2 " & vbNewLine
      glbSQL = glbSQL & "         AND dbo.funRetornaNivel(C.cdNivelContabil, 4) = 1 " & vbNewLine
      glbSQL = glbSQL & "         AND dbo.funRetornaNivel(C.cdNivelContabil, 5) = 3 " & vbNewLine
      glbSQL = glbSQL & "         AND dbo.funRetornaNivel(C.cdNivelContabil, 6) = 3) " & vbNewLine
      glbSQL = glbSQL & "         OR (dbo.funRetornaNivel(C.cdNivelContabil, 1) = 6 " & vbNewLine
      glbSQL = glbSQL & "             AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 2 " & vbNewLine
      glbSQL = glbSQL & "             AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 2 " & vbNewLine
      glbSQL = glbSQL & "             AND dbo.funRetornaNivel(C.cdNivelContabil, 4) = 1 " & vbNewLine
      glbSQL = glbSQL & "             AND dbo.funRetornaNivel(C.cdNivelContabil, 5) = 3 " & vbNewLine
      glbSQL = glbSQL & "             AND dbo.funRetornaNivel(C.cdNivelContabil, 6) = 4)) " & vbNewLine
      ' Only groups whose cdFonteRecurso or cdAplicacao differs from the empenho's are selected;
      ' these are the balances AjustaPrestacaoConta moves onto the empenho's values.
      glbSQL = glbSQL & "   AND ((MCC.cdFonteRecurso <> E.cdFonteRecurso) " & vbNewLine
      glbSQL = glbSQL & "         OR (MCC.cdAplicacao <> E.cdAplicacao)) " & vbNewLine
      glbSQL = glbSQL & "   AND (MPAI.cdTipoMovimento IN (824, 825, 826, 827, 828, 829, 862) " & vbNewLine
      glbSQL = glbSQL & "         OR (MPAI.cdTipoMovimento = " & CStr(816) & vbNewLine
      glbSQL = glbSQL & "             AND MPAI.idFatoContabil = " & CStr(137) & ")) " & vbNewLine
      ' Grouping on every non-aggregated column makes each result row one combination of these
      ' codes per empenho, and HAVING then drops combinations that net to zero.
      glbSQL = glbSQL & " GROUP BY MCC.cdUnidadeGestora, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdContaContabil, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdContaCorrenteTCE, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdFonteRecurso, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdAplicacao, " & vbNewLine
      glbSQL = glbSQL & "          MCC.idNaturezaDespesa, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdFuncao, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdSubfuncao, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdPrograma, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdAcao, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdOrgao, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdUnidadeOrcamentaria, " & vbNewLine
      glbSQL = glbSQL & "          MCC.cdUnidadeExecutora, " & vbNewLine
      glbSQL = glbSQL & "          M.dtAnoEmissao, " & vbNewLine
      glbSQL = glbSQL & "          M.nrEmpenho, " & vbNewLine
      glbSQL = glbSQL & "          E.cdFonteRecurso, " & vbNewLine
      glbSQL = glbSQL & "          E.cdAplicacao " & vbNewLine
      glbSQL = glbSQL & "HAVING COALESCE(SUM(CASE WHEN MCC.idTipoValor = 'D' THEN " & vbNewLine
      glbSQL = glbSQL & "                           MCC.vlMovimento * -1 " & vbNewLine
      glbSQL = glbSQL & "                    ELSE MCC.vlMovimento " & vbNewLine
      glbSQL = glbSQL & "                    END), " & vbNewLine
      glbSQL = glbSQL & "                0) <> 0 " & vbNewLine
      glbSQL = glbSQL & " ORDER BY 1"

      If lclContainer.LoadFromSQL(glbSQL) Then

         If Not lclContainer.EOF Then

            ' Appends a new option row to the shared glfContainer with Opcao 9, a title, the
            ' routine name AjustaPrestacaoConta and, in Consulta, a new container loaded from the
            ' query result.
            glfContainer.Insert()

            glfContainer.FieldByName("Opcao").AsInteger = 9

            glfContainer.FieldByName("Titulo").AsString = "Prestação de Contas com Valor Devolvido"
            glfContainer.FieldByName("Executar").AsString = "AjustaPrestacaoConta"

            glfContainer.FieldByName("Consulta").AsObject = New clsContainer
            glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(lclContainer)

         End If
      End If

      lclContainer = Nothing

      Screen6.MousePointer = 0

   End Sub

   ''' <summary>
   ''' Posts the adjustment for every row stored in glfContainer's Consulta field, all inside one
   ''' transaction, so a failure on any row discards the rows already posted in this run.
   ''' </summary>
   Public Sub AjustaPrestacaoConta()

      Dim lclContainer As New clsContainer
      Dim lclMovimento As New clsMovimento
      Dim lclMovimentoCC_TCE As New clsContainerDB
      Dim lclErro As Boolean

      Dim lnSeq1 As Integer
      Dim lnSeq2 As Integer
      Dim lnSeq3 As Integer

      On Error GoTo TrataErro

      ' The MovimentoCC_TCE writer is set up once for inserts with a generated nrSequenciaCC_TCE
      ' key and reused for every row.
      Call lclMovimentoCC_TCE.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.enuBancoFinanceira_Mvto)
      lclMovimentoCC_TCE.CamposChave = "nrSequenciaCC_TCE"
      lclMovimentoCC_TCE.GeraId = True

      lclMovimentoCC_TCE.Servico = enumContainerDBServico.enuInsert

      ' The working container takes the Consulta fields, gains a DC column, then loads the rows,
      ' so DC exists before any row is read.
      Call lclContainer.LoadFieldsFromContainer(glfContainer.FieldByName("Consulta").AsObject)
      Call lclContainer.AddField("DC", enuContainerDataType.enuContainerString)
      Call lclContainer.LoadFromContainer(glfContainer.FieldByName("Consulta").AsObject)

      Call sugBeginTrans()

      Do While Not lclContainer.EOF

         ' DC marks the side that cancels the balance: vlSaldo 150 is a net credit under the
         ' query's sign rule and gives 'D', while -80 gives 'C'.
         lclContainer.FieldByName("DC").AsString = If(lclContainer.FieldByName("vlSaldo").AsCurrency > 0, "D", "C")

         With lclMovimento

            ' lclErro starts True for each row and becomes False only after the last insert
            ' succeeds, so any Executar or balance update returning False stops the loop.
            lclErro = True

            .DescricaoLog = DESCRICAO_ROTINA

            Call .InicializaContainer()

            '--- 1a operação: Ajuste Devolução de Valor
            .Data("cdUnidadeGestora").AsInteger = lclContainer.FieldByName("cdUnidadeGestora").AsInteger
            .Data("nrSequenciaSistema").AsInteger = 0 '-- Quando zero AutoIncremento
            ' Amounts are always positive; the direction is carried by DC and the movement types,
            ' so vlSaldo -80 is posted as 80.
            .Data("vlMovimento").AsCurrency = VB6Methods.Abs6(lclContainer.FieldByName("vlSaldo").AsCurrency)
            .Data("dtMovimento").AsDate = glfDtMovimento
            .Data("idBcteFinanceiro").AsString = "M"
            .Data("cdUsuario").AsInteger = glbCdUsuario
            .Data("cdTipoMovimento").AsInteger = 816
            .Data("cdHistoricoSistema").AsInteger = 816
            .Data("cdHistoricoPadrao").AsInteger = 816
            .Data("idFatoContabil").AsInteger = 137
            .Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(lclContainer.FieldByName("cdUnidadeGestora").AsInteger)
            .Data("dtAnoEmissao").AsInteger = lclContainer.FieldByName("dtAnoEmissao").AsInteger
            .Data("nrEmpenho").AsString = lclContainer.FieldByName("nrEmpenho").AsString

            ' The first Executar writes the parent movement with type 816 and idFatoContabil 137,
            ' the same pair the query accepts for MPAI.
            If .Executar() Then

               ' The nrSequencia read back here becomes the nrSequenciaSistema of both child
               ' movements, linking them to this parent.
               lnSeq1 = .Data("nrSequencia").AsInteger

               .Data("nrSequenciaSistema").AsInteger = lnSeq1
               ' nrSequencia is zeroed before each child Executar so the parent's number is not
               ' carried into the child.
               .Data("nrSequencia").AsInteger = 0

               '--- CRÉDITO CONTA DEVOLVIDA
               .Data("cdContaContabil").AsInteger = lclContainer.FieldByName("cdContaContabil").AsInteger
               .Data("cdContraPartida").AsInteger = lclContainer.FieldByName("cdContaContabil").AsInteger

               .Data("cdTipoMovimento").AsInteger = 464
               .Data("cdHistoricoSistema").AsInteger = 464
               .Data("cdHistoricoPadrao").AsInteger = 816

               If .Executar() Then

                  lnSeq2 = .Data("nrSequencia").AsInteger

                  ' Each child movement is followed by a balance update of cdContaContabil for the
                  ' same amount; the first argument is True after the 464 movement and False after
                  ' the 465 one.
                  If funAtualizaSaldoContaContabil(True, .Data("cdUnidadeGestora").AsInteger, .Data("cdContaContabil").AsInteger, .Data("vlMovimento").AsCurrency) Then

                     '--- DÉBITO CONTA BLOQUEADA
                     .Data("nrSequenciaSistema").AsInteger = lnSeq1
                     .Data("nrSequencia").AsInteger = 0
                     .Data("cdContaContabil").AsInteger = lclContainer.FieldByName("cdContaContabil").AsInteger
                     .Data("cdContraPartida").AsInteger = lclContainer.FieldByName("cdContaContabil").AsInteger

                     .Data("cdTipoMovimento").AsInteger = 465
                     .Data("cdHistoricoSistema").AsInteger = 465
                     .Data("cdHistoricoPadrao").AsInteger = 816

                     If .Executar() Then

                        lnSeq3 = .Data("nrSequencia").AsInteger

                        If funAtualizaSaldoContaContabil(False, .Data("cdUnidadeGestora").AsInteger, .Data("cdContaContabil").AsInteger, .Data("vlMovimento").AsCurrency) Then

                           '--- 2a operação: Devolução de Valores

                           .Data.Data.DeleteAll()

                           ' After the movement data is cleared, the current result row is copied
                           ' into the MovimentoCC_TCE record so its grouping codes become the new
                           ' rows' codes; the empenho fields are blanked right after.
                           Call lclMovimentoCC_TCE.Data.LoadRecordFromContainer(lclContainer)

                           lclMovimentoCC_TCE.Data.FieldByName("dtAnoEmissao").AsInteger = 0
                           lclMovimentoCC_TCE.Data.FieldByName("nrEmpenho").AsString = ""
                           lclMovimentoCC_TCE("dtMovimento").AsDate = glfDtMovimento
                           lclMovimentoCC_TCE("vlMovimento").AsCurrency = VB6Methods.Abs6(lclContainer.FieldByName("vlSaldo").AsCurrency)
                           ' The first row cancels the balance on the original codes: for DC 'D'
                           ' it is a debit tied to lnSeq2 with type 464, for DC 'C' a credit tied
                           ' to lnSeq3 with type 465.
                           lclMovimentoCC_TCE("nrSequencia").AsInteger = If(lclContainer.FieldByName("DC").AsString = "D", lnSeq2, lnSeq3)
                           lclMovimentoCC_TCE("idTipoValor").AsString = lclContainer.FieldByName("DC").AsString
                           lclMovimentoCC_TCE("cdTipoMovimento").AsInteger = If(lclContainer.FieldByName("DC").AsString = "D", 464, 465)
                           lclMovimentoCC_TCE("idStatus").AsInteger = 0
                           lclMovimentoCC_TCE("dsStatus").AsString = ""
                           lclMovimentoCC_TCE("cdUsuario").AsInteger = glbCdUsuario
                           lclMovimentoCC_TCE("dtAtual").AsDate = fugRetornaDataCorrente()
                           lclMovimentoCC_TCE("idBcteFinanceiro").AsString = "M"

                           If lclMovimentoCC_TCE.Executar() Then

                              ' The second row takes the opposite side, sequence and type, plus
                              ' cdFonteRecursoEmp and cdAplicacaoEmp; with vlSaldo 150 this gives
                              ' D 150 on the original codes and C 150 on the empenho's, moving the
                              ' balance to the empenho's codes.
                              lclMovimentoCC_TCE("nrSequencia").AsInteger = If(lclContainer.FieldByName("DC").AsString = "C", lnSeq2, lnSeq3)
                              lclMovimentoCC_TCE("idTipoValor").AsString = If(lclContainer.FieldByName("DC").AsString = "C", "D", "C")
                              lclMovimentoCC_TCE("cdTipoMovimento").AsInteger = If(lclContainer.FieldByName("DC").AsString = "C", 464, 465)
                              lclMovimentoCC_TCE("cdFonteRecurso").AsInteger = lclContainer.FieldByName("cdFonteRecursoEmp").AsInteger
                              lclMovimentoCC_TCE("cdAplicacao").AsInteger = lclContainer.FieldByName("cdAplicacaoEmp").AsInteger

                              If lclMovimentoCC_TCE.Executar() Then

                                 lclErro = False
                              End If
                           End If
                        End If
                     End If
                  End If
               End If
            End If
         End With

         ' A failed row jumps straight to Finaliza, where the still-open transaction is rolled
         ' back.
         If lclErro Then GoTo Finaliza

         ' Prepares the writer for the next row so its values start from an empty record.
         Call lclMovimentoCC_TCE.Clear()

         lclContainer.MoveNext()

      Loop

      ' The commit is reached only when every row succeeded.
      Call sugCommitTrans()

      GoTo Finaliza

' Runtime errors land here: the transaction is rolled back if open and the error text is recorded
' with subAddErroAjuste before falling into Finaliza.
TrataErro:

      If glbInTransacao Then

         Call sugRollback()
      End If

      Call subAddErroAjuste(Err.Description)

' Reached after the commit, after the error handler and after a failed row; any transaction still
' open at this point is rolled back.
Finaliza:

      If glbInTransacao Then

         Call sugRollback()
      End If

      lclContainer = Nothing
      lclMovimento = Nothing
      lclMovimentoCC_TCE = Nothing

   End Sub

End Class
