' Maintains the links between system natures and business natures on this form. It saves the
' grid's links in one transaction, imports links from a CSV file, controls when the
' business-nature column can be edited, and exports the grid. Saving runs in a fixed order:
' confirm with the user, show a progress bar, load the services for the selected nature type, then
' rewrite each row's link inside the transaction. After all rows are processed, it updates
' current-account statuses and commitment complements before committing. Importing fills a
' code-to-code dictionary from the CSV reader's events, then matches each grid row against that
' dictionary.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary

Partial Public Class frmRelacionaNaturezasSIOPE
  Inherits SUControls.SUForm

#Region "Importação"

#End Region

#Region "Propriedades Privadas"

#End Region


#Region "Métodos Privados"

  ''' <summary>
  ''' Saves every grid row's link, not only the changed ones. Each row's existing link is deleted
  ''' and recreated, so everything must run inside one transaction. Any exception rolls back all
  ''' rows together, including the deletions.
  ''' </summary>
  Private Sub subGravar()
    Dim mylngId As Integer
    Dim mystrCodigoNaturezaSISCOR As String
    Dim myobjMovimentoContaCorrenteServico As MovimentoContaCorrenteSRV
    Dim myobjNaturezaNegocio As INaturezaNegocio
    Dim myobjNaturezaSistema As INaturezaNegocio
    ' Despite its name, this list holds the ids of the system natures whose business nature was
    ' changed. It is passed to the commitment service after the loop.
    Dim myCollNaturezasNegocioAlteradas As New List(Of Integer)
    ' Used only to count changed rows that already have movements, so the user can be warned
    ' before saving.
    Dim mycdsNaturezasNegocioAlteradas As SULibrary.clsContainer


    myobjMovimentoContaCorrenteServico = New MovimentoContaCorrenteSRV
    mycdsNaturezasNegocioAlteradas = New SULibrary.clsContainer
    ' The current-account service collects the affected elements during the loop and marks them
    ' after it, so it is created once per save.
    myobjMovimentoContaCorrenteServico.Inicializar(glbExercicio)

    'Grava relacionamentos alterados
    glfGridRelacionamentoEntidade.Dados.MoveFirst()
    ' With an empty grid there is nothing to rewrite, so the save stops before the transaction or
    ' the progress bar is created.
    If glfGridRelacionamentoEntidade.Dados.Count = 0 Then
      supSMsgBox("Não há relacionamentos a serem gravados.", vbInformation)
      sbbButtonBar_Limpa()
      Exit Sub
    End If

    If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
      ' A row counts as changed when it had a previous business nature, now points to a different
      ' one, and already has movements. For example, previous 12 and current 15 with movements is
      ' counted; previous 0 is never counted.
      mycdsNaturezasNegocioAlteradas.LoadFromContainer(glfGridRelacionamentoEntidade.Dados, "idNaturezaNegocioAnterior <> 0 AND idNaturezaNegocioAnterior <> idNaturezaNegocio AND PossuiMovimento=True", False)
      If mycdsNaturezasNegocioAlteradas.Count > 0 Then
        ' Declining this confirmation (a result of 7 from the yes/no box) stops the save before
        ' anything is written.
        If supFMsgBox("As alterações realizadas nos relacionamentos das Naturezas de " & _
                                   If(fugRetornaValorCombo(Me.cboTipoNatureza) = 1, "Despesas", "Receitas") & _
                                   " irão afetar movimentações em meses já encerrados, deste modo será necessário refazer as movimentações de conta corrente em CPADM / Arquivos / Conta Corrente / Movimentação de Conta Corrente." & vbCrLf & vbCrLf & "Deseja continuar com a operação?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = 7 Then
          sbbButtonBar_Limpa()
          Exit Sub
        End If
      End If
    End If


    ' The form stays disabled until the transaction finishes. Both the success path and the error
    ' path re-enable it.
    Me.Enabled = False
    'Construção da BarraProgresso
    If glfBarraProgresso Is Nothing Then glfBarraProgresso = New SULibrary.clsProgresso
    With glfBarraProgresso
      .BarraProgressoVisivel = True
      .BotaoCancela = False
      .TipoImagem = SULibrary.enuImagemProgresso.cpBranco
      .Titulo = "Aguarde"
      .Mensagem(SULibrary.enuLinhaMensagemProgresso.cpLinha1) = "Gravando relacionamentos alterados."
      .ValorMinimo = 0
      .ValorMaximo = 100
      .Valor = 0
    End With
    Me.ZOrder(0)

    'Carrega os serviços de acordo com o tipo de natureza
    subCarregaServicosPorTipoNatureza(CType(fugRetornaValorCombo(Me.cboTipoNatureza), enuTipoNatureza))

    ' The maximum is set to the row count, so the one-step increment per row fills the bar exactly
    ' once.
    glfBarraProgresso.ValorMaximo = glfGridRelacionamentoEntidade.Dados.Count
    glfBarraProgresso.MostraJanela()

    Try
      ' The exclusive lock is taken inside the transaction, so a failure while locking is also
      ' rolled back.
      sugBeginTrans()

      'Bloqueia o programa para uso em modo exclusivo
      SugBloqueiaAcessoMultiUsuario()

      glfGridRelacionamentoEntidade.Dados.MoveFirst()

      Do While Not glfGridRelacionamentoEntidade.Dados.EOF
        mystrCodigoNaturezaSISCOR = ""
        mylngId = glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value
        ' The natures collections are keyed by the id converted to a trimmed string, not by
        ' position.
        myobjNaturezaSistema = CType(glfNaturezasSistemaCollection(Trim(mylngId)), INaturezaNegocio)
        mystrCodigoNaturezaSISCOR = ""

        'Exclui os RELACIONAMENTOS DAS NATUREZAS DE DESPESAS E RECEITAS
        glfNaturezaSistemaServico.ExcluirRelacionamento(myobjNaturezaSistema)

        If glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaNegocio").AsString <> "" Then
          mylngId = glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger
          myobjNaturezaNegocio = CType(glfNaturezasNegocioCollection(Trim(mylngId)), INaturezaNegocio)
          If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
            If Not glfGridRelacionamentoEntidade.Dados.FieldByName("BloquearAlteracao").AsBoolean AndAlso _
               glfGridRelacionamentoEntidade.Dados.FieldByName("PossuiMovimento").AsBoolean AndAlso _
               glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger > 0 Then
              ' In Siconfi mode, an editable row with movements and a previous business nature
              ' sends that previous code to the validation, so the check can compare the old and
              ' new codes.
              mystrCodigoNaturezaSISCOR = CType(glfNaturezasNegocioCollection(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsString)), INaturezaNegocio).Natureza.CodigoNatureza
            End If
          End If

          ' The "A" comparisons tell the validator, for each side, whether the nature's Tipo is
          ' "A".
          If Not funValidarNatureza(myobjNaturezaSistema.Natureza.CodigoNatureza, myobjNaturezaSistema.Natureza.Tipo = "A", _
            myobjNaturezaNegocio.Natureza.CodigoNatureza, myobjNaturezaNegocio.Natureza.Tipo = "A", mystrCodigoNaturezaSISCOR) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível validar a natureza.")
          End If

          If Not glfNaturezaNegocioServico.GravarRelacionamentoComNaturezaSistema(myobjNaturezaNegocio, myobjNaturezaSistema) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao realizar o relacionamento das naturezas.")
          End If

          If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
            ' This second check records history for any row whose business nature changed from a
            ' non-zero previous value. It applies whether or not the row has movements.
            If glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger <> 0 AndAlso _
               glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger <> glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocio").AsInteger Then

              ' From here on, the variable holds the old code only for the log text built below.
              mystrCodigoNaturezaSISCOR = CType(glfNaturezasNegocioCollection(Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsString)), INaturezaNegocio).Natureza.CodigoNatureza
              myCollNaturezasNegocioAlteradas.Add(myobjNaturezaSistema.Natureza.idNatureza)

              ' These globals carry the screen name and the "from/to" description into the log
              ' call that follows.
              glbFuncao = Me.Caption
              glbServico = "Natureza: " & myobjNaturezaSistema.Natureza.CodigoNatureza & " DE: " & mystrCodigoNaturezaSISCOR & " PARA: " & myobjNaturezaNegocio.Natureza.CodigoNatureza

              ' Combo value 2 is the revenue branch and 1 the expense branch. Expenses are split
              ' again by the restos-a-pagar origin, and each branch registers the element under
              ' its own code and log screen.
              If fugRetornaValorCombo(Me.cboTipoNatureza) = 2 Then
                myobjMovimentoContaCorrenteServico.AdicionarElementoComumLista(106, _
                                     enumElementoComum.Receita, _
                                     glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger, _
                                     glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value)

                If Not funIncluiLog(FuncoesCalendario.fugObterDataCorrente(), "Relacionamento das Naturezas de Receitas", glbServico, "A", enuFormulario.frmRelacionaNaturezasSICONFIReceitas) Then
                  TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log.")
                End If

              ElseIf fugRetornaValorCombo(Me.cboTipoNatureza) = 1 Then
                If glfOrigemFormularioRestosAPagar = enuOrigemRestosAPagar.enuOrigemRestosAPagar_Siconfi Then
                  myobjMovimentoContaCorrenteServico.AdicionarElementoComumLista(109, _
                                       enumElementoComum.ElementoDespesaRestosPagar, _
                                       glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger, _
                                       glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value)

                  If Not funIncluiLog(FuncoesCalendario.fugObterDataCorrente(), "Relacionamento das Naturezas de Restos", glbServico, "A", enuFormulario.frmRelacionaNaturezasSICONFIRestosAPagar) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log.")
                  End If
                Else
                  myobjMovimentoContaCorrenteServico.AdicionarElementoComumLista(107, _
                                       enumElementoComum.ElementoDespesaRestosPagar, _
                                       glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaNegocioAnterior").AsInteger, _
                                       glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value)

                  If Not funIncluiLog(FuncoesCalendario.fugObterDataCorrente(), "Relacionamento das Naturezas de Despesas", glbServico, "A", enuFormulario.frmRelacionaNaturezasSICONFI) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir o log.")
                  End If
                End If
              End If

            End If
          End If
        End If

        ' Advances once per row, whether or not the row had a business code.
        glfBarraProgresso.Valor += 1

        glfGridRelacionamentoEntidade.Dados.MoveNext()
      Loop

      'Atualiza o Status pendente para todos os elementos que estão relacionados com as naturezas alteradas
      If Not myobjMovimentoContaCorrenteServico.GravarStatusInconsistenteElementosCC(Me.glfOrigemFormulario = enuOrigemNatureza.Siconfi) Then
        TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao atualizar o status da movimentação corrente dos relacionamentos alterados.")
      End If

      Dim myobjEmpenhoServico As New EmpenhoSRV()
      ' Após as alterações, é realizado o relacionamento, e atualização no banco de dados da (idNaturezaSistema)
      ' Para os elementos que foram alterados/ trocados para outro elemento.
      If Not myobjEmpenhoServico.AlteraComplementoFontePorTrocaDeRelacionamentoNaturezaDespesa(myCollNaturezasNegocioAlteradas) Then
        TratamentoExcecoes.sugRepassaMensagemExcecao("Erro ao atualizar o campo de Complemento da Fonte dos empenhos de restos.")
      End If

      ' Committing is the last database step. Any failure before this line leaves nothing saved.
      sugCommitTrans()
      Me.Enabled = True

      If Not glfBarraProgresso Is Nothing Then glfBarraProgresso.EscondeJanela()
      ' Clearing the reference stops the Finally block from hiding the window a second time.
      glfBarraProgresso = Nothing

      supSMsgBox("Relacionamentos gravados com sucesso.", vbInformation)
      sbbButtonBar_Limpa()

    Catch Ex As Exception
      sugRollback()
      ' A blank error description shows no message. The rollback and re-enabling of the form still
      ' happen.
      If Trim(Err.Description) <> "" Then
        ' Erl is non-zero only when the failing statement carries a line label, so the "Linha"
        ' suffix appears only then.
        supSMsgBox(supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & CStr(Erl()), ""), vbCritical)
      End If
      Me.Enabled = True
    Finally
      If Not glfBarraProgresso Is Nothing Then
        glfBarraProgresso.EscondeJanela()
        glfBarraProgresso = Nothing
      End If
    End Try

  End Sub

#End Region

#Region "Grids"

  ''' <summary>
  ''' Colors the cells of rows whose origin is cpRestoAPagarInscrito, and only while the cell is in
  ''' its normal state. Other states keep the grid's own colors.
  ''' </summary>
  Private Sub trgRelecionamentosEfetuados_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgRelecionamentosEfetuados.FetchAttributes
    With glfGridRelecionamentosEfetuados

      ' Moves the bound data to the row being painted, which also changes the data's current
      ' record.
      .Dados.Index = Row

      If .Dados.FieldByName("idOrigem").AsInteger = OrigemNatureza.cpRestoAPagarInscrito AndAlso Status = SUControls.SUGridCellStatusFlags.suGridCellNormal Then
        BgColor = &H80000005
        FgColor = &H8000000D
      End If

    End With
  End Sub

#End Region

#Region "Importação de Relacionamento"

  ''' <summary>
  ''' Fills the business-nature columns of the grid from a CSV file. The file maps a system-nature
  ''' code in its first column to a business-nature code in its second. It returns True on success.
  ''' A reader error shows a message and leaves the result False; any other error is raised again.
  ''' </summary>
  Private Function funImportaCSV(ByVal parAquivoRelacionamentoCSV As String) As Boolean

    Dim myNaturezasSistema As Dictionary(Of String, INaturezaNegocio)
    Dim myNaturezasNegocio As Dictionary(Of String, INaturezaNegocio)
    Dim myNaturezaSistema As INaturezaNegocio
    Dim myNaturezaNegocio As INaturezaNegocio
    Dim mycont As Integer
    Dim mystrCodNatureza As String = ""


    Try

      glfImportaRelacionamentoCSV = New Dictionary(Of String, String)
      glfLeitorcsv = New CsvReader

      ' Both lookups are keyed by the trimmed nature code. A duplicate code in either collection
      ' makes Add throw, which sends control to the Catch block.
      myNaturezasSistema = New Dictionary(Of String, INaturezaNegocio)
      myNaturezasNegocio = New Dictionary(Of String, INaturezaNegocio)
      mycont = 0

      ' Carrega as naturezas sistema
      For mycont = 0 To glfNaturezasSistemaCollection.Count - 1
        ' The collections are read by position starting at 1, hence the +1.
        myNaturezaSistema = CType(glfNaturezasSistemaCollection(mycont + 1), INaturezaNegocio)
        myNaturezasSistema.Add(Trim(myNaturezaSistema.Natureza.CodigoNatureza), myNaturezaSistema)
      Next

      ' Carrega as naturezas negocio
      For mycont = 0 To glfNaturezasNegocioCollection.Count - 1
        myNaturezaNegocio = CType(glfNaturezasNegocioCollection(mycont + 1), INaturezaNegocio)
        myNaturezasNegocio.Add(Trim(myNaturezaNegocio.Natureza.CodigoNatureza), myNaturezaNegocio)
      Next

      ' Efetua a leitura do CSV
      glfLeitorcsv.Importar(parAquivoRelacionamentoCSV)

      Me.sbbButtonBar.SetFocus()


      'seta a primeira linha do grid
      trgRelacionamentoEntidade.RowIndex = 0

      ' As naturezas são importadas ja relacionadas.
      glfGridRelacionamentoEntidade.Dados.MoveFirst()

      ' Após ler todas as linhas começa a carregar o grid
      While Not glfGridRelacionamentoEntidade.Dados.EOF

        ' Each row is cleared first, so rows the file does not map end up with no business nature
        ' instead of keeping an old one.
        glfGridRelacionamentoEntidade.Dados.FieldByName(Trim("cdNaturezaNegocio")).AsString = ""
        glfGridRelacionamentoEntidade.Dados.FieldByName(Trim("dsNaturezaNegocio")).AsString = ""
        glfGridRelacionamentoEntidade.Dados.FieldByName(Trim("idNaturezaNegocio")).AsInteger = 0

        ' Dictionary.Item throws when the row's code is not in the lookup. That error's source is
        ' not "Leitor CSV", so it is raised again from the Catch block.
        myNaturezaSistema = myNaturezasSistema.Item(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNatureza").AsString)

        mystrCodNatureza = myNaturezaSistema.Natureza.CodigoNatureza

        ' A row is filled only when the file maps its code and the mapped code exists among the
        ' business natures. For example, a line "X;Y" fills the row for X only if Y is a known
        ' business code.
        If glfImportaRelacionamentoCSV.ContainsKey(mystrCodNatureza) AndAlso _
            myNaturezasNegocio.ContainsKey(glfImportaRelacionamentoCSV.Item(mystrCodNatureza)) Then

          myNaturezaNegocio = myNaturezasNegocio.Item(glfImportaRelacionamentoCSV.Item(mystrCodNatureza))

          glfGridRelacionamentoEntidade.Dados.FieldByName(Trim("cdNaturezaNegocio")).AsString = myNaturezaNegocio.Natureza.CodigoNatureza
          glfGridRelacionamentoEntidade.Dados.FieldByName(Trim("dsNaturezaNegocio")).AsString = myNaturezaNegocio.Natureza.Descricao
          glfGridRelacionamentoEntidade.Dados.FieldByName(Trim("idNaturezaNegocio")).AsInteger = myNaturezaNegocio.Natureza.idNatureza

        End If

        glfGridRelacionamentoEntidade.Dados.MoveNext()

      End While

      glfGridRelacionamentoEntidade.Atualiza()
      funImportaCSV = True

    Catch ex As Exception

      ' Errors raised by the reader itself are shown to the user, and the function returns False.
      If Err.Source = "Leitor CSV" Then
        supSMsgBox(Err.Description, vbCritical)
      Else
        Err.Raise(Err.Number, "frmRelacionaPlanoContaSICONFI.funImportaCSV", Err.Description)
      End If


    End Try

  End Function

  ''' <summary>
  ''' Handles each line read from the CSV file. Lines with a blank first column are skipped.
  ''' </summary>
  Private Sub glfLeitorcsv_CamposLidos(ByRef sender As CsvReader, ByRef Valores() As String, ByRef parErro As Erro) Handles glfLeitorcsv.CamposLidos
    Try

      If VBLibrary.VB6Methods.Len6(Trim(Valores(0))) > 0 Then

        ' Os dados do documento serão salvos em um dicionário onde a chave será o cod da natureza. 
        ' Ele será utilizado para carregar a string de filtro
        glfImportaRelacionamentoCSV.Add(Valores(0), Valores(1))
      End If

    Catch ex As Exception

      ' Any failure, including a duplicate key, stops the whole read and reports the line number
      ' and content.
      sender.Cancela()
      supSMsgBox("Falha inesperada durante a leitura do arquivo CSV, verifique o layout, Erro na linha [" & sender.NumeroLinhaAtual & "]." & vbCrLf & "Conteúdo da linha [" & sender.LinhaAtual & "]", vbCritical + vbOKOnly)

    End Try

  End Sub

#End Region


  ''' <summary>
  ''' Changing the filter option throws away the current grid. Saving stays disabled until a new
  ''' query fills the grid.
  ''' </summary>
  Private Sub subSelecionarOpcaoRadioButton()
    If glfGridRelacionamentoEntidade.Dados.Count > 0 Then
      ' Informational only: the user cannot refuse, and the grid is cleared after the message.
      supFMsgBox("Todas as alterações realizadas na consulta anterior serão descartadas." & vbNewLine, vbInformation, 0)
      subLimpaGrid()
    End If
    Me.sbbButtonBar.ButtonEnabled("Grava") = False
    Me.lblRegistros.Caption = ""

  End Sub

  Private Sub optRelacionamento_000_Click() Handles optRelacionamento_000.Click
    subSelecionarOpcaoRadioButton()
  End Sub
  Private Sub optRelacionamento_001_Click() Handles optRelacionamento_001.Click
    subSelecionarOpcaoRadioButton()
  End Sub
  Private Sub optRelacionamento_002_Click() Handles optRelacionamento_002.Click
    subSelecionarOpcaoRadioButton()
  End Sub
  Private Sub optRelacionamento_003_Click() Handles optRelacionamento_003.Click
    subSelecionarOpcaoRadioButton()
  End Sub
  Private Sub optRelacionamento_004_Click() Handles optRelacionamento_004.Click
    subSelecionarOpcaoRadioButton()
  End Sub

  ''' <summary>
  ''' Decides whether the current row's business-nature column can be edited, and in Siconfi mode
  ''' whether its button is shown.
  ''' </summary>
  Private Sub trgRelacionamentoEntidade_RowChange() Handles trgRelacionamentoEntidade.RowChange
    Dim myblnTipoNaturezaNegocioLocked As Boolean
    Select Case glfOrigemFormulario
      Case enuOrigemNatureza.Siconfi
        ' Siconfi mode follows the row's BloquearAlteracao flag. A locked column also hides its
        ' button.
        myblnTipoNaturezaNegocioLocked = glfGridRelacionamentoEntidade.Dados.FieldByName("BloquearAlteracao").AsBoolean
        Me.trgRelacionamentoEntidade.ColumnLocked(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = myblnTipoNaturezaNegocioLocked
        Me.trgRelacionamentoEntidade.ColumnButton(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = Not myblnTipoNaturezaNegocioLocked

      Case enuOrigemNatureza.Siope
        ' In Siope mode only combo value 1 changes the lock. For other values, the column keeps
        ' the state left by the previous row.
        If fugRetornaValorCombo(Me.cboTipoNatureza) = 1 Then

          ' Rows whose system nature has Tipo "S" cannot take a business nature.
          If CType(glfNaturezasSistemaCollection(Trim(CStr(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value))), INaturezaNegocio).Natureza.Tipo = "S" Then
            Me.trgRelacionamentoEntidade.ColumnLocked(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = True
            Me.trgRelacionamentoEntidade.ColumnButton(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = False
          Else
            Me.trgRelacionamentoEntidade.ColumnLocked(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = False
            Me.trgRelacionamentoEntidade.ColumnButton(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = True
          End If

        End If

      Case enuOrigemNatureza.Siops
        ' In Siops mode, value 2 locks rows whose Tipo is "S". Every other combo value leaves the
        ' column unlocked. The button state is never touched here.
        If fugRetornaValorCombo(Me.cboTipoNatureza) = 2 Then

          If CType(glfNaturezasSistemaCollection(Trim(CStr(glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaSistema").Value))), INaturezaNegocio).Natureza.Tipo = "S" Then
            Me.trgRelacionamentoEntidade.ColumnLocked(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = True
          Else
            Me.trgRelacionamentoEntidade.ColumnLocked(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = False
          End If

        Else
          Me.trgRelacionamentoEntidade.ColumnLocked(glfGridRelacionamentoEntidade.IndiceColuna("cdNaturezaNegocio")) = False
        End If

    End Select
  End Sub

  Private Sub SubExportaGrid()

    ' The report title comes from the form caption. The first page lists the filters in use before
    ' the grid data.
    Dim mycdsGridSimulacaoExportaCSV As New ExportaGridDataStimulsoft With {.TituloRelatorio = Me.Caption}
    'linhas filtro
    mycdsGridSimulacaoExportaCSV.AdicionaLinhasPrimeiraPagina("Filtros")
    mycdsGridSimulacaoExportaCSV.AdicionaLinhasPrimeiraPagina("Tipo: Natureza de " & If(fugRetornaValorCombo(Me.cboTipoNatureza) = 1, "Despesa", "Receita"))
    ' An empty option text appears when no option button is selected.
    mycdsGridSimulacaoExportaCSV.AdicionaLinhasPrimeiraPagina("Opção: " & funVerificarFiltroEscolhido())
    If Not String.IsNullOrWhiteSpace(mskCdNaturezaSistema.Text) Then
      mycdsGridSimulacaoExportaCSV.AdicionaLinhasPrimeiraPagina(mskCdNaturezaSistema.Caption & " " & mskCdNaturezaSistema.Text)
    End If

    mycdsGridSimulacaoExportaCSV.ExportaGridData(glfGridRelacionamentoEntidade, glbUFPrefeitura, ObterInformacoesRodape())

  End Sub

  ''' <summary>
  ''' Shrinks the description columns and swaps column visibility for printing, exports, then
  ''' restores them. The restore uses a fixed width of 45 rather than the previous width.
  ''' </summary>
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    If glfGridRelacionamentoEntidade.Dados.Count = 0 Then
      Exit Sub
    End If

    'redimensiona as colunas
    subAjustarColunasImpressaoGridRelacionamentoEntidade(glfGridRelacionamentoEntidade, False, 30)

    SubExportaGrid()

    'REDIMENSIONA COM OS TAMANHOS ORIGINAIS
    subAjustarColunasImpressaoGridRelacionamentoEntidade(glfGridRelacionamentoEntidade, True, 45)

  End Sub

  ''' <summary>
  ''' Returns the caption of the first selected option among indexes 0 to 4, or Nothing when none is
  ''' selected.
  ''' </summary>
  Private Function funVerificarFiltroEscolhido() As String
    Dim mycont As Integer
    For mycont = 0 To 4
      If optRelacionamento(mycont).Value = True Then
        Return optRelacionamento(mycont).Caption
      End If
    Next

  End Function

  ''' <summary>
  ''' parVisivel False prepares for printing: idRelacionamentoBaseOrigem is hidden and, in Siconfi
  ''' mode, cdNaturezaNegocioPadrao is shown. True reverses both changes.
  ''' </summary>
  Private Sub subAjustarColunasImpressaoGridRelacionamentoEntidade(ByRef parGridRelacionamentoEntidade As SULibrary.clsGridData, ByVal parVisivel As Boolean, ByVal parTamanhoDescricaoNaturezas As Integer)
    If glfOrigemFormulario = enuOrigemNatureza.Siconfi Then
      parGridRelacionamentoEntidade.ColunaPorNome("cdNaturezaNegocioPadrao").Visivel = Not parVisivel
    End If
    parGridRelacionamentoEntidade.ColunaPorNome("idRelacionamentoBaseOrigem").Visivel = parVisivel
    parGridRelacionamentoEntidade.ColunaPorNome("dsConta").Largura = parTamanhoDescricaoNaturezas
    parGridRelacionamentoEntidade.ColunaPorNome("dsNaturezaNegocio").Largura = parTamanhoDescricaoNaturezas
  End Sub

  ''' <summary>
  ''' Only Siconfi mode reapplies the row's lock rules when the grid gains focus.
  ''' </summary>
  Private Sub trgRelacionamentoEntidade_GotFocus() Handles trgRelacionamentoEntidade.GotFocus
    If glfOrigemFormulario <> enuOrigemNatureza.Siconfi Then
      Exit Sub
    End If
    trgRelacionamentoEntidade_RowChange()
  End Sub

End Class
