' Builds and lays out a paginated grid user control from container data. InicializaGrid copies the
' source records into glfDados and then into glfDadosFiltrados, keeping every record when no
' filters are given and otherwise only the records that match a filter. It then orders the column
' definitions into glfColunasOrdenadas and applies them to trgDados, works out how many rows fit
' on a page, and lays out the control. subPreencheDadosAtuais copies one page of glfDadosFiltrados
' into glfDadosAtuais, which feeds the grid's row count. UserControl_Resize stacks the top band,
' the grid and the navigation/total footer, and it depends on glfColunasOrdenadas already being
' built. Two overlay frames, one for timing messages and one for shortcut keys, cover the whole
' control and disable the controls underneath while they are shown.
Option Explicit On

Imports System.Windows.Forms
Imports SUControls
Imports SUControls.SUGrid
Imports SULibrary
Imports SULibrary.clsContainer
Imports VBLibrary
Imports VBLibrary.VB6Constants

Partial Public Class asGridPaginada
 Inherits SUControls.SUUserControl

 ''''''''''''''''''''''''''''
 ' Procedimentos e Funções  '
 ''''''''''''''''''''''''''''
 Private Sub subPreencheRegistro(ByRef parTexto As String, _
                                 ByVal parRegistro As SULibrary.clsContainer)
  Dim intContador As Short

  ' Appends the current record of parRegistro to parTexto as one semicolon-separated line, and
  ' adds nothing when Index is 0. A newline is added first only when parTexto already has text, so
  ' records (A,B) and then (C,D) give "A;B", a newline, then "C;D".
  If parRegistro.Index > 0 Then
   If parTexto <> vbNullString Then
    parTexto = parTexto & vbNewLine
   End If

   For intContador = 1 To parRegistro.FieldCount
    If intContador > 1 Then parTexto = parTexto & ";"
    parTexto = parTexto & parRegistro.Field(intContador).Value
   Next
  End If
 End Sub

 Private Sub subExibeOcultaFrameTempo(ByVal parExibir As Boolean)
  ' Resizes the frame before showing it so it covers the control at its current size, then brings
  ' it to the front and puts focus in mskTempo. The final call disables the other controls while
  ' the frame is visible and enables them again when it is hidden.
  If parExibir Then
   subRedimensionaFrameTempo()
   fraTempo.Visible = True
   fraTempo.ZOrder(0)
   supVoltaCampo(mskTempo)
  Else
   fraTempo.Visible = False
  End If
  subHabilitaDesabilitaControles(Not parExibir)
 End Sub

 Private Sub subRedimensionaFrameTempo()
  ' Makes the timing frame fill the control from the top-left corner. The text box is kept 240
  ' twips narrower and 360 twips shorter than the frame, and the close button sits against the
  ' right edge.
  fraTempo.Top = 0
  fraTempo.Left = 0
  fraTempo.Width = WidthTwips
  mskTempo.Width = fraTempo.Width - 240
  fraTempo.Height = HeightTwips
  mskTempo.Height = fraTempo.Height - 360
  ofbFechaTempo.Left = fraTempo.Width - ofbFechaTempo.Width
 End Sub

 Private Sub subHabilitaDesabilitaControles(ByVal parHabilitar As Boolean)
  ' Only frames that are visible have their Enabled state changed, so a hidden frame keeps
  ' whatever state it had before. The grid is always toggled.
  If fraExibeFiltro.Visible Then fraExibeFiltro.Enabled = parHabilitar
  If fraFiltro.Visible Then fraFiltro.Enabled = parHabilitar
  trgDados.Enabled = parHabilitar
  If fraBotoes.Visible Then fraBotoes.Enabled = parHabilitar
 End Sub

 Private Sub subExibeOcultaFrameTeclasAtalho(ByVal parExibir As Boolean)
  ' Follows the same show-and-disable pattern as the timing frame, but for the shortcut-key frame
  ' and its text box.
  If parExibir Then
   subRedimensionaFrameTeclasAtalho()
   fraTeclasAtalho.Visible = True
   fraTeclasAtalho.ZOrder(0)
   supVoltaCampo(mskTeclasAtalho)
  Else
   fraTeclasAtalho.Visible = False
  End If
  subHabilitaDesabilitaControles(Not parExibir)
 End Sub

 Private Sub subRedimensionaFrameTeclasAtalho()
  fraTeclasAtalho.Top = 0
  fraTeclasAtalho.Left = 0
  fraTeclasAtalho.Width = WidthTwips
  mskTeclasAtalho.Width = fraTeclasAtalho.Width - 240
  fraTeclasAtalho.Height = HeightTwips
  mskTeclasAtalho.Height = fraTeclasAtalho.Height - 360
  ofbFechaTeclasAtalho.Left = fraTeclasAtalho.Width - ofbFechaTeclasAtalho.Width
 End Sub

 Private Sub UserControl_Resize(Optional ByVal parAtualizarDados As Boolean = True)
  Dim sngAltura As Single
  Dim sngAlturaAuxiliar As Single
  Dim sngTop As Single
  Dim sngDiferencaAlturaRodape As Single = 20

  ' Assigning HeightTwips further down raises Resize again. This flag makes that nested call
  ' return at once instead of recursing.
  If glfAlterandoTamanho Then Exit Sub

  ' Obtém o Top do Controle DataGrid e Altura do Frame de Navegação
  ' OBS.: A ordem de exibição passa a ser Filtro / Botões / Navegação / Totalização
  If ExibeFiltro Then
   ' sngTop is the height of the band above the grid. It uses the full filter frame while the
   ' filter is being shown, the collapsed fraExibeFiltro otherwise, the custom-buttons frame when
   ' there is no filter, or 0, and spacing is added when a band exists.
   If glfExibindoFiltro Then
    sngTop = fraFiltro.Height
   Else
    fraExibeFiltro.Visible = glfExibeFiltro
    sngTop = fraExibeFiltro.Height
   End If
   sngTop = sngTop + CONST_ESPACAMENTO
  ElseIf glfFrameBotoesPersonalizadosVisivel Then
   sngTop = fraBotoesPersonalizados.Height + CONST_ESPACAMENTO
  Else
   sngTop = 0
  End If

  sngAltura = sngTop
  trgDados.Top = sngAltura
  ' Room for the footer is reserved only when navigation is shown or a total column exists. The
  ' footer overlaps the grid by sngDiferencaAlturaRodape (20 twips).
  If ExibeNavegacao Or glfCampoTotal <> vbNullString Then
   sngAltura = sngAltura + fraNavegacao.Height - sngDiferencaAlturaRodape
  Else
   sngAltura = sngAltura
  End If

  ' Obtém a altura Auxiliar
  sngAlturaAuxiliar = HeightTwips

  ' Redimensiona o controle trgDados
  If HeightTwips > sngAltura Then
   ' The grid gets the height left after the top band and the footer. For example, HeightTwips
   ' 3000 with sngTop 400 and a 500-twip footer gives sngAltura 880 and a grid of 2120. The
   ' control height is then set to the grid height plus sngAltura, which changes it only when
   ' trgDados does not keep exactly the height assigned. When HeightTwips is not above sngAltura,
   ' the grid height is left unchanged.
   trgDados.Height = HeightTwips - sngAltura
   sngAlturaAuxiliar = trgDados.Height + sngAltura
   glfAlterandoTamanho = True
   HeightTwips = sngAlturaAuxiliar
   glfAlterandoTamanho = False
  End If

  ' Redimensiona o Shape de BackGround
  shaPrincipal.Height = sngTop + trgDados.Height + CONST_ESPACAMENTO

  ' Redimensiona o fraNavegacao
  fraNavegacao.Top = trgDados.Top + trgDados.Height - sngDiferencaAlturaRodape
  trgDados.Width = WidthTwips
  shaPrincipal.Width = WidthTwips - 7

  ' The filter width leaves room on its right for the custom-buttons frame, which is then placed
  ' right after the filter.
  fraFiltro.Width = shaPrincipal.Width - 30 - _
                    If(glfFrameBotoesPersonalizadosVisivel, fraBotoesPersonalizados.Width, 0!)

  fraExibeFiltro.Width = fraFiltro.Width

  fraNavegacao.Width = shaPrincipal.Width
  shaNavegacao.Width = shaPrincipal.Width - 7

  If glfFrameBotoesPersonalizadosVisivel Then
   fraBotoesPersonalizados.Left = fraFiltro.Left + fraFiltro.Width
  End If

  ' Redimensiona o Filtro
  subRedimensionaFiltro()

  ' Redimensiona o Total
  Dim sngLarguraTotal As Single = fraNavegacao.Width - fraBotoes.Left - fraBotoes.Width - lblTotalRegistros.Width - CONST_ESPACAMENTO
  ' The totals frame takes the width left of the navigation buttons and the record-count label. A
  ' zero or negative result leaves its old width.
  If sngLarguraTotal > 0 Then fraTotalItens.Width = sngLarguraTotal

  ' Both labels are right-aligned inside the totals frame. lblTotal sits 1410 twips from the right
  ' edge and is moved further left if it would run into lblValorTotal.
  lblValorTotal.Left = fraTotalItens.Width - lblValorTotal.Width - CONST_ESPACAMENTO
  lblTotal.Left = fraTotalItens.Width - lblTotal.Width - 1410
  If lblTotal.Left + lblTotal.Width > lblValorTotal.Left Then
   lblTotal.Left = lblValorTotal.Left - lblTotal.Width - CONST_ESPACAMENTO
  End If
  fraTotalItens.Left = fraNavegacao.Width - fraTotalItens.Width - CONST_ESPACAMENTO
  ' lblTotal is hidden when its left edge, measured in navigation-frame coordinates, would not
  ' clear the end of lblTotalRegistros.
  lblTotal.Visible = fraTotalItens.Left + lblTotal.Left > lblTotalRegistros.Left + lblTotalRegistros.Width

  ' Redimensiona o Tempo
  If fraTempo.Visible Then
   ' Any open overlay is re-fitted to the new size, and then the adjustable column is recomputed
   ' for the new width.
   subRedimensionaFrameTempo()
  End If
  If fraTeclasAtalho.Visible Then
   subRedimensionaFrameTeclasAtalho()
  End If

  subAtualizaTamanhoColunaAjustavel()

  ' Recalcula a quantidade de linhas existentes no Grid
  subRecalculaLinhasGrid(parAtualizarDados)
 End Sub

 Private Sub subRedimensionaFiltro()
  ' Redimensiona o Filtro
  ofbLimpaFiltro.Left = fraFiltro.Width - ofbLimpaFiltro.Width - CONST_ESPACAMENTO
  ' The filter text box is only resized when the resulting width would be positive.
  If fraFiltro.Width > mskFiltro.Left + ofbLimpaFiltro.Width + CONST_ESPACAMENTO Then
   mskFiltro.Width = fraFiltro.Width - mskFiltro.Left - ofbLimpaFiltro.Width - CONST_ESPACAMENTO
  End If
 End Sub

 Private Sub subCalculaRegistrosPorPagina()
  Dim sngAlturaUtilizada As Single
  Dim intContador As Short
  Dim sngTamanhoColunas As Single
  Dim blnCabe As Boolean

  ' The column-header row and the title each take glfTamanhoCabecalho of height. Whole rows of
  ' glfTamanhoLinha fit in the rest, using integer division. For example, a 3000-twip grid with
  ' both header and title at 300 and rows of 240 gives (3000 - 600) \ 240 = 10.
  If trgDados.HeaderVisible Then
   sngAlturaUtilizada = glfTamanhoCabecalho
  End If
  If trgDados.Header <> vbNullString Then
   sngAlturaUtilizada = sngAlturaUtilizada + glfTamanhoCabecalho
  End If
  sngAlturaUtilizada = trgDados.Height - sngAlturaUtilizada
  glfRegistrosPorPagina = sngAlturaUtilizada \ glfTamanhoLinha

  blnCabe = False
  sngTamanhoColunas = 0
  ' Sums the column widths and sets blnCabe as soon as the total passes the grid width. In that
  ' case the page loses one row.
  For intContador = 1 To trgDados.Columns
   sngTamanhoColunas = sngTamanhoColunas + trgDados.ColumnRectWidth(intContador)
   If sngTamanhoColunas > trgDados.Width Then
    blnCabe = True
    Exit For
   End If
  Next

  If blnCabe Then
   ' As colunas ultrapassam a largura do grid. Diminui em uma linha o tamanho da página
   glfRegistrosPorPagina -= 1
  End If
 End Sub

 Private Sub UserControl_Show()
  ' Any exception while loading the shortcut keys or the resize image is discarded, so showing the
  ' control is not interrupted.
  Try
   ' Carrega as Teclas de Atalho
   subPreencheTeclasAtalho()

   ' Carrega o Botão de Redimensionamento
   imgTamanhoColuna.Picture = imlPrincipal.ImageList.Images(3)

  Catch err As Exception

  End Try
 End Sub

 Protected Overrides Sub UserControl_Terminate_VB6()
  ' Destroy os recordset
  glfDados = Nothing
  glfDadosFiltrados = Nothing
  glfDadosAtuais = Nothing
  glfColunas = Nothing
  glfBotoesPersonalizados = Nothing
  glfTeclasAtalho = Nothing
  glfColunasOrdenadas = Nothing
 End Sub

 Private Sub subPreencheDadosAtuais()
  Dim intContador As Integer
  Dim intPrimeiro As Integer
  Dim intUltimo As Integer
  Dim intLinhAtual As Integer = -1

  ' Pages are 1-based. For example, page 3 with 10 rows per page gives records 21 to 30, and the
  ' last one is capped at the filtered count (25 when only 25 remain).
  subAtualizaPagina()
  If QtdeRegistrosFiltrados <> 0 And glfPagina > 0 Then
   intPrimeiro = (glfPagina * glfRegistrosPorPagina) - glfRegistrosPorPagina + 1
   intUltimo = intPrimeiro + glfRegistrosPorPagina - 1
   If intUltimo > QtdeRegistrosFiltrados Then intUltimo = QtdeRegistrosFiltrados
  Else
   intPrimeiro = 0
   intUltimo = 0
  End If

  ' Limpa os Dados Atuais
  glfDadosAtuais.DeleteAll()

  ' Carrega os Dados no Grid
  If ExibeNavegacao And intPrimeiro > 0 And intUltimo > 0 Then
   For intContador = intPrimeiro To intUltimo
    glfDadosFiltrados.Index = intContador
    glfDadosAtuais.Insert()
    glfDadosAtuais.LoadRecordFromContainer(glfDadosFiltrados)
   Next
  Else
   subCarregaRegistrosContainer(glfDadosFiltrados, glfDadosAtuais)
  End If

  ' When the row count is unchanged, Rows is set to 0 and back so the assignment is a real change.
  ' The selected row is saved first and restored afterwards.
  If trgDados.Rows = QtdeRegistrosAtuais Then
   intLinhAtual = trgDados.RowIndex
   trgDados.Rows = 0
  End If

  trgDados.Rows = QtdeRegistrosAtuais
  If intLinhAtual > -1 Then
   trgDados.RowIndex = intLinhAtual
  End If

  trgDados.Refresh(0)
  ' In an editable grid, the edit text of the current cell is reloaded from the new page data by
  ' mapping the column index to its field name. trgDados_RowChange then runs the row-change
  ' handling for the current row.
  If trgDados.Editable And trgDados.RowIndex > 0 And trgDados.ColumnIndex > 0 Then
   glfDadosAtuais.Index = trgDados.RowIndex
   trgDados.Text = glfDadosAtuais.FieldByName(RetornaNomeColuna(CShort(trgDados.ColumnIndex))).AsString
  End If
  trgDados_RowChange()
 End Sub

 Public Sub InicializaGridSQL(ByVal parSQL As String, _
                              ByVal parColunas As clsAS_Colunas, _
                              Optional ByVal parTitulo As String = Nothing, _
                              Optional ByVal parFiltros As clsAS_FiltrosColuna = Nothing)
  Dim objRegistro As SULibrary.clsContainer

  ' Loads the records from the SQL text and passes the SQL on, so it is kept in glfSQL.
  objRegistro = New SULibrary.clsContainer
  objRegistro.LoadFromSQL(parSQL)

  Call InicializaGrid(objRegistro, parColunas, parSQL, parTitulo, parFiltros)
 End Sub

 Public Sub InicializaGrid(ByVal parDados As SULibrary.clsContainer, _
                           ByVal parColunas As clsAS_Colunas, _
                           Optional ByVal parSQL As String = Nothing, _
                           Optional ByVal parTitulo As String = Nothing, _
                           Optional ByVal parFiltros As clsAS_FiltrosColuna = Nothing, _
                           Optional ByVal parCampoFiltroDefault As String = Nothing)
  Dim intNumeroRepeticoes As Integer
  Dim intInicioInicializaGrid As Integer

  ' With no data, nothing is cleared and the grid keeps its previous contents.
  If parDados Is Nothing Then Exit Sub

  ' Limpa o glfDadosFiltrados
  glfDadosFiltrados.DeleteAll()

  ' Limpa o glfDadosAtuais
  glfDadosAtuais.DeleteAll()

  ' The start tick is kept separately so that the last timing line can report the total time of
  ' the whole initialisation.
  intNumeroRepeticoes = GetTickCount()
  intInicioInicializaGrid = intNumeroRepeticoes
  mskTempo.Clear()

  ExibeMensagemAtualizacao("Atualizando os dados...", False)
  subGuardaCamposConsultaEstendida()

  ' Limpa as imagens do grid
  imlImagensColuna.ListImages.Clear()

  ' Carrega os registros no Dados sem filtro
  glfDados.DeleteFields()
  subCarregaRegistrosContainer(parDados, glfDados)
  subAdicionaMensagemTempo("Carrega Dados:" & vbTab & vbTab, intNumeroRepeticoes)

  ' Carrega os registros filtrados
  glfDadosFiltrados.DeleteFields()
  ' A record is kept when any one of the filters matches it, and checking stops at the first
  ' match. If a filter list is given but holds no filters, no record is kept.
  If Not parFiltros Is Nothing Then
   glfDadosFiltrados.LoadFieldsFromContainer(glfDados)
   glfDados.MoveFirst()
   While Not glfDados.EOF
    Dim blnAdicionaDadoFiltrado As Boolean

    blnAdicionaDadoFiltrado = False
    parFiltros.Primeiro()
    While parFiltros.TemRegistros
     blnAdicionaDadoFiltrado = FiltraDadosContainer(glfDados, parFiltros.Filtro.NomeColuna, parFiltros.Filtro.Operador, parFiltros.Filtro.Valor)
     If blnAdicionaDadoFiltrado Then Exit While
     parFiltros.Proximo()
    End While
    If blnAdicionaDadoFiltrado Then
     glfDadosFiltrados.Insert()
     glfDadosFiltrados.LoadRecordFromContainer(glfDados)
    End If

    glfDados.MoveNext()
   End While

   ' With exactly one filter, its value appears in the filter box and its column becomes the
   ' default combo field. With more than one, the box shows the initial message. In both cases the
   ' filter frame is shown.
   If parFiltros.QuantidadeRegistros = 1 Then
    parFiltros.Primeiro()
    If parFiltros.TemRegistros Then
     mskFiltro.Text = parFiltros.Filtro.Valor
     parCampoFiltroDefault = parFiltros.Filtro.NomeColuna
    End If
   Else
    mskFiltro.Text = CONST_MsgFiltroInicial
   End If

   If Not fraFiltro.Visible Then
    subExibeOcultaFiltro(True)
   End If
  Else
   ' Without filters, every record is copied unfiltered.
   CarregaRegistrosFiltrados()
  End If
  subAdicionaMensagemTempo("Carrega Dados Filtrados:" & vbTab, intNumeroRepeticoes)

  ' Ajusta as colunas e o total
  glfColunas = parColunas
  subAjustaColunas()
  subAdicionaMensagemTempo("Ajusta Colunas:" & vbTab & vbTab, intNumeroRepeticoes)

  ' Carrega o Título
  trgDados.Header = parTitulo

  ' Guarda o comando SQL
  glfSQL = parSQL

  ' Exibe ou Oculta a Navegação
  subExibeOcultaFrameNavegacao(False)

  ' Atualiza o Totalizador
  subAtualizaTotal()
  subAdicionaMensagemTempo("Atualiza Total:" & vbTab & vbTab, intNumeroRepeticoes)

  ' Carrega o Combo de Campos
  subCarregaCboCampos(parFiltros Is Nothing, parCampoFiltroDefault)
  subAdicionaMensagemTempo("Carrega Combo Campos:" & vbTab, intNumeroRepeticoes)

  ' Calcula a QUANTIDADE de registros que cabe em uma PÁGINA
  subCalculaRegistrosPorPagina()
  subAdicionaMensagemTempo("Calcula Registro por Página:" & vbTab, intNumeroRepeticoes)

  ' Redimensiona o Controle
  UserControl_Resize(False)
  subAdicionaMensagemTempo("Redimensionamento:" & vbTab & vbTab, intNumeroRepeticoes)

  ' Atualiza os Dados
  subAtualizaDados()
  subAdicionaMensagemTempo("Atualiza Dados:" & vbTab & vbTab, intNumeroRepeticoes)

  subAdicionaMensagemTempo("Tempo Total:" & vbTab & vbTab, intInicioInicializaGrid)

  OcultaMensagemAtualizacao()
 End Sub

 Private Sub CarregaRegistrosFiltrados()
  subCarregaRegistrosContainer(glfDados, glfDadosFiltrados)
 End Sub
 
 Private Sub subAjustaColunas()
  AjustaColunasContainer()

  ' Reads the grid's private m_dragColumn field through reflection and resets it to 0 when it
  ' points past the current column count, for example after the grid loses columns.
  Dim colInfo = GetType(SUControls.SUGrid).GetField("m_dragColumn", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)

  If Not colInfo Is Nothing AndAlso colInfo.GetValue(trgDados) > QtdeColunas Then
   colInfo.SetValue(trgDados, CShort(0))
  End If

  subAtualizaTamanhoColunaAjustavel()

  ' Verifica se o total deve ser exibido
  fraTotalItens.Visible = glfCampoTotal <> vbNullString
 End Sub

 Private Sub AjustaColunasContainer()
  ' Builds a temporary Ordem/Nome/Tipo table, sorts it by Ordem, and gives glfColunasOrdenadas one
  ' field per column in that order. An Ordem of 0 falls back to the list position, so A(Ordem 3),
  ' B(0) and C(Ordem 1) get positions 3, 2 and 1 and end up in the order C, B, A.
  glfColunaAjustavel = vbNullString

  Dim shtPosicao As Short
  Dim objColuna As clsAS_Coluna
  Dim shtContador As Short
  Dim icon As clsAS_ImagemColuna
  Dim lstImagemColuna As VB6ListImage
  Dim objDados As SULibrary.clsContainer

  objDados = New SULibrary.clsContainer

  objDados.AddField("Ordem", SULibrary.enuContainerDataType.dtInteger)
  objDados.AddField("Nome", SULibrary.enuContainerDataType.dtString)
  objDados.AddField("Tipo", SULibrary.enuContainerDataType.dtInteger)
  For shtContador = 1 To glfColunas.QuantidadeRegistros
   glfColunas.Indice = shtContador

   shtPosicao = shtContador
   If glfColunas.Coluna.Ordem Then
    shtPosicao = glfColunas.Coluna.Ordem
   End If

   objDados.Insert()
   objDados.FieldByName("Ordem").AsInteger = shtPosicao
   objDados.FieldByName("Nome").AsString = glfColunas.Coluna.Nome
   objDados.FieldByName("Tipo").AsInteger = glfColunas.Coluna.TipoDado
  Next

  objDados.OrderBy("Ordem")

  ' Ajusta as colunas existentes no grid
  glfColunasOrdenadas.DeleteFields()
  objDados.MoveFirst()
  While Not objDados.EOF
   glfColunasOrdenadas.AddField(objDados.FieldByName("Nome").AsString, objDados.FieldByName("Tipo").AsInteger)
   objDados.MoveNext()
  End While
  objDados = Nothing

  ' The grid always gets exactly as many columns as glfColunasOrdenadas has fields, and grid
  ' column n matches field n.
  trgDados.Columns = glfColunasOrdenadas.FieldCount
  For shtContador = 1 To trgDados.Columns
   If shtContador > glfColunasOrdenadas.FieldCount Then Exit For

   ' Carrega a coluna
   objColuna = glfColunas.ColunaPeloNome(glfColunasOrdenadas.Field(shtContador).Name)

   ' Seta o alinhamento da coluna
   If objColuna.Alinhamento <> enuAlinhamentoGridPaginada.Nenhum Then
    Select Case objColuna.Alinhamento
     Case enuAlinhamentoGridPaginada.Direita
      trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignRight
      trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignRight
     Case enuAlinhamentoGridPaginada.Esquerda
      trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignLeft
      trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignLeft
     Case enuAlinhamentoGridPaginada.Centro
      trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignCenter
      trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignCenter
    End Select
   Else
    ' Seta o alinhamento default de acordo com o tipo de dado
    Select Case glfColunasOrdenadas.Field(shtContador).DataType
     Case SULibrary.enuContainerDataType.dtLong, SULibrary.enuContainerDataType.dtInteger
      trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignRight
      trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignRight
     Case SULibrary.enuContainerDataType.dtString
      trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignLeft
      trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignLeft
     Case SULibrary.enuContainerDataType.dtEnumerado
      trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignCenter
      trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignCenter
    End Select
   End If

   ' Seta o tipo de dado da coluna do grid
   Select Case glfColunasOrdenadas.Field(shtContador).DataType
    Case SULibrary.enuContainerDataType.dtCurrency
     trgDados.ColumnDataType(shtContador) = SUGridColumnDataType.sugCurrency
    Case SULibrary.enuContainerDataType.dtDate
     trgDados.ColumnDataType(shtContador) = SUGridColumnDataType.sugDate
    Case SULibrary.enuContainerDataType.dtLong, SULibrary.enuContainerDataType.dtInteger
     trgDados.ColumnDataType(shtContador) = SUGridColumnDataType.sugNumber
    Case SULibrary.enuContainerDataType.dtString
     trgDados.ColumnDataType(shtContador) = SUGridColumnDataType.sugText
    Case SULibrary.enuContainerDataType.dtEnumerado
     trgDados.ColumnDataType(shtContador) = SUGridColumnDataType.sugPicture
   End Select

   ' Obs.: Nem todas as colunas foram carregadas na inicialização do grid porque não existe esta coluna
   trgDados.ColumnVisible(shtContador) = True
   If trgDados.ColumnVisible(shtContador) Then trgDados.ColumnVisible(shtContador) = objColuna.Visivel

   ' Carrega a máscara da coluna
   If objColuna.Mascara <> vbNullString Then
    trgDados.ColumnMask(shtContador) = objColuna.Mascara
   End If

   ' Carrega o título
   If objColuna.Titulo <> vbNullString Then
    trgDados.ColumnName(shtContador) = objColuna.Titulo
   Else
    trgDados.ColumnName(shtContador) = glfColunasOrdenadas.Field(shtContador).Name
   End If

   ' Carrega o Editável
   trgDados.ColumnEditable(shtContador) = objColuna.Editavel And trgDados.Editable

   ' Carrega o Obrigatório
   trgDados.ColumnRequired(shtContador) = objColuna.Obrigatorio

   ' Carrega o totalizador da coluna
   If objColuna.EhCampoTotal Then
    ' Guarda a coluna que deve ser totalizada
    glfCampoTotal = objColuna.Nome
    If objColuna.DescricaoCampoTotal <> vbNullString Then
     ' Carrega o label com a descrição do total
     lblTotal.Caption = Trim(objColuna.DescricaoCampoTotal) & If(Strings.Right(Trim(objColuna.DescricaoCampoTotal), 1) = ":", vbNullString, ":")
    End If
   End If

   ' Carrega o Ajustável
   If objColuna.EhColunaAjustavel Then
    glfColunaAjustavel = objColuna.Nome
   End If

   ' Carrega o tamanho da coluna
   If objColuna.Tamanho Then
    trgDados.ColumnWidth(shtContador) = CShort(objColuna.Tamanho)
   End If

   ' Carrega a tela de Tooltip
   trgDados.ColumnToolTipType(shtContador) = SUGridToolTipType.sugToolTipCell

   ' Ajusta para trabalhar com atributos de célula
   trgDados.ColumnCellAttrs(shtContador) = True

   ' Carrega as Lista de imagens
   If objColuna.Imagens IsNot Nothing Then
    ' Any column with images becomes a centred picture column, whatever its data type.
    If trgDados.ColumnDataType(shtContador) <> SUGridColumnDataType.sugPicture Then
     trgDados.ColumnDataType(shtContador) = SUGridColumnDataType.sugPicture
     trgDados.ColumnHeaderAlign(shtContador) = SUGridAlignment.sugAlignCenter
     trgDados.ColumnAlign(shtContador) = SUGridAlignment.sugAlignCenter
    End If

    ' Carrega as imagens do GRID
    objColuna.Imagens.Primeiro()
    While objColuna.Imagens.TemRegistros
     icon = objColuna.Imagens.ImagemColuna
     ' Each image is passed through the image list and replaced with the extracted icon. The list
     ' is emptied after each column.
     lstImagemColuna = imlImagensColuna.ListImages.Add(-1, Nothing, icon.Imagem)
     icon.Imagem = lstImagemColuna.ExtractIcon()

     objColuna.Imagens.Proximo()
    End While
    imlImagensColuna.ListImages.Clear()
   End If
  Next
 End Sub

 Private Sub subAtualizaTamanhoColunaAjustavel()
  Dim sngTamanhoGrid As Single
  Dim sngTamanhoColunaAjustavel As Single
  Dim sngSoma As Single = 0
  Dim sngColunas As Single = 0

  ' The adjustable column takes the width left over by the other visible columns, each converted
  ' to twips by RetornaLarguraColuna. When navigation is hidden, the scrollbar width in pixels
  ' times 15 is also reserved.
  If Not String.IsNullOrEmpty(glfColunaAjustavel) AndAlso
   ExisteColuna(glfColunaAjustavel) Then

   For intContador As Short = 1 To trgDados.Columns
    If intContador > QtdeColunas Then Exit For
    If trgDados.ColumnVisible(intContador) AndAlso
     StrComp(RetornaNomeColuna(intContador), glfColunaAjustavel, vbTextCompare) <> 0 Then
     sngSoma += RetornaLarguraColuna(trgDados.ColumnWidth(intContador))
    End If
   Next

   If Not ExibeNavegacao Then
    sngSoma += SystemInformation.VerticalScrollBarWidth * 15
   End If
   ' Calcula o espaço disponível para a coluna ajustável
   sngTamanhoGrid = Me.Extender.Width - sngSoma
   ' When nothing is left over, the adjustable column keeps its width.
   If sngTamanhoGrid <= 0 Then
    Exit Sub
   End If
   sngTamanhoColunaAjustavel = 0
   ' Finds the largest character count whose width fits. For example, with an "a" 90 twips wide
   ' and 1000 twips free, 11 characters need 1050, so the column gets 10 characters (960 twips).
   While sngTamanhoColunaAjustavel < sngTamanhoGrid
    sngColunas += 1
    sngTamanhoColunaAjustavel = RetornaLarguraColuna(CShort(sngColunas))
   End While

   If sngTamanhoColunaAjustavel > sngTamanhoGrid Then
    sngColunas -= 1
   End If

   trgDados.ColumnWidth(funRetornaIndiceColuna(glfColunaAjustavel)) = CShort(sngColunas)

  End If

 End Sub

 Private Function RetornaLarguraColuna(ByVal columnWidth As Short) As Single
  Dim lfsTexto As String = "a"
  Dim lfsTamanhoTexto As Single

  ' Converts a width given in characters into twips: the width of that many "a" characters in the
  ' control's current font plus 60. For example, 10 characters at 90 each give 960.
  lfsTamanhoTexto = TextWidth(lfsTexto)
  lfsTamanhoTexto = lfsTamanhoTexto * columnWidth
  lfsTamanhoTexto += 60

  Return lfsTamanhoTexto
 End Function

 ''' <summary>
 ''' Verifica se uma coluna existe no grid
 ''' </summary>
 ''' <param name="pNomeColuna">Nome da coluna</param>
 Private Function ExisteColuna(ByVal pNomeColuna As String) As Boolean
  ' Checks the ordered column list, so only columns that are currently in the grid count.
  Return glfColunasOrdenadas.FieldExists(pNomeColuna)
 End Function

 Private Function funRetornaIndiceColuna(ByVal parNomeColuna As String) As Short
  Dim intContador As Short

  Try
   ' Returns the 1-based position of the exact name in the ordered columns, or -1 when the name is
   ' not found or an error is reported.
   For intContador = 1 To glfColunasOrdenadas.FieldCount
    If glfColunasOrdenadas.Field(intContador).Name = parNomeColuna Then
     Return intContador
    End If
   Next

  Catch ex As Exception
   Call sugTrataErroASComponentes(Err, "funRetornaIndiceColuna")
  End Try
  Return -1
 End Function

End Class
