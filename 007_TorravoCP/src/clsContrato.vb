' Keeps one contract movement in a single-row clsContainer: a contract or an additive term, plus
' the accounting values to post. It turns that row into ledger postings, checks and deletions in
' the movement database. Callers fill the row through Data or the Map…From methods, then call
' Executa to post or Exclui to delete; the constructor has already added the fields and the row
' they write to. Executa validates, may look up the movement being reversed, saves a history
' complement, inserts a Movimento row, passes its sequence to the accounting engine, and then
' copies the engine's accounts back onto that row. Every private step reads and may write the same
' row, so a value one step sets, such as cdHistoricoPadrao, is what the next step sees.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class clsContrato : Implements IclsContrato
  ''' <summary>
  ''' Single-row container shared by every method; fields are added in InicializaContainer and the
  ''' row is inserted there, so FieldByName reads and writes always address that one row.
  ''' </summary>
  Private cDados As New clsContainer
  ''' <summary>
  ''' Only read by funCalculaTipoMovimento for event 91, where True forces type 800 no matter what
  ''' the year or movement check gives.
  ''' </summary>
  Private glfInclusaoContrato As Boolean

  ReadOnly Property Data() As clsContainer Implements IclsContrato.Data
    Get
      ' Hands out the live container, not a copy, so a caller that fills fields here changes what
      ' Executa and Exclui will post or delete.
      Data = cDados
    End Get
  End Property

  Public Sub MapContratoFrom(contrato As ContratoViewModel) Implements IclsContrato.MapContratoFrom
    ' Maps the contract view model onto the fields added by InicializaContainer; FieldByName on a
    ' field that was not added would fail, which is why the two optional fields below are guarded.
    cDados.FieldByName("cdUnidadeGestora").AsInteger = contrato.CodigoUnidadeGestora
    cDados.FieldByName("dtAnoContratoInicial").AsInteger = contrato.Ano
    cDados.FieldByName("nrContratoInicial").AsString = contrato.Numero
    cDados.FieldByName("cdTipoContratacao").AsInteger = contrato.CodigoTipoContratacao
    cDados.FieldByName("cdFornecedor").AsInteger = contrato.CodigoFornecedor
    cDados.FieldByName("dtAnoProcesso").AsInteger = contrato.AnoProcesso
    cDados.FieldByName("nrProcesso").AsString = contrato.NumeroProcesso
    cDados.FieldByName("dtAnoProcessoAdministrativo").AsInteger = contrato.AnoProcessoAdministrativo
    cDados.FieldByName("nrProcessoAdministrativo").AsString = contrato.NumeroProcessoAdministrativo
    cDados.FieldByName("dtAssinatura").AsDate = contrato.DataAssinatura
    cDados.FieldByName("dsObjeto").AsString = contrato.DescricaoObjeto
    cDados.FieldByName("vlGarantia").AsCurrency = contrato.vlGarantia
    cDados.FieldByName("dtTermino").AsDate = contrato.DataTermino
    cDados.FieldByName("vlContratoInicial").AsCurrency = contrato.vlContratoInicial
    cDados.FieldByName("dtInicioVigencia").AsDate = contrato.DataInicioVigencia
    cDados.FieldByName("dtPublicacao").AsDate = contrato.DataPublicacao
    cDados.FieldByName("VINCULA_ARRECADACAO").AsString = contrato.VinculadoArrecadacaoReceita
    cDados.FieldByName("dtRescisao").AsDate = contrato.DataRescisao

    ' cdFonteRecurso and cdAplicacao exist only when InicializaContainer took its UF/exercise
    ' branch, so the values are dropped silently for other configurations.
    If cDados.FieldExists("cdFonteRecurso") Then
      cDados.FieldByName("cdFonteRecurso").Value = contrato.CodigoFonteRecurso
    End If

    If cDados.FieldExists("cdAplicacao") Then
      cDados.FieldByName("cdAplicacao").Value = contrato.CodigoAplicacao
    End If
  End Sub

  Public Sub MapTermoAditivoContratoFrom(termo As TermoAditivoContratoViewModel) Implements IclsContrato.MapTermoAditivoContratoFrom
    ' Only the term number is copied; the other term fields (dsAlteracao, DtAnoTermoAditivo,
    ' vlTermoAditivo) keep whatever was set before.
    cDados.FieldByName("NrTermoAditivo").AsString = termo.Numero
  End Sub

  Public Sub MapContabilizacaoFrom(contabilizacao As ContratoContabilizacaoViewModel) Implements IclsContrato.MapContabilizacaoFrom
    ' Copies the values that drive posting: the event code picks the movement type and sequence
    ' rules, vlContabilizar decides whether the month-lock check runs, and ReduzValor and
    ' SistemaOrigem go on to the engine and the Movimento row.
    cDados.FieldByName("dsComplementoHistorico").AsString = contabilizacao.DescricaoComplementoHistorico
    cDados.FieldByName("cdContaDebito").AsInteger = contabilizacao.CodigoContaDebito
    cDados.FieldByName("cdContaCredito").AsInteger = contabilizacao.CodigoContaCredito
    cDados.FieldByName("cdHistoricoPadrao").AsInteger = contabilizacao.CodigoHistoricoPadrao
    cDados.FieldByName("vlContabilizar").AsCurrency = contabilizacao.vlContabilizar
    cDados.FieldByName("idEventoEngrenagem").AsInteger = contabilizacao.EventoEngrenagem
    cDados.FieldByName("dtMovimento").AsDate = contabilizacao.DataMovimento
    cDados.FieldByName("ReduzValor").AsBoolean = contabilizacao.ReduzValor
    cDados.FieldByName("SistemaOrigem").AsInteger = contabilizacao.SistemaOrigem
  End Sub

  'DM-1247 - Colocando "Campos A Mais" apenas se for ES
  Public Sub InicializaContainer()
    ' Declares every field the class reads or writes, so all FieldByName calls elsewhere rely on
    ' this list; a field added to a Map method or a query must also be added here.
    cDados.AddField("cdUnidadeGestora", enuContainerDataType.Integer)
    cDados.AddField("dtAnoContratoInicial", enuContainerDataType.Integer)
    cDados.AddField("nrContratoInicial", enuContainerDataType.String)
    cDados.AddField("cdTipoContratacao", enuContainerDataType.Integer)
    cDados.AddField("cdFornecedor", enuContainerDataType.Integer)
    cDados.AddField("dtAnoProcesso", enuContainerDataType.DateField)
    cDados.AddField("nrProcesso", enuContainerDataType.String)
    cDados.AddField("dtAnoProcessoAdministrativo", enuContainerDataType.DateField)
    cDados.AddField("nrProcessoAdministrativo", enuContainerDataType.String)
    cDados.AddField("dtAssinatura", enuContainerDataType.DateField)
    cDados.AddField("dsObjeto", enuContainerDataType.String)
    cDados.AddField("vlGarantia", enuContainerDataType.Currency)
    cDados.AddField("dtTermino", enuContainerDataType.DateField)
    cDados.AddField("vlContratoInicial", enuContainerDataType.Currency)
    cDados.AddField("dtInicioVigencia", enuContainerDataType.DateField)
    cDados.AddField("dtRescisao", enuContainerDataType.DateField)
    cDados.AddField("dtPublicacao", enuContainerDataType.DateField)
    cDados.AddField("VINCULA_ARRECADACAO", enuContainerDataType.String)
    cDados.AddField("dsComplementoHistorico", enuContainerDataType.String)
    cDados.AddField("cdContaDebito", enuContainerDataType.Integer)
    cDados.AddField("cdContaCredito", enuContainerDataType.Integer)
    cDados.AddField("cdHistoricoPadrao", enuContainerDataType.Integer)
    cDados.AddField("idEventoEngrenagem", enuContainerDataType.Integer)
    cDados.AddField("vlContabilizar", enuContainerDataType.Currency)
    cDados.AddField("dtMovimento", enuContainerDataType.DateField)
    cDados.AddField("ReduzValor", enuContainerDataType.Boolean)
    cDados.AddField("SistemaOrigem", enuContainerDataType.Integer)
    cDados.AddField("nrTermoAditivo", enuContainerDataType.String)
    cDados.AddField("dsAlteracao", enuContainerDataType.String)
    cDados.AddField("DtAnoTermoAditivo", enuContainerDataType.Integer)
    cDados.AddField("vlTermoAditivo", enuContainerDataType.Currency)
    cDados.AddField("nrSequenciaSistema", enuContainerDataType.Integer)
    cDados.AddField("idNaoConsisteInversaoSaldo", enuContainerDataType.Integer)
    cDados.AddField("dtAnoEmissao", enuContainerDataType.Integer)
    cDados.AddField("nrEmpenho", enuContainerDataType.String)
    cDados.AddField("nrSequenciaSubEmpenho", enuContainerDataType.Integer)
    cDados.AddField("vlSaldoRemanescenteInformado", enuContainerDataType.Currency)

    'DM-1247
    If glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2019 Then
      ' These two fields are added only for one UF and recent exercises, so MapContratoFrom tests
      ' FieldExists before writing them.
      cDados.AddField("cdFonteRecurso", enuContainerDataType.Integer)
      cDados.AddField("cdAplicacao", enuContainerDataType.Integer)
    End If

    ' Creates the single row that all later FieldByName reads and writes address; without it the
    ' container has fields but no current record.
    cDados.Insert()
  End Sub

  Private Function funPodeExecutar(ByRef parMensagemErro As String) As Boolean
    Dim lstrPodeExecutar = True
    Dim strDescricaoGrupo As String = ""

    ' The month-lock check runs only when there is a value to post; a zero-value movement skips
    ' it, using the UG and the month of dtMovimento.
    If cDados.FieldByName("vlContabilizar").AsCurrency <> 0 Then
      If Not funVerificaMesBloqueado(CShort(cDados.FieldByName("cdUnidadeGestora").AsInteger), Month(cDados.FieldByName("dtMovimento").AsDate), cDados.FieldByName("dtMovimento").AsDate, False, parMensagemErro, True, 0) Then
        Return False
      End If
    End If

    ' A history code of 0 or above 400 is replaced by the computed movement type, e.g. event 93
    ' with cdHistoricoPadrao 0 becomes 802; events 180/181 return the current value, so their code
    ' stays as it was.
    If (cDados.FieldByName("cdHistoricoPadrao").AsInteger = 0) Or (cDados.FieldByName("cdHistoricoPadrao").AsInteger > 400) Then
      cDados.FieldByName("cdHistoricoPadrao").AsInteger = funCalculaTipoMovimento()
    End If

    ' Existe Grupo de Despesa 82
    If Not supExisteSQL("SELECT TOP 1 1 FROM DATAVIEW_GRUPO_ASSUNTO where cdGrupoAssunto = " & 82, 512, glbDatabaseMvtoODBC) Then
      ' The group code 82 must be present in the movement database's group view; when it is not,
      ' its description is read from the plan database only to build the error text.
      strDescricaoGrupo = supValorSQL("SELECT dsGrupoAssunto FROM PPAGrupoAssunto WHERE cdGrupoAssunto = " & 82, 512, glbDataBasePAODBC, "dsGrupoAssunto", "")

      parMensagemErro = "Não é possível realizar a movimentação pois não foi definida a conta contábil do grupo " & 82 & " - " & strDescricaoGrupo

      Return False
    End If

    ' Reached only when both checks pass, so the result is always True at this point.
    Return lstrPodeExecutar
  End Function

  Private Function funChamaEngrenagem(parnrSequenciaSistema As Integer, parnrControleFatoContabil As String, ByRef parMensagemErro As String, parNrSequenciaEstorno As Integer, Optional paridEmpenho As Short = 1) As Boolean Implements IclsContrato.ChamaEngrenagem
    'DM-1948
    Dim objEngContabil As New clsEngrenagemContabil
    objEngContabil.InicializaContainer()

    ' The event code is sent both as the engine's Evento and as idFuncionalidade.
    objEngContabil.Evento = cDados.FieldByName("idEventoEngrenagem").AsInteger

    ' Unit, date and value come straight from the row; nrSequenciaSistema is the Movimento
    ' sequence that Executa got from funInsereMovimento, which links the engine's postings to that
    ' row.
    objEngContabil.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
    objEngContabil.Data.FieldByName("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
    objEngContabil.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlContabilizar").AsCurrency
    objEngContabil.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema

    objEngContabil.Data.FieldByName("idFuncionalidade").AsInteger = cDados.FieldByName("idEventoEngrenagem").AsInteger

    ' Accounts are zeroed so the engine does not receive the row's cdContaDebito/cdContaCredito;
    ' Executa later copies the engine's account codes back onto the Movimento row.
    objEngContabil.Data.FieldByName("cdContaContabilDebito").AsInteger = 0
    objEngContabil.Data.FieldByName("cdContaContabilCredito").AsInteger = 0

    objEngContabil.Data.FieldByName("nrControleFatoContabil").AsString = parnrControleFatoContabil

    'Carrega campos do empenho
    If Not String.IsNullOrWhiteSpace(cDados.FieldByName("nrEmpenho").AsString) Then
      ' With an empenho number, its fields are loaded by the engine helper; without one, only the
      ' term number is sent as NUMERO_TERMO_ADITIVO, so empenho and term context are mutually
      ' exclusive here.
      objEngContabil.CarregaCamposEmpenho(cDados.FieldByName("cdUnidadeGestora").AsString,
                                          cDados.FieldByName("dtAnoEmissao").AsInteger,
                                          cDados.FieldByName("nrEmpenho").AsString,
                                          cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger,
                                          paridEmpenho)
    Else
      objEngContabil.Data.FieldByName("NUMERO_TERMO_ADITIVO").AsString = cDados.FieldByName("nrTermoAditivo").AsString
    End If

    'Carrega campos do contrato
    objEngContabil.CarregaCamposContrato(cDados.FieldByName("nrContratoInicial").AsString,
                                         cDados.FieldByName("dtAnoContratoInicial").AsInteger,
                                         cDados.FieldByName("cdUnidadeGestora").AsInteger)

    ' nrTermoAditivo is sent in both branches, after the contract fields are loaded.
    objEngContabil.Data.FieldByName("nrTermoAditivo").AsString = cDados.FieldByName("nrTermoAditivo").AsString

    ' For reversal events this carries the original movement sequence found by
    ' funBuscaMovimentoOriginal; other events pass 0.
    objEngContabil.Data.FieldByName("nrSequenciaEstorno").AsInteger = parNrSequenciaEstorno
    objEngContabil.Data.FieldByName("idNaoConsisteInversaoSaldo").AsInteger = cDados.FieldByName("idNaoConsisteInversaoSaldo").AsInteger
    ' Boolean and flag fields are turned into 1/0 integers: ReduzValor True gives 1, and
    ' VINCULA_ARRECADACAO gives 1 only for the exact string "S" (so "s" or blank give 0).
    objEngContabil.Data.FieldByName("idReduzValor").AsInteger = If(cDados.FieldByName("ReduzValor").AsBoolean, 1, 0)
    objEngContabil.Data.FieldByName("IDVINCULAARRECADACAO").AsInteger = If(cDados.FieldByName("VINCULA_ARRECADACAO").AsString = "S", 1, 0)
    ' The engine's result and message are the method's result; no further work is done here after
    ' posting.
    objEngContabil.Data.FieldByName("idSistema").AsInteger = cDados.FieldByName("SistemaOrigem").AsInteger

    ' Efetua Lançamento
    Return objEngContabil.Executar(parMensagemErro, True, False, "", Nothing)
  End Function

  ''' <summary>
  ''' Any MovimentoAuxiliar row for this UG, contract number and year counts as existing movement; a
  ''' failed query leaves the result at its default False.
  ''' </summary>
  Private Function funExisteMovimentacao() As Boolean
    Dim lRecordset As DAORecordset
    Dim strInstrucaoSQL As String

    strInstrucaoSQL = "SELECT TOP 1 1 FROM MovimentoAuxiliar"
    strInstrucaoSQL = strInstrucaoSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
    strInstrucaoSQL = strInstrucaoSQL & "   AND nrContratoInicial = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString)
    strInstrucaoSQL = strInstrucaoSQL & "   AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger

    ' The recordset is closed only when the query succeeded, since lRecordset is otherwise not
    ' set.
    If supConsultaSQL(strInstrucaoSQL, 0, glbDatabaseMvtoODBC, lRecordset) Then
      If Not lRecordset.EOF Then
        funExisteMovimentacao = True
      End If
      lRecordset.Close()
    End If
  End Function

  Private Function funCalculaTipoMovimento() As Short
    ' Maps the event code to a movement type; each normal/reversal pair gets adjacent codes
    ' (96→801 reversed by 97→803, 93→802 reversed by 94→804, 154→856 reversed by 155→857), and
    ' unknown events give 0.
    Select Case cDados.FieldByName("idEventoEngrenagem").AsInteger
      ' And binds tighter than Or, so the result is 800 when the flag is set, or when the contract
      ' year equals glbExercicio and no movement exists; e.g. a contract of the current exercise
      ' that already has movements gives 805. Or does not short-circuit, so funExisteMovimentacao
      ' is queried even when the flag is True.
      Case 91
        ' Se estiver incluindo um contrato do próprio ano e não existir nenhuma movimentação então é considerada inclusao do contrato

        funCalculaTipoMovimento = If(glfInclusaoContrato Or cDados.FieldByName("dtAnoContratoInicial").AsInteger = glbExercicio And Not funExisteMovimentacao(), 800, 805)
      Case 93
        funCalculaTipoMovimento = 802
      Case 94
        funCalculaTipoMovimento = 804
      Case 96
        funCalculaTipoMovimento = 801
      Case 97
        funCalculaTipoMovimento = 803
      Case 154
        funCalculaTipoMovimento = 856
      Case 155
        funCalculaTipoMovimento = 857
      Case 180, 181
        ' For 180 and 181 the type is whatever history code is already on the row, so
        ' funPodeExecutar leaves such codes unchanged.
        funCalculaTipoMovimento = cDados.FieldByName("cdHistoricoPadrao").AsInteger
      Case Else
        funCalculaTipoMovimento = 0
    End Select
  End Function

  Private Function funInsereMovimento(parnrComplHistorico As Integer, ByRef parnrMovDisponivel As Integer, ByRef parnrSequenciaSistema As Integer, ByRef parnrControleFatoContabil As String, Optional paridEmpenho As Short = 0) As Boolean
    Dim objMovimento As New Torravo.CP.clsMovimento
    Dim strSQL As String
    Dim fornecedor As Integer
    Dim rs As New RecordSetFinanceira

    ' Seleciona o Credor do Contrato
    strSQL = "SELECT cdFornecedor FROM ContratoInicial"
    ' Reads the contract's supplier for the new movement; if the query returns no row, fornecedor
    ' stays 0 and the movement is still written.
    strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
    strSQL = strSQL & " AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger
    strSQL = strSQL & " AND nrContratoInicial = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString)
    If (Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Dinamico, glbPlataforma)) = 0 Then
      If Not glbSnapShot.EOF Then
        fornecedor = glbSnapShot("cdFornecedor").Value
      End If

      glbSnapShot.Close()

      ' Event 91 and 181 take the highest earlier sequence of their history type for this
      ' contract; other events use the row's nrSequenciaSistema.
      parnrSequenciaSistema = FunObterSequenciaSistema()

      Call objMovimento.InicializaContainer()
      ' Fills the Movimento row from the container; the value posted is vlContabilizar and
      ' nrComplHistorico is 0 when no complement text was saved.
      objMovimento.DescricaoLog = "Classe Contratos"

      objMovimento.Data("dtMovimento").AsDate = cDados.FieldByName("dtMovimento").AsDate
      objMovimento.Data("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
      objMovimento.Data("vlMovimento").AsCurrency = cDados.FieldByName("vlContabilizar").AsCurrency
      objMovimento.Data("nrComplHistorico").AsInteger = parnrComplHistorico
      'DM-1336
      If glbExercicio < 2016 Then
        ' Only older exercises take the accounts from the row; newer ones leave them unset here
        ' and Executa fills them from the engine's 464/465 postings, using the same exercise
        ' cutoff.
        objMovimento.Data("cdContaContabil").AsInteger = cDados.FieldByName("cdContaDebito").AsInteger
        objMovimento.Data("cdContraPartida").AsInteger = cDados.FieldByName("cdContaCredito").AsInteger
      End If

      objMovimento.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
      objMovimento.Data("cdFornecedor").AsInteger = fornecedor

      ' Campos que faltavam (04/06/2000)
      objMovimento.Data("cdTipoMovimento").AsInteger = funCalculaTipoMovimento()
      ' The computed type is written twice, as type and system history, while cdHistoricoPadrao
      ' keeps the value funPodeExecutar may have replaced.
      objMovimento.Data("cdHistoricoSistema").AsInteger = objMovimento.Data("cdTipoMovimento").AsInteger
      objMovimento.Data("cdHistoricoPadrao").AsInteger = cDados.FieldByName("cdHistoricoPadrao").AsInteger

      ' Campos Inseridos
      objMovimento.Data("idFatoContabil").AsInteger = cDados.FieldByName("idEventoEngrenagem").AsInteger
      ' Empenho fields are copied as given, but idEmpenho stays 0 unless the caller passed a
      ' non-zero flag and an emission year above 0.
      objMovimento.Data("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
      objMovimento.Data("dtAnoEmissao").AsInteger = cDados.FieldByName("dtAnoEmissao").AsInteger
      objMovimento.Data("nrEmpenho").AsString = cDados.FieldByName("nrEmpenho").AsString
      objMovimento.Data("nrSequenciaSubEmpenho").AsInteger = cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
      objMovimento.Data("idEmpenho").AsInteger = 0
      If paridEmpenho <> 0 And cDados.FieldByName("dtAnoEmissao").AsInteger > 0 Then
        objMovimento.Data("idEmpenho").AsInteger = paridEmpenho
      End If

      ' Indica se existe empenho ligado ao documento
      If Trim(Replace(cDados.FieldByName("nrEmpenho").AsString, "0", "")) <> "" Then

        ' The empenho test strips zeros first, so a number made only of zeros or blanks (e.g.
        ' "000") counts as no empenho and no expense codes are read.
        strSQL = "SELECT cdDespesa, cdDespesaSecundaria FROM Empenho"
        strSQL = strSQL & " WHERE dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        strSQL = strSQL & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        strSQL = strSQL & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

        If Not rs.ExecSQL(strSQL, enuBancoFinanceira.DadosFinanceiro) Then
          Return False
        Else

          If Not rs.EOF Then
            ' When the empenho is not found, cdDespesa and cdDespesaSecundaria are left unset
            ' rather than failing the movement.
            objMovimento.Data("cdDespesa").AsInteger = rs("cdDespesa")
            objMovimento.Data("cdDespesaSecundaria").AsInteger = rs("cdDespesaSecundaria")
          End If

        End If
      End If

      'DM-1656 grava o SistemaOrigem no Moviment
      objMovimento.Data("idSistema").AsInteger = cDados.FieldByName("SistemaOrigem").AsInteger

      'DM-1948
      If Not objMovimento.Executar() Then
        ' The generated sequence and fact-control string are returned to Executa, which passes
        ' them to the engine and uses the sequence in its account updates.
        Return False
      End If
      parnrMovDisponivel = objMovimento.Data("nrSequencia").AsInteger
      parnrControleFatoContabil = objMovimento.Data("nrControleFatoContabil").AsString
    Else
      Return False
    End If

    Return True
  End Function

  Private Function funInsereComplementoHistorico(ByRef parComplementoHistorico As Integer) As Boolean
    Dim oComplementoHistorico As objComplementoHistorico

    ' Blank or space-only text means no complement is needed; the method succeeds and leaves the
    ' caller's number untouched (0 in Executa).
    If Trim(cDados.FieldByName("dsComplementoHistorico").AsString) = "" Then
      funInsereComplementoHistorico = True
    Else
      oComplementoHistorico = New objComplementoHistorico
      oComplementoHistorico.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
      oComplementoHistorico.nrComplHistorico = 0
      oComplementoHistorico.dsComplHistorico = cDados.FieldByName("dsComplementoHistorico").AsString
      ' The complement is saved with number 0 and the number is read back afterwards; on failure
      ' Exit Function returns the default False.
      If Not oComplementoHistorico.funAtualizaRegistro_ComplementoHistorico(cDados.FieldByName("dtMovimento").AsDate) Then
        oComplementoHistorico = Nothing
        Exit Function
      End If

      parComplementoHistorico = oComplementoHistorico.nrComplHistorico
      oComplementoHistorico = Nothing

      funInsereComplementoHistorico = True
    End If
  End Function

  Private Function funInsereLog() As Boolean
    Dim strDescricaoTermo As String

    ' Insere LOG
    glbFuncao = "Classe Contratos"
    ' Builds the log service text, e.g. contract "ab1" with term "2" gives "Contrato Inicial AB1
    ' Ano <year> Termo 2"; with no term the suffix is empty.
    strDescricaoTermo = If(cDados.FieldByName("nrTermoAditivo").AsString <> "", " Termo " & cDados.FieldByName("nrTermoAditivo").AsString, "")
    glbServico = "Contrato Inicial " & UCase(cDados.FieldByName("nrContratoInicial").AsString) & " Ano " & cDados.FieldByName("dtAnoContratoInicial").AsInteger & strDescricaoTermo
    funInsereLog = funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A")
  End Function

  Private Function funPodeExcluir(ByRef parMensagemErro As String) As Boolean
    Dim lstrSQL As String
    Dim lstrExistemOutrosExercicios As String
    Dim lintAnoExistente As Short
    Dim lRecordset As DAORecordset
    Dim strTitulo As String

    lstrSQL = "SELECT 1 FROM ContratoInicial"

    ' Identifica uma exclusao de contrato, ou de termo aditivo
    strTitulo = If(Trim(cDados.FieldByName("nrTermoAditivo").AsString) = "", "Contrato", "Termo Aditivo")

    ' The contract must exist in ContratoInicial for this UG, year and number before any other
    ' rule is checked.
    If Not supCreateRecordset(lstrSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                        " AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger &
                                        " AND NrContratoInicial = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString),
                              0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinamico, glbPlataforma, lRecordset) Then
      Return False
    End If
    If lRecordset.EOF Then
      lRecordset.Close()
      ' An absent contract is reported with this message; a failed query above returns False
      ' without setting one.
      parMensagemErro = "Contrato Inicial não foi localizado."
      Return False
    End If

    lstrExistemOutrosExercicios = "cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                    " AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger &
                                    " AND NrContratoInicial = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString)

    ' Nao pode excluir uma contrato com termos aditivos
    If Trim(cDados.FieldByName("nrTermoAditivo").AsString) = "" Then
      ' A contract (no term number) with any additive term in any exercise cannot be deleted.
      If fugExisteRegistroemOutroExercicio("TermosAditivosContrato", lstrExistemOutrosExercicios, 2013, lintAnoExistente, 0, enuBancoFinanceira.DadosFinanceiro) Then
        parMensagemErro = "Contrato com Termos Aditivos. Não pode ser excluído!"
        Return False
      End If
    End If

    ' Nao pode excluir, se ja passou por empenho ou nota extra
    lstrExistemOutrosExercicios = "cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                    " AND dtAnoContrato = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger &
                                    " AND NrContrato = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString)

    ' For a term, only empenhos or extra documents that reference that term through
    ' nrContratoSuperior block the deletion; for a contract, any reference to it does.
    If Trim(cDados.FieldByName("nrTermoAditivo").AsString) <> "" Then
      lstrExistemOutrosExercicios = lstrExistemOutrosExercicios & " AND nrContratoSuperior = " & funSQLAjustaString(cDados.FieldByName("nrTermoAditivo").AsString)
    End If

    ' lintAnoExistente is filled by the lookup and shown in the message as the exercise where the
    ' reference was found.
    If fugExisteRegistroemOutroExercicio("EmpenhoExtra", lstrExistemOutrosExercicios, 2013, lintAnoExistente, 0, enuBancoFinanceira.DadosFinanceiro) Then
      parMensagemErro = "Este " & strTitulo & " pertence a um Documento Extra no Exercício de " & lintAnoExistente & ". O mesmo não pode ser excluído!"
      Return False
    End If

    If fugExisteRegistroemOutroExercicio("Empenho", lstrExistemOutrosExercicios, 2013, lintAnoExistente, 0, enuBancoFinanceira.DadosFinanceiro) Then
      parMensagemErro = "Este " & strTitulo & " pertence a um Empenho no Exercício de " & lintAnoExistente & ". O mesmo não pode ser excluído!"
      Return False
    End If

    ' Nao pode excluir se ja teve mov er exercicio anterior
    lstrExistemOutrosExercicios = "cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
    ' This filter is reused by both remaining checks: movement in an earlier exercise, and the
    ' month-lock test below.
    lstrExistemOutrosExercicios = lstrExistemOutrosExercicios & " AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger
    lstrExistemOutrosExercicios = lstrExistemOutrosExercicios & " AND nrContratoInicial = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrContratoInicial").AsString)
    If Trim(cDados.FieldByName("nrTermoAditivo").AsString) <> "" Then
      lstrExistemOutrosExercicios = lstrExistemOutrosExercicios & "  AND nrTermoAditivo = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrTermoAditivo").AsString)
    End If
    ' Passing glbExercicio - 1 makes this check look only at earlier exercises, so movements in
    ' the current exercise do not block the deletion here.
    If fugExisteRegistroemOutroExercicio("DATAVIEW_MOVIMENTO_CONTRATO", lstrExistemOutrosExercicios, 2013, lintAnoExistente, glbExercicio - 1, enuBancoFinanceira.DadosFinanceiro) Then
      parMensagemErro = "Este " & strTitulo & " possui movimentação no Exercício de " & lintAnoExistente & ". O mesmo não pode ser excluído!"
      Return False
    End If

    ' Não pode excluir pq possui movimentação em um mês bloqueado
    If Not supConsultaSQL("SELECT TOP 1 MONTH(dtMovimento) Mes FROM DATAVIEW_MOVIMENTO_CONTRATO WHERE " & lstrExistemOutrosExercicios & " ORDER BY MONTH(dtMovimento)", 512, glbDatabaseMvtoODBC, lRecordset) Then
      Return False
    Else
      If Not lRecordset.EOF Then
        If Not funVerificaMesBloqueado(CShort(cDados.FieldByName("cdUnidadeGestora").AsInteger), lRecordset("Mes").Value, #12/30/1899#, False, parMensagemErro, True, 0) Then
          parMensagemErro = "Este " & strTitulo & " possui movimentação no mês " & lRecordset("Mes").Value & " e o mesmo encontra-se bloqueado."
          parMensagemErro = parMensagemErro & vbNewLine & vbNewLine
          parMensagemErro = parMensagemErro & "É necessário realizar a abertura do mês a partir da tela de Encerramento Mensal."
          lRecordset.Close()
          Return False
        End If
      End If
      lRecordset.Close()
    End If

    Return True
  End Function

  Private Function funAtualizaSaldoContaContabil(ByVal parAtualizaDebito As Boolean, ByVal parContaContabil As Integer, ByVal pardtMovimento As Date, ByVal parvlMovimento As Decimal, ByVal parMensagemLog As String, ByRef parMensagemErro As String) As Boolean
    Dim objSaldoCC As objSaldoContaContabil

    ' A zero value changes no balance, so no record is written and the call succeeds.
    If parvlMovimento = 0 Then Return True

    ' Criando um objeto com os parametros passados pela DCS
    objSaldoCC = New objSaldoContaContabil

    ' The flag puts the value on one side only; from funExcluiMovimentos a type-464 movement of
    ' 100 arrives as debit -100, any other type as credit -100, which undoes the earlier posting.
    objSaldoCC.cdContaContabil = parContaContabil
    objSaldoCC.cdUnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
    objSaldoCC.DescricaoLog = parMensagemLog
    objSaldoCC.dtMesMovimento = Month(pardtMovimento)
    objSaldoCC.vlDebito = If(parAtualizaDebito, parvlMovimento, 0)
    objSaldoCC.vlCredito = If(parAtualizaDebito, 0, parvlMovimento)

    'DM-1280
    If Not objSaldoCC.funAtualizaRegistro_SaldoContaContabil(False, pardtMovimento, False, Nothing, Nothing, False, parMensagemErro, 1) Then
      ' A leading semicolon is added to the message that the balance routine returns.
      parMensagemErro = ";" & parMensagemErro
      Return False
    End If

    Return True
  End Function

  Public Function Exclui(ByRef parMensagemErro As String) As Boolean Implements IclsContrato.Exclui
    Dim lstrSQL As String

    ' Nao pode excluir pq ja teve empenho ou nota extra ou tem movimentacao em exercicio anterior
    If Not funPodeExcluir(parMensagemErro) Then
      ' Order matters: every blocking rule is checked before anything is removed, then the
      ' record-level exclusion, then the movements, then the log.
      Return False
    End If

    ' Identifica uma exclusao de contrato, ou de termo aditivo
    If Trim(cDados.FieldByName("nrTermoAditivo").AsString) = "" Then
      ' The query selecting the contract or term row is handed to funTrataExclusaoAUDESP together
      ' with the enum for that record kind.
      lstrSQL = "SELECT * FROM ContratoInicial "
      lstrSQL = lstrSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
      lstrSQL = lstrSQL & " AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger
      lstrSQL = lstrSQL & " AND NrContratoInicial = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString)

      If Not funTrataExclusaoAUDESP(lstrSQL, enuIdCadastroExclusao.enuContratoInicial, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
        Return False
      End If
    Else
      lstrSQL = "SELECT * FROM TermosAditivosContrato "
      lstrSQL = lstrSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
      lstrSQL = lstrSQL & " AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger
      lstrSQL = lstrSQL & " AND NrContratoInicial = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString)
      lstrSQL = lstrSQL & " AND NrTermoAditivo = " & funSQLAjustaString(cDados.FieldByName("nrTermoAditivo").AsString)

      If Not funTrataExclusaoAUDESP(lstrSQL, enuIdCadastroExclusao.enuTermosAditivosContrato, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
        Return False

      End If
    End If

    ' Sequence 0 means every movement of the contract, or of the term when nrTermoAditivo is set.
    If Not funExcluiMovimentos(0, cDados.FieldByName("cdUnidadeGestora").AsInteger,
                             cDados.FieldByName("dtAnoContratoInicial").AsInteger,
                             cDados.FieldByName("nrContratoInicial").AsString,
                             cDados.FieldByName("nrTermoAditivo").AsString,
                             parMensagemErro) Then
      Return False
    End If

    ' Insere LOG
    glbFuncao = "Contrato Inicial"
    ' The log text ends with " Termo Aditivo <n>" only when a term number is present.
    glbServico = "Exclusão: Contrato Inicial " & UCase(cDados.FieldByName("nrContratoInicial").AsString) &
                                     " Ano " & cDados.FieldByName("dtAnoContratoInicial").AsInteger &
                                     If(Trim(cDados.FieldByName("nrTermoAditivo").AsString) <> "", " Termo Aditivo " & cDados.FieldByName("nrTermoAditivo").AsString, "")

    If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
      Return False
    End If

    Return True
  End Function

  Private Function funBuscaMovimentoOriginal(ByVal parCdUnidadeGestora As Short, ByVal parNrSequenciaEstorno As Integer, parTipoEvento As Integer) As Integer
    Dim strSQL As String
    Dim rsMovOriginal As DAORecordset

    ' Self-join of Movimento: starting from the reversal movement whose nrSequencia is given, it
    ' finds the movement of the original type that shares its nrSequenciaSistema.
    strSQL = "SELECT Contrato.nrSequencia"
    strSQL = strSQL & "  FROM Movimento Contrato, Movimento Estorno"
    strSQL = strSQL & " WHERE Contrato.cdUnidadeGestora = Estorno.cdUnidadeGestora"
    strSQL = strSQL & "   AND Contrato.nrSequenciaSistema = Estorno.nrSequenciaSistema"
    strSQL = strSQL & "   AND Estorno.nrSequencia = " & parNrSequenciaEstorno
    strSQL = strSQL & "   AND Estorno.cdUnidadeGestora = " & parCdUnidadeGestora

    ' Event 97 looks for original type 801 and requires the reversal row to be flagged idEstorno =
    ' 1 or typed 441; 94 looks for 802; any other event (155 from Executa) looks for 856.
    If parTipoEvento = 97 Then
      strSQL = strSQL & "   AND Contrato.cdTipoMovimento = 801"
      strSQL = strSQL & "   AND (Estorno.idEstorno = 1 OR Estorno.cdTipoMovimento = 441)"
    ElseIf parTipoEvento = 94 Then
      strSQL = strSQL & "   AND Contrato.cdTipoMovimento = 802"
    Else
      strSQL = strSQL & "   AND Contrato.cdTipoMovimento = 856"
    End If

    If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rsMovOriginal) Then
      If Not rsMovOriginal.EOF Then
        ' With no match, or a failed query, the result stays 0, which Executa reports as "sequence
        ' to reverse not found".
        funBuscaMovimentoOriginal = rsMovOriginal("nrSequencia").Value
      End If

      rsMovOriginal.Close()
    End If
  End Function

  Private Function FunObterSequenciaSistema() As Integer
    ' Event 91 and 181 are keyed on history types 800 and 885 for this contract; every other event
    ' keeps the row's nrSequenciaSistema.
    Select Case cDados.FieldByName("idEventoEngrenagem").AsInteger
      Case 91
        Return FunBuscaUltimaSequencia(800)
      Case 181
        Return FunBuscaUltimaSequencia(885)
      Case Else
        'Regra Geral: busca a sequencia do nrSequenciaSistema
        Return cDados.FieldByName("nrSequenciaSistema").AsInteger
    End Select
  End Function

  Private Function FunBuscaUltimaSequencia(parcdHistoricoSistema As Integer) As Integer
    ' COALESCE and the 0 default make a contract with no movement of that type return 0 rather
    ' than Null.
    Dim sql = "SELECT COALESCE(MAX(nrSequencia),0) nrSequencia" &
              "  FROM DATAVIEW_MOVIMENTO_CONTRATO" &
              " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
              "   AND dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger &
              "   AND nrContratoInicial = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrContratoInicial").AsString) &
              "   AND cdHistoricoSistema = " & parcdHistoricoSistema

    Return supValorSQL(sql, 512, glbDatabaseMvtoODBC, "nrSequencia", 0)
  End Function

  Public Function Executa(ByRef parMensagemErro As String, Optional paridEmpenho As Short = 1) As Boolean Implements IclsContrato.Executa
    Dim lngnrSequenciaMov As Integer
    Dim lngnrSequenciaMovAux As Integer
    Dim strControleFatoContabil As String = ""
    Dim lintComplHistorico As Integer

    ' Validation may rewrite cdHistoricoPadrao, so it runs before anything is posted.
    If Not funPodeExecutar(parMensagemErro) Then
      Return False
    End If

    ' When FugPodeContabilizarContrato says no, every posting step is skipped but the log below is
    ' still written and the method succeeds.
    If FugPodeContabilizarContrato(cDados.FieldByName("idEventoEngrenagem").AsInteger, cDados.FieldByName("vlContabilizar").AsCurrency, cDados.FieldByName("dtAnoEmissao").AsInteger) Then
      ' Para estorno de documento, busca a sequencia de movimento
      Dim lintMovOriginal As Integer = 0

      ' For reversal events the original movement must exist; the row's nrSequenciaSistema is
      ' passed as the reversal sequence, and 0 from the lookup stops the whole posting.
      If cDados.FieldByName("idEventoEngrenagem").AsInteger = 97 _
        OrElse cDados.FieldByName("idEventoEngrenagem").AsInteger = 155 _
        OrElse cDados.FieldByName("idEventoEngrenagem").AsInteger = 94 Then

        lintMovOriginal = funBuscaMovimentoOriginal(cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("nrSequenciaSistema").AsInteger, cDados.FieldByName("idEventoEngrenagem").AsInteger)

        If lintMovOriginal = 0 Then
          parMensagemErro = "Não foi possível localizar a sequência a ser estornada do Contrato"
          Return False
        End If
      End If

      ' Steps run in order because each feeds the next: complement number → Movimento insert,
      ' whose sequence and fact-control string → engine call.
      If Not funInsereComplementoHistorico(lintComplHistorico) Then
        Return False
      End If

      ' lngnrSequenciaMovAux receives the new Movimento sequence and lngnrSequenciaMov the system
      ' sequence; only the first is used afterwards.
      If Not funInsereMovimento(lintComplHistorico, lngnrSequenciaMovAux, lngnrSequenciaMov, strControleFatoContabil, paridEmpenho) Then
        Return False
      End If

      ' lintMovOriginal is 0 for events that are not reversals.
      If Not funChamaEngrenagem(lngnrSequenciaMovAux, strControleFatoContabil, parMensagemErro, lintMovOriginal, paridEmpenho) Then
        Return False
      End If

      ' For newer exercises the Movimento row has no accounts yet, so they are copied from the
      ' engine's postings linked to it: the 464 posting gives cdcontacontabil and the 465 posting
      ' gives cdcontrapartida, each 0 when absent.
      If glbExercicio > 2015 Then
        If Not supExecutaSQL("UPDATE Movimento SET cdcontacontabil = " &
                                             " COALESCE((select TOP 1 cdcontacontabil FROM Movimento" &
                                             "                                WHERE cdunidadegestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                             "                                  AND nrsequenciasistema = " & lngnrSequenciaMovAux & " AND cdTipoMovimento = 464),0)" &
                           " WHERE cdunidadegestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                           "   AND nrsequencia = " & lngnrSequenciaMovAux, 512, glbDatabaseMvtoODBC) Then
          Return False
        End If

        ' Same lookup as above, for the counterpart account from the type-465 posting.
        If Not supExecutaSQL("UPDATE Movimento SET cdcontrapartida = " &
                                             " COALESCE((select TOP 1 cdcontacontabil FROM Movimento" &
                                             "                                WHERE cdunidadegestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                                             "                                  AND nrsequenciasistema = " & lngnrSequenciaMovAux & " AND cdTipoMovimento = 465),0)" &
               " WHERE cdunidadegestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
               "   AND nrsequencia = " & lngnrSequenciaMovAux, 512, glbDatabaseMvtoODBC) Then
          Return False
        End If
      End If
    End If

    ' Logging runs on every path that got past validation, whether or not anything was posted.
    If Not funInsereLog() Then
      Return False
    End If

    Return True
  End Function

  'DM-1247
  Private Sub Class_Initialize_VB6()
    ' Builds the container and its row once, at construction, so the Map methods and Data can be
    ' used right away.
    InicializaContainer()
  End Sub

  ' Verifica se foi informado um Grupo de Contrato e se esse Grupo tem a obrigatoriedade de Contas Contábeis para essa UG
  Public Function ExisteGrupoContratoCadastrado(Optional parMostraErro As Boolean = True, Optional ByRef parMensagemErro As String = "", Optional parTipoMensagem As Short = 0) As Boolean
    ' With parMostraErro True the message is shown in a box; otherwise it is copied into
    ' parMensagemErro, unless the caller omitted it.
    Dim msgErroEngrenagem As String
    Dim rs As DAORecordset

    ' Não consiste para exercícios anteriores a 2016
    If glbExercicio < 2016 Then
      ' Older exercises skip this check entirely.
      Return True
    End If

    ' Grupo obrigatório que pode ser cancelado pela parametrização
    If supExisteSQL("SELECT TOP 1 1 FROM DATAVIEW_GRUPO_ASSUNTO" &
                      " WHERE cdGrupoAssunto = " & 82, 0, glbDatabaseMvtoODBC) Then
      ' Group 82 present in the movement database's group view means the accounts are in place.
      Return True
    Else
      If Not supConsultaSQL("SELECT cdGrupoAssunto, dsGrupoAssunto FROM PPAGrupoAssunto WHERE cdGrupoAssunto = " & 82, 0, glbDataBasePAODBC, rs) Then
        ' A failed read of the group description returns False with no message set or shown.
        Return False
      End If

      msgErroEngrenagem = "Não foram informadas as contas contábeis pertencentes ao grupo " & rs("cdGrupoAssunto").Value & "-" &
                          rs("dsGrupoAssunto").Value & ". "

      msgErroEngrenagem += vbNewLine & vbNewLine & "Verifique se não existem arquivos pendentes na Atualização de Informações (GARMETIX CP / Utilitários)."

      If parMostraErro Then
        supSMsgBox(msgErroEngrenagem, vbInformation)
      Else
        If Not VB6VariantMethods.IsMissing6(parMensagemErro) Then
          parMensagemErro = msgErroEngrenagem
        End If
      End If

      Return False
    End If
  End Function

  'DM-1280
  Public Function ConsisteSaldoRemanescente() As Boolean
    ' Compares the informed remaining balance with what linked empenhos still have to liquidate;
    ' False means the user was blocked or declined.
    Dim vlSaldoALiquidarEmpenhado As Decimal
    Dim rs As DAORecordset

    'Não consiste saldo remanescente quando movimentação de TA
    If Trim(cDados.FieldByName("nrTermoAditivo").AsString) <> "" AndAlso
       cDados.FieldByName("vlSaldoRemanescenteInformado").AsCurrency = 0 Then
      ' For a term movement with no informed balance the check does not apply.
      Return True
    End If

    'Calcula Empenhos Vinculados
    If Not supConsultaSQL("SELECT COALESCE(SUM(vlEmpenhado - vlAnulado - vlLiquidado),0) as SaldoALiquidar FROM ValoresEmpenho, Empenho" &
                          " WHERE Empenho.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger &
                          " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora" &
                          " AND Empenho.dtAnoemissao = ValoresEmpenho.dtAnoemissao" &
                          " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho" &
                          " AND nrSequenciaSubempenho = 0" &
                          " AND dtAnoContrato = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger &
                          " AND nrContrato = " & funSQLAjustaString(cDados.FieldByName("nrContratoInicial").AsString),
                          0, glbDatabaseMvtoODBC, rs) Then
      ' Sums vlEmpenhado - vlAnulado - vlLiquidado over main empenhos (subempenho sequence 0) that
      ' reference this contract year and number; a failed query returns False.
      Return False
    End If
    If Not rs.EOF Then
      vlSaldoALiquidarEmpenhado = rs("SaldoALiquidar").Value
    End If
    rs.Close()

    'Não cosisiste quando SaldoRemanescente = 0
    If vlSaldoALiquidarEmpenhado = 0 Then
      ' With nothing left to liquidate there is nothing to compare.
      Return True

      'Consiste Saldo Remanescente < SaldoALiquidarEmpenhado
    ElseIf cDados.FieldByName("vlSaldoRemanescenteInformado").AsCurrency < vlSaldoALiquidarEmpenhado Then
      ' e.g. informed 500 against 800 still to liquidate triggers the message; the global flag
      ' decides between a hard stop and a Yes/No question whose default button is No.
      Dim mensagem As String
      mensagem = "O Saldo Remanescente (" & VB6Methods.Format6(cDados.FieldByName("vlSaldoRemanescenteInformado").AsCurrency, "####,###,###,##0.00", 0, 0) & ")"
      mensagem = mensagem & " do contrato " & cDados.FieldByName("dtAnoContratoInicial").AsInteger & "/" & cDados.FieldByName("nrContratoInicial").AsString
      mensagem = mensagem & " é menor que o saldo a liquidar dos empenhos vinculados (" & VB6Methods.Format6(vlSaldoALiquidarEmpenhado, "####,###,###,##0.00", 0, 0) & ")"
      mensagem = mensagem & vbNewLine & vbNewLine
      mensagem = mensagem & If(glbBloqueiaInversaoSaldoContrato, "Operação não permitida.", "Confirma a operação?")

      If glbBloqueiaInversaoSaldoContrato Then
        supSMsgBox(mensagem, vbInformation)
        Return False
      End If

      If supFMsgBox(mensagem, vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
        Return False
      End If
    End If

    Return True
  End Function

  'DM-1280
  Public Function ConsisteSaldoExclusao() As Boolean
    ' Rule 1 checks that the contract balance stays non-negative after the deletion; rule 2 then
    ' compares the resulting balance with the linked empenhos.
    Dim mensagem As String
    Dim vdcSaldoNegativo As Decimal

    'Regra 1:
    'Recalcula saldo para informar outras movimentações, para validar se irá permitir ou não a exclusão
    vdcSaldoNegativo = FugSaldoContrato(cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                        cDados.FieldByName("dtAnoContratoInicial").AsInteger,
                                        cDados.FieldByName("nrContratoInicial").AsString,
                                        "",
                                        99)

    ' The informed value is subtracted from the contract's current balance, e.g. balance 1000 and
    ' informed 300 leave 700.
    vdcSaldoNegativo = vdcSaldoNegativo - cDados.FieldByName("vlSaldoRemanescenteInformado").AsCurrency

    ' A negative result is shown as a positive amount; if the user confirms, True is returned here
    ' and rule 2 is skipped.
    If vdcSaldoNegativo < 0 Then
      mensagem = "A exclusão do lançamento fará com que o saldo"
      mensagem = mensagem & " do contrato " & cDados.FieldByName("dtAnoContratoInicial").AsInteger & "/" & cDados.FieldByName("nrContratoInicial").AsString
      mensagem = mensagem & " fique negativo em " & VB6Methods.Format6(VB6Methods.Abs6(vdcSaldoNegativo), "####,###,###,##0.00", 0, 0)
      mensagem = mensagem & vbNewLine & vbNewLine
      mensagem = mensagem & If(glbBloqueiaInversaoSaldoContrato, "Operação não permitida.", "Confirma a operação?")
      If glbBloqueiaInversaoSaldoContrato Then
        supSMsgBox(mensagem, vbInformation)
        Return False
      ElseIf supFMsgBox(mensagem, vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
        Return False
      Else
        Return True
      End If
    End If

    'Regra 2:
    'Verifica se existem empenhos vinculados e se o saldo a liquidar é menor que saldo remanescente informado
    cDados.FieldByName("vlSaldoRemanescenteInformado").AsCurrency = vdcSaldoNegativo
    ' The remaining balance is written back into vlSaldoRemanescenteInformado (700 in the
    ' example), so ConsisteSaldoRemanescente compares that value and the field stays changed after
    ' the call.
    If Not ConsisteSaldoRemanescente() Then Return False

    Return True
  End Function

  'DM-1274
  Public Function funEhContratoDuplicado() As Boolean
    ' True means another UG has a contract with the same year and number but a different supplier,
    ' under the extra restriction appended below.
    Dim strSQL As String
    Dim lRecordSet As DAORecordset

    Try
      ' When the contract feature or this validation is off, no duplicate is reported; the Finally
      ' block still runs.
      If Not fugHabilitaContrato() OrElse Not FugValidaContratoMesmoNumeroOutraUGFornecedor() Then Return False

      ' B and C are two aliases of UnidadeGestora, one joined to the found contract's UG and one
      ' to this row's UG, so the appended restriction can compare the two.
      strSQL = " SELECT ContratoInicial.cdUnidadeGestora "
      strSQL = strSQL & "  FROM ContratoInicial, UnidadeGestora B, UnidadeGestora C    "
      strSQL = strSQL & " WHERE dtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger
      strSQL = strSQL & "   AND ContratoInicial.cdUnidadeGestora <> " & cDados.FieldByName("cdUnidadeGestora").AsInteger
      strSQL = strSQL & "   AND ContratoInicial.cdUnidadeGestora = B.cdUnidadeGestora"
      strSQL = strSQL & "   AND C.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
      strSQL = strSQL & "   AND NrContratoInicial = """ & supDuplicaAspas(cDados.FieldByName("nrContratoInicial").AsString) & """"
      strSQL = strSQL & "   AND cdFornecedor <> " & cDados.FieldByName("cdFornecedor").AsInteger
      strSQL = strSQL & FugObterRestricaoSQLContratoDuplicado()

      ' A query failure is thrown as a DataException with the ODBC message rather than returned as
      ' False.
      If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinamico, glbPlataforma, lRecordSet) Then
        Throw New DataException(glbMensagemErroODBC)
      End If

      Return Not lRecordSet.EOF
    Finally
      ' Closes the recordset on every path, including the early return and the thrown exception.
      If lRecordSet IsNot Nothing Then lRecordSet.Close()
    End Try
  End Function

  Public Function funRetornaCredorContrato() As Integer Implements GARMETIX.Financeira.CP.Aplicacao.IclsContrato.funRetornaCredorContrato
    Dim strSQL As String

    Try
      strSQL = " SELECT cdFornecedor FROM ContratoInicial"
      strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
      strSQL = strSQL & "   AND DtAnoContratoInicial = " & cDados.FieldByName("dtAnoContratoInicial").AsInteger
      strSQL = strSQL & "   AND nrContratoInicial = " & funSQLAjustaString_SQLSemConversao(cDados.FieldByName("nrContratoInicial").AsString)

      ' Returns 0 when the contract is not found; any exception is passed to the system message
      ' handler and also gives 0.
      Return supValorSQL(strSQL, 0, glbDatabaseMvtoODBC, "cdFornecedor", 0)
    Catch e As Exception
      ' Apresenta Mensagens do Sistema
      sugTrataMensagensSistema(e)

      Return 0
    End Try
  End Function

  ''' <summary>
  ''' Deletes the movements tied to a contract, or to one term when a term number is given;
  ''' nrSequencia 0 means all, a positive value limits to that one movement.
  ''' </summary>
  Public Function funExcluiMovimentos(parnrSequencia As Integer, parcdUnidadeGestora As Integer, pardtAnoContratoInicial As Integer, parnrContratoInicial As String, parnrTermoAditivo As String, ByRef parMensagemErro As String) As Boolean
    Dim rsMovimento As DAORecordset
    Dim strSQL As String = ""
    Dim csRecordset As New clsContainer

    Try
      strSQL = "SELECT Movimento.cdUnidadeGestora, Movimento.nrSequencia, Movimento.cdTipoMovimento, Movimento.cdContaContabil,"
      strSQL = strSQL & "  Movimento.dtMovimento, Movimento.nrSequenciaSistema, Movimento.vlMovimento, Movimento.idFatoContabil"
      strSQL = strSQL & "  FROM Movimento, MovimentoAuxiliar"
      strSQL = strSQL & " WHERE Movimento.cdUnidadeGestora = MovimentoAuxiliar.cdUnidadeGestora"
      strSQL = strSQL & "   AND Movimento.nrSequencia = MovimentoAuxiliar.nrSequencia"
      strSQL = strSQL & "   AND MovimentoAuxiliar.cdUnidadeGestora = " & parcdUnidadeGestora
      strSQL = strSQL & "   AND MovimentoAuxiliar.dtAnoContratoInicial = " & pardtAnoContratoInicial
      strSQL = strSQL & "   AND MovimentoAuxiliar.nrContratoInicial = " & funSQLAjustaString(parnrContratoInicial)

      If Trim(parnrTermoAditivo) <> "" Then strSQL = strSQL & " AND MovimentoAuxiliar.nrTermoAditivo = " & funSQLAjustaString(parnrTermoAditivo)
      If parnrSequencia > 0 Then strSQL = strSQL & " AND MovimentoAuxiliar.nrSequencia = " & parnrSequencia

      If Not supConsultaSQL(strSQL, 1024, glbDatabaseMvtoODBC, rsMovimento) Then Return False

      ' Rows are copied into a container so the recordset can be closed before the deletes run.
      If Not rsMovimento.EOF Then
        csRecordset.LoadFromRecordset(rsMovimento, False)
      End If
      rsMovimento.Close()

      While Not csRecordset.EOF
        ' Eliminado todos os movimentos relacionados ao documento
        strSQL = "DELETE FROM MovimentoAuxiliar WHERE cdUnidadeGestora = " & csRecordset.FieldByName("cdUnidadeGestora").AsInteger
        strSQL = strSQL & " AND nrSequencia = " & csRecordset.FieldByName("nrSequencia").AsInteger
        ' The auxiliary link is always deleted; when idFatoContabil is 2 the loop stops here for
        ' that row, leaving the Movimento row and account balances untouched.
        If Not supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then Return False

        ' Saldo Inicial nao deve mexer na conta cedente/recebedora. Apenas desfazer o credito ja referenciado
        If csRecordset.FieldByName("idFatoContabil").AsInteger <> 2 Then
          ' Desfazendo o saldo da conta contabil com o movimento que esta sendo apagado.
          If Not funAtualizaSaldoContaContabil(csRecordset.FieldByName("cdTipoMovimento").AsInteger = 464, csRecordset.FieldByName("cdContaContabil").AsInteger,
                                             csRecordset.FieldByName("dtMovimento").AsDate,
                                             csRecordset.FieldByName("vlMovimento").AsCurrency * (-1),
                                             "Exclusão de Contrato", parMensagemErro) Then
            ' If reversing the balance fails, the Movimento row is kept and the method stops with
            ' the balance routine's message.
            csRecordset = Nothing
            Return False
          End If

          ' After the balance is undone, the Movimento row and its MovimentoCC_TCE rows with the
          ' same sequence are removed.
          strSQL = "DELETE FROM Movimento WHERE cdUnidadeGestora = " & csRecordset.FieldByName("cdUnidadeGestora").AsInteger
          strSQL = strSQL & " AND nrSequencia = " & csRecordset.FieldByName("nrSequencia").AsInteger
          If Not supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then Return False

          ' Apaga Movimento CC_TCE gerado para conta debito somente para o caso de estorno
          strSQL = "DELETE FROM MovimentoCC_TCE WHERE cdUnidadeGestora = " & csRecordset.FieldByName("cdUnidadeGestora").AsInteger
          strSQL = strSQL & " AND nrSequencia = " & csRecordset.FieldByName("nrSequencia").AsInteger
          If Not supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then Return False

          ' Apaga o segundo movimento apenas quando for estorno
          If csRecordset.FieldByName("cdTipoMovimento").AsInteger = 464 Then
            ' For type 464 the movement whose nrSequencia equals this row's nrSequenciaSistema is
            ' deleted as well.
            strSQL = "DELETE FROM Movimento WHERE cdUnidadeGestora = " & csRecordset.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL & " AND nrSequencia = " & csRecordset.FieldByName("nrSequenciaSistema").AsInteger
            If Not supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC) Then Return False
          End If
        End If

        ' Every failed delete returns False at once, so rows handled earlier in the loop stay
        ' deleted.
        csRecordset.MoveNext()
      End While

      ' An exception is passed to the system message handler, and the function then returns its
      ' default False.
      Return True
    Catch e As Exception
      ' Apresenta Mensagens do Sistema
      sugTrataMensagensSistema(e)
    End Try
  End Function

  Public Function funAtualizaContratoMovimentoAuxiliar(parnrSequencia As Integer, parcdUnidadeGestora As Integer, pardtAnoContratoInicial As Integer, parnrContratoInicial As String, parnrTermoAditivo As String) As Boolean
    Dim oContainer As New clsContainerDB

    ' A blank contract number means there is no link to write, and the call succeeds.
    If Trim(parnrContratoInicial) = "" Then Return True

    ' Update-or-insert on MovimentoAuxiliar keyed by UG and sequence; only the four listed fields
    ' are written on update.
    oContainer.Inicializar("MovimentoAuxiliar", enuBancoFinanceira.DadosFinanceiro, 512)
    oContainer.Servico = enumContainerDBServico.enuUpdateInsert
    oContainer.CamposChave = "cdUnidadeGestora,nrSequencia"
    oContainer.CamposUpdate = "dtAnoContrato,dtAnoContratoInicial,nrContratoInicial,nrTermoAditivo"

    oContainer.Data.FieldByName("cdUnidadeGestora").AsInteger = parcdUnidadeGestora
    oContainer.Data.FieldByName("nrSequencia").AsInteger = parnrSequencia

    ' dtAnoContrato and dtAnoContratoInicial both receive the same year.
    oContainer.Data.FieldByName("dtAnoContrato").AsInteger = pardtAnoContratoInicial
    oContainer.Data.FieldByName("dtAnoContratoInicial").AsInteger = pardtAnoContratoInicial
    oContainer.Data.FieldByName("nrContratoInicial").AsString = parnrContratoInicial
    oContainer.Data.FieldByName("nrTermoAditivo").AsString = parnrTermoAditivo

    Return oContainer.Executar()
  End Function

  ''' <summary>
  ''' Construction runs Class_Initialize_VB6, which builds the fields and row.
  ''' </summary>
  Public Sub New()
    ' DM-1247
    Class_Initialize_VB6()
  End Sub

  'DM-1561
  Public Function RecontabilizaContrato(ByVal parcdUnidadeGestora As Short, ByVal parDtAnoEmissao As Short, ByVal parNrEmpenho As String, ByVal parnrSequenciaSubEmp As Short, ByVal parVlEmpenho As Decimal, ByVal parDtMovimento As Date, ByVal parNrSequenciaSistema As Integer, parIdEventoEngrenagem As Integer, parReduzValor As Boolean, ByRef parMensagemErro As String) As Boolean
    ' Reposts an empenho's value against the contract that empenho references; with the contract
    ' feature off, or no contract on the empenho, it succeeds without posting.
    Dim rs As New clsContainer
    Dim strSQL As String

    If Not fugHabilitaContrato() Then Return True

    ' Reads the empenho's contract year, number and term (nrContratoSuperior); a failed load
    ' returns False.
    strSQL = "SELECT dtAnoContrato, nrContrato, nrContratoSuperior FROM Empenho"
    strSQL = strSQL & " WHERE cdUnidadeGestora = " & parcdUnidadeGestora
    strSQL = strSQL & "   AND dtAnoEmissao = " & parDtAnoEmissao
    strSQL = strSQL & "   AND nrEmpenho = " & funSQLAjustaString(parNrEmpenho)

    If Not rs.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then
      Return False
    End If

    ' An empenho with no contract number needs no contract posting.
    If String.IsNullOrEmpty(rs.Fields("nrContrato").AsString) Then
      Return True
    End If

    ' Overwrites the row's key, value and empenho fields; fields not set here, such as
    ' cdHistoricoPadrao, keep earlier values, and a 0 there is replaced by funPodeExecutar.
    Data.FieldByName("cdUnidadeGestora").AsInteger = parcdUnidadeGestora
    Data.FieldByName("dtAnoContratoInicial").AsInteger = rs.Fields("DtAnoContrato").AsShort
    Data.FieldByName("nrContratoInicial").AsString = rs.Fields("nrContrato").AsString
    Data.FieldByName("nrTermoAditivo").AsString = rs.Fields("nrContratoSuperior").AsString
    Data.FieldByName("vlContabilizar").AsCurrency = parVlEmpenho
    Data.FieldByName("idEventoEngrenagem").AsInteger = parIdEventoEngrenagem
    Data.FieldByName("ReduzValor").Value = parReduzValor

    Data.FieldByName("dtMovimento").AsDate = parDtMovimento
    Data.FieldByName("nrSequenciaSistema").AsInteger = parNrSequenciaSistema
    Data.FieldByName("dtAnoEmissao").AsInteger = parDtAnoEmissao
    Data.FieldByName("nrEmpenho").AsString = parNrEmpenho
    Data.FieldByName("nrSequenciaSubEmpenho").AsInteger = parnrSequenciaSubEmp
    Data.FieldByName("dsComplementoHistorico").AsString = "Ajuste de Lançamentos de contratos - Anulação de Subempenho de Restos à Pagar"

    ' Efetua Lançamento
    If Not Executa(parMensagemErro, 1) Then
      ' Posting is done by Executa with idEmpenho flag 1, so all its validation and logging apply.
      Return False
    End If

    Return True
  End Function

  Public Function FunExisteMovimentacaoArrecadacaoReceita(parUG As Integer, pardtAnoContrato As Short, parnrContratoInicial As String) As Boolean
    Dim strSQL As String

    ' Follows nrSequenciaSistema two hops from the contract's auxiliary movement (movement → its
    ' system movement → that one's system movement) and looks for a final movement of type 472.
    strSQL = "SELECT TOP 1 1 FROM MovimentoAuxiliar"
    strSQL = strSQL & " INNER JOIN MOVIMENTO "
    strSQL = strSQL & "    ON MovimentoAuxiliar.nrSequencia = MOVIMENTO.nrSequencia "
    strSQL = strSQL & "    And MovimentoAuxiliar.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora "
    strSQL = strSQL & " INNER Join MOVIMENTO MOV "
    strSQL = strSQL & "    On MOVIMENTO.nrSequenciaSistema = MOV.nrSequencia "
    strSQL = strSQL & "    And MOVIMENTO.cdUnidadeGestora = MOV.cdUnidadeGestora "
    strSQL = strSQL & " INNER Join MOVIMENTO MOVRECEITA "
    strSQL = strSQL & "    On MOV.nrSequenciaSistema = MOVRECEITA.nrSequencia "
    strSQL = strSQL & "    And MOV.cdUnidadeGestora = MOVRECEITA.cdUnidadeGestora "
    strSQL = strSQL & " WHERE MOVRECEITA.cdTipoMovimento = 472 "
    strSQL = strSQL & "   AND MovimentoAuxiliar.cdUnidadeGestora = " & parUG
    strSQL = strSQL & "   AND MovimentoAuxiliar.nrContratoInicial = " & funSQLAjustaString(parnrContratoInicial)
    strSQL = strSQL & "   AND MovimentoAuxiliar.dtAnoContratoInicial = " & pardtAnoContrato

    ' supExisteSQL's result is the answer.
    If Not supExisteSQL(strSQL, 0, glbDatabaseMvtoODBC) Then
      Return False
    Else
      Return True
    End If
  End Function

End Class
