Imports [AS].Comum
Imports [AS].GridPaginada
Imports SUControls
Imports SULibrary

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    '------------------------ coleções locais ----------------------------------------------------

    #Region "Atributos"

    Public WithEvents cmdExpandirLote As SUControls.SUFocusButton


    ' Coleção: item objeto - item objeto despesa

    ' Coleção: item objeto 


    ' Tela que será inicializada quando entrar para digitar item

    ' Determina o processo que está sendo executado

    ' Determina o lote a ser carregado inicialmente

    ' Determina o item a ser carregado inicialmente        

    ' Determina se a tela deve ser carregada apenas para leitura

    ' Tipo de visualização disponível

    ' Determina se a tela deve ser carregada com campos bloqueados para manutenção

    ' Coleção com informações do processo pesquisa

    ' Referência do almoxarifado do estoque

#End Region

#Region "[Propriedades]"

    Public Property ParametrosProcesso() As clsParametrosProcessoLicitatorio
        Get
            ParametrosProcesso = _ParametrosProcesso
        End Get
        Set(ByVal value As clsParametrosProcessoLicitatorio)
            _ParametrosProcesso = value
        End Set
    End Property

    Public Property ParametrosRequisicao() As clsParametrosRequisicao
        Get
            ParametrosRequisicao = _ParametrosRequisicao
        End Get
        Set(ByVal value As clsParametrosRequisicao)
            _ParametrosRequisicao = value
        End Set
    End Property

#End Region

#Region "[Métodos para configurar Containers]"

    ''' <summary>
    ''' The item, item-expense and work/service containers get no fields here;
    ''' subInicializaParametros takes their fields from the process containers.
    ''' </summary>
    Private Sub subCriaTabelas()

        Try

            ' Define objetos
            glfLote = New clsContainer
            glfDigItem = New clsContainer
            glfDigItemDespesa = New clsContainer
            glfDetalheDespesas = New clsContainer
            glfPropostaPesquisa = New clsContainer
            glfITEMOBJETO_TIPO_OBRA_SERVICO = New clsContainer
            glfCloneTIPO_OBRA_SERVICO = New clsContainer

            ' Coleção:  Lote
            glfLote.AddField("Lote", enuContainerDataType.ctdNumeric)
            glfLote.AddField("nmLote", enuContainerDataType.ctdString)
            glfLote.AddField("vlLimiteLote", enuContainerDataType.ctdMoney)
            glfLote.AddField("PERCENTUAL_COTA", enuContainerDataType.ctdMoney)
            glfLote.AddField("LOTE_EXCLUSIVO_ME_EPP", enuContainerDataType.ctdString)

            'coleção usada para alojar as informações do grid de despesas
            'na visualização de todas as despesas envolvidas com o item
            glfDetalheDespesas.AddField("dtAnoExercicio", enuContainerDataType.ctdNumeric)
            glfDetalheDespesas.AddField("qtdeItem", enuContainerDataType.ctdMoney)
            glfDetalheDespesas.AddField("vlDespesa", enuContainerDataType.ctdMoney)

        Catch objException As Exception

            ' Errors are shown to the user and then swallowed, so callers carry on with whatever
            ' state was reached. Functions return their default value.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try


    End Sub

#End Region

    Private Sub subAtualizaTamanhoColunaAjustavel(ByVal parGrid As SUControls.SUGrid, ByVal parColunaAjustavel As Short)

        ' *************************************************************************************
        ' * Atualiza tamanho da coluna ajustavel                                                
        ' *************************************************************************************

        Dim wpcColAzstavel As Short

        Dim wpcTamDispColunas As Single

        Dim wpcTamColunas As Single

        Dim wpcWidth As Single

        Dim wpcQtdCaracteres As Single

        Try

            ' verifica se existe alguma coluna ajustavel
            If parColunaAjustavel = 0 Then
                Exit Sub
            End If

            ' verifica se a coluna ajustavel está visível
            If parGrid.ColumnVisible(parColunaAjustavel) = False Then
                Exit Sub
            End If

            ' soma a largura de todas as colunas
            wpcQtdCaracteres = 0
            wpcTamColunas = 0
            ' Column widths are counted in characters. Each visible column other than the
            ' adjustable one is measured as that many "a" characters plus 60 units of padding.
            ' Hidden columns take no space.
            For wpcColAzstavel = 1 To parGrid.Columns
                If wpcColAzstavel <> parColunaAjustavel And parGrid.ColumnVisible(wpcColAzstavel) Then
                    wpcTamColunas = wpcTamColunas + TextWidth(VBLibrary.VB6Methods.String6(parGrid.ColumnWidth(wpcColAzstavel), "a")) + 60
                End If
            Next

            ' verifica qual é o espaco disponivel
            wpcTamDispColunas = parGrid.Width - wpcTamColunas
            ' Nothing is resized when the other columns already fill or exceed the grid width.
            If wpcTamDispColunas <= 0 Then
                Exit Sub
            End If

            ' verifica o tamanho maximo da coluna
            wpcWidth = 0
            ' The character count grows one at a time until the measured width reaches the free
            ' space. The step back below drops the last character if it overshoots, so the column
            ' never exceeds the room left. For example, if 38 characters fit and 39 overshoot, the
            ' column gets 38.
            While wpcWidth < wpcTamDispColunas
                ' verifica se realmente cabe na tela
                wpcQtdCaracteres = wpcQtdCaracteres + 1
                wpcWidth = TextWidth(VBLibrary.VB6Methods.String6(CInt(wpcQtdCaracteres), "a")) + 60
            End While

            ' The loop exits on the first count that reaches the free space; if that count
            ' overshoots, one character is dropped.
            If wpcWidth > wpcTamDispColunas Then wpcQtdCaracteres = wpcQtdCaracteres - 1

            parGrid.ColumnWidth(parColunaAjustavel) = CShort(wpcQtdCaracteres)

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

    Private Sub subPosicionaLinhaXColunaGrid(ByVal parGrid As SUControls.SUGrid, Optional parLinha As Integer = 0, Optional parColuna As Integer = 0)

        ' *************************************************************************************
        ' * Inicializar o estado do grid como na última visualização                            
        ' *************************************************************************************

        Try

            ' A column or row beyond the grid's count is ignored, and the current position is kept
            ' for it.
            If parGrid.Columns >= parColuna Then
                parGrid.ColumnIndex = parColuna
            End If

            If parGrid.Rows >= parLinha Then
                parGrid.RowIndex = parLinha
            End If

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

    Private Function funRetornaSaldoMaterial(ByVal parcdAlmoxarifado As Short, ByVal parcdMaterial As Integer) As Decimal

        ' *************************************************************************************
        ' * Obtém o saldo físico disponível para um material
        ' *************************************************************************************

        Dim wpcsSQL As String

        Dim wprecRecordset As VBLibrary.DAORecordset

        Try

            funRetornaSaldoMaterial = 0
            wpcsSQL = vbNullString
            wpcsSQL = wpcsSQL & " select" &
             " coalesce(sum(S.sldQuantidade), 0) as sldQuantidade"
            wpcsSQL = wpcsSQL & " from Saldo S"
            wpcsSQL = wpcsSQL & " where S.cdMaterial = " & parcdMaterial
            ' A warehouse code of 0 or less sums the balance across every warehouse.
            If parcdAlmoxarifado > 0 Then
                wpcsSQL = wpcsSQL & "  and S.cdAlmoxarifado = " & parcdAlmoxarifado
            End If
            ' If the recordset cannot be opened the function returns 0, the same as a material
            ' with no stock.
            If Not supCreateRecordset(wpcsSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.trsDaoSnapSHot, glbPlataforma, wprecRecordset) Then Exit Function
            If wprecRecordset.EOF = False Then
                funRetornaSaldoMaterial = wprecRecordset("sldQuantidade").Value
            End If
            wprecRecordset.Close()

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
            wprecRecordset.Close()

        End Try

    End Function

    Private Function funVerificaProdutoLote(ByRef parNrItem As Integer) As Boolean

        ' *************************************************************************************
        ' * Verifica se o material informado está incluso em um item.                            
        ' *************************************************************************************

        Dim wpcContainer As New clsContainer
        ' Val turns an empty or non-numeric field into 0, so a blank lot or product filters on 0.
        Dim wpcFiltro As String = "Lote = " & Val(mskLote.Text) & " and cdMaterial = " & Val(mskcdProduto.Text)

        Try

            wpcContainer.LoadFromContainer(glfDigItem, wpcFiltro)
            wpcContainer.LoadFieldsFromContainer(glfDigItem)
            ' True when any item of the typed lot already uses the typed material. parNrItem
            ' receives the nrItem of the record the filtered container points to.
            funVerificaProdutoLote = If(wpcContainer.Count > 0, True, False)
            parNrItem = wpcContainer.FieldByName("nrItem").AsInteger

            wpcContainer = Nothing

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function

    Private Function funVerificaItemProduto() As Boolean

        ' Retorno: False-produto já existe na estrutura
        '          True-produto não existente, ou o item está sendo alterado

        Dim wpcContainer As New clsContainer

        Try

            funVerificaItemProduto = False

            subFiltraItem(glfDigItem, wpcContainer, Val(mskLote.Text), Val(msknrItem.Text))

            ' Returns True when no item exists yet at this lot and item number, or when that item
            ' keeps the same material. It returns False only when an existing item is switched to
            ' a different material.
            If wpcContainer.Count > 0 Then
                If wpcContainer.FieldByName("cdMaterial").AsInteger = Val(mskcdProduto.Text) Then
                    funVerificaItemProduto = True
                End If
            Else
                funVerificaItemProduto = True
            End If

            wpcContainer = Nothing

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function

    Private Function funVerificaVisualizacaoDefault(ByVal parDefault As enuTipoVisualizacao, parDisponivel As enuTipoVisualizacao) As Boolean

        ' este método verifica se o parametro informado para a visualizacao padrão pode realmente ser utilizado
        ' com as opções de visualização disponíveis

        Try

            funVerificaVisualizacaoDefault = False

            ' The combined "all" value is never accepted as a default, so callers fall back to a
            ' single screen.
            If parDefault = enuTipoVisualizacao.enuVisTodas Then Exit Function

            Select Case parDisponivel

                ' Available views are flags combined with Or, and each Case matches only that
                ' exact combination. A single flag matches none of these cases, so the function
                ' returns False.
                Case enuTipoVisualizacao.enuVisItens Or enuTipoVisualizacao.enuVisItemXDespesa            ' Itens x ItemXDespesa

                    If parDefault = enuTipoVisualizacao.enuVisItens Or parDefault = enuTipoVisualizacao.enuVisItemXDespesa Then
                        funVerificaVisualizacaoDefault = True
                        Exit Function
                    End If
                Case enuTipoVisualizacao.enuVisItens Or enuTipoVisualizacao.enuVisDespesa                    ' Itens x Despesa

                    If parDefault = enuTipoVisualizacao.enuVisItens Or parDefault = enuTipoVisualizacao.enuVisDespesa Then
                        funVerificaVisualizacaoDefault = True
                        Exit Function
                    End If
                Case enuTipoVisualizacao.enuVisItemXDespesa Or enuTipoVisualizacao.enuVisDespesa            ' ItemXDespesa x Despesa

                    If parDefault = enuTipoVisualizacao.enuVisItemXDespesa Or parDefault = enuTipoVisualizacao.enuVisDespesa Then
                        funVerificaVisualizacaoDefault = True
                        Exit Function
                    End If
                ' When every view is available, any single view is a valid default.
                Case enuTipoVisualizacao.enuVisTodas    ' Todas

                    If parDefault = enuTipoVisualizacao.enuVisItens Or parDefault = enuTipoVisualizacao.enuVisItemXDespesa Or parDefault = enuTipoVisualizacao.enuVisDespesa Then
                        funVerificaVisualizacaoDefault = True
                    End If

            End Select

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function

#Region "[Métodos para preparar tela]"

    ''' <summary>
    ''' Every control follows glfSomenteLeitura both ways, so running this with False re-enables
    ''' them.
    ''' </summary>
    Private Sub subSomenteLeitura()

        ' Método usado para setar a tela para somente leitura

        ' inicialização dos controles para uso da tela.

        ' campos desabilitados para digitação

        Try

            ' objeto Lote
            txtNmLote.Enabled = Not glfSomenteLeitura
            mskLoteExpandido.Locked6 = glfSomenteLeitura

            txtLimiteLote.Enabled = Not glfSomenteLeitura


            '---------------------------------------------------- Lei complementar 123/06 ------------------------


            cboinLC123_06.Enabled = Not glfSomenteLeitura
            lblinLC123_06.Enabled = Not glfSomenteLeitura

            cbLoteExclusivoMeEpp.Enabled = Not glfSomenteLeitura

            ' objeto item
            mskcdProduto.Enabled = Not glfSomenteLeitura
            txtdsItemObjeto.Enabled = Not glfSomenteLeitura
            txtqtItemObjeto.Enabled = Not glfSomenteLeitura
            txtqtMinima.Enabled = Not glfSomenteLeitura
            cboTipoQuantidade.Enabled = Not glfSomenteLeitura
            mskQtdMinima.Enabled = Not glfSomenteLeitura
            mskQtdMaxima.Enabled = Not glfSomenteLeitura
            txtvlCotacaoItem.Enabled = Not glfSomenteLeitura
            txtLimiteLance.Enabled = Not glfSomenteLeitura
            cboTipoEntrega.Enabled = Not glfSomenteLeitura
            mskDT_REFERENCIA_VALOR_ESTIMADO.Enabled = Not glfSomenteLeitura
            mskPC_BDI_ESTIMADO.Enabled = Not glfSomenteLeitura
            mskPC_ENCARGO_SOCIAL_ESTIMADO.Enabled = Not glfSomenteLeitura
            mskCD_FONTE_REFERENCIA.Enabled = Not glfSomenteLeitura
            fbnCadastroMaterial.Enabled = Not glfSomenteLeitura
            mskCD_FONTE_REFERENCIA.HelpButton = Not glfSomenteLeitura
            cboFK_FONTE_REFERENCIA.Enabled = Not glfSomenteLeitura
            fbnCadastroFonteReferencia.Enabled = Not glfSomenteLeitura

            mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Enabled = Not glfSomenteLeitura
            mskDS_LOCAL_OBRA_SERVICO.Enabled = Not glfSomenteLeitura
            mskDS_LATITUDE.Enabled = Not glfSomenteLeitura
            mskDS_LONGITUDE.Enabled = Not glfSomenteLeitura
            mskCD_REGIME_CONTRATACAO.Enabled = Not glfSomenteLeitura
            treeTipoObra.Enabled = Not glfSomenteLeitura


            ' Colocar somente leitura para os grids despesa e item
            trgItemDespesa.Editable = Not glfSomenteLeitura
            trgItens.Editable = Not glfSomenteLeitura

            ' Não exibe os botões de exclusão, nem de cadastrar materiais
            fbnExcluirLote.Visible = Not glfSomenteLeitura

            fbnExcluirLoteItem.Visible = Not glfSomenteLeitura

            fbnCadastroProduto.Visible = Not glfSomenteLeitura

            sbbButtonBar.Buttons.Item("Confirmar").Visible = Not glfSomenteLeitura
            sbbButtonBar.Buttons.Item("Cancelar").Visible = Not glfSomenteLeitura

            ' Each call appends the suffix to the current caption, so calling twice repeats it.
            If glfSomenteLeitura = True Then
                Me.Caption = Me.Caption & " - Somente Consulta "
            End If

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' parTipoVerificacao 1 shows the year-totals icon when the rows span more than one year. 2
    ''' rebuilds glfDetalheDespesas, one row per record after grouping by year. Any other value
    ''' changes nothing on screen.
    ''' </summary>
    Private Sub VerificaDespesas_ViradaAnual(ByVal parTipoVerificacao As Short)

        Dim wpcCloneItemDespesaOrdemAno As New clsContainer

        Try

            ' Only normal processes are checked; every other kind returns with nothing changed.
            If glfIProcesso.ProcessoDespesas.TipoDespesa <> enuTipoDespesaProcesso.tdpProcessoDespesa Then Exit Sub

            ' obtém os dados da clone de itemXdespesa
            wpcCloneItemDespesaOrdemAno.LoadFieldsFromContainer(glfCloneItemDespesa)
            wpcCloneItemDespesaOrdemAno.LoadFromContainer(glfCloneItemDespesa)

            Select Case parTipoVerificacao

                Case 1 ' verifica se existe mais de uma despesa

                    ' verifica existencia de mais de um ano na despesa

                    If funExisteMaisDeUmExercicio() Then
                        imgTotaisItemXDespesa.Visible = True
                    End If

                Case 2 ' totaliza os itens por ano

                    ' limpa o grid de despesas
                    glfDetalheDespesas.DeleteAll()

                    ' ordena as informações por ano de dotação
                    wpcCloneItemDespesaOrdemAno.GroupBy("dtAnoExercicio", False)
                    wpcCloneItemDespesaOrdemAno.MoveFirst()

                    While Not wpcCloneItemDespesaOrdemAno.EOF

                        ' inclui as despesas totalizadas por ano
                        glfDetalheDespesas.Insert()
                        glfDetalheDespesas.FieldByName("dtAnoExercicio").Value = wpcCloneItemDespesaOrdemAno.FieldByName("dtAnoExercicio").Value
                        glfDetalheDespesas.FieldByName("qtdeItem").Value = wpcCloneItemDespesaOrdemAno.FieldByName("qtdeItem").Value
                        ' VL_ESTIMADO from the item-expense rows is stored as vlDespesa.
                        glfDetalheDespesas.FieldByName("vlDespesa").Value = wpcCloneItemDespesaOrdemAno.FieldByName("VL_ESTIMADO").Value

                        wpcCloneItemDespesaOrdemAno.MoveNext()
                    End While
            End Select

            wpcCloneItemDespesaOrdemAno = Nothing

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

    Private Function funExisteMaisDeUmExercicio() As Boolean

        Dim wpcAnoAnterior As Int32

        Try

            funExisteMaisDeUmExercicio = False

            ' 0 marks "no year stored yet". While nothing is stored, a row with year 0 leaves it
            ' unset and the next row's year is taken instead.
            wpcAnoAnterior = 0

            ' Inicia
            glfCloneItemDespesa.MoveFirst()

            ' Após varrer todos os itens sai do loop
            While Not glfCloneItemDespesa.EOF

                ' verifica se já arqmazenou um valor para o ano
                If wpcAnoAnterior = 0 Then
                    wpcAnoAnterior = glfCloneItemDespesa.FieldByName("dtAnoExercicio").AsInteger

                ElseIf wpcAnoAnterior <> glfCloneItemDespesa.FieldByName("dtAnoExercicio").AsInteger Then
                    funExisteMaisDeUmExercicio = True
                    ' Stops at the first differing year and leaves glfCloneItemDespesa on that
                    ' row; otherwise the cursor ends at EOF. Code reading the clone afterwards
                    ' must move to the first row itself. An empty container gives False.
                    GoTo Saida

                End If

                glfCloneItemDespesa.MoveNext()
            End While

Saida:

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function

#End Region

    Public Sub subInicializaParametros(ByVal parIProcesso As IProcesso, ByVal parVisualizacaoDisponivel As enuTipoVisualizacao,
                                       Optional ByVal parVisualizacaoDefault As enuTipoVisualizacao = enuTipoVisualizacao.enuVisTodas, Optional ByVal parnrLote As Int32 = 0,
                                       Optional ByVal parNrItem As Integer = 0, Optional ByVal parSomenteLeitura As Boolean = False, Optional ByVal parBloqueiaCamposManutencao As Boolean = False,
                                       Optional ByVal parcdAlmoxarifado As Short = 0, Optional ByVal parDsTitulo As String = "")

        ' Descrição: Este método fará a inicialização de parâmetros do formulário

        Try

            glfIProcesso = parIProcesso

            ' Determina se a tela será para somente consulta
            glfSomenteLeitura = parSomenteLeitura

            ' Armazena o almoxarifado
            glfcdAlmoxarifado = parcdAlmoxarifado

            ' Chama rotina que irá criar as tabelas usadas no processo
            subCriaTabelas()


            'inicializa lista de rateio de lotes exclusivos para controle
            glfListaRateioLoteExclusivo.AddRange(parIProcesso.ProcessoItens.RateioLotesExclusivos)

            ' carrega em coleções os dados informados no processo
            glfDigItem.LoadFromContainer(glfIProcesso.ProcessoItens.ItemObjeto)
            glfDigItem.LoadFieldsFromContainer(glfIProcesso.ProcessoItens.ItemObjeto)

            glfLote.LoadFromContainer(glfIProcesso.ProcessoItens.Lote)
            glfLote.LoadFieldsFromContainer(glfIProcesso.ProcessoItens.Lote)

            glfITEMOBJETO_TIPO_OBRA_SERVICO.LoadFromContainer(glfIProcesso.ProcessoItens.TipoObraServico)
            glfITEMOBJETO_TIPO_OBRA_SERVICO.LoadFieldsFromContainer(glfIProcesso.ProcessoItens.TipoObraServico)
            ' The clone gets the field layout only, without rows.
            glfCloneTIPO_OBRA_SERVICO.LoadFieldsFromContainer(glfITEMOBJETO_TIPO_OBRA_SERVICO)


            ' Extra-budget processes take their item links from ItemContaExtra instead of
            ' ItemDespesa. Both land in glfDigItemDespesa, so the rest of the screen reads one
            ' container.
            If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoExtraOrcamentario Then
                ' carrega em coleções os dados informados no processo
                glfDigItemDespesa.LoadFromContainer(glfIProcesso.ProcessoItens.ItemContaExtra)
                glfDigItemDespesa.LoadFieldsFromContainer(glfIProcesso.ProcessoItens.ItemContaExtra)
            Else
                ' carrega em coleções os dados informados no processo
                glfDigItemDespesa.LoadFromContainer(glfIProcesso.ProcessoItens.ItemDespesa)
                glfDigItemDespesa.LoadFieldsFromContainer(glfIProcesso.ProcessoItens.ItemDespesa)
            End If

            ' Only the field layout is taken here, with no rows.
            glfCloneItemDespesa.LoadFieldsFromContainer(glfDigItemDespesa)

            ' Armazena o tipo de visualização
            glfTipoVisualizacao = parVisualizacaoDisponivel

            ' Determina quais tela disponíveis para utilização
            Select Case parVisualizacaoDisponivel

                Case enuTipoVisualizacao.enuVisItens 'Apenas itens

                    ' Seleciona apenas visualização de itens
                    glfTipoTela = enuTela.enuItens

                    ' Desabilita dos botões para seleção
                    fbnVisualiza2.Enabled = False
                    fbnVisualiza3.Enabled = False

                Case enuTipoVisualizacao.enuVisItemXDespesa

                    ' Seleciona apenas visualização de itens x despesa
                    glfTipoTela = enuTela.enuItensXDespesa

                    ' Desabilita dos botões para seleção
                    fbnVisualiza1.Enabled = False
                    fbnVisualiza3.Enabled = False

                Case enuTipoVisualizacao.enuVisDespesa

                    ' Seleciona apenas visualização de despesas
                    glfTipoTela = enuTela.enuDespesa

                    ' Desabilita dos botões para seleção
                    fbnVisualiza1.Enabled = False
                    fbnVisualiza2.Enabled = False

                ' The default view is used only when funVerificaVisualizacaoDefault accepts it for
                ' this pair; otherwise the first view of the pair is chosen.
                Case enuTipoVisualizacao.enuVisItens Or enuTipoVisualizacao.enuVisItemXDespesa 'Itens x ItemXDespesa

                    ' Verifica se visualização default pode ser utilizada
                    If funVerificaVisualizacaoDefault(parVisualizacaoDefault, enuTipoVisualizacao.enuVisItens Or enuTipoVisualizacao.enuVisItemXDespesa) Then
                        glfTipoTela = parVisualizacaoDefault
                    Else
                        ' Seleciona apenas visualização de itens
                        glfTipoTela = enuTela.enuItens
                    End If

                    ' Desabilita dos botões para seleção
                    fbnVisualiza3.Enabled = False

                Case enuTipoVisualizacao.enuVisItens Or enuTipoVisualizacao.enuVisDespesa 'Itens x Despesa

                    ' Verifica se visualização default pode ser utilizada
                    If funVerificaVisualizacaoDefault(parVisualizacaoDefault, enuTipoVisualizacao.enuVisItens Or enuTipoVisualizacao.enuVisDespesa) Then
                        glfTipoTela = parVisualizacaoDefault
                    Else
                        ' Seleciona apenas visualização de itens
                        glfTipoTela = enuTela.enuItens
                    End If

                    ' Desabilita dos botões para seleção
                    fbnVisualiza2.Enabled = False

                Case enuTipoVisualizacao.enuVisItemXDespesa Or enuTipoVisualizacao.enuVisDespesa  'ItemXDespesa x Despesa

                    ' Verifica se visualização default pode ser utilizada
                    If funVerificaVisualizacaoDefault(parVisualizacaoDefault, enuTipoVisualizacao.enuVisItemXDespesa Or enuTipoVisualizacao.enuVisDespesa) Then
                        glfTipoTela = parVisualizacaoDefault
                    Else
                        ' Seleciona apenas visualização de itens x despesa
                        glfTipoTela = enuTela.enuItensXDespesa
                    End If

                    ' Desabilita dos botões para seleção
                    fbnVisualiza1.Enabled = False

                Case enuTipoVisualizacao.enuVisTodas  'Todas

                    ' Verifica se visualização default pode ser utilizada
                    If funVerificaVisualizacaoDefault(parVisualizacaoDefault, enuTipoVisualizacao.enuVisTodas) Then
                        glfTipoTela = parVisualizacaoDefault
                    Else
                        ' Seleciona apenas visualização de itens
                        glfTipoTela = enuTela.enuItens
                    End If


                    ' Habilita dos botões para seleção
                    fbnVisualiza1.Enabled = True
                    fbnVisualiza2.Enabled = True
                    fbnVisualiza3.Enabled = True

            End Select

            ' verifica se foi passado algum texto
            If parDsTitulo <> "" Then
                Me.Caption = parDsTitulo
            End If

            ' verifica se a tela deve ser apresentada no modo somente manutencao
            glfBloqueiaManutecaoProcesso = False
            If parBloqueiaCamposManutencao Then
                Me.Caption = Me.Caption & " - Somente Manutenção"
                glfBloqueiaManutecaoProcesso = True
                Call subBloqueiaCamposManutecaoProcesso()
            End If

            ' obtém os dados passados
            glfNrLote = parnrLote
            glfnrItem = parNrItem


            ' instancia a classe do RateiroItemOrgao para orçamentario
            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.tipIProcessoOrcamentario Then
                glfRateioItemOrgao = New clsRateioItemOrgaoController
                glfRateioItemOrgao.Inicializa(parIProcesso, glbExercicio)
            End If

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Takes a control name and returns False for the names listed for the municipality's state and
    ''' True for any other name. States with no rule return False for every name.
    ''' </summary>
    Private Function funCondicaoBloqueioCampos(ByVal parControle As String) As Boolean
        'Bloqueia os campos de licitação que são obrigatórios!

        Dim wpcCampos As String()

        Try

            Select Case glbPrefeitura.sgUF
                Case "SP" 'Sao Paulo
                    Dim wpcCampos_A As String()
                    Dim wpcCampos_B As String()

                    ' In SP the item quote field joins the list only while its value is 0. Val
                    ' turns an empty field into 0.
                    If Val(txtvlCotacaoItem.Text) = 0 Then
                        wpcCampos_B = New String() {"mskDS_LOCAL_OBRA_SERVICO", "mskDS_LATITUDE", "mskDS_LONGITUDE", "mskCD_REGIME_CONTRATACAO", "txtvlCotacaoItem"}
                        wpcCampos = wpcCampos_B
                    Else
                        wpcCampos_A = New String() {"mskDS_LOCAL_OBRA_SERVICO", "mskDS_LATITUDE", "mskDS_LONGITUDE", "mskCD_REGIME_CONTRATACAO"}
                        wpcCampos = wpcCampos_A
                    End If

                    ' Contains compares case-sensitively, so entries must match the control names
                    ' exactly.
                    Return (Not wpcCampos.Contains(parControle))

                Case "SC" 'Santa Catarina
                    ' In SC only cboinLC123_06 gets False.
                    Return (parControle <> "cboinLC123_06")

                Case "MG" 'Minas Gerais
                    wpcCampos = New String() {"txtvlCotacaoItem", "mskCD_FONTE_REFERENCIA", "mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA",
                                              "mskPC_BDI_ESTIMADO", "mskDT_REFERENCIA_VALOR_ESTIMADO", "cboFK_FONTE_REFERENCIA"}
                    Return (Not wpcCampos.Contains(parControle))


                Case Else 'Padrão
                    Return False
            End Select

        Catch objException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
            ' On error every control gets False, the same as a state with no rule.
            Return False

        End Try

    End Function

End Class
