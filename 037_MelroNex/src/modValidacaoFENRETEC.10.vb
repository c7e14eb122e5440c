' Runs the TCE-SC validation pass and writes each problem it finds to the status report through
' sugGravaLogStatusRel. sugValidaArquivo_SC drives the pass. It opens a progress window and drops
' the temporary tables. It then calls fifteen validation routines in a fixed order, one of them
' only when licensed, updating the window's middle message before each and yielding through
' DoEvents6. At the end it drops the temporary tables again. The routines take no parameters and
' share module-level state instead: glbSQL, snpTabela and glbSnapShot for queries, locLinha and
' locCampo for report lines, and locPrimeiraCritica and locImprimiuCabecalho for section-header
' handling.
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Partial Module modValidacaoFENRETEC

  ''' <summary>
  ''' Checks whether the exercise year has a PPAVersao row with key 0 and status 1. Only then does
  ''' it read version 1 of that row and report the LDO as not approved when the row's status differs
  ''' from 1. Runtime errors jump to TrataErro, which normal flow also reaches by falling through.
  ''' </summary>
  Private Sub ValidaLDO()
    On Error GoTo TrataErro
    'Tratar alterações da Portaria STN/SOF Nº 499
    locPrimeiraCritica = -1
    locImprimiuCabecalho = 0
    Dim locReceitaInvestimento As Short

    ' TOP 1 makes this an existence test; no column is read, only whether the result is at EOF.
    glbSQL = "SELECT TOP 1 DtAnoReferencia FROM PPAVersao "
    glbSQL = glbSQL & "WHERE cdChavePrimaria = 0 "
    glbSQL = glbSQL & "AND DtAnoReferencia = " & glbExercicio
    glbSQL = glbSQL & " AND IdStatusPPA = " & 1


    ' When the query cannot be opened, the routine returns without writing anything to the report
    ' and without passing through TrataErro.
    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, OPEN_FORWARD_ONLY, glbPlataforma) Then
      Exit Sub
    End If


    If Not glbSnapShot.EOF Then
      locReceitaInvestimento = -1
    End If

    glbSnapShot.Close()


    ' The detailed query runs only when the existence test above found a row.
    If locReceitaInvestimento = -1 Then
      glbSQL = "SELECT "
      glbSQL = glbSQL & " PPAVersao.NrFundamentoLegalLeiLDO AS nrFundamentoLegal, "
      glbSQL = glbSQL & " PPAVersao.idFundamentoLegalLeiLDO AS IdFundamentoLegal, "
      glbSQL = glbSQL & " PPAVersao.idStatusPPA AS idSituacao "
      glbSQL = glbSQL & " FROM ppaversao "
      glbSQL = glbSQL & " WHERE PPAVERSAO.cdChavePrimaria = 0 "
      glbSQL = glbSQL & " AND PPAVersao.DtAnoReferencia = " & glbExercicio
      glbSQL = glbSQL & " AND PPAVERSAO.IdStatusPPA = " & 1
      glbSQL = glbSQL & " and PPAVERSAO.NRVERSAO = 1 "

      If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, OPEN_FORWARD_ONLY, glbPlataforma, snpTabela) Then
        Exit Sub
      End If

      ' 1S is a Short literal. Any other status, for example 2, produces the single "not approved"
      ' line for glbExercicio.
      If snpTabela("idSituacao").Value <> 1S Then
        If locPrimeiraCritica Then
          ImprimeCabecalhoValidacoesIniciais("Validações LDO ...")
        End If

        locLinha = "--> A LDO de " & glbExercicio & " não foi aprovada."
        sugGravaLogStatusRel(locLinha, False)

        locPrimeiraCritica = 0
        snpTabela.Close()
      End If
    End If

    ' The footer depends on locImprimiuCabecalho, which this routine resets to 0 but never sets
    ' itself.
    If locImprimiuCabecalho <> 0 Then
      sugGravaLogStatusRel("", False)
      sugGravaLogStatusRel("Fim: Criticando LDO ...", False)
      sugGravaLogStatusRel("====================================================================================================================================", False)
    End If

TrataErro:
    ' Err.Number is zero on normal fall-through, so only a trapped runtime error is logged under
    ' the routine name. The logger reference is then cleared and Err is reset.
    If Err.Number Then
      glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaLDO")
      glbObjLogErros = Nothing
      Err.Clear()
    End If
  End Sub

  ''' <summary>
  ''' Entry point for the pass: shows a progress window, then runs the validation steps one after
  ''' another. The steps report through the shared status log rather than returning results.
  ''' </summary>
  Public Sub sugValidaArquivo_SC()
    Dim objProgresso As New SULibrary.clsProgresso
    Dim TamMsg As Short
    Dim TamArray As Short

    ' Declares indices 0 to 15; index 0 stays unused so that each message index equals its step
    ' number.
    Dim Mensagens(15) As String

    ' TamMsg is the step count shown as the denominator, and TamArray is the number of padding
    ' spaces on each side. For example, Mensagens(1) is 15 spaces, "Validações Iniciais (1/15)",
    ' then 15 spaces.
    TamMsg = 15
    TamArray = 15

    Mensagens(1) = Space(TamArray) & "Validações Iniciais (1/" & TamMsg & ")" & Space(TamArray)
    Mensagens(2) = Space(TamArray) & "Validando Fontes de Recurso TCE (2/" & TamMsg & ")" & Space(TamArray)
    Mensagens(3) = Space(TamArray) & "Validando Detalhamento das Fontes de Recurso TCE (3/" & TamMsg & ")" & Space(TamArray)
    Mensagens(4) = Space(TamArray) & "Validando Empenhos Emitidos (4/" & TamMsg & ")" & Space(TamArray)
    Mensagens(5) = Space(TamArray) & "Validando Empenhos Anulados (5/" & TamMsg & ")" & Space(TamArray)
    Mensagens(6) = Space(TamArray) & "Validando Estornos de Liquidacao (6/" & TamMsg & ")" & Space(TamArray)
    Mensagens(7) = Space(TamArray) & "Validando Pagamentos (7/" & TamMsg & ")" & Space(TamArray)
    Mensagens(8) = Space(TamArray) & "Validando Lançamentos Contábeis (8/" & TamMsg & ")" & Space(TamArray)
    Mensagens(9) = Space(TamArray) & "Validando Movimento de Desembolso (9/" & TamMsg & ")" & Space(TamArray)
    Mensagens(10) = Space(TamArray) & "Validando Previsao de Receita (Planejamento) (10/" & TamMsg & ")" & Space(TamArray)
    Mensagens(11) = Space(TamArray) & "Validando Projeto Atividade (Planejamento) (11/" & TamMsg & ")" & Space(TamArray)
    Mensagens(12) = Space(TamArray) & "Validando Ementa (Planejamento) (12/" & TamMsg & ")" & Space(TamArray)
    Mensagens(13) = Space(TamArray) & "Validando PPA (13/" & TamMsg & ")" & Space(TamArray)
    Mensagens(14) = Space(TamArray) & "Validando LDO (14/" & TamMsg & ")" & Space(TamArray)
    Mensagens(15) = Space(TamArray) & "Validando Conciliacao Bancaria (15/" & TamMsg & ")" & Space(TamArray)

    objProgresso.Mensagem(1) = " "
    objProgresso.Mensagem(2) = Space(TamArray) & "Validações" & Space(TamArray)
    objProgresso.Mensagem(3) = " "
    objProgresso.TipoImagem = IMG_VALIDATE_ENDED_
    objProgresso.Titulo = "Aguarde a execução..."
    objProgresso.BotaoCancela = False
    ' The window is shown before any work starts, so the per-step texts later written to
    ' Mensagem(2) appear while steps run; cancelling is disabled.
    objProgresso.MostraJanela()

    ' The report title and the global header flag are set before any step writes to the log.
    glbNomeCabecalho = "Críticas TCE-SC"
    glbImprimiuCabecalho = True


    'Limpa Arquivos Temporários
    DropTabelasTemporarias()
    ' DoEvents6 after each message change lets the window repaint between the long synchronous
    ' steps.
    DoEvents6()


    'Monta cabeçalho e primeira mensagens
    objProgresso.Mensagem(2) = Mensagens(1)


    '(1)VALIDACOES INICIAIS

    ValidacoesIniciais()
    DoEvents6()

    objProgresso.Mensagem(2) = Mensagens(2)
    DoEvents6()


    '(2) Consistencia - Verificar se todas as fontes estão cadastradas no SIG - TCE:
    VerificaFonteTCE()

    objProgresso.Mensagem(2) = Mensagens(3)
    DoEvents6()

    '(3)DETALHAMENTO DAS FONTES DE RECURSO
    ValidaDetalhamentoFonteRecurso()

    objProgresso.Mensagem(2) = Mensagens(4)
    DoEvents6()

    '(4) EMPENHOS_EMITIDOS
    ValidaEmpenhosEmitidos()


    objProgresso.Mensagem(2) = Mensagens(5)
    DoEvents6()

    '(5) EMPENHOS_ANULADOS
    ValidaEmpenhosAnulados()

    objProgresso.Mensagem(2) = Mensagens(6)
    DoEvents6()

    '(6) EstornoLiquidacao
    ValidaEstornoLiquidacao()


    objProgresso.Mensagem(2) = Mensagens(7)
    DoEvents6()

    '(7)PAGAMENTOS PAGOS
    ValidaPagamentos()


    objProgresso.Mensagem(2) = Mensagens(8)
    DoEvents6()
    '(8) LANCAMENTO CONTABIL
    ValidaLancamentoContabil()

    objProgresso.Mensagem(2) = Mensagens(9)
    DoEvents6()

    '(9) MOVIMENTO DE DESEMBOLSO
    ValidaDesembolso()

    objProgresso.Mensagem(2) = Mensagens(10)
    DoEvents6()

    '(10)PREVISÃO DE RECEITA (DISPONIBILIDADE INICIAL)
    ValidaPrevisaoReceita2008()

    objProgresso.Mensagem(2) = Mensagens(11)
    DoEvents6()


    '(11)PROJETO ATIVIDADE (DISPONIBILIDADE INICIAL)
    ValidaProjetoAtividade()

    objProgresso.Mensagem(2) = Mensagens(12)
    DoEvents6()

    '(12)EMENTA
    ValidaEmenta()

    objProgresso.Mensagem(2) = Mensagens(13)
    ' This ODBC switch happens before the license check, so it stays in effect for the LDO and
    ' reconciliation steps even when ValidaPPA is skipped.
    glbDataBaseODBC = glbDataBaseORODBC
    ' ValidaPPA runs only when module 2 is licensed, whereas ValidaLDO below runs in every case.
    If supLeLicencaModulos(2, False) Then
      DoEvents6()
      ValidaPPA()
    End If
    objProgresso.Mensagem(2) = Mensagens(14)
    DoEvents6()
    ValidaLDO()

    objProgresso.Mensagem(2) = Mensagens(15)
    DoEvents6()


    ValidaConciliacaoBancaria()


    'Limpa Arquivos Temporários
    DropTabelasTemporarias()
    DoEvents6()
    objProgresso.EscondeJanela()
    objProgresso = Nothing

  End Sub



  ''' <summary>
  ''' Lists bank-reconciliation movements with missing data. Each row returned by
  ''' fug_SQLConciliacaoBancaria is checked, and only rows with at least one problem are printed: a
  ''' fixed-width line followed by the accumulated, comma-terminated problem texts.
  ''' </summary>
  Private Sub ValidaConciliacaoBancaria()
    Dim locDescricaoCritica As String
    Dim locLinhaCampos As String
    Dim locSeparador As String

    ' Indices 0 to 11; only 1 to 11 are filled and joined, one per column heading below.
    ReDim locCampo(11)
    locLinhaCampos = ""
    locDescricaoCritica = ""
    locSeparador = ""
    Try

      sugGravaLogStatusRel("", False)
      sugGravaLogStatusRel("====================================================================================================================================", False)
      sugGravaLogStatusRel("Início: Criticando Conciliação Bancária ...", False)
      sugGravaLogStatusRel("Exercício: " & glbExercicio, False)
      sugGravaLogStatusRel("", False)

      'Imprime o cabeçalho do Relato
      locSeparador = "  "
      locLinha = ""
      locLinha = locLinha & "Banco" & locSeparador
      locLinha = locLinha & "Agência" & locSeparador
      locLinha = locLinha & "Conta Corrente" & locSeparador
      locLinha = locLinha & "  UG" & locSeparador
      locLinha = locLinha & "Conta Contábil" & locSeparador
      locLinha = locLinha & "Lançamento" & locSeparador
      locLinha = locLinha & "Empenho" & locSeparador
      locLinha = locLinha & "Data Movimento" & locSeparador
      locLinha = locLinha & " Valor Movimento" & locSeparador
      locLinha = locLinha & "Tipo Documento" & locSeparador
      locLinha = locLinha & "Número Documento" & locSeparador
      locLinha = locLinha & " Crítica" & locSeparador

      sugGravaLogStatusRel("", False)
      sugGravaLogStatusRel(locLinha, False)


      If Not supCreateRecordset(fug_SQLConciliacaoBancaria(Nothing), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, OPEN_FORWARD_ONLY, glbPlataforma, snpTabela) Then
        Exit Sub
      End If

      ' An empty result returns before the footer, leaving only the start banner and heading line
      ' in the log.
      If snpTabela.EOF Then
        snpTabela.Close()
        Exit Sub
      End If

      snpTabela.MoveLast(0)
      snpTabela.MoveFirst()

      While Not snpTabela.EOF
        locDescricaoCritica = ""
        ' A zero in any of the three account identifiers counts as one critique. VB's Or does not
        ' short-circuit, so all three columns are read.
        If snpTabela("cdBanco").Value = 0 Or snpTabela("cdAgenciaComDigito").Value = 0 Or snpTabela("cdContaCorrenteComDigito").Value = 0 Then
          locDescricaoCritica = locDescricaoCritica & " Banco Agencia ou Conta Corrente não cadastrado, "
        End If

        ' A movement date that formats to "0" is reported as invalid.
        If Format6(snpTabela("dtMovimento").Value, "yyyymmdd") = "0" Then
          locDescricaoCritica = locDescricaoCritica & " Data do Movimento Inválida, "
        End If

        If snpTabela("idDocumentoPagto").Value = 0 Then
          locDescricaoCritica = locDescricaoCritica & " Tipo de documento não cadastrado, "
        End If

        If snpTabela("nrDocumentoPagto").Value = 0 Then
          locDescricaoCritica = locDescricaoCritica & " Número de documento não cadastrado, "
        End If

        If Trim(CStr(snpTabela("dsHistoricoRelato").Value)) = "" Then
          locDescricaoCritica = locDescricaoCritica & " Descrição da Operação não informada, "
        End If

        'Monta a linha a ser impressa no relato de criticas
        locCampo(1) = String6(5 - Len6(snpTabela("cdBanco").Value), " ") & snpTabela("cdBanco").Value & locSeparador
        locCampo(2) = String6(7 - Len6(snpTabela("cdAgenciaComDigito").Value), " ") & snpTabela("cdAgenciaComDigito").Value & locSeparador
        locCampo(3) = String6(14 - Len6(snpTabela("cdContaCorrenteComDigito").Value), " ") & snpTabela("cdContaCorrenteComDigito").Value & locSeparador
        locCampo(4) = String6(4 - Len6(snpTabela("cdUnidadeGestora").Value), " ") & snpTabela("cdUnidadeGestora").Value & locSeparador
        locCampo(5) = String6(14 - Len6(snpTabela("cdContaContabil").Value), " ") & snpTabela("cdContaContabil").Value & locSeparador
        locCampo(6) = String6(10 - Len6(snpTabela("nrSequencia").Value), " ") & snpTabela("nrSequencia").Value & locSeparador
        locCampo(7) = String6(7 - Len6(snpTabela("nrEmpenho").Value), " ") & snpTabela("nrEmpenho").Value & locSeparador

        ' The date is padded to width 14 and followed by two literal spaces instead of
        ' locSeparador.
        locCampo(8) = String6(14 - Len6(Format6(snpTabela("dtMovimento").Value, "dd/mm/yyyy")), " ") & Format6(snpTabela("dtMovimento").Value, "dd/mm/yyyy") & "  "

        ' Non-negative amounts use 13 integer digits, while negatives use 12 so the minus sign can
        ' take the freed position. Any comma in the formatted text becomes a period.
        If snpTabela("vlMovimento").Value >= 0 Then
          locCampo(9) = Replace(Format6(snpTabela("vlMovimento").Value, "0000000000000.00"), ",", ".") & locSeparador
        Else
          'Tratar valores negativos na movimentação bancária
          locCampo(9) = Replace(Format6(snpTabela("vlMovimento").Value, "000000000000.00"), ",", ".") & locSeparador
        End If
        locCampo(10) = String6(14 - Len6(snpTabela("idDocumentoPagto").Value), " ") & snpTabela("idDocumentoPagto").Value & locSeparador
        locCampo(11) = String6(16 - Len6(snpTabela("nrDocumentoPagto").Value), " ") & snpTabela("nrDocumentoPagto").Value & locSeparador

        locLinhaCampos = ""
        ' Concatenates fields 1 through UBound6 (11) in column order; index 0 is skipped.
        For locIndice As Short = 1 To UBound6(locCampo, 1)
          locLinhaCampos = locLinhaCampos & locCampo(locIndice)
        Next

        ' Rows that passed every check are not written.
        If locDescricaoCritica <> "" Then
          locLinha = locLinhaCampos & locDescricaoCritica
          sugGravaLogStatusRel(locLinha, False)
        End If
        snpTabela.MoveNext()
      End While

      snpTabela.Close()

      ' locImprimiuCabecalho is not set in this routine, so the footer depends on the value left
      ' by earlier steps.
      If locImprimiuCabecalho <> 0 Then
        sugGravaLogStatusRel("", False)
        sugGravaLogStatusRel("Fim: Criticando Conciliação Bancária ...", False)
        sugGravaLogStatusRel("====================================================================================================================================", False)
      End If

    Catch ex As Exception
      ' Logs only when Err.Number is nonzero, then clears the shared logger reference and resets
      ' Err; the exception is not rethrown.
      If Err.Number Then
        glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaConciliacaoBancaria")
        glbObjLogErros = Nothing
        Err.Clear()
      End If
    End Try

  End Sub


End Module
