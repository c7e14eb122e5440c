' Screen controller for dividing an adjustment amount for one unit, movement year and
' idTipoCritica across fonte de recurso rows in an editable grid, with aplicação codes added to
' each row when glbidUtilizaAplicacao is set. The caller sets the Info* properties and then
' ContainerRateios, whose setter copies the matching rows of the shared glfRateios container into
' glfGridRateio.Dados. Grid events recompute the remaining balance through funCalculaSaldo and
' subAtualizaSaldo and enable the Grava button, which serves as the unsaved-changes flag.
' sbbButtonBar_Grava replaces the stored MovimentoRateioClassificacao rows in one transaction and
' then copies the grid back into glfRateios. When glbExercicio >= 2015, a second amount column,
' vlValorImpSaldo, is balanced the same way against its own total.
Imports SUControls
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class clrAjusteMovimentosDDR2014
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Raw unit code from InfoCdUG. It is converted with CShort or CInt where a number is needed,
    ''' but it goes unchanged into the glfRateios filters, so loading and saving match on the same
    ''' text.
    ''' </summary>
    Private glfInfoCdUG As String = ""
    Private glfInfoDsTipoCritica As String = ""
    ''' <summary>
    ''' Signed amount to distribute. Its sign decides whether grid sums are negated and which side
    ''' of the limit check applies in funCalculaSaldo.
    ''' </summary>
    Private glfInfoTotal As Decimal
    ''' <summary>
    ''' Plays the same role as glfInfoTotal for the vlValorImpSaldo column. It stays 0 unless
    ''' InfoTotalImpSaldo is set.
    ''' </summary>
    Private glfInfoTotalImpSaldo As Decimal
    ''' <summary>
    ''' Remaining balance, equal to the total minus the signed grid sum. funCalculaSaldo recomputes
    ''' it, and the caller can also set it through InfoSaldo.
    ''' </summary>
    Private glfInfoSaldo As Decimal
    Private glfInfoSaldoImpSaldo As Decimal
    Private glfInfoidTipoCritica As Integer
    Private glfInfodtAnoMvto As Integer
    ''' <summary>
    ''' Wraps trgRateioCriticas. Its Dados container holds the rows being edited and is rebuilt each
    ''' time subMontaGrid runs.
    ''' </summary>
    Private WithEvents glfGridRateio As clsGridData
    ''' <summary>
    ''' Rateio container shared with the caller. Only rows matching glfInfoidTipoCritica and
    ''' glfInfoCdUG are loaded into the grid and later replaced from it.
    ''' </summary>
    Private glfRateios As clsContainer
    Private glfAtivaEventosGrid As Boolean

    Public WithEvents lblUG As SUControls.ISULabel
    Public WithEvents lblMovimento As SUControls.ISULabel
    Public WithEvents lblvlTotal As SUControls.ISULabel
    Public WithEvents lblVlTotalImpSaldo As SUControls.ISULabel
    Public WithEvents lblTotalImpSaldo As SUControls.ISULabel
    Public WithEvents lblSaldoImpSaldo As SUControls.ISULabel
    Public WithEvents lblVlSaldoImpSaldo As SUControls.ISULabel
    Public WithEvents trgRateioCriticas As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblTotal As SUControls.ISULabel
    Public WithEvents lblSaldo As SUControls.ISULabel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WriteOnly Property InfoCdUG() As String
        Set(ByVal Value As String)
            Dim vpaUG As clsContainer

            glfInfoCdUG = Value
            ' CShort needs a numeric code within Short range. The unit record returned supplies
            ' the formatted code and description shown in lblUG.
            vpaUG = fugRetornaUnidadeGestora(CShort(Value))
            lblUG.Caption = vpaUG.FieldByName("UGFormatada").AsString & " - " & vpaUG.FieldByName("dsUnidadeGestora").AsString
            vpaUG = Nothing
        End Set
    End Property

    Public WriteOnly Property InfoDsTipoCritica() As String
        Set(ByVal Value As String)
            glfInfoDsTipoCritica = Value
            lblMovimento.Caption = Value
        End Set
    End Property

    Public WriteOnly Property InfoidTipoCritica() As Integer
        Set(ByVal Value As Integer)
            glfInfoidTipoCritica = Value
        End Set
    End Property

    Public WriteOnly Property InfoTotal() As Decimal
        Set(ByVal Value As Decimal)
            glfInfoTotal = Value
            lblvlTotal.Caption = VB6Methods.Format6(Value, "##,##0.00", 0, 0)
        End Set
    End Property

    Public WriteOnly Property InfoTotalImpSaldo() As Decimal
        Set(ByVal value As Decimal)
            glfInfoTotalImpSaldo = value
            lblVlTotalImpSaldo.Caption = VB6Methods.Format6(value, "##,##0.00", 0, 0)
        End Set
    End Property

    Public WriteOnly Property InfoDtAnoMvto() As Decimal
        Set(ByVal Value As Decimal)
            ' Convert.ToInt32 rounds a fractional Decimal to the nearest integer, sending halves
            ' to the even value.
            glfInfodtAnoMvto = Convert.ToInt32(Value)
        End Set
    End Property

    Public WriteOnly Property InfoSaldoImpSaldo() As Decimal
        Set(ByVal value As Decimal)
            glfInfoSaldoImpSaldo = value
            ' subAtualizaSaldo reads glfGridRateio.Dados, so this setter and InfoSaldo need the
            ' grid that subMontaGrid creates in Form_Load.
            subAtualizaSaldo()
        End Set
    End Property

    Public Property InfoSaldo() As Decimal
        Get
            Return glfInfoSaldo
        End Get
        Set(ByVal Value As Decimal)
            glfInfoSaldo = Value
            subAtualizaSaldo()
        End Set
    End Property

    Public Property ContainerRateios() As clsContainer
        Get
            ContainerRateios = glfRateios
        End Get
        Set(ByVal Value As clsContainer)
            ' Set this after InfoidTipoCritica and InfoCdUG, because subCarregaGridRateios filters
            ' glfRateios by those fields at once.
            glfRateios = Value
            subCarregaGridRateios()
        End Set
    End Property

    Public Sub Form_Load()

        'Evento invocado na primeira execução do formulário
        subPoeHelpContexIdObjetos(Form)

        supAtribuiPermissaoBotoes(Form)
        supCentralizaForm(Form)
        supTornaLabelTransparente(Form)

        'Se o exercício for menor que 2015, o saldo de implantação não pode ser informado
        If glbExercicio < 2015 Then
            lblVlTotalImpSaldo.Visible = False
            lblTotalImpSaldo.Visible = False
            lblSaldoImpSaldo.Visible = False
            lblVlSaldoImpSaldo.Visible = False

            ' On desktop the grid is moved up and stretched into the space left by the four hidden
            ' implantação labels.
            If supAmbienteDesktop() Then
                CObj(trgRateioCriticas).Height = 3210
                CObj(trgRateioCriticas).Top = 1560
            End If
        End If

        'Indica que nenhum evento do grid deve ser tratado
        glfAtivaEventosGrid = False

        '------------------------------------------
        'Monta o grid para apresentação do Rateio
        '------------------------------------------
        subMontaGrid()

    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        'Verifica se não houve alterações para confirmar a saida do formulário.
        If sbbButtonBar.Buttons("Grava").Enabled() = True Then
            ' Cancel receives the comparison result: answering No keeps the form open, and any
            ' other answer lets it close. An enabled Grava button is the only dirty marker
            ' checked.
            Cancel = supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?", 36, 0) = MsgBoxResult.No
        End If

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        supFechaForm(Form)
        glfGridRateio = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the whole grid definition. It runs from Form_Load and before every reload in
    ''' subCarregaGridRateios, so a column change here affects both.
    ''' </summary>
    Public Sub subMontaGrid()

        trgRateioCriticas.Clear()
        glfGridRateio = fugLiberaCriaGridData(glfGridRateio)

        'Seta a propriedade Grid para que seja possível setar outras propriedades.
        glfGridRateio.Grid = trgRateioCriticas

        'Permite inserir registros
        glfGridRateio.PermiteInserirRegistros = True

        'Exclui linha vazia automaticamente ao sair.
        glfGridRateio.ExcluirLinhaVaziaAoSair = True

        'Permite editar o grid
        glfGridRateio.Editavel = True

        'Adicionando uma coluna
        glfGridRateio.AdicionaColuna("cdFonteRecurso", enuGridColumnType.enuCDInteiro, "FR")
        glfGridRateio.AdicionaColuna("dsFonteRecurso", enuGridColumnType.enuDS, "Fonte de Recurso")
        ' The hidden columns cdUnidadeGestora, dtAnoMovimento, idTipoCritica and idSinal are
        ' filled by funCalculaSaldo and travel with each row into MovimentoRateioClassificacao and
        ' glfRateios.
        glfGridRateio.AdicionaColuna("cdUnidadeGestora", enuGridColumnType.enuCDInteiro, "UG")
        glfGridRateio.AdicionaColuna("dtAnoMovimento", enuGridColumnType.enuCDInteiro, "Ano Movimento")
        glfGridRateio.AdicionaColuna("idTipoCritica", enuGridColumnType.enuCDInteiro, "Tipo")
        glfGridRateio.AdicionaColuna("idSinal", enuGridColumnType.enuDS, "Sinal")


        'Aplicação Gerencial
        If Not glbidUtilizaAplicacao = False Then
            glfGridRateio.AdicionaColuna("cdAplicacao", enuGridColumnType.enuCDInteiro, "cdAplicacao")
            ' The header is CA only when glbidUtilizaAplicacao equals enuAplicacao; any other
            ' nonzero value gets DF.
            glfGridRateio.AdicionaColuna("idCodigoAplicacao", enuGridColumnType.enuCDInteiro, If(glbidUtilizaAplicacao = enuidAplicacao.enuAplicacao, "CA", "DF"))
            glfGridRateio.AdicionaColuna("dsAplicacao", enuGridColumnType.enuDS, If(glbidUtilizaAplicacao = enuidAplicacao.enuAplicacao, "Código de Aplicação", "Detalhamento da Fonte"))

        End If

        glfGridRateio.AdicionaColuna("vlValor", enuGridColumnType.enuValor, "Exercício")
        glfGridRateio.AdicionaColuna("vlValorImpSaldo", enuGridColumnType.enuValor, "Imp. de Saldo")
        glfGridRateio.AdicionaColuna("idSinalImpSaldo", enuGridColumnType.enuDS, "Sinal Imp. Saldo")

        glfGridRateio.ColunaPorNome("idSinalImpSaldo").Visivel = False
        glfGridRateio.ColunaPorNome("idTipoCritica").Visivel = False
        glfGridRateio.ColunaPorNome("cdUnidadeGestora").Visivel = False
        glfGridRateio.ColunaPorNome("dtAnoMovimento").Visivel = False
        glfGridRateio.ColunaPorNome("idSinal").Visivel = False

        glfGridRateio.ColunaPorNome("cdFonteRecurso").Tamanho = 10
        glfGridRateio.ColunaPorNome("dsFonteRecurso").Tamanho = 90

        'Aplicação Gerencial
        If Not glbidUtilizaAplicacao = False Then
            ' The description width is split so that 39 + 12 + 39 equals the 90 it has without the
            ' aplicação columns.
            glfGridRateio.ColunaPorNome("dsFonteRecurso").Tamanho = 39
            glfGridRateio.ColunaPorNome("idCodigoAplicacao").Tamanho = 12
            glfGridRateio.ColunaPorNome("dsAplicacao").Tamanho = 39
            glfGridRateio.ColunaPorNome("cdAplicacao").Visivel = False
        End If

        glfGridRateio.ColunaPorNome("cdFonteRecurso").Obrigatorio = False
        glfGridRateio.ColunaPorNome("cdFonteRecurso").SaiZerado = False
        glfGridRateio.ColunaPorNome("cdFonteRecurso").Editavel = True
        glfGridRateio.ColunaPorNome("cdFonteRecurso").ExibirBotaoConsulta = True
        glfGridRateio.ColunaPorNome("cdFonteRecurso").Mascara = glbMascaraFonteRecurso

        'Aplicação Gerencial
        If Not glbidUtilizaAplicacao = False Then
            glfGridRateio.ColunaPorNome("idCodigoAplicacao").Obrigatorio = False
            glfGridRateio.ColunaPorNome("idCodigoAplicacao").SaiZerado = False
            glfGridRateio.ColunaPorNome("idCodigoAplicacao").Editavel = True
            glfGridRateio.ColunaPorNome("idCodigoAplicacao").ExibirBotaoConsulta = True
        End If

        ' vlValorImpSaldo exists in every exercise but is shown only from 2015 on, so
        ' funCalculaSaldo, funRemoveValorZerado and the Exclui check can always read it.
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").Visivel = glbExercicio >= 2015
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").Obrigatorio = False
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").SaiZerado = True
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").Editavel = True
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").ExibirBotaoConsulta = False
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").AlinhamentoTitulo = SUControls.SUGridAlignment.suCenter
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").AlinhamentoConteudo = SUControls.SUGridAlignment.suRight
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").Tamanho = 16
        glfGridRateio.ColunaPorNome("vlValorImpSaldo").Decimais = 2


        If glbExercicio >= 2015 Then
            lblTotal.Caption = "Exercício:"
        End If

        glfGridRateio.ColunaPorNome("vlValor").Obrigatorio = False
        glfGridRateio.ColunaPorNome("vlValor").SaiZerado = True
        glfGridRateio.ColunaPorNome("vlValor").Editavel = True
        glfGridRateio.ColunaPorNome("vlValor").ExibirBotaoConsulta = False
        glfGridRateio.ColunaPorNome("vlValor").AlinhamentoTitulo = SUControls.SUGridAlignment.suCenter
        glfGridRateio.ColunaPorNome("vlValor").AlinhamentoConteudo = SUControls.SUGridAlignment.suRight
        If glbExercicio >= 2015 Then
            glfGridRateio.ColunaPorNome("vlValor").Tamanho = 16
        Else
            glfGridRateio.ColunaPorNome("vlValor").Tamanho = 12
        End If

        glfGridRateio.ColunaPorNome("vlValor").Decimais = 2

        'Monta o grid apresentando todas as colunas.
        glfGridRateio.MontaGrid()

        ' RowIndex is 1-based here. The first row is selected only when the rebuilt grid already
        ' holds data.
        If glfGridRateio.Dados.Count > 0 Then
            trgRateioCriticas.RowIndex = 1
        End If
    End Sub

    Public Sub glfGridRateio_DepoisExcluir(ByVal Row As Integer) Handles glfGridRateio.DepoisExcluir
        ' Recomputes the balance for the remaining rows with parAnalisarSaldo False, so no limit
        ' message can appear after a delete.
        funCalculaSaldo(False, "")
    End Sub

    Public Sub glfGridRateio_DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridRateio.DepoisValidateCell

        Dim vpaLinha As Short
        Dim vpaLinhaAtiva As Short
        Dim vpaFonteRec As Integer

        Select Case ColumnName
            Case "vlValor", "vlValorImpSaldo"
                ' A value that pushes the signed sum beyond its total cancels the edit. Grava is
                ' enabled even when the edit is rejected.
                Cancel = Not funCalculaSaldo(True, ColumnName)
                sbbButtonBar.Buttons("Grava").Enabled = True

            Case "cdFonteRecurso"

                'Verifica se há mais de uma linha.
                vpaFonteRec = glfGridRateio.Dados.FieldByName("cdFonteRecurso").Value
                vpaLinhaAtiva = glfGridRateio.Dados.Index
                If Not glfGridRateio.Dados.Count = 1 Then
                    glfGridRateio.Dados.MoveFirst()

                    For vpaLinha = 1 To glfGridRateio.Dados.Count
                        If glfGridRateio.Dados.FieldByName("cdFonteRecurso").Value = vpaFonteRec Then
                            If Not glfGridRateio.Dados.Index = vpaLinhaAtiva Then
                                supSMsgBox("Fonte de Recurso já Utilizada", 64)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        glfGridRateio.Dados.MoveNext()

                    Next vpaLinha

                    sbbButtonBar.Buttons("Grava").Enabled = True
                End If

        End Select
    End Sub
    Public Sub glfGridRateio_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridRateio.ValidateCell

        If glfGridRateio.Dados.Count = 0 Then Exit Sub

        ' Points the data cursor at the edited row, so the lookups below write the description
        ' into that row.
        glfGridRateio.Dados.Index = Row

        If ColumnName = "cdFonteRecurso" Then
            ' funBuscaFonteRecurso returns the description. An empty result counts as an unknown
            ' code and cancels the edit.
            glfGridRateio.Dados.FieldByName("dsFonteRecurso").AsString = funBuscaFonteRecurso(CInt(Value), True, False, 0, "")
            If Trim(glfGridRateio.Dados.FieldByName("dsFonteRecurso").AsString) = "" Then
                Cancel = True
            Else 'Atualiza a linha
                glfGridRateio.AtualizaLinha(trgRateioCriticas.RowIndex)
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If

            'Aplicação Gerencial
        ElseIf ColumnName = "idCodigoAplicacao" Then
            'Aplicação Gerencial
            glfGridRateio.Dados.FieldByName("dsAplicacao").AsString = funBuscaCodigoAplicacao(CInt(Value), True, 0, 0, 0)

            If Trim(glfGridRateio.Dados.FieldByName("dsAplicacao").AsString) = "" Then
                Cancel = True
            Else 'Atualiza a linha
                ' Besides the description, the numeric cdAplicacao is resolved from the typed
                ' code. funBuscaidCodigoAplicacao yields 0 on failure, and that 0 is stored as is.
                glfGridRateio.Dados.FieldByName("cdAplicacao").AsInteger = funBuscaidCodigoAplicacao(Value)
                glfGridRateio.AtualizaLinha(trgRateioCriticas.RowIndex)
                sbbButtonBar.Buttons("Grava").Enabled = True
                ' This refresh also stamps the key and sign columns onto this row, because
                ' funCalculaSaldo writes them to the current record.
                funCalculaSaldo(False, "")
            End If
        End If

    End Sub

    Public Sub glfGridRateio_ButtonClick(ByVal ColumnName As String) Handles glfGridRateio.ClickButton

        Dim vpaNomeConsulta As String

        If ColumnName = "cdFonteRecurso" Then

            vpaNomeConsulta = "FonteRecurso"

            'consulta tabela de Fonte de Recurso
            funConsultaTabela(vpaNomeConsulta, True)

            ' funConsultaTabela reports the chosen item through the global glbItemSelect. An empty
            ' value means the lookup was closed without a choice.
            If glbItemSelect <> "" Then

                'preenche a célula ativa já selecionada.
                glfGridRateio.PreencheCelulaAtiva(Val(CStr(glbItemSelect)))

                sbbButtonBar.Buttons("Grava").Enabled = True

                'variável deve ser limpa após o uso
                glbItemSelect = VB6VariantMethods.Null6

                ' Sends a Tab keypress so focus leaves the filled cell, as if the user had tabbed
                ' out of it.
                supSendKeys("{TAB}", False)


            End If

        ElseIf ColumnName = "idCodigoAplicacao" Then
            'Aplicação Gerencial
            vpaNomeConsulta = "CodigoAplicacao"

            'consulta tabela de Código de Aplicação
            funConsultaTabela(vpaNomeConsulta, True)


            If glbItemSelect <> "" Then

                'preenche a célula ativa já selecionada.
                glfGridRateio.PreencheCelulaAtiva(Val(CStr(glbItemSelect)))

                sbbButtonBar.Buttons("Grava").Enabled = True

                'variável deve ser limpa após o uso
                glbItemSelect = VB6VariantMethods.Null6

                supSendKeys("{TAB}", False)
            End If
        End If

    End Sub

    Public Sub glfGridRateio_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGridRateio.FetchToolTip

        If glfGridRateio.Dados.Count = 0 Then Exit Sub
        glfGridRateio.Dados.Index = Row

        ' Both the code column and the description column show the full description, which a
        ' narrow column may cut off.
        If ColumnName = "cdFonteRecurso" Or ColumnName = "dsFonteRecurso" Then
            Value = glfGridRateio.Dados.FieldByName("dsFonteRecurso").AsString
            'Aplicação Gerencial
        ElseIf ColumnName = "idCodigoAplicacao" Or ColumnName = "dsAplicacao" Then
            Value = glfGridRateio.Dados.FieldByName("dsAplicacao").AsString
        End If

    End Sub

    Public Sub sbbButtonBar_Exclui()

        'Seta o Index para a Row da linha ativa do grid.
        glfGridRateio.Dados.Index = trgRateioCriticas.RowIndex

        If supFMsgBox("Excluir o ajuste selecionado?", 36, 0) = MsgBoxResult.Yes Then

            'Remove a linha dos dados do grid
            glfGridRateio.Dados.Delete()

            ' Redraws the grid from Dados after the delete, so the balance and the Exclui state
            ' below reflect only the remaining rows.
            glfGridRateio.MontaGrid()

            'Pois está excluindo direto da grid
            funCalculaSaldo(False, "")

            subHabilitaDesabilitaBotaoExcluir()

            sbbButtonBar.Buttons("Grava").Enabled = True

        End If

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim vpaMovimentoRateio As clsContainerDB

        ' Criar um Container contendo os campos da tabela com os mesmo tipos.

        vpaMovimentoRateio = New clsContainerDB


        On Error GoTo GrvErr

        ' Rows with both amounts at zero are dropped before validation, so they are neither
        ' inserted nor copied into glfRateios.
        funRemoveValorZerado()
        ' Both totals are checked again over the whole grid. A failure shows its message, and
        ' nothing is written.
        If Not funValidaValores() Then
            Exit Sub
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


        ' SaveIndex is paired with LoadIndex at FimGrava, which both the success path and GrvErr
        ' reach, so the user's row position comes back.
        glfGridRateio.Dados.SaveIndex()


        '  Iniciar transação.

        sugBeginTrans()

        '  Excluir os rateios gravados do movimento.

        If Not supCreateRecordset("DELETE FROM MovimentoRateioClassificacao " & _
                              " Where cdUnidadeGestora = " & CStr(CInt(Val(glfInfoCdUG))) & _
                              "   and dtAnoMovimento = " & CStr(glfInfodtAnoMvto) & _
                              "   and idTipoCritica = " & CStr(glfInfoidTipoCritica), _
                              0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuCommand, glbPlataforma) Then

            Exit Sub

        End If

        ' The stored rows for this unit, year and idTipoCritica were deleted above in every case.
        ' New rows are inserted only if either amount column has a positive sum, so an all-zero or
        ' empty grid leaves none saved.
        If glfGridRateio.Dados.Count > 0 And (glfGridRateio.Dados.FieldByName("vlValor").Sum > 0 Or glfGridRateio.Dados.FieldByName("vlValorImpSaldo").Sum > 0) Then

            glfGridRateio.Dados.MoveFirst()

            vpaMovimentoRateio.Inicializar("MovimentoRateioClassificacao", enuBancoFinanceira.enuDadosContabeis, TipoParametro.enuPadrao)
            ' Every grid row, hidden key and sign columns included, is copied into the container
            ' initialised for MovimentoRateioClassificacao and inserted inside the open
            ' transaction.
            vpaMovimentoRateio.Data.LoadFromContainer(glfGridRateio.Dados, "", False)
            vpaMovimentoRateio.Servico = enumContainerDBServico.enuInsert

            If Not vpaMovimentoRateio.Executar() Then
                GoTo GrvErr
            End If

        End If

        ' The commit comes before glfRateios is touched, so the in-memory copy changes only after
        ' the database save has succeeded.
        sugCommitTrans()

        ' Retirar da memória os dados de Ajustes.

        Do While glfRateios.LocateWhere("idTipoCritica = " & CStr(glfInfoidTipoCritica) & " AND cdUnidadeGestora = " & glfInfoCdUG, True)

            ' Each match is removed until LocateWhere finds none. The filter is the same text
            ' subCarregaGridRateios uses, so exactly the rows that were loaded get replaced,
            ' whatever their dtAnoMovimento.
            glfRateios.Delete()

        Loop


        ' Mover para memória

        glfRateios.LoadFromContainer(glfGridRateio.Dados, "", True)

        ' Disabling Grava clears the unsaved-changes marker that Form_QueryUnload tests.
        sbbButtonBar.Buttons("Grava").Enabled = False

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

FimGrava:
        glfGridRateio.Dados.LoadIndex()

        vpaMovimentoRateio = Nothing

        Exit Sub

GrvErr:
        ' Rolls back only when a transaction is open, because GrvErr is also reached from failures
        ' raised before sugBeginTrans.
        If glbInTransacao Then

            sugRollback()

        End If


        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' When Err has no description, as can happen after the direct GoTo from a failed Executar,
        ' no message box is shown.
        If Err.Description = "" Then
            GoTo FimGrava
        End If

        supSMsgBox(supRetornaErroTraduzido(Err, False), 48)
        GoTo FimGrava

    End Sub

    ''' <summary>
    ''' Returns True unless parAnalisarSaldo is set and the column named in parColumnName overshoots
    ''' its total; only that column is checked. Grid values are treated as magnitudes, so a negative
    ''' total negates the sum. Example: glfInfoTotal -250 with rows 100 and 150 gives -250 and saldo
    ''' 0, while a third row of 10 gives -260 &lt; -250 and is rejected. With a total of 0, any
    ''' nonzero sum is rejected.
    ''' </summary>
    Private Function funCalculaSaldo(ByVal parAnalisarSaldo As Boolean, ByVal parColumnName As String) As Object
        Dim vpaTotalRateioExercicio As Decimal
        Dim vpaTotalRateioImpSaldo As Decimal
        vpaTotalRateioExercicio = 0
        vpaTotalRateioImpSaldo = 0

        funCalculaSaldo = True

        'Soma os valores do grid
        vpaTotalRateioExercicio = If(glfInfoTotal < 0, glfGridRateio.Dados.FieldByName("vlValor").Sum * -1, glfGridRateio.Dados.FieldByName("vlValor").Sum)

        'Se o exercício for a partir de 2015, soma valor a implantar de saldo
        If glbExercicio >= 2015 Then
            vpaTotalRateioImpSaldo = If(glfInfoTotalImpSaldo < 0, glfGridRateio.Dados.FieldByName("vlValorImpSaldo").Sum * -1, glfGridRateio.Dados.FieldByName("vlValorImpSaldo").Sum)
        End If

        'Analisar o saldo com o valor total
        If parColumnName = "vlValor" And parAnalisarSaldo And ((glfInfoTotal <= 0 And vpaTotalRateioExercicio < glfInfoTotal) Or (glfInfoTotal >= 0 And vpaTotalRateioExercicio > glfInfoTotal)) Then

            funCalculaSaldo = False
            supSMsgBox("O valor informado supera o saldo a ajustar do exercício.", 64)

        ElseIf parColumnName = "vlValorImpSaldo" And parAnalisarSaldo And ((glfInfoTotalImpSaldo <= 0 And vpaTotalRateioImpSaldo < glfInfoTotalImpSaldo) Or (glfInfoTotalImpSaldo >= 0 And vpaTotalRateioImpSaldo > glfInfoTotalImpSaldo)) Then

            funCalculaSaldo = False
            supSMsgBox("O valor informado para implantação de saldo supera o saldo a ajustar de implantação de saldo.", 64)

        Else

            'Seta os campos do glfGrid com as informações críticas.
            glfGridRateio.Dados.FieldByName("cdUnidadeGestora").AsInteger = CInt(glfInfoCdUG)
            glfGridRateio.Dados.FieldByName("idTipoCritica").AsInteger = glfInfoidTipoCritica
            glfGridRateio.Dados.FieldByName("dtAnoMovimento").AsInteger = glfInfodtAnoMvto

            ' The sign of the total goes into idSinal, so the rows keep unsigned amounts; a
            ' glfInfoTotal of -250 stamps "-".
            glfGridRateio.Dados.FieldByName("idSinal").AsString = If(glfInfoTotal < 0, "-", "+")

            'Se o exercício for a partir de 2015, armazena sinal de implantação de saldo
            If glbExercicio >= 2015 Then
                glfGridRateio.Dados.FieldByName("idSinalImpSaldo").AsString = If(glfInfoTotalImpSaldo < 0, "-", "+")

                ' Saldo is the total minus the signed sum. A total of 1,000.00 with rows summing
                ' 400.00 leaves 600.00, and a total of -1,000.00 with the same rows leaves
                ' -600.00.
                glfInfoSaldo = glfInfoTotal - (If(glfInfoTotal < 0, glfGridRateio.Dados.FieldByName("vlValor").Sum * -1, glfGridRateio.Dados.FieldByName("vlValor").Sum))
                glfInfoSaldoImpSaldo = glfInfoTotalImpSaldo - (If(glfInfoTotalImpSaldo < 0, glfGridRateio.Dados.FieldByName("vlValorImpSaldo").Sum * -1, glfGridRateio.Dados.FieldByName("vlValorImpSaldo").Sum))
            Else
                glfInfoSaldo = glfInfoTotal - (If(glfInfoTotal < 0, glfGridRateio.Dados.FieldByName("vlValor").Sum * -1, glfGridRateio.Dados.FieldByName("vlValor").Sum))
            End If


            subAtualizaSaldo()
        End If

        ' Exclui is re-evaluated even when the check failed.
        subHabilitaDesabilitaBotaoExcluir()

    End Function
    Private Sub subAtualizaSaldo()
        Dim vpaTotalRateio As Decimal
        vpaTotalRateio = 0

        ' The exercise label's colour comes from the grid sum computed here, not from
        ' glfInfoSaldo, and it is red whenever the grid does not use up glfInfoTotal exactly. The
        ' implantação label uses the stored glfInfoSaldoImpSaldo instead.
        vpaTotalRateio = If(glfInfoTotal < 0, glfGridRateio.Dados.FieldByName("vlValor").Sum * -1, glfGridRateio.Dados.FieldByName("vlValor").Sum)
        lblSaldo.Caption = VB6Methods.Format6(glfInfoSaldo, "##,##0.00", 0, 0)
        If glbExercicio >= 2015 Then
            lblVlSaldoImpSaldo.Caption = VB6Methods.Format6(glfInfoSaldoImpSaldo, "##,##0.00", 0, 0)
        End If

        If (glfInfoTotal - vpaTotalRateio) <> 0 Then

            ' Colours are applied only in the desktop environment.
            If supAmbienteDesktop() Then
                CObj(lblSaldo).ForeColor = Color.Red
            End If
        Else
            If supAmbienteDesktop() Then
                CObj(lblSaldo).ForeColor = Color.Black
            End If
        End If
        If glbExercicio >= 2015 Then
            If glfInfoSaldoImpSaldo <> 0 Then

                If supAmbienteDesktop() Then
                    CObj(lblVlSaldoImpSaldo).ForeColor = Color.Red
                End If
            Else
                If supAmbienteDesktop() Then
                    CObj(lblVlSaldoImpSaldo).ForeColor = Color.Black
                End If
            End If
        End If

    End Sub

    Public Sub sbbButtonBar_Limpa()
        ' Discards unsaved edits by reloading from glfRateios, which also disables Grava, then
        ' recomputes the balance for the reloaded rows without the limit check.
        subCarregaGridRateios()
        funCalculaSaldo(False, "")
    End Sub


    Private Sub subCarregaGridRateios()

        glfAtivaEventosGrid = False
        subMontaGrid()
        ' Only glfRateios rows with this idTipoCritica and cdUnidadeGestora are copied in; the
        ' year is not part of the filter.
        glfGridRateio.Dados.LoadFromContainer(glfRateios, "idTipoCritica = " & CStr(glfInfoidTipoCritica) & " AND cdUnidadeGestora = " & glfInfoCdUG, False)
        glfGridRateio.Atualiza()
        glfAtivaEventosGrid = True

        subHabilitaDesabilitaBotaoExcluir()

        ' A fresh load counts as unchanged, so Grava starts disabled.
        sbbButtonBar.Buttons("Grava").Enabled = False

        ' Shows the glfInfoSaldo the caller set. funCalculaSaldo does not run here, so the balance
        ' is not recomputed from the loaded rows.
        subAtualizaSaldo()
    End Sub


    ''' <summary>
    ''' Loads the record for parcdAplicacao through clsDetalhamentoFonte and returns its
    ''' idCodigoAplicacao field. On failure a translated error is shown and 0 is returned.
    ''' </summary>
    Private Function funBuscaidCodigoAplicacao(ByVal parcdAplicacao As String) As Short

        Dim vpaBanco As clsObjBancoDados

        Dim vpaDetalhamentoFonte As clsDetalhamentoFonte

        vpaBanco = New clsObjBancoDados
        vpaDetalhamentoFonte = New clsDetalhamentoFonte

        Try
            vpaBanco.Inicializar(vpaDetalhamentoFonte, enuBancoFinanceira.enuContaPagar)


            'Carrega o Código de Aplicação.
            If Not vpaDetalhamentoFonte.CarregacdAplicacao(Val(parcdAplicacao), 0) Then
                Throw New Exception
            End If


            Return vpaBanco.Dados.FieldByName("idCodigoAplicacao").AsInteger


        Catch Ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            Return 0

        End Try
    End Function

    Private Sub subHabilitaDesabilitaBotaoExcluir()

        ' Exclui is enabled only when the grid has rows and the current row has a nonzero amount
        ' in either column.
        sbbButtonBar.Buttons("Exclui").Enabled = (glfGridRateio.Dados.Count >= 1) And (glfGridRateio.Dados.FieldByName("vlValor").AsCurrency <> 0 Or glfGridRateio.Dados.FieldByName("vlValorImpSaldo").AsCurrency <> 0)
    End Sub


    '03/10/2016 - Função para limpar linhas que tenham valores iguais a 0 (zero)
    Private Function funRemoveValorZerado()
        Dim vpaRemoveLinha As Boolean
        vpaRemoveLinha = False

        ' The cursor advances only when a row is kept; after Delete, the record that is now
        ' current is tested without moving. Example: rows with amounts (0,0), (5,0), (0,0) leave
        ' only the middle row.
        glfGridRateio.Dados.MoveFirst()
        While Not glfGridRateio.Dados.EOF
            If (glfGridRateio.Dados.FieldByName("vlValor").AsCurrency = 0) And (glfGridRateio.Dados.FieldByName("vlValorImpSaldo").AsCurrency = 0) Then
                glfGridRateio.Dados.Delete()
                vpaRemoveLinha = True
            Else
                glfGridRateio.Dados.MoveNext()
            End If
        End While

        ' The grid is redrawn only when something was deleted.
        If vpaRemoveLinha Then
            glfGridRateio.Atualiza()
        End If
    End Function


    '19/10/2016 - Função para validar o saldo de implantação de saldo e exercício
    Private Function funValidaValores()

        ' Checks vlValor first and stops on its failure, so at most one message appears. Before
        ' 2015 the implantação sum stays 0 and passes, since 0 is never beyond a total of either
        ' sign.
        funValidaValores = funCalculaSaldo(True, "vlValor")
        If Not funValidaValores Then Exit Function

        funValidaValores = funCalculaSaldo(True, "vlValorImpSaldo")
        If Not funValidaValores Then Exit Function

    End Function
End Class
