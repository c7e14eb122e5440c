' Implements part of a paginated grid user control that keeps three data containers: the full
' data, a filtered copy of it, and the records of the page on display. Properties show or hide the
' filter, navigation and custom-button frames, and the control resizes itself when they change.
' Filtering runs from the field and operator combo boxes and the mask text box through
' subFiltraGrid into FiltraDados, which rebuilds the filtered container from the full one and then
' refreshes the displayed data and totals. Page navigation changes glfPagina and refills the
' current records, and subAtualizaPagina enables the navigation buttons from the page number and
' page count. Long operations are wrapped between ExibeMensagemAtualizacao and
' OcultaMensagemAtualizacao, which show a centred message frame and an hourglass cursor.
Imports VBLibrary
Imports System.ComponentModel
Imports SUControls
Imports SULibrary
Partial Public Class asGridPaginada
    Inherits SUUserControl

    ''' <summary>
    ''' Retorna a quantidade de registros atuais.
    ''' </summary>
    Private ReadOnly Property QtdeRegistrosAtuais() As Integer
        Get
            ' Yields 0 while the current-page container does not exist, so count comparisons need
            ' no separate null check.
            Return If(Not glfDadosAtuais Is Nothing, glfDadosAtuais.Count, 0)
        End Get
    End Property

    ''' <summary>
    ''' Retorna a quantidade de colunas da grid.
    ''' </summary>
    Private ReadOnly Property QtdeColunas() As Integer
        Get
            ' Counts the fields of the ordered-columns container, which also maps combo box items
            ' to columns; yields 0 before that container is assigned.
            Return If(Not glfColunasOrdenadas Is Nothing, glfColunasOrdenadas.FieldCount, 0)
        End Get
    End Property

#Region "Propriedades"
    ''' <summary>
    ''' Retorna o objeto que armazena os dados carregados na grid.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Dados() As clsContainer
        Get
            Return glfDados
        End Get
    End Property

    ''' <summary>
    ''' Retorna o objeto que armazena os dados carregados na grid após execução do filtro.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DadosFiltrados() As clsContainer
        Get
            Return glfDadosFiltrados
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BarraProgressoMensagemMaximo() As Single
        Get
            ' These three progress-bar properties pass straight through to pbMensagem with no
            ' range check; the bar only appears when ExibeMensagemAtualizacao is called with
            ' parExibirBarraProgresso set to True.
            BarraProgressoMensagemMaximo = pbMensagem.Max
        End Get
        Set(ByVal NewValue As Single)
            pbMensagem.Max() = NewValue
        End Set
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BarraProgressoMensagemMinimo() As Single
        Get
            BarraProgressoMensagemMinimo = pbMensagem.Min
        End Get
        Set(ByVal NewValue As Single)
            pbMensagem.Min() = NewValue
        End Set
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BarraProgressoMensagemValor() As Single
        Get
            BarraProgressoMensagemValor = pbMensagem.Value
        End Get
        Set(ByVal NewValue As Single)
            pbMensagem.Value() = NewValue
        End Set
    End Property
#End Region

    Protected Overrides Sub OnMouseWheel(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If ExibeNavegacao Then
            ' A negative Delta (wheel turned toward the user) goes to the next page and a positive
            ' one to the previous page; the page handlers do their own bounds checks, so the wheel
            ' cannot move past page 1 backwards.
            If e.Delta < 0 Then
                ' Para scroll baixo (Soltando para baixo)
                ofbProximo_Click()
            Else
                ' Para scroll cima (Soltando para cima)
                ofbAnterior_Click()
            End If
        End If
    End Sub

#Region "Propriedades Publicas"
    <Description("Indica se os campos de Filtro devem estar visíveis ao iniciar a grid")>
    Public Property ExibeFiltroAoIniciar As Boolean
        Get
            ExibeFiltroAoIniciar = glfExibeFiltroAoIniciar
        End Get
        Set(ByVal NewValue As Boolean)
            ' Acts only on a real change, so assigning the same value does not run the filter
            ' layout again.
            If NewValue <> glfExibeFiltroAoIniciar Then
                glfExibeFiltroAoIniciar = NewValue
                subExibeOcultaFiltro(NewValue)
            End If
        End Set
    End Property

    Public Property ExibeConsultaEstendida() As Boolean
        Get
            ExibeConsultaEstendida = glfExibeConsultaEstendida
        End Get
        Set(ByVal NewValue As Boolean)
            If NewValue <> glfExibeConsultaEstendida Then
                glfExibeConsultaEstendida = NewValue
                ofbConsultaEstendida.Visible = glfExibeConsultaEstendida
                ' Showing or hiding the extended query button changes the width and visibility of
                ' the custom-button frame, so the frame is recomputed here.
                subRedimensionaFrameBotoesPersonalizados()
            End If
        End Set
    End Property

    Public Property ExibeCadastraNovo() As Boolean
        Get
            ExibeCadastraNovo = glfExibeCadastraNovo
        End Get
        Set(ByVal NewValue As Boolean)
            If NewValue <> glfExibeCadastraNovo Then
                glfExibeCadastraNovo = NewValue
                ofbCadastraNovo(0).Visible = glfExibeCadastraNovo
                ' The new-record button sits one CONST_ESPACAMENTOBOTOES gap to the right of the
                ' extended query button when that button is shown, otherwise one gap from the
                ' frame's left edge.
                If glfExibeCadastraNovo Then
                    If glfExibeConsultaEstendida Then
                        ofbCadastraNovo(0).Left = ofbConsultaEstendida.Left + ofbConsultaEstendida.Width + CONST_ESPACAMENTOBOTOES
                    Else
                        ofbCadastraNovo(0).Left = CONST_ESPACAMENTOBOTOES
                    End If
                End If
                subRedimensionaFrameBotoesPersonalizados()
            End If
        End Set
    End Property

    Public Property ExibeNavegacao() As Boolean
        Get
            ExibeNavegacao = glfExibeNavegacao
        End Get
        Set(ByVal NewValue As Boolean)
            If NewValue <> glfExibeNavegacao Then
                glfExibeNavegacao = NewValue
                ' The change notification is raised before the navigation bar is shown or hidden.
                PropertyChanged("ExibeNavegacao")

                subExibeOcultaNavegacao(NewValue)
            End If
        End Set
    End Property

    Public Property ExibeFiltro() As Boolean
        Get
            ExibeFiltro = glfExibeFiltro
        End Get
        Set(ByVal NewValue As Boolean)
            If NewValue <> glfExibeFiltro Then
                glfExibeFiltro = NewValue
                ' glfExibindoFiltro decides which frame is toggled: the expanded filter frame
                ' while it is open, or the collapsed frame that offers to open it.
                If glfExibindoFiltro Then
                    subExibeOcultaFrameFiltro(fraFiltro, NewValue)
                Else
                    subExibeOcultaFrameFiltro(fraExibeFiltro, NewValue)
                End If
            End If
        End Set
    End Property

    Public Property CadastraNovoTooltip() As String
        Get
            CadastraNovoTooltip = glfCadastraNovoToolTip
        End Get
        Set(ByVal NewValue As String)
            If NewValue <> glfCadastraNovoToolTip Then
                glfCadastraNovoToolTip = NewValue
                ofbCadastraNovo(0).ToolTipText = glfCadastraNovoToolTip
            End If
        End Set
    End Property

    <Description("Representa a cor da mascara das imagens exibidas nas colunas da grid")>
    Public Property CorMascara() As System.Drawing.Color
        Get
            CorMascara = glfCorMascara
        End Get
        Set(ByVal NewValue As System.Drawing.Color)
            ' Compares the converted OLE colour values rather than the Color structures, so two
            ' Color values that convert to the same OLE colour count as unchanged.
            If VB6Support.ToOleColor6(NewValue) <> VB6Support.ToOleColor6(glfCorMascara) Then
                glfCorMascara = NewValue
                imlImagensColuna.MaskColor = NewValue
            End If
        End Set
    End Property
#End Region

#Region "Propriedades Runtime"
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property hWnd() As Integer
        Get
            Return MyBase.hWnd
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads ReadOnly Property ActiveControl() As Object
        Get
            Return MyBase.ActiveControl
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property LayOutIndex() As Integer
        Get
            LayOutIndex = trgDados.LayoutIndex
        End Get
    End Property

#End Region

#Region "Métodos Runtime"
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property RegistroSelecionado() As clsContainer
        Get
            ' RowIndex is 1-based here and 0 means no row. The cursor of the current-page
            ' container is moved to that row and the same container object is returned, so a
            ' caller moving its cursor also moves the grid's page cursor.
            If trgDados.RowIndex > 0 And trgDados.RowIndex <= glfDadosAtuais.Count Then
                glfDadosAtuais.Index = trgDados.RowIndex
                RegistroSelecionado = glfDadosAtuais
            Else
                RegistroSelecionado = Nothing
            End If
        End Get

    End Property

    Public Overloads Property Width As Single
        Get
            ' Width and Height are measured in twips (1440 per inch), not pixels, and hide the
            ' base members of the same name.
            Return MyBase.WidthTwips
        End Get
        Set(value As Single)
            MyBase.WidthTwips = value
        End Set
    End Property


    Public Overloads Property Height As Single
        Get
            Return MyBase.HeightTwips
        End Get
        Set(value As Single)
            MyBase.HeightTwips = value
        End Set
    End Property


    
    Public Overloads Property TrueGridEditable As Boolean
        Get
            Return trgDados.Editable
        End Get
        Set(value As Boolean)
            trgDados.Editable = value
        End Set
    End Property

    Public Overloads Property TrueGridAoSair As SUGridSelectionExitMode
        Get
            Return trgDados.ExitMode
        End Get
        Set(value As SUGridSelectionExitMode)
            trgDados.ExitMode = value
        End Set
    End Property

    Public Overrides Sub Refresh()
        MyBase.Refresh()
        ' Refreshes the grid as well as the control, whereas MyBase.Refresh alone repaints only
        ' the control.
        trgDados.Refresh(0)
    End Sub

#End Region

#Region "Métodos Internos"
    ''' <summary>
    ''' Exibe ou oculta o frame e reajusta o tamanho e controles da grid.
    ''' </summary>
    Private Sub subExibeOcultaFrameFiltro(ByVal parFrame As VB6FrameNoBorder, ByVal parExibir As Boolean)
        Try
            ' Besides visibility, the control's height changes with the frame unless the
            ' custom-button frame is visible; the next steps do this.
            parFrame.Visible = parExibir

            If glfExibindoFiltro Then
                ' The separator line only belongs to the expanded filter frame, so it is not
                ' toggled along with the collapsed frame.
                linSeparadorFiltro.Visible = parExibir
            End If

            If Not glfFrameBotoesPersonalizadosVisivel Then
                If parExibir Then
                    ' The control grows or shrinks by the frame's height so the grid area stays
                    ' the same; hiding a 300-twip frame takes 300 twips off HeightTwips before the
                    ' layout is redone.
                    HeightTwips += parFrame.Height
                Else
                    HeightTwips -= parFrame.Height
                End If
                UserControl_Resize(True)
            End If

            ' Reapplies the current expanded or collapsed filter state after the frame change.
            subExibeOcultaFiltro(glfExibindoFiltro)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subExibeOcultaFrameFiltro")
        End Try
    End Sub

    ''' <summary>
    ''' Ajusta o tamanho e posicionamento dos botões que aparecem no frame superior da grid.
    ''' </summary>
    Private Sub subRedimensionaFrameBotoesPersonalizados()
        ' The custom-button frame is needed if either of its two buttons is shown.
        glfFrameBotoesPersonalizadosVisivel = glfExibeConsultaEstendida Or glfExibeCadastraNovo
        ' Frame visibility is only touched when the filter is disabled or expanded; while the
        ' filter is collapsed, its frame's layout is left as it is.
        If Not glfExibeFiltro Or glfExibindoFiltro Then
            fraBotoesPersonalizados.Visible = glfFrameBotoesPersonalizadosVisivel
            linSeparadorFiltro.Visible = glfExibeFiltro
        End If
        If glfFrameBotoesPersonalizadosVisivel Then
            ' The width is the sum of each visible button plus one gap. With both buttons 400
            ' twips wide and a 60-twip gap it is (400 + 60) + (400 + 60) = 920.
            fraBotoesPersonalizados.Width = (If(glfExibeConsultaEstendida, ofbConsultaEstendida.Width + CONST_ESPACAMENTOBOTOES, 0.0F)) +
                                        (If(glfExibeCadastraNovo, ofbCadastraNovo(0).Width + CONST_ESPACAMENTOBOTOES, 0.0F))
        End If
        UserControl_Resize(True)
    End Sub

    ''' <summary>
    ''' Coloca o menu da grid na posição certa.
    ''' </summary>
    Public Sub PosicionaMenu(ByVal parMenu As Object, ByVal parX As Single,
                                    ByVal parY As Single,
                        Optional ByVal parPosicaoPadrao As enuPosicaoPadraoMenuGridPaginada = enuPosicaoPadraoMenuGridPaginada.MelhorPosicao)
        ' parMenu is late-bound, so strings and value types are rejected here because they lack
        ' Width, Left, Height and Top.
        If TypeOf parMenu Is String OrElse parMenu.GetType().IsValueType Then Exit Sub
        ' A menu that would overflow the control's right edge is right-aligned to it; otherwise it
        ' starts at parX.
        If parX + parMenu.Width > Me.WidthTwips Then
            parMenu.Left = (Me.Extender.Left + Me.WidthTwips) - parMenu.Width
        Else
            parMenu.Left = parX
        End If

        ' lngExibeAcima is True when the menu fits between parY and the control's bottom;
        ' lngExibeAbaixo is True when it fits above parY after also leaving one row height.
        Dim lngExibeAcima As Boolean = (parMenu.Height <= Me.Extender.Top + Me.HeightTwips - parY)
        Dim lngExibeAbaixo As Boolean = (parY - parMenu.Height - glfTamanhoLinha > 0)

        ' The menu goes above the row when Acima is forced, or when it does not fit below but fits
        ' above and Abaixo was not requested. Example: parY 3000, menu 1200, row 240, control top
        ' 0 and height 3500 leave 500 below, so Top = 3000 - 1200 - 240 = 1560.
        If ((Not lngExibeAcima And lngExibeAbaixo And Not (parPosicaoPadrao = enuPosicaoPadraoMenuGridPaginada.Abaixo)) Or
            (parPosicaoPadrao = enuPosicaoPadraoMenuGridPaginada.Acima)) Then
            parMenu.Top = parY - parMenu.Height - glfTamanhoLinha
        Else
            parMenu.Top = parY
        End If
    End Sub
#End Region

    Public Function RetornaNomeColuna(ByVal parIndiceColuna As Int16) As String
        Try
            ' An index above the column count returns an empty string instead of raising; errors
            ' also end in an empty string after the handler runs.
            If parIndiceColuna <= QtdeColunas Then
                Return glfColunasOrdenadas.Field(parIndiceColuna).Name
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "RetornaNomeColuna")
        End Try
        Return String.Empty
    End Function

    Private Sub subCarregaRegistrosContainer(ByVal parContainerOrigem As clsContainer,
                                      ByVal parContainerDestino As clsContainer)
        ' With no records, the destination is emptied and only the field definitions are copied,
        ' so it keeps the source's columns without any rows.
        If parContainerOrigem.Count > 0 Then
            parContainerDestino.LoadFromContainer(parContainerOrigem)
        Else
            parContainerDestino.DeleteAll()
            parContainerDestino.LoadFieldsFromContainer(parContainerOrigem)
        End If
    End Sub

    Private Sub subAtualizaEstilo()
        ' Each style value picks its own image list; a value outside Estilo1 to Estilo6 leaves the
        ' button images unchanged.
        Select Case glfEstilo
            Case enuEstiloGridPaginada.Estilo1
                subAtualizaEstiloBotoes(imlEstilo1)
            Case enuEstiloGridPaginada.Estilo2
                subAtualizaEstiloBotoes(imlEstilo2)
            Case enuEstiloGridPaginada.Estilo3
                subAtualizaEstiloBotoes(imlEstilo3)
            Case enuEstiloGridPaginada.Estilo4
                subAtualizaEstiloBotoes(imlEstilo4)
            Case enuEstiloGridPaginada.Estilo5
                subAtualizaEstiloBotoes(imlEstilo5)
            Case enuEstiloGridPaginada.Estilo6
                subAtualizaEstiloBotoes(imlEstilo6)
        End Select
    End Sub

    Private Sub subAtualizaEstiloBotoes(ByVal parImageList As SUImageList)
        ' Every style image list must hold at least nine images in this order: clear filter, then
        ' the enabled and disabled images for first, previous, next and last.
        ofbLimpaFiltro.Picture = parImageList.ImageList.Images(0)
        ofbPrimeiro.Picture = parImageList.ImageList.Images(1)
        ofbPrimeiro.DisabledPicture = parImageList.ImageList.Images(2)
        ofbAnterior.Picture = parImageList.ImageList.Images(3)
        ofbAnterior.DisabledPicture = parImageList.ImageList.Images(4)
        ofbProximo.Picture = parImageList.ImageList.Images(5)
        ofbProximo.DisabledPicture = parImageList.ImageList.Images(6)
        ofbUltimo.Picture = parImageList.ImageList.Images(7)
        ofbUltimo.DisabledPicture = parImageList.ImageList.Images(8)
    End Sub

    Private Sub subAtualizaPagina()
        Try
            ' A page of -1 means nothing is loaded and is shown as 0.
            If glfPagina <> -1 Then
                mskPagina.Text = CStr(glfPagina)
            Else
                mskPagina.Text = CStr(0)
            End If
            ' On page 3 of 3, first and previous are enabled while next and last are disabled;
            ' with zero pages, next and last stay disabled, and the page box is only editable with
            ' more than one page.
            ofbPrimeiro.Enabled = glfPagina > 1
            ofbAnterior.Enabled = glfPagina > 1
            mskPagina.Enabled = glfNumeroPaginas > 1
            ofbProximo.Enabled = glfNumeroPaginas > 0 And glfPagina < glfNumeroPaginas
            ofbUltimo.Enabled = glfNumeroPaginas > 0 And glfPagina < glfNumeroPaginas
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subAtualizaPagina")
        End Try
    End Sub

    Private Sub cboCampos_Click() Handles cboCampos.Click
        Try
            If cboCampos.ListIndex <> -1 Then
                ' The selected item's ItemData holds the column index in the ordered-columns
                ' container; that column's data type picks the mask type, mask, icon and tooltip
                ' of the filter box.
                Select Case glfColunasOrdenadas.Field(cboCampos.ItemData(cboCampos.ListIndex)).DataType
                    Case enuContainerDataType.cntLONG
                        ' Integer columns accept up to 19 digits, currency columns two decimals
                        ' after a comma, and dates the DD/MM/YYYY format.
                        ConfiguraFiltro(1, "##################0", 2, "Somente números")

                    Case enuContainerDataType.cntCURRENCY
                        ConfiguraFiltro(1, "##########0,00", 2, "Somente números")

                    Case enuContainerDataType.cntDATE
                        ConfiguraFiltro(2, "DD/MM/YYYY", 3, "Data")

                    Case Else
                        ConfiguraFiltro(0, "", 1, "Letras e números")
                End Select

                ' The operator list depends on whether the mask ended up as a string type.
                subCarregaCboOperador(mskFiltro.DataType = SUMaskDataType.suString)
            Else
                ' With no field selected, the mask and the type icon are cleared.
                mskFiltro.Mask = Nothing
                picTipoCampo.Picture = Nothing
                picTipoCampo.ToolTipText = Nothing
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "cboCampos_Click")
        End Try
    End Sub

    Private Sub ConfiguraFiltro(ByVal pDataType As SUMaskDataType, ByVal pMask As String,
                                ByVal pImageIndex As Short, ByVal pTooltipText As String)
        mskFiltro.DataType = pDataType
        mskFiltro.Mask = pMask
        ' pImageIndex indexes imlPrincipal.ListImages: 1 for text, 2 for numbers, 3 for dates, as
        ' passed by cboCampos_Click.
        picTipoCampo.Picture = imlPrincipal.ListImages(pImageIndex).ExtractIcon
        picTipoCampo.ToolTipText = pTooltipText
    End Sub

    Private Sub cboOperador_Click() Handles cboOperador.Click
        Try
            ' Changing the operator only refilters once there is filter text to compare against.
            If Not String.IsNullOrEmpty(mskFiltro.Text) Then
                subFiltraGrid()
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "cboOperador_Click")
        End Try
    End Sub

    Private Sub fraExibeFiltro_Click() Handles fraExibeFiltro.Click
        ' Clicking anywhere on the collapsed filter bar acts like its expand button.
        ofbExibeFiltro_Click()
    End Sub

    Private Sub lblExibeFiltro_Click() Handles lblExibeFiltro.Click
        Try
            ofbExibeFiltro_Click()
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "lblExibeFiltro_Click")
        End Try
    End Sub

    Private Sub mskFiltro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskFiltro.KeyDown
        Try
            Select Case KeyCode
                ' Enter applies the filter through the same path as leaving the box.
                Case vbKeyReturn : mskFiltro_Leave()
            End Select
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "mskFiltro_KeyDown")
        End Try
    End Sub

    Private Sub mskFiltro_Leave() Handles mskFiltro.Leave
        Try
            ' The placeholder text, compared without regard to case, is not treated as a filter
            ' value.
            If StrComp(mskFiltro.Text, CONST_MsgFiltroInicial, vbTextCompare) <> 0 Then
                subFiltraGrid()
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "mskFiltro_Leave")
        End Try
    End Sub

    Private Sub subFiltraGrid(Optional ByVal parRemoverFiltro As Boolean = False)
        ' Runs when both a field and an operator are chosen, or when a filter is already in effect
        ' (filtered and total counts differ), so it can be removed.
        If cboCampos.ListIndex <> -1 AndAlso cboOperador.ListIndex <> -1 OrElse QtdeRegistrosFiltrados <> QtdeRegistros Then
            If QtdeRegistros = 0 Then Exit Sub
            ' Filters when there is text or no field is chosen, when the field index exceeds the
            ' filtered container's field count, or when a filter is active on a string column;
            ' empty text on another column type with no active filter does nothing.
            If Not (String.IsNullOrEmpty(mskFiltro.Text) And cboCampos.ListIndex > -1) OrElse
                cboCampos.ItemData(cboCampos.ListIndex) > glfDadosFiltrados.FieldCount OrElse
                (DadosFiltrados.Count <> Dados.Count AndAlso glfColunasOrdenadas.Field(cboCampos.ItemData(cboCampos.ListIndex)).DataType = enuContainerDataType.cntSTRING) Then
                ' When removing the filter or with either combo unselected, the field stays
                ' Nothing and the operator stays at equality, so FiltraDados does no per-record
                ' filtering.
                Dim lngCampo As String = Nothing
                Dim lngOperador As enuContainerComparisonOperator = enuContainerComparisonOperator.cntEQUAL
                If Not parRemoverFiltro AndAlso (cboCampos.ListIndex > -1 And cboOperador.ListIndex > -1) Then
                    lngCampo = glfColunasOrdenadas.Field(cboCampos.ItemData(cboCampos.ListIndex)).Name
                    lngOperador = cboOperador.ItemData(cboOperador.ListIndex)
                End If
                FiltraDados(lngCampo, lngOperador, mskFiltro.Text, parRemoverFiltro)
            End If
        End If
    End Sub

    Public Sub FiltraDados(ByVal parCampo As String, ByVal parOperador As enuContainerComparisonOperator,
                            ByVal parValor As String, Optional ByVal parRemoverFiltro As Boolean = False)
        ExibeMensagemAtualizacao("Filtrando os dados...")

        ' When parRemoverFiltro is set or the field name is not a column, nothing else changes the
        ' filtered container, and its state is whatever this call left.
        CarregaRegistrosFiltrados()

        If Not parRemoverFiltro AndAlso glfColunasOrdenadas.FieldExists(parCampo) Then
            Dim lngCampo As clsContainerField = glfColunasOrdenadas.FieldByName(parCampo)
            ' Empty text still filters a string column, but on other types it skips the rebuild.
            If Not String.IsNullOrEmpty(parValor) Or lngCampo.DataType = enuContainerDataType.cntSTRING Then
                glfDadosFiltrados.DeleteAll()
                glfDados.MoveFirst()
                ' Scans the full container from the first record to EOF, appending a copy of each
                ' matching record, so the full container's cursor ends at EOF.
                Do While Not glfDados.EOF
                    If FiltraDadosContainer(glfDados, lngCampo.Name, parOperador, parValor) Then
                        glfDadosFiltrados.Insert()
                        glfDadosFiltrados.LoadRecordFromContainer(glfDados)
                    End If
                    glfDados.MoveNext()
                Loop
            End If
        End If

        ' The displayed page and totals are rebuilt from the new filtered set before FiltroDados
        ' is raised, so handlers see up-to-date counts.
        subAtualizaDados()
        subAtualizaTotal()

        OcultaMensagemAtualizacao()

        RaiseEvent FiltroDados()
    End Sub

    Public Sub ExibeMensagemAtualizacao(ByVal parMensagem As String,
                                        Optional ByVal parExibirBarraProgresso As Boolean = False)
        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Centres the frame. In a 6000 by 4000 twip control a 3000 by 1000 frame gets Top = 2000 -
        ' 500 = 1500 and Left = 3000 - 1500 = 1500.
        fraMensagem.Top = (Me.HeightTwips / 2) - (fraMensagem.Height / 2)
        fraMensagem.Left = (Me.WidthTwips / 2) - (fraMensagem.Width / 2)
        lblMensagem.Caption = parMensagem
        pbMensagem.Visible = parExibirBarraProgresso
        fraMensagem.Visible = True

        ' Repaints so the message shows before the long work begins; MyBase.Refresh skips the grid
        ' refresh that the overridden Refresh adds.
        MyBase.Refresh()
    End Sub

    Public Sub OcultaMensagemAtualizacao()
        fraMensagem.Visible = False
        pbMensagem.Visible = False

        ' Zero restores the default pointer, undoing the hourglass.
        MousePointer = 0
    End Sub

    Private Sub mskTamanhoColuna_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) _
        Handles mskTamanhoColuna.KeyDown
        Try
            If KeyCode = vbKeyReturn Then
                mskTamanhoColuna_Leave()
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "mskTamanhoColuna_KeyDown")
        End Try
    End Sub

    Private Sub mskTamanhoColuna_Leave() Handles mskTamanhoColuna.Leave
        Try
            ' Val returns 0 for empty or non-numeric text as well as for "0", so all of these are
            ' rejected and focus returns to the box.
            If Val(mskTamanhoColuna.Text) = 0 Then
                supSMsgBox("O tamanho deve ser maior que zero.", 48)
                supVoltaCampo(mskTamanhoColuna)
                Exit Sub
            End If
            subOcultaMenu(True)
            subAtualizaTamanhoColuna()
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "mskTamanhoColuna_Leave")
        End Try
    End Sub

    Private Sub subAtualizaTamanhoColuna(Optional ByVal parExibirMensagem As Boolean = True)
        Try
            If parExibirMensagem Then
                ExibeMensagemAtualizacao("Atualizando tamanho coluna...")
            End If

            ' The width applies to the column in glfCampoOrdenacao; Int drops any fractional part
            ' of the typed value.
            AtualizaTamanhoColuna(glfCampoOrdenacao, Int(mskTamanhoColuna.Text), True)

            ' After the width change, the records per page are recalculated and the page is
            ' reloaded.
            subRecalculaLinhasGrid(True)

            If parExibirMensagem Then
                OcultaMensagemAtualizacao()
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subAtualizaTamanhoColuna")
            ' The message is hidden on failure too, so the hourglass and frame do not stay on
            ' screen.
            If parExibirMensagem Then
                OcultaMensagemAtualizacao()
            End If
        End Try
    End Sub

    Private Sub subRecalculaLinhasGrid(Optional ByVal parAtualizarDados As Boolean = True)
        ' With no records there is nothing to lay out, so the per-page count is left as it is.
        If QtdeRegistros > 0 Then
            subCalculaRegistrosPorPagina()
            If parAtualizarDados Then
                subAtualizaDados()
            End If
        End If
    End Sub

    Private Sub ofbAnterior_Click() Handles ofbAnterior.Click
        Try
            ' Does nothing on page 1 or while a pagination change is in progress, which also stops
            ' repeated wheel events from moving the page mid-change.
            If glfPagina > 1 And Not glfAlterandoPaginacao Then
                glfPagina -= 1
                subPreencheDadosAtuais()
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAnterior_Click")
        End Try
    End Sub


End Class
