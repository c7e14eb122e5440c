' Prints a report of payments made to external entities, first for those flagged as rural
' producers and then for all others, grouped by filial or by lotação. The routine builds two
' nearly identical SQL queries from the form's filters and opens them into snpRelatorio and
' snpBancos. It walks snpRelatorio against a control-break recordset (snpControleQuebra), printing
' page headers, group names, detail lines and per-entity subtotals, and then does the same for
' snpBancos. It finishes with filial and grand totals. Its running state (accumulators, LocCdMat,
' locLotacaoAnterior, glbSQL, locLinha) lives in fields declared outside this method and shared
' with the printing and break-analysis routines it calls.
Imports GP.Comum
Imports VB = Microsoft.VisualBasic
Imports SULIB = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports SUPRINT = SULibrary.modSUPRINT
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeEntidadeExterna
  Inherits SUControlador

  ''' <summary>
  ''' Any exception jumps straight to supTrataErro, so nothing after the failing step runs,
  ''' including the closing of recordsets at the end.
  ''' </summary>
  Private Sub subimprimemovimentoFilial_Produtor()
    ' Holds the payments of entities whose inProdutorRural is not -1, opened by the secondary
    ' query. They are printed only after every snpRelatorio row has been handled.
    Dim snpBancos As DAORecordset = Nothing
    ' Depth of the lotação hierarchy used for breaks. It is set to 1 below, and it sizes the
    ' compared lotação prefix, caps nrNivel in the control query and sizes locTabNiveis.
    Dim LocNivel As Short
    ' When -1, the next loop pass zeroes every accumulator tier. When 0, values carry over between
    ' rows.
    Dim locImprimeEntidade As Short
    Dim locVar_Xa As Short

    Try
      ' The hourglass stays until the cursor is reset after the report, or earlier if the report
      ' cannot be started.
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' Zero means no organograma was chosen. The principal one is written back into the shared
      ' selection so that both queries and the lotação control query filter on the same
      ' organograma.
      If dadosSelecaoFuncionario.cdOrganograma = 0 Then
        dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
      End If

      'Procura Mascara para verificar qual parte da lotação serão considerados diferente ... exemplo..... 1.01.01234567.99.99
      LocMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
      ' LocTamanhoMascara becomes the length of the level-1 lotação code, and later only that many
      ' leading characters of cdLotacao are compared. For example, if the level-1 code is 4
      ' characters long, every lotação sharing those first 4 characters falls in the same group.
      LocTamanhoMascara = 0
      LocNivel = 1
      If LocNivel > 0 Then
        LocTamanhoMascara = VB6Methods.Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocNivel))
      End If

      'select principal
      glbSQL = "Select distinct EntidadeExternaPagamento.*, EntidadeExterna.NmEntidade, Lotacao.cdLotacao from EntidadeExternaPagamento, EntidadeExterna, Lotacao "
      glbSQL = glbSQL & " where (EntidadeExternaPagamento.cdEntidade = EntidadeExterna.cdEntidade) "
      ' optCnpj selects tpInscricao 1, otherwise 2. The secondary query repeats the same choice so
      ' both halves of the report list the same kind of entity.
      If optCnpj.Value = True Then
        glbSQL = glbSQL & " and (EntidadeExterna.tpInscricao = 1)"
      Else
        glbSQL = glbSQL & " and (EntidadeExterna.tpInscricao = 2)"
      End If

      'Se foi digitado codigo da entidade ...
      If Val(CType(mskCdEntidade, ISUControl).Text) > 0 Then
        ' A typed entity code takes precedence over the list in glbSelecaoAutonomo2. In that case
        ' no date range is applied, because the dtPagamento filter sits only in the Else branch.
        glbSQL = glbSQL & " and (EntidadeExternaPagamento.cdEntidade = " & Val(CType(mskCdEntidade, ISUControl).Text) & ")"
      Else
        ' Builds an OR group of codes. For example, glbSelecaoAutonomo2 = {12, 30, 0} yields " and
        ' ( EntidadeExternaPagamento.cdEntidade = 12 or  EntidadeExternaPagamento.cdEntidade = 30
        ' ) ".
        For locContador = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
          ' Both halves of the Or test Val(...) = 0, so the list stops at its first empty or zero
          ' entry, whatever its index.
          If Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador = 1 Or Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador > 1 Then
            Exit For
          End If
          If locContador = 1 Then
            glbSQL = glbSQL & " and ("
          Else
            glbSQL = glbSQL & " or "
          End If
          glbSQL = glbSQL & " EntidadeExternaPagamento.cdEntidade = " & Val(glbSelecaoAutonomo2(locContador))
          ' locLinha holds the closing parenthesis appended after the loop, matching the " and ("
          ' opened on the first code.
          locLinha = " ) "
        Next
        glbSQL = glbSQL & locLinha

        ' Both bounds are reformatted to mm/dd/yyyy and wrapped in #...#, the date literal form
        ' used by Access/Jet SQL, so the day and month are not swapped.
        glbSQL = glbSQL & " and (dtPagamento Between #" & VB6Methods.Format6(CType(mskDtDe, ISUControl).Text, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(CType(mskdtAte, ISUControl).Text, "mm/dd/yyyy", 0, 0) & "#) "
      End If

      ' When the box is checked, only entities with inConsideraSEFIP = -1, the stored value of a
      ' True flag, are kept.
      If chkParticipaSefip.Value = 1 Then
        glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSEFIP = -1"
      End If

      ' This clause is the only filter that differs from the secondary query: here only entities
      ' with inProdutorRural = -1 are kept.
      glbSQL = glbSQL & " AND EntidadeExterna.inProdutorRural = -1"

      ' Lotacao is joined through cdLocal and limited to the current organograma. This supplies
      ' the cdLotacao column that the lotação-mode break compares.
      glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdLocal = Lotacao.cdLocal "
      glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
      locLocal = ""

      ' funBuscaLocal runs once per selected lotação and accumulates into locLocal, which was
      ' cleared just before.
      For locContador = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
        funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(locContador))
      Next
      If Trim(locLocal) <> "" Then
        ' Drops the last character of the accumulated list before it goes into IN (...). An empty
        ' list adds no local restriction at all.
        locLocal = Mid(locLocal, 1, VB6Methods.Len6(locLocal) - 1)
      End If

      If Trim(locLocal) <> "" Then
        glbSQL = glbSQL & " and EntidadeExternaPagamento.cdLocal in (" & locLocal & ")"
      End If

      ' Rows come sorted by cdFilialPagamento first, which the forward walk of the control
      ' recordset relies on. inOrdemClass "A" then orders by entity name and any other value by
      ' entity code. Within an entity, rows go by date, with the higher sqPagamento first on the
      ' same date.
      glbSQL = glbSQL & " order by  cdFilialPagamento, "
      If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
        glbSQL = glbSQL & "  EntidadeExterna.nmEntidade , dtPagamento, sqPagamento DESC"
      Else
        glbSQL = glbSQL & "  EntidadeExternaPagamento.cdEntidade ASC, dtPagamento, sqPagamento DESC"
      End If
      ' The recordset is forward-only, so its rows are read once, top to bottom.
      If Not SUSQL.supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, SUSQL.glbPlataforma, snpRelatorio) Then
      End If

      'select SECUNDARIO
      glbSQL = "Select distinct EntidadeExternaPagamento.*, EntidadeExterna.NmEntidade, Lotacao.cdLotacao from EntidadeExternaPagamento, EntidadeExterna, Lotacao "
      ' Every filter of the first query is repeated here so that both halves cover the same
      ' entities, dates, locals and order. Only the producer clause is inverted.
      glbSQL = glbSQL & " where (EntidadeExternaPagamento.cdEntidade = EntidadeExterna.cdEntidade) "
      If optCnpj.Value = True Then
        glbSQL = glbSQL & " and (EntidadeExterna.tpInscricao = 1)"
      Else
        glbSQL = glbSQL & " and (EntidadeExterna.tpInscricao = 2)"
      End If
      'Se foi digitado codigo da entidade ...
      If Val(CType(mskCdEntidade, ISUControl).Text) > 0 Then
        glbSQL = glbSQL & " and (EntidadeExternaPagamento.cdEntidade = " & Val(CType(mskCdEntidade, ISUControl).Text) & ")"
      Else
        For locContador = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
          If Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador = 1 Or Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador > 1 Then
            Exit For
          End If
          If locContador = 1 Then
            glbSQL = glbSQL & " and ("
          Else
            glbSQL = glbSQL & " or "
          End If
          glbSQL = glbSQL & " EntidadeExternaPagamento.cdEntidade = " & Val(glbSelecaoAutonomo2(locContador))
          locLinha = " ) "
        Next
        glbSQL = glbSQL & locLinha

        glbSQL = glbSQL & " and (dtPagamento Between #" & VB6Methods.Format6(CType(mskDtDe, ISUControl).Text, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(CType(mskdtAte, ISUControl).Text, "mm/dd/yyyy", 0, 0) & "#) "
      End If
      If chkParticipaSefip.Value = 1 Then
        glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSEFIP = -1"
      End If
      glbSQL = glbSQL & " AND EntidadeExterna.inProdutorRural <> -1"

      glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdLocal = Lotacao.cdLocal "
      glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
      locLocal = ""

      For locContador = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
        funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(locContador))
      Next
      If Trim(locLocal) <> "" Then
        locLocal = Mid(locLocal, 1, VB6Methods.Len6(locLocal) - 1)
      End If

      If Trim(locLocal) <> "" Then
        glbSQL = glbSQL & " and EntidadeExternaPagamento.cdLocal in (" & locLocal & ")"
      End If

      glbSQL = glbSQL & " order by  cdFilialPagamento, "
      If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
        glbSQL = glbSQL & "  EntidadeExterna.nmEntidade , dtPagamento, sqPagamento DESC"
      Else
        glbSQL = glbSQL & "  EntidadeExternaPagamento.cdEntidade ASC, dtPagamento, sqPagamento DESC"
      End If
      ' This query fills snpBancos, not snpRelatorio.
      If Not SUSQL.supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, SUSQL.glbPlataforma, snpBancos) Then
      End If

      ' The message appears only when both recordsets are empty. Rows in either one are enough to
      ' print.
      If snpRelatorio.EOF And snpBancos.EOF Then
        Call SULIB.supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
      Else
        locLinha = ""

        ' The title string packs its fields between <@ and @> markers: company name, report title,
        ' reference month as mm/yyyy, and a blank field. A False return only restores the cursor,
        ' and nothing is printed.
        If Not SUPRINT.supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Pagamentos Contribuinte Individual@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
          VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
          'Montagem Select para control de quebra
          If ChkFilial.Value Then
            ' In filial mode every filial is given the constant nrNivel 1, so
            ' Analisar_Quebra_De_Nivel receives a level column from either control query.
            glbSQL = "Select filial.*, 1 as nrNivel from filial order by cdFilial"
          Else
            ' In lotação mode the control rows are the organograma's lotações up to depth
            ' LocNivel, ordered by code to match the comparison by prefix.
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If LocNivel > 0 Then
              glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & LocNivel
            End If
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
          End If
          ' Not turns a successful True into False, which compares equal to 0, so this block runs
          ' only when the control recordset was opened.
          If (Not SUSQL.supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, SUSQL.glbPlataforma, snpControleQuebra)) = 0 Then
            If snpControleQuebra.EOF Then
              snpControleQuebra.Close()
              Call SULIB.supSMsgBox("Não existe Lotação para Classificação.", vbExclamation + vbOKOnly)
            Else
              If LocNivel > 0 Then
                ' With LocNivel = 1 the table has slots 0 and 1. Slot 0 is prepared as the "Total
                ' Geral" level with zeroed counters.
                VB6ArrayMethods.Redim6(locTabNiveis, 0, LocNivel)
              Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
              End If
              locTabNiveis(0).Nivel = 0
              locTabNiveis(0).cdLotacao = ""
              locTabNiveis(0).nome = "Total Geral"
              locTabNiveis(0).ValAtu = 0
              locTabNiveis(0).reglidos = 0
              locIndNivel = 0
              locCdCargoAnterior = 0
              locVlrTotalCargo = 0

              ' Starting at -1 makes the first pass of the producer loop zero all three
              ' accumulator tiers.
              locImprimeEntidade = -1
              locLotacaoAnterior = ""
              ' The first control row's level seeds the break analysis before any payment row is
              ' read.
              Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
              If (dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0) Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
              End If

              Do While Not snpRelatorio.EOF
                ' Each payment row restarts the control walk from the first control row and
                ' advances until its group is found.
                snpControleQuebra.MoveFirst()
                ' The bitwise And is non-zero when the two flags share a set bit. In that case the
                ' cargo break is analysed before the lotação walk, while the flag tested after the
                ' walk handles the opposite sequence.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                  Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                End If
                If ChkFilial.Value Then
                  ' Each control row passed on the way to the row's cdFilialPagamento is handed to
                  ' Analisar_Quebra_De_Nivel with its nrNivel.
                  Do Until snpControleQuebra("cdFilial").Value = snpRelatorio("cdFilialPagamento").Value Or LocNivel = 0
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                  Loop
                Else
                  ' Only the first LocTamanhoMascara characters of both cdLotacao values are
                  ' compared, so lotações below level 1 match their level-1 parent.
                  Do Until VB.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = VB.Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or LocNivel = 0
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                  Loop
                End If

                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                  Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                End If
                ' Only the first row reaches this reset, because it sets locImprimeEntidade to 0.
                ' It zeroes the entity tier (locvl*), the general tier (loctot*, LocVlGeralOutras)
                ' and the filial tier (locvl*Fil, LocVlFilialOutras).
                If locImprimeEntidade <> 0 Then
                  locImprimeEntidade = 0
                  locSaltarDePagina = (0)
                  locImprimeCabecalho = -1
                  locContador = 0
                  locvlBase = 0 : LocvlIRRF = 0 : locvlDesc = 0 : locvlINSS = 0 : locvlLiq = 0 : locvlRat = 0 : locvlIss = 0 : locvlPis = 0 : locvlIrpj = 0 : locvlCofins = 0 : locvlCsll = 0
                  LocCdMat = 0
                  locvlOutras = 0
                  loctotRAT = 0 : loctotISS = 0 : loctotPIS = 0 : loctotIRPJ = 0 : loctotCofins = 0 : loctotCSLL = 0 : loctotVlBase = 0 : LoctotVlIRRF = 0 : loctotDesc = 0 : loctotINSS = 0 : loctotLiq = 0
                  LocVlGeralOutras = 0
                  locvlBaseFil = 0 : LocvlIRRFFil = 0 : locvlDescFil = 0 : locvlINSSFil = 0 : locvlLiqFil = 0 : locvlRATFil = 0 : locvlISSFil = 0 : locvlPISFil = 0 : locvlIRPJFil = 0 : locvlCofinsFil = 0 : locvlCSLLFil = 0 : locvlwkFil = 0
                  LocVlFilialOutras = 0
                End If
                ' On the same entity as the previous row, no entity heading is requested and no
                ' page jump is armed. On a new entity, a heading is requested, a page jump is
                ' armed if nrNivelSaltoPagina is non-zero, the previous entity's subtotal is
                ' printed (skipped while LocCdMat is still 0), and only the entity tier is
                ' cleared.
                If LocCdMat = snpRelatorio("cdEntidade").Value Then
                  locImprimeCabecalho = False
                  If dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                    locSaltarDePagina = (0)
                  End If
                Else
                  locImprimeCabecalho = True
                  If dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                    locSaltarDePagina = (-1)
                  End If
                  If LocCdMat > 0 Then
                    locLinha = GetMontaSubTotal()
                    Call SUPRINT.supImprimeLinha(locLinha, "")
                    Call SUPRINT.supImprimeLinha("", "")
                  End If
                  locContador = 0
                  ' VB names are case-insensitive, so LocVlOutras here is the same variable as
                  ' locvlOutras.
                  locvlBase = 0 : LocvlIRRF = 0 : locvlDesc = 0 : locvlINSS = 0 : locvlLiq = 0 : locvlRat = 0 : locvlIss = 0 : locvlPis = 0 : locvlIrpj = 0 : locvlCofins = 0 : locvlCsll = 0 : LocVlOutras = 0
                End If

                ' An armed jump prints a form feed only when the current filial or lotação differs
                ' from the previous row's group. It then sets glbSaltouPagina and
                ' locImprimeCabecalho so that the page header is redrawn.
                If LocNivel > 0 Then
                  If locSaltarDePagina Then

                    If ChkFilial.Value Then
                      ' Val turns the stored previous code into a number for comparison with
                      ' cdFilial.
                      If snpControleQuebra("cdFilial").Value <> Val(locLotacaoAnterior) Then
                        Call SUPRINT.supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                        glbSaltouPagina = True

                        locSaltarDePagina = (0)
                        locImprimeCabecalho = True
                      Else
                        locSaltarDePagina = (0)
                      End If
                    Else
                      If snpControleQuebra("cdLotacao").Value = locLotacaoAnterior Then
                        locSaltarDePagina = (0)
                      Else
                        Call SUPRINT.supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                        glbSaltouPagina = True

                        locSaltarDePagina = (0)
                        locImprimeCabecalho = True
                      End If
                    End If
                  End If
                End If

                ' Cancellation is checked once per row, after any page jump and before printing.
                ' Leaving here still prints the last subtotal and the final totals.
                If glbRelatorioCancelado Then
                  Exit Do
                End If

                ' glbSaltouPagina is compared with -1, the integer value of True. A form feed gets
                ' a full page header, and otherwise only a blank line is printed.
                If glbSaltouPagina Or locImprimeCabecalho Then
                  If glbSaltouPagina = -1 Then
                    locLinha = Space(132)
                    Call MontaCabecalho()
                  End If
                  locImprimeCabecalho = 0
                  If glbSaltouPagina = 0 Then
                    Call SUPRINT.supImprimeLinha("", "")
                  End If

                  glbSaltouPagina = False

                  ' With a cargo break, the cargo and lotação names are printed in the configured
                  ' order. Without one, the group name is printed only when the filial or lotação
                  ' has changed; otherwise the code jumps to proximo and skips it.
                  If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                      Call ImprimeNomeLotacoes(LocNivel)
                    Else
                      Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("DsCargo").Value)
                      Call ImprimeNomeLotacoes(LocNivel)
                    End If
                  Else
                    If ChkFilial.Value Then
                      If snpControleQuebra("cdFilial").Value <> Val(locLotacaoAnterior) Then
                        ' Prints the totals of the filial just finished before the name of the new
                        ' one.
                        Call totalFilial()
                      Else
                        locSaltarDePagina = (0)
                        GoTo proximo
                      End If
                    Else
                      If snpControleQuebra("cdLotacao").Value <> locLotacaoAnterior Then
                      Else
                        locSaltarDePagina = (0)
                        GoTo proximo
                      End If
                    End If
                    Call ImprimeNomeLotacoes(LocNivel)
                  End If

                Else
                  ' When no heading is due, a cargo name is printed only if locQuebrouCargo is
                  ' set.
                  If locQuebrouCargo Then
                    Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("DsCargo").Value)
                  End If
                End If
proximo:
                locLinha = Space(150)
                If LocCdMat <> snpRelatorio("cdEntidade").Value Then
                  ' The "@@@@@" pattern fills a 5-character field from the right with spaces, so
                  ' 42 becomes "   42". The name is cut to its first 50 characters by Mid.
                  Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                  Call SUPRINT.supMontaLinha(locLinha, Mid(snpRelatorio("NmEntidade").Value, 1, 50), 50, "E", 7)
                  Call SUPRINT.supImprimeLinha(locLinha, "")
                Else
                  Call SUPRINT.supMontaLinha(locLinha, Space(23), 23, "E", 1)
                End If

                ' GetMontaLinha supplies the detail line, replacing whatever locLinha held above.
                locLinha = GetMontaLinha()

                ' The net value is gross minus ISS, advance, IRRF and contribution discount. For
                ' example, 1000 − (50 + 100 + 15 + 110) = 725.
                locvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value))

                Call SUPRINT.supImprimeLinha(locLinha, "")

                ' Updated after printing, so the next row compares against this entity.
                LocCdMat = snpRelatorio("cdEntidade").Value

                'rateio
                locvlOutras = locvlOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                ' Each payment feeds three tiers: the entity tier (locvl*), the general tier
                ' (loctot*) and the filial tier (locvl*Fil). Most columns pass through TrataNulo
                ' with "V".
                locvlBase = locvlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                LocvlIRRF = LocvlIRRF + snpRelatorio("vlIRRF").Value
                locvlDesc = locvlDesc + snpRelatorio("vlDescontoContribuicao").Value
                ' INSS is rounded to two decimals by Format6 before it is summed, so 12.346
                ' contributes 12.35.
                locvlINSS = locvlINSS + VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                locvlRat = locvlRat + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                locvlIss = locvlIss + TrataNulo(snpRelatorio("vlISS").Value, "V")
                locvlPis = locvlPis + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                locvlIrpj = locvlIrpj + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                locvlCofins = locvlCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                locvlCsll = locvlCsll + TrataNulo(snpRelatorio("vlCsll").Value, "V")
                ' Net totals add locvlwk as computed here, not a stored net column.
                locvlLiq = locvlLiq + locvlwk
                LocVlGeralOutras = LocVlGeralOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                loctotRAT = loctotRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                loctotISS = loctotISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                loctotPIS = loctotPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                loctotIRPJ = loctotIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                loctotCofins = loctotCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                loctotCSLL = loctotCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")
                loctotVlBase = loctotVlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                LoctotVlIRRF = LoctotVlIRRF + TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                loctotDesc = loctotDesc + TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                loctotINSS = loctotINSS + VB6Methods.Format6(TrataNulo(snpRelatorio("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
                loctotLiq = loctotLiq + locvlwk
                LocVlFilialOutras = LocVlFilialOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                locvlBaseFil = locvlBaseFil + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                LocvlIRRFFil = LocvlIRRFFil + snpRelatorio("vlIRRF").Value
                locvlDescFil = locvlDescFil + snpRelatorio("vlDescontoContribuicao").Value
                locvlINSSFil = locvlINSSFil + VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                locvlRATFil = locvlRATFil + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                locvlISSFil = locvlISSFil + TrataNulo(snpRelatorio("vlISS").Value, "V")
                locvlPISFil = locvlPISFil + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                locvlIRPJFil = locvlIRPJFil + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                locvlCofinsFil = locvlCofinsFil + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                locvlCSLLFil = locvlCSLLFil + TrataNulo(snpRelatorio("vlCsll").Value, "V")
                locvlLiqFil = locvlLiqFil + locvlwk

                locVar_Xa = snpRelatorio("cdlocal").Value

                ' After the row, a level-1 break is evaluated. With cargo breaks on, the cargo
                ' break and level 0 are evaluated as well.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                  Call Analisar_Quebra_De_Nivel(1)
                  Call Analisar_Quebra_De_Cargo(0)

                  Call Analisar_Quebra_De_Nivel(0)
                Else
                  Call Analisar_Quebra_De_Nivel(1)
                End If
                ' Keeps the current control row's cdFilial for the group comparisons on the next
                ' row.
                locLotacaoAnterior = snpControleQuebra("cdFilial").Value
                snpRelatorio.MoveNext()
                If snpRelatorio.EOF Then
                  Exit Do
                End If
              Loop
              ' Prints the subtotal of the last producer entity, which no further entity change
              ' would trigger.
              If LocCdMat > 0 Then
                locLinha = GetMontaSubTotal()

                Call SUPRINT.supImprimeLinha(locLinha, "")
                Call SUPRINT.supImprimeLinha("", "")
              End If

              Do While Not snpBancos.EOF
                ' Because -1 is set right before the test, the reset runs for every snpBancos row.
                ' All three tiers, including the totals built by the producer loop, and LocCdMat
                ' return to 0, so each row gets its own entity heading.
                locImprimeEntidade = -1
                If locImprimeEntidade <> 0 Then
                  locImprimeEntidade = 0
                  locSaltarDePagina = 0
                  locImprimeCabecalho = -1
                  locContador = 0
                  locvlBase = 0 : LocvlIRRF = 0 : locvlDesc = 0 : locvlINSS = 0 : locvlLiq = 0 : locvlRat = 0 : locvlIss = 0 : locvlPis = 0 : locvlIrpj = 0 : locvlCofins = 0 : locvlCsll = 0
                  LocCdMat = 0
                  locvlOutras = 0
                  loctotRAT = 0 : loctotISS = 0 : loctotPIS = 0 : loctotIRPJ = 0 : loctotCofins = 0 : loctotCSLL = 0 : loctotVlBase = 0 : LoctotVlIRRF = 0 : loctotDesc = 0 : loctotINSS = 0 : loctotLiq = 0
                  LocVlGeralOutras = 0
                  locvlBaseFil = 0 : LocvlIRRFFil = 0 : locvlDescFil = 0 : locvlINSSFil = 0 : locvlLiqFil = 0 : locvlRATFil = 0 : locvlISSFil = 0 : locvlPISFil = 0 : locvlIRPJFil = 0 : locvlCofinsFil = 0 : locvlCSLLFil = 0 : locvlwkFil = 0
                  LocVlFilialOutras = 0
                End If

                ' locImprimeCabecalho is -1 after every reset, so this block runs on each row: a
                ' page header after a form feed, otherwise a blank line.
                If glbSaltouPagina Or locImprimeCabecalho Then
                  If glbSaltouPagina = -1 Then
                    locLinha = Space(132)
                    Call MontaCabecalho()
                  End If
                  locImprimeCabecalho = 0
                  If glbSaltouPagina = 0 Then
                    Call SUPRINT.supImprimeLinha("", "")
                  End If

                  glbSaltouPagina = False
                End If

                locLinha = Space(150)
                If LocCdMat <> snpBancos("cdEntidade").Value Then
                  Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                  Call SUPRINT.supMontaLinha(locLinha, Mid(snpBancos("NmEntidade").Value, 1, 50), 50, "E", 7)
                  Call SUPRINT.supImprimeLinha(locLinha, "")
                Else
                  Call SUPRINT.supMontaLinha(locLinha, Space(23), 23, "E", 1)
                End If

                ' The detail line is built directly here, and each field's column follows the
                ' previous field's width. vlBruto starts at column 87 and is 12 wide, so
                ' vlDescontoContribuicao starts at 100. The last field starts at 140 and is 10
                ' wide, ending at the 150th character of the buffer.
                locLinha = Space(150)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("dtPagamento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 27)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("sqPagamento").Value, "00", 0, 0), 2, "D", 39)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("cdFilialPagamento").Value, "00", 0, 0), 2, "D", 42)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("cdlocal").Value, "00", 0, 0), 2, "D", 46)

                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlDescRat").Value, "0.00", 0, 0), 6, "D", 48)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlISS").Value, "0.00", 0, 0), 9, "D", 54)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlPIS").Value, "0.00", 0, 0), 6, "D", 63)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlIRPJ").Value, "0.00", 0, 0), 6, "D", 69)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlCofins").Value, "0.00", 0, 0), 6, "D", 75)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlCsll").Value, "0.00", 0, 0), 6, "D", 81)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlBruto").Value, "0.00", 0, 0), 12, "D", 87)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlDescontoContribuicao").Value, "0.00", 0, 0), 8, "D", 100)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlIRRF").Value, "0.00", 0, 0), 8, "D", 110)
                ' INSS passes through funFormataValor with 2 before being formatted.
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(modGPLIB.funFormataValor(snpBancos("vlINSSEmpresa").Value, 2), "0.00", 0, 0), 10, "D", 118)
                ' The printed net is the stored vlLiquido, while the totals below add locvlwk.
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vlLiquido").Value, "0.00", 0, 0), 12, "D", 128)
                Call SUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpBancos("vloutrasentidades").Value, "0.00", 0, 0), 10, "D", 140)

                locvlwk = CDbl(snpBancos("vlBruto").Value) - (CDbl(snpBancos("vlISS").Value) + CDbl(snpBancos("vlAdiantamento").Value) + CDbl(snpBancos("vlIRRF").Value) + CDbl(snpBancos("vlDescontoContribuicao").Value))

                Call SUPRINT.supImprimeLinha(locLinha, "")

                LocCdMat = snpBancos("cdEntidade").Value

                'rateio
                locvlOutras = locvlOutras + TrataNulo(snpBancos("vloutrasentidades").Value, "V")

                locvlBase = locvlBase + TrataNulo(snpBancos("vlBruto").Value, "V")
                LocvlIRRF = LocvlIRRF + snpBancos("vlIRRF").Value
                locvlDesc = locvlDesc + snpBancos("vlDescontoContribuicao").Value
                locvlINSS = locvlINSS + VB6Methods.Format6(snpBancos("vlINSSEmpresa").Value, "0.00", 0, 0)
                locvlRat = locvlRat + TrataNulo(snpBancos("vlDescRat").Value, "V")
                locvlIss = locvlIss + TrataNulo(snpBancos("vlISS").Value, "V")
                locvlPis = locvlPis + TrataNulo(snpBancos("vlPIS").Value, "V")
                locvlIrpj = locvlIrpj + TrataNulo(snpBancos("vlIRPJ").Value, "V")
                locvlCofins = locvlCofins + TrataNulo(snpBancos("vlCofins").Value, "V")
                locvlCsll = locvlCsll + TrataNulo(snpBancos("vlCsll").Value, "V")
                locvlLiq = locvlLiq + locvlwk
                LocVlGeralOutras = LocVlGeralOutras + TrataNulo(snpBancos("vloutrasentidades").Value, "V")

                loctotRAT = loctotRAT + TrataNulo(snpBancos("vlDescRat").Value, "V")
                loctotISS = loctotISS + TrataNulo(snpBancos("vlISS").Value, "V")
                loctotPIS = loctotPIS + TrataNulo(snpBancos("vlPIS").Value, "V")
                loctotIRPJ = loctotIRPJ + TrataNulo(snpBancos("vlIRPJ").Value, "V")
                loctotCofins = loctotCofins + TrataNulo(snpBancos("vlCofins").Value, "V")
                loctotCSLL = loctotCSLL + TrataNulo(snpBancos("vlCsll").Value, "V")
                loctotVlBase = loctotVlBase + TrataNulo(snpBancos("vlBruto").Value, "V")
                LoctotVlIRRF = LoctotVlIRRF + TrataNulo(snpBancos("vlIRRF").Value, "V")
                loctotDesc = loctotDesc + TrataNulo(snpBancos("vlDescontoContribuicao").Value, "V")
                loctotINSS = loctotINSS + VB6Methods.Format6(TrataNulo(snpBancos("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
                loctotLiq = loctotLiq + locvlwk
                LocVlFilialOutras = LocVlFilialOutras + TrataNulo(snpBancos("vloutrasentidades").Value, "V")

                locvlBaseFil = locvlBaseFil + TrataNulo(snpBancos("vlBruto").Value, "V")
                LocvlIRRFFil = LocvlIRRFFil + snpBancos("vlIRRF").Value
                locvlDescFil = locvlDescFil + snpBancos("vlDescontoContribuicao").Value
                locvlINSSFil = locvlINSSFil + VB6Methods.Format6(snpBancos("vlINSSEmpresa").Value, "0.00", 0, 0)
                locvlRATFil = locvlRATFil + TrataNulo(snpBancos("vlDescRat").Value, "V")
                locvlISSFil = locvlISSFil + TrataNulo(snpBancos("vlISS").Value, "V")
                locvlPISFil = locvlPISFil + TrataNulo(snpBancos("vlPIS").Value, "V")
                locvlIRPJFil = locvlIRPJFil + TrataNulo(snpBancos("vlIRPJ").Value, "V")
                locvlCofinsFil = locvlCofinsFil + TrataNulo(snpBancos("vlCofins").Value, "V")
                locvlCSLLFil = locvlCSLLFil + TrataNulo(snpBancos("vlCsll").Value, "V")
                locvlLiqFil = locvlLiqFil + locvlwk

                locVar_Xa = snpBancos("cdlocal").Value

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                  Call Analisar_Quebra_De_Nivel(1)
                  Call Analisar_Quebra_De_Cargo(0)

                  Call Analisar_Quebra_De_Nivel(0)
                Else
                  Call Analisar_Quebra_De_Nivel(1)
                End If
                locLotacaoAnterior = snpControleQuebra("cdFilial").Value
                snpBancos.MoveNext()
                If snpBancos.EOF Then
                  Exit Do
                Else
                  ' A subtotal follows every row except the last, because the EOF exit comes
                  ' first. The row accumulators are then cleared by the next pass's reset.
                  If LocCdMat > 0 Then
                    locLinha = GetMontaSubTotal()

                    Call SUPRINT.supImprimeLinha(locLinha, "")
                    Call SUPRINT.supImprimeLinha("", "")
                  End If
                End If
              Loop

              ' After both loops come the filial totals, a reprint of locLinha as totalFilial
              ' leaves it, then the grand total line.
              Call totalFilial()

              Call SUPRINT.supImprimeLinha(locLinha, "")

              'Linha Final do Relatorio.
              locLinha = GetMontaTotalGeral()

              Call SUPRINT.supImprimeLinha(locLinha, "")
              Call SUPRINT.supImprimeLinha("", "")

              ' Closes the report started by supInicializaRelatorio. It is reached only when the
              ' control recordset had rows.
              Call SUPRINT.supFinalizaRelatorio(Nothing)
            End If
          End If
        End If
      End If

      ' Also runs after the no-data message and after a failed report start, since it sits outside
      ' those branches.
      snpRelatorio.Close()
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      ' The VB Err object, not ex, is handed to the shared error handler.
      Call supTrataErro(Err, Nothing)
    End Try
  End Sub

End Class
