' Handles user interaction for a paged grid control: page navigation, a typed page number, column
' width adjustment, sorting from a column menu, filter and navigation visibility, an extended
' query, and relaying grid events to the host as the control's own events. Paging and column width
' share a press-and-hold pattern. MouseDown resets a tick counter and enables a timer; after a few
' ticks the timer starts stepping and sets an "altering" flag; MouseUp, or MouseMove leaving the
' button, stops the timer and applies the change once if that flag is set. Grid callbacks move the
' shared glfDadosAtuais cursor to the requested row before reading it or passing it on.
Imports SUControls.SUUserControl
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUConversao
Imports SULibrary.modSUDados
Imports SULibrary.modSUSQL

Partial Public Class asGridPaginada
    Inherits SUControls.SUUserControl

    ''' <summary>
    ''' Enter commits the typed page the same way leaving the field does, so both paths share the
    ''' validation below.
    ''' </summary>
    Private Sub mskPagina_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskPagina.KeyDown
        Try
            If KeyCode = Keys.Return Then mskPagina_Leave()
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "mskPagina_KeyDown")
        End Try
    End Sub

    Private Sub mskPagina_Leave() Handles mskPagina.Leave
        Try
            'Esse If evita que a página seja atualizada duas vezes
            If mskPagina.Text <> glfPagina Then

                ' A page above the count is rejected and the field is reset. For example, with 5
                ' pages, typing 7 shows the message, puts the current page back in the field and
                ' returns focus to it.
                If mskPagina.Text > glfNumeroPaginas Then
                    supSMsgBox("A página informada não existe.", vbExclamation)
                    mskPagina.Text = CStr(glfPagina)
                    supVoltaCampo(mskPagina)
                Else

                    ' The page is stored in glfPagina before subPreencheDadosAtuais is called, the
                    ' same order every navigation handler here uses.
                    glfPagina = CInt(mskPagina.Text)
                    subPreencheDadosAtuais()

                End If

            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "mskPagina_Leave")
        End Try
    End Sub

    ''' <summary>
    ''' Starts holding "previous": the counter is reset so the timer waits before stepping, the
    ''' direction is set to backward, and the altering flag is cleared so a short press does not
    ''' refill on release.
    ''' </summary>
    Private Sub ofbAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAnterior.MouseDown
        Try
            glfIntervaloPaginacao = 0
            timPaginacao.Enabled = True
            glfAvancandoPagina = False
            glfAlterandoPaginacao = False
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAnterior_MouseDown")
        End Try
    End Sub

    Private Sub ofbAnterior_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAnterior.MouseMove
        Try
            ' Moving the pointer outside the button's bounds while it is pressed counts as a
            ' release, so sliding off stops the auto-repeat.
            If (x < 0) Or (Y < 0) Or (x > ofbAnterior.Width) Or (Y > ofbAnterior.Height) Then ofbAnterior_MouseUp(Button, Shift, x, Y)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAnterior_MouseMove")
        End Try
    End Sub

    Private Sub ofbAnterior_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAnterior.MouseUp
        Try
            timPaginacao.Enabled = False
            ' The timer changes only glfPagina and the page field, so the grid is refilled once
            ' here, and only if the hold actually stepped.
            If glfAlterandoPaginacao Then subPreencheDadosAtuais()
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAnterior_MouseUp")
        End Try
    End Sub

    Private Sub ofbAumentaTamanho_Click() Handles ofbAumentaTamanho.Click
        Try
            ' The width is capped at 99. Click arrives after MouseUp, which leaves the altering
            ' flag set, so a hold that already changed the width through the timer gets no extra
            ' step here.
            If Int(Me.mskTamanhoColuna.Text) < 99 And Not glfAlterandoTamanhoColuna Then
                mskTamanhoColuna.Text = Int(mskTamanhoColuna.Text) + 1
                subAtualizaTamanhoColuna(False)
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAumentaTamanho_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Same hold pattern as paging, with the direction set to growing.
    ''' </summary>
    Private Sub ofbAumentaTamanho_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAumentaTamanho.MouseDown
        Try
            glfIntervaloTamanhoColuna = 0
            timTamanhoColuna.Enabled = True
            glfAumentandoTamanhoColuna = True
            glfAlterandoTamanhoColuna = False
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAumentaTamanho_MouseDown")
        End Try
    End Sub

    Private Sub ofbAumentaTamanho_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbAumentaTamanho.MouseUp
        Try
            timTamanhoColuna.Enabled = False
            ' Applies the width reached by the timer once, on release.
            If glfAlterandoTamanhoColuna Then subAtualizaTamanhoColuna(False)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbAumentaTamanho_MouseUp")
        End Try
    End Sub

    Private Sub ofbClassificacaoDecrescente_Click() Handles ofbClassificacaoDecrescente.Click
        Try
            subOrdenaDados(False)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbClassificacaoDecrescente_Click")
        End Try
    End Sub

    Private Sub ofbClassificacaoCrescente_Click() Handles ofbClassificacaoCrescente.Click
        Try
            subOrdenaDados(True)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbClassificacaoCrescente_Click")
        End Try
    End Sub

#Region "Métodos privados"

    ''' <summary>
    ''' Sorts the filtered data by the column last chosen in the header menu (glfCampoOrdenacao, set
    ''' by a header right-click). The menu is closed first, and nothing happens if no column was
    ''' chosen. After sorting, the view goes back to page 1 and is refilled.
    ''' </summary>
    Private Sub subOrdenaDados(ByVal parCrescente As Boolean)
        Try
            subOcultaMenu(True)

            If glfCampoOrdenacao <> String.Empty Then
                ExibeMensagemAtualizacao("Ordenando os dados...", False)

                Try
                    ' The order text is the field name, with " DESC" added for descending. For a
                    ' field Nome this gives "Nome" or "Nome DESC".
                    glfDadosFiltrados.OrderBy(glfCampoOrdenacao & If(parCrescente, Nothing, " DESC"))

                    glfPagina = 1
                    subPreencheDadosAtuais()
                Finally
                    OcultaMensagemAtualizacao()
                End Try
            End If
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subOrdenaDados")
            OcultaMensagemAtualizacao()
        End Try
    End Sub

    ''' <summary>
    ''' Publishes this control's query settings to the glb globals and raises ConsultaEstendida. If
    ''' the parent is a VB6Form it is unloaded, and a new query is then opened with glfSQL.
    ''' </summary>
    Private Sub ofbConsultaEstendida_Click() Handles ofbConsultaEstendida.Click
        Try
            subRetornaCamposConsultaEstendida()

            RaiseEvent ConsultaEstendida()

            If TypeOf Parent Is VB6Form Then VB6Methods.Unload6(Parent)

            supConsultaTabela2("NOVACONSULTA", glfSQL, 0, Nothing)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbConsultaEstendida_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Copies instance settings into the glb globals. It mirrors subGuardaCamposConsultaEstendida,
    ''' so both must list the same fields for a round trip to keep each setting.
    ''' </summary>
    Private Sub subRetornaCamposConsultaEstendida()
        Try
            glbTituloConsulta = glfTituloConsulta
            glbNomeTabela = glfNomeTabela
            glbTamanhoColunas = glfTamanhoColunas
            glbNomeDatabase = glfNomeDatabase
            glbCampo = glfCampo
            glbNomeColunas = glfNomeColunas
            glbRetorno = glfRetorno
            glbMensagemConsulta = glfMensagemConsulta
            glbConnect = glfConnect
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subRetornaCamposConsultaEstendida")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the glb globals into the instance fields, in the reverse direction of
    ''' subRetornaCamposConsultaEstendida.
    ''' </summary>
    Private Sub subGuardaCamposConsultaEstendida()
        glfTituloConsulta = glbTituloConsulta
        glfNomeTabela = glbNomeTabela
        glfTamanhoColunas = glbTamanhoColunas
        glfNomeDatabase = glbNomeDatabase
        glfCampo = glbCampo
        glfNomeColunas = glbNomeColunas
        glfRetorno = glbRetorno
        glfMensagemConsulta = glbMensagemConsulta
        glfConnect = glbConnect
    End Sub

    Private Sub ofbDiminuiTamanho_Click() Handles ofbDiminuiTamanho.Click
        ' The lower bound is 1, and the same altering-flag check keeps a hold from adding an extra
        ' step after release.
        If Int(Me.mskTamanhoColuna.Text) > 1 And Not glfAlterandoTamanhoColuna Then
            mskTamanhoColuna.Text = Int(mskTamanhoColuna.Text) - 1
            subAtualizaTamanhoColuna(False)
        End If
    End Sub

    ''' <summary>
    ''' Hold pattern for shrinking the column width.
    ''' </summary>
    Private Sub ofbDiminuiTamanho_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbDiminuiTamanho.MouseDown
        Try
            glfIntervaloTamanhoColuna = 0
            timTamanhoColuna.Enabled = True
            glfAumentandoTamanhoColuna = False
            glfAlterandoTamanhoColuna = False
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbDiminuiTamanho_MouseDown")
        End Try
    End Sub

    Private Sub ofbDiminuiTamanho_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbDiminuiTamanho.MouseUp
        Try
            timTamanhoColuna.Enabled = False
            If glfAlterandoTamanhoColuna Then subAtualizaTamanhoColuna(False)
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "ofbDiminuiTamanho_MouseUp")
        End Try
    End Sub

    Private Sub ofbExibeFiltro_Click() Handles ofbExibeFiltro.Click
        ' After showing the filter, focus moves to the button that hides it again.
        subExibeOcultaFiltro(True)
        supVoltaCampo(ofbOcultaFiltro)
    End Sub

    Private Sub subExibeOcultaFiltro(ByVal parExibir As Boolean)
        ' The requested state is recorded even when filtering is disabled for the control.
        glfExibindoFiltro = parExibir

        If glfExibeFiltro Then
            ' When filtering is enabled, the "show filter" frame and the filter frame alternate.
            ' The custom buttons frame follows the filter only if it is meant to be visible at
            ' all.
            fraExibeFiltro.Visible = Not parExibir
            fraFiltro.Visible = parExibir
            If glfFrameBotoesPersonalizadosVisivel Then
                fraBotoesPersonalizados.Visible = parExibir
                ' Slot 0 of ofbCadastraNovo is the "new record" button, kept hidden unless
                ' glfExibeCadastraNovo is set.
                ofbCadastraNovo(0).Visible = glfExibeCadastraNovo
            End If
        Else
            ' Without filtering, the custom buttons frame depends only on its own visibility flag.
            fraBotoesPersonalizados.Visible = glfFrameBotoesPersonalizadosVisivel
        End If

        ' The layout is recalculated because frame visibility changed the space available.
        UserControl_Resize(True)
    End Sub

    Private Sub subExibeOcultaNavegacao(ByVal parExibir As Boolean)
        Try
            Me.fraBotoes.Visible = parExibir

            ' With the buttons shown, the total label sits right after them; otherwise it takes
            ' their left position.
            If parExibir Then
                Me.lblTotalRegistros.Left = Me.fraBotoes.Left + Me.fraBotoes.Width
            Else
                Me.lblTotalRegistros.Left = Me.fraBotoes.Left
            End If

            subExibeOcultaFrameNavegacao()
        Catch ex As Exception
            sugTrataErroASComponentes(Err, "subExibeOcultaNavegacao")
        End Try
    End Sub

    Private Sub subExibeOcultaFrameNavegacao(Optional ByVal parAtualizarDados As Boolean = True)
        ' The navigation frame stays visible when a total field is configured, even with
        ' navigation turned off.
        fraNavegacao.Visible = ExibeNavegacao Or (glfCampoTotal <> String.Empty)
        UserControl_Resize(parAtualizarDados)
    End Sub

    Private Sub ofbFechaMenu_Click() Handles ofbFechaMenu.Click
        subOcultaMenu(True)
    End Sub

    Private Sub ofbFechaTeclasAtalho_Click() Handles ofbFechaTeclasAtalho.Click
        subExibeOcultaFrameTeclasAtalho(False)
    End Sub

    Private Sub ofbFechaTempo_Click() Handles ofbFechaTempo.Click
        subExibeOcultaFrameTempo(False)
    End Sub

    Private Sub ofbLimpaFiltro_Click() Handles ofbLimpaFiltro.Click
        Me.cboCampos.ListIndex = -1
        Me.cboOperador.Clear()
        Me.picTipoCampo.Picture = Nothing
        Me.picTipoCampo.ToolTipText = Nothing
        Me.mskFiltro.Mask = Nothing
        Me.mskFiltro.Text = Nothing

        ' After every filter input is emptied, the filter is reapplied with subFiltraGrid(True).
        subFiltraGrid(True)
    End Sub

    ''' <summary>
    ''' Index 0 is the "new record" button; any other index is a custom button looked up by its
    ''' Indice in glfBotoesPersonalizados.
    ''' </summary>
    Private Sub ofbCadastraNovo_Click(ByRef Index As Short)
        Dim vcDadosCadastraNovo As clsContainer
        Dim vlPermitirCadastroNovo As Boolean

        If Index = 0 Then
            vlPermitirCadastroNovo = True
            RaiseEvent CadastraNovo(vlPermitirCadastroNovo)
            ' The flag starts True. The reload runs only if it is still True after the event and a
            ' query text exists.
            If vlPermitirCadastroNovo And glfSQL <> String.Empty Then
                ' The filter is cleared before reloading, so the reloaded rows are shown without
                ' the previous filter conditions.
                Call ofbLimpaFiltro_Click()

                vcDadosCadastraNovo = New clsContainer
                ' The full query is loaded into a fresh container, handed to AtualizaDados, and
                ' the local reference is then released.
                vcDadosCadastraNovo.LoadFromSQL(glfSQL, Nothing, 0, False)
                AtualizaDados(vcDadosCadastraNovo)
                vcDadosCadastraNovo = Nothing
            End If
        Else
            ' If no custom button has this Indice, the click is ignored.
            If glfBotoesPersonalizados.Locate("Indice", Index) Then RaiseEvent CliqueBotaoPersonalizado(glfBotoesPersonalizados.FieldByName("nmBotao").AsString)
        End If
    End Sub

    Private Sub ofbOcultaFiltro_Click() Handles ofbOcultaFiltro.Click
        subExibeOcultaFiltro(False)
        supVoltaCampo(ofbExibeFiltro)
    End Sub

    Private Sub ofbPrimeiro_Click() Handles ofbPrimeiro.Click
        glfPagina = 1
        subPreencheDadosAtuais()
    End Sub

    Private Sub ofbProximo_Click() Handles ofbProximo.Click
        ' Moves only within the page count, and skips the step when a hold already paged through
        ' the timer.
        If glfPagina < glfNumeroPaginas And Not glfAlterandoPaginacao Then
            glfPagina += 1
            subPreencheDadosAtuais()
        End If
    End Sub

    ''' <summary>
    ''' Starts holding "next", mirroring ofbAnterior_MouseDown but with the direction set to
    ''' forward.
    ''' </summary>
    Private Sub ofbProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbProximo.MouseDown
        glfIntervaloPaginacao = 0
        timPaginacao.Enabled = True
        glfAvancandoPagina = True
        glfAlterandoPaginacao = False
    End Sub

    Private Sub ofbProximo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbProximo.MouseMove
        If (x < 0) Or (Y < 0) Or (x > ofbProximo.Width) Or (Y > ofbProximo.Height) Then ofbProximo_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub ofbProximo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles ofbProximo.MouseUp
        timPaginacao.Enabled = False
        If glfAlterandoPaginacao Then subPreencheDadosAtuais()
    End Sub

    Private Sub ofbTeclasAtalho_Click() Handles ofbTeclasAtalho.Click
        If Not fraTeclasAtalho.Visible Then subExibeOcultaFrameTeclasAtalho(True)
        subOcultaMenu(True)
    End Sub

    Private Sub ofbUltimo_Click() Handles ofbUltimo.Click
        glfPagina = glfNumeroPaginas
        subPreencheDadosAtuais()
    End Sub

    ''' <summary>
    ''' Drives the paging hold. MouseDown sets the counter to 0, and ticks 1 to 3 only raise it to
    ''' 3, which gives a delay. From the fourth tick on, each tick moves one page. The timer stops
    ''' itself at the first or last page.
    ''' </summary>
    Private Sub timPaginacao_Timer() Handles timPaginacao.Timer
        If glfIntervaloPaginacao > 2 Then
            glfAlterandoPaginacao = True

            If glfAvancandoPagina Then
                If glfPagina < glfNumeroPaginas Then
                    glfPagina += 1
                Else
                    timPaginacao.Enabled = False
                End If
            Else
                If glfPagina > 1 Then
                    glfPagina -= 1
                Else
                    timPaginacao.Enabled = False
                End If
            End If

            ' Only the page field shows the new number during the hold; the grid is refilled on
            ' MouseUp.
            mskPagina.Text = glfPagina
        Else
            glfIntervaloPaginacao += 1
        End If
    End Sub

    ''' <summary>
    ''' Same delayed auto-repeat for the column width field, kept between 1 and 99; the width is
    ''' applied on MouseUp.
    ''' </summary>
    Private Sub timTamanhoColuna_Timer() Handles timTamanhoColuna.Timer
        If glfIntervaloTamanhoColuna > 2 Then
            glfAlterandoTamanhoColuna = True

            If glfAumentandoTamanhoColuna Then
                If Int(Me.mskTamanhoColuna.Text) < 99 Then
                    mskTamanhoColuna.Text = Int(mskTamanhoColuna.Text) + 1
                Else
                    timTamanhoColuna.Enabled = False
                End If
            Else
                If Int(Me.mskTamanhoColuna.Text) > 1 Then
                    mskTamanhoColuna.Text = Int(mskTamanhoColuna.Text) - 1
                Else
                    timTamanhoColuna.Enabled = False
                End If
            End If
        Else
            glfIntervaloTamanhoColuna += 1
        End If
    End Sub

    ''' <summary>
    ''' The following handlers pass grid events straight through to the host under the control's own
    ''' event names.
    ''' </summary>
    Private Sub trgDados_CellChange() Handles trgDados.CellChange
        RaiseEvent TrueGridCellChange()
    End Sub

    Private Sub trgDados_Click() Handles trgDados.Click
        RaiseEvent TrueGridClick()
    End Sub

    Private Sub trgDados_ClickButton() Handles trgDados.ButtonClick
        RaiseEvent TrueGridClickButton()
    End Sub

    Private Sub trgDados_ButtonClickExt(ByVal col As Short) Handles trgDados.ButtonClickExt
        RaiseEvent TrueGridClickButtonExt(col)
    End Sub

    Private Sub trgDados_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short) Handles trgDados.ClickExt
        RaiseEvent TrueGridClickExt(Row, col, Botao)
    End Sub

    ''' <summary>
    ''' A click on a data row raises Clique and CliqueBotao, with a position just below the clicked
    ''' row. A click with Botao 2 on the header row toggles the column menu; any other click closes
    ''' it.
    ''' </summary>
    Private Sub trgDados_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgDados.ClickOnPoint
        Dim vlTop As Single
        Dim vlLeft As Single
        Dim vlLinhaAtual As Integer
        Dim vlNomeColuna As String

        If Row > 0 And Row <= QtdeRegistrosAtuais Then
            RaiseEvent Clique(Row, col, Botao)

            ' The row is made relative to the first visible row. For example, with TopRow 10 and
            ' Row 12, vlLinhaAtual is 3, so the top is the control and grid offsets plus 3 row
            ' heights.
            vlLinhaAtual = Row - Me.trgDados.TopRow + 1
            vlTop = Extender.Top + Me.trgDados.Top + (vlLinhaAtual * glfTamanhoLinha)
            If Me.trgDados.HeaderVisible Then vlTop = vlTop + glfTamanhoCabecalho
            ' The header height is added once for visible column headers and once more when the
            ' grid has caption text.
            If Me.trgDados.Header <> String.Empty Then vlTop = vlTop + glfTamanhoCabecalho
            vlLeft = Extender.Left + Me.trgDados.Left + Me.trgDados.ColumnRectLeft(col)

            ' The shared cursor is placed on the clicked row, so CliqueBotao handlers read that
            ' row's data.
            glfDadosAtuais.Index = Row

            RaiseEvent CliqueBotao(glfDadosAtuais, vlLeft, vlTop, col, Botao)
        Else
            RaiseEvent OcultaMenu()
        End If

        If Row = 0 And Botao = 2 Then
            ' Header clicks past the last known column are ignored, and in that case neither the
            ' menu code nor TrueGridClickOnPoint runs.
            If col > QtdeColunas Then Exit Sub

            vlNomeColuna = RetornaNomeColuna(col)

            ' A second header click with Botao 2 on the same column while the menu is open closes
            ' it. A different column, or a closed menu, reopens it for that column.
            If Not fraMenu.Visible Or glfCampoOrdenacao <> vlNomeColuna Then
                glfCampoOrdenacao = vlNomeColuna

                ' The width field starts from the column's current width, truncated to an integer.
                mskTamanhoColuna.Text = CInt(Fix(trgDados.ColumnWidth(col)))

                fraMenu.Top = Me.trgDados.Top + 240

                ' The menu is kept within the grid's right edge. For example, with a grid width of
                ' 5000, a column at 4200 and a menu width of 1500, 5700 exceeds 5000, so the
                ' menu's left is set to the grid's left plus 3500.
                If Me.trgDados.ColumnRectLeft(col) + fraMenu.Width > Me.trgDados.Width Then
                    fraMenu.Left = Me.trgDados.Left + Me.trgDados.Width - fraMenu.Width
                Else
                    fraMenu.Left = Me.trgDados.Left + Me.trgDados.ColumnRectLeft(col)
                End If

                fraMenu.Visible = True
                Me.fraMenu.BringToFront()
            Else
                subOcultaMenu(False)
            End If
        Else
            subOcultaMenu(False)
        End If

        ' The host sees every click after the internal handling, and Cancel is passed through to
        ' it.
        RaiseEvent TrueGridClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub trgDados_ColumnChange() Handles trgDados.ColumnChange
        RaiseEvent TrueGridColumnChange()
    End Sub

    Private Sub trgDados_DblClick() Handles trgDados.DblClick
        ' DuploClique is raised only for rows holding data, with the cursor on that row;
        ' TrueGridDblClick is raised in every case.
        If trgDados.RowIndex > 0 And trgDados.RowIndex <= QtdeRegistrosAtuais Then
            glfDadosAtuais.Index = Me.trgDados.RowIndex
            RaiseEvent DuploClique(glfDadosAtuais)
        End If

        RaiseEvent TrueGridDblClick()
    End Sub

    Private Sub trgDados_dblClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short) Handles trgDados.DblClickExt
        RaiseEvent TrueGridDblClickExt(Row, col, Botao)
    End Sub

    Private Sub trgDados_DragCell(ByVal Row As Integer, ByVal col As Short) Handles trgDados.CellDrag
        RaiseEvent TrueGridDragCell(Row, col)
    End Sub

    Private Sub trgDados_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles trgDados.DragDrop
        RaiseEvent TrueGridDragDrop(Source, x, Y)
    End Sub

    Private Sub trgDados_DragOver(ByRef Source As Control, ByRef x As Single, ByRef Y As Single, ByRef State As Short) Handles trgDados.DragOver
        RaiseEvent TrueGridDragOver(Source, x, Y, State)
    End Sub

    Private Sub trgDados_RowDelete(ByVal Row As Integer) Handles trgDados.RowDelete
        RaiseEvent TrueGridExcluirLinha(Row)
    End Sub

    ''' <summary>
    ''' The host event is raised first. For cells within the loaded rows and columns, Value is then
    ''' overwritten from the data, looking up the field name through glfColunasOrdenadas by column
    ''' position. Outside that range the host's value stays.
    ''' </summary>
    Private Sub trgDados_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDados.Fetch
        RaiseEvent TrueGridFetch(Row, col, Value)

        If Row <= QtdeRegistrosAtuais And col <= QtdeColunas Then
            glfDadosAtuais.Index = Row
            Value = glfDadosAtuais.FieldByName(glfColunasOrdenadas.Field(col).Name).AsString
        End If
    End Sub

    Private Sub trgDados_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDados.FetchAttributes
        ' DefineCorLinha receives the data already positioned on the row. The generic event is
        ' raised after it with the same color arguments, so the generic event's handlers receive
        ' the colors DefineCorLinha left.
        If Row > 0 And Row <= QtdeRegistrosAtuais Then
            glfDadosAtuais.Index = Row
            RaiseEvent DefineCorLinha(glfDadosAtuais, FgColor, BgColor, FontStyle)
        End If

        RaiseEvent TrueGridFetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgDados_FetchAttributesExt(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Conteudo As String, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDados.FetchAttributesExt
        RaiseEvent TrueGridFetchAttributesExt(Status, Conteudo, Row, col, FgColor, BgColor, FontStyle)
    End Sub

#End Region

End Class
