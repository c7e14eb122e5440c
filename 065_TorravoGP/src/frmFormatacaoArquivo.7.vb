' Handles mouse, drag-and-drop and scrolling for the detail and trailer layout areas, and sizes
' the printable pictures with their rulers and scroll bars. Each area has one floating name label
' (lblNmCampoDetalhe, lblNmCampoTrailer) that a field label's MouseMove shows and that moves over
' the surrounding containers hide. MouseDown stores the press point in UltimoMouseDown and paints
' the pressed field red; the next MouseMove passes that point to EstaArrastando to decide whether
' a manual drag starts. Dropping on picTrailer either appends a new TabPosicaoCampo entry built
' from the selected barraCampos row or repositions an existing one through its Tag.
' AjustaBarraRolagemHeader reads its ranges from picHeader's size, so it runs after that picture
' is resized.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls

Partial Public Class frmFormatacaoArquivo
	Inherits frmBase

    ''' <summary>
    ''' Moving onto the outer border of the detail area hides the floating name label.
    ''' </summary>
    Private Sub picBordaGeralDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralDetalhe.MouseMove

        Try
            lblNmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the label's index and its current caption to subParametroCampo, marked with
    ''' enuTela.detalhe so the detail area is the one edited.
    ''' </summary>
    Private Sub lblDsCampoDetalhe_DblClick(ByRef Index As Short)

        Try
            subParametroCampo(Index, lbldsCampoDetalhe(Index).Caption, enuTela.detalhe)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoDetalhe_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Dim label As SUSSPanel
        Try
            ' The press point is kept so the following MouseMove can compare the pointer against
            ' it in EstaArrastando.
            UltimoMouseDown = New System.Drawing.PointF(x, Y)
            ' Every label is reset to the colour of lbldsCampoDetalhe_000 first, so the pressed
            ' label is the only red one.
            For Each label In lbldsCampoDetalhe
                label.BackColor = lbldsCampoDetalhe_000.BackColor
            Next

            lbldsCampoDetalhe(Index).BackColor = Color.Red
            lblNmCampoDetalhe.Visible = False
            ' The press x and the label index are kept in form-level fields for other handlers to
            ' read.
            locXAnterior = x
            locIndexAnterior = Index
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lbldsCampoDetalhe_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Once EstaArrastando reports a drag, the name label is hidden, a silhouette is drawn
            ' and a manual drag begins. Otherwise the pointer is only hovering, and the field's
            ' name is shown instead.
            If EstaArrastando(lbldsCampoDetalhe(Index), Button, UltimoMouseDown, New System.Drawing.PointF(x, Y)) Then
                lblNmCampoDetalhe.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoDetalhe(Index))
                lbldsCampoDetalhe(Index).Drag(VBRUN.DragConstants.vbBeginDrag)
            Else
                ' The label is rebuilt only when its text differs or it is hidden. This stops it
                ' from being repositioned on every mouse move over the same field.
                If lblNmCampoDetalhe.Caption <> TabPosicaoCampo(Index).dsCampo Or
                        Not lblNmCampoDetalhe.Visible Then
                    lblNmCampoDetalhe.Caption = TabPosicaoCampo(Index).dsCampo
                    lblNmCampoDetalhe.AutoSize = True
                    lblNmCampoDetalhe.Visible = True
                    ' The name label flips to the left when it would run past picDetalhe. Example:
                    ' label Left 700, name width 120 and picDetalhe width 800 give 820 > 800, so
                    ' Left becomes 700 - 120 = 580.
                    lblNmCampoDetalhe.Left = If(lbldsCampoDetalhe(Index).Left + lblNmCampoDetalhe.Width > picDetalhe.Width,
                        lbldsCampoDetalhe(Index).Left - lblNmCampoDetalhe.Width,
                        lbldsCampoDetalhe(Index).Left)

                    ' Fields on the last record row get the name above them, and all others get it
                    ' below. Example: with AlturaDaLinha 15 and 4 records the threshold is 15 * 3
                    ' = 45. A non-numeric record count makes CInt throw, which supTrataErro then
                    ' handles.
                    lblNmCampoDetalhe.Top = If(lbldsCampoDetalhe(Index).Top >= AlturaDaLinha * (CInt(txtNrRegistrosDetalhe.Text) - 1),
                        lbldsCampoDetalhe(Index).Top - lbldsCampoDetalhe(Index).Height,
                        lbldsCampoDetalhe(Index).Top + lbldsCampoDetalhe(Index).Height)
                End If

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoDetalhe_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try
            ' Releasing the button ends the manual drag started in MouseMove.
            lbldsCampoDetalhe(Index).Drag(VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The name label hides itself as soon as the pointer reaches it, so it never covers the field
    ''' under the pointer.
    ''' </summary>
    Private Sub lblNmCampoDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoDetalhe.MouseMove

        Try
            lblNmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The picture and its ruler move by the same negative offset, so the columns stay aligned.
    ''' Example: a scroll value of 120 sets both Left values to -120.
    ''' </summary>
    Private Sub hsbDetalhe_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbDetalhe.Scroll
        picDetalhe.Left = -e.NewValue
        picEscalaDetalhe.Left = -e.NewValue
    End Sub

    ''' <summary>
    ''' This is the vertical counterpart, moving the picture and the vertical ruler together.
    ''' </summary>
    Private Sub vsbDetalhe_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbDetalhe.Scroll
        picDetalhe.Top = -e.NewValue
        picEscalaDetalheV.Top = -e.NewValue
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, any failing statement is skipped and the rest of the drop still
    ''' runs.
    ''' </summary>
    Private Sub picTrailer_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles picTrailer.DragDrop
        On Error Resume Next
        Dim intUltimoCampo As Integer

        intUltimoCampo = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

        'Se não for um campo
        If Trim(Source.Text) = "" Then
            ' When row 0 of the field grid is selected, nothing is added.
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                Exit Sub
            End If
            'Incluir campo
            intUltimoCampo = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1
            ' The new label is loaded at the next index before the table grows by one. This keeps
            ' each label index equal to its TabPosicaoCampo position, which the Tag set below
            ' relies on.
            lbldsCampoTrailer.Load(intUltimoCampo)
            ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)

            ' The new entry takes its code from the selected TabBoletim row and is stamped with
            ' the current formatting code and record type 3, the type that the trailer branches
            ' use.
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo =
                TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = mskCdFormatacao.Text

            TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 3

            ' Date and time fields get default masks here. Numeric fields get theirs in the Select
            ' below.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(intUltimoCampo).dsMascaraCampo = "DDMMAAAA"
            End If
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                TabPosicaoCampo(intUltimoCampo).dsMascaraCampo = "HHMM"
            End If
            TabPosicaoCampo(intUltimoCampo).nrTamanhoCampo =
                TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(intUltimoCampo).nrDecimaisCampo =
                TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

            ' This builds the preview caption. Numeric fields get a mask of zeros, for example
            ' size 5 with 2 decimals gives "00000.00", which is then run through funFormataCampo.
            ' Date and time fields show their mask. Other fields show a row of "X", or of "*" for
            ' codes 9999 and 9008, as long as the field size.
            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    TabPosicaoCampo(intUltimoCampo).dsMascaraCampo = VB6Methods.String6(TabPosicaoCampo(intUltimoCampo).nrTamanhoCampo,
                                                                         "0")
                    If TabPosicaoCampo(intUltimoCampo).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(intUltimoCampo).dsMascaraCampo &=
                                             "." & VB6Methods.String6(TabPosicaoCampo(intUltimoCampo).nrDecimaisCampo, "0")
                    End If
                    lbldsCampoTrailer(intUltimoCampo).Caption = funFormataCampo(TabPosicaoCampo(intUltimoCampo).nrTamanhoCampo,
                                                                                TabPosicaoCampo(
                                                                                    intUltimoCampo).nrDecimaisCampo,
                                                                                TabPosicaoCampo(
                                                                                    intUltimoCampo).dsMascaraCampo)
                Case "D"
                    lbldsCampoTrailer(intUltimoCampo).Caption = TabPosicaoCampo(intUltimoCampo).dsMascaraCampo
                Case "H"
                    lbldsCampoTrailer(intUltimoCampo).Caption = TabPosicaoCampo(intUltimoCampo).dsMascaraCampo
                Case Else

                    If (TabPosicaoCampo(intUltimoCampo).cdCampo = 9999) Or
                            (TabPosicaoCampo(intUltimoCampo).cdCampo = 9008) Then
                        lbldsCampoTrailer(intUltimoCampo).Caption =
                            VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoTrailer(intUltimoCampo).Caption =
                            VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select
            TabPosicaoCampo(intUltimoCampo).nrTamanhoCampo =
                TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            lbldsCampoTrailer(intUltimoCampo).Visible = True
            ' Tag holds the table position, and the move branch below uses it to find the entry
            ' again.
            lbldsCampoTrailer(intUltimoCampo).Tag = intUltimoCampo
            ' The drop coordinates become the entry's line and column before MoverLabelTrailer
            ' places the label.
            TabPosicaoCampo(intUltimoCampo).nrLinha = Y
            TabPosicaoCampo(intUltimoCampo).nrColuna = x
            TabPosicaoCampo(intUltimoCampo).dsCampo =
                TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(intUltimoCampo).tpCampo =
                TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo

            TabPosicaoCampo(intUltimoCampo).cdTipoRegistro = 3

            MoverLabelTrailer((intUltimoCampo), x, Y)
        Else 'mover campo
            ' Source.Tag is used as the TabPosicaoCampo position, so the entry for the dragged
            ' label is updated in place.
            TabPosicaoCampo(Source.Tag).nrLinha = Y
            TabPosicaoCampo(Source.Tag).nrColuna = x
            TabPosicaoCampo(Source.Tag).cdTipoRegistro = 3
            If Not Source.Tag Is Nothing Then
                MoverLabelTrailer((Source.Tag), x, Y)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the trailer area hides the floating name label.
    ''' </summary>
    Private Sub picTrailer_Click() Handles picTrailer.Click
        Try
            lblNmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Labels that are not red go back to the template colour, so the selected field keeps its
    ''' highlight. ApagarDesenhos then clears drawings on picTrailer, such as the drag silhouette.
    ''' </summary>
    Private Sub picTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picTrailer.MouseMove
        Dim label As SUSSPanel
        Try
            lblNmCampoTrailer.Visible = False

            For Each label In lbldsCampoTrailer
                If label.BackColor <> System.Drawing.Color.Red Then
                    label.BackColor = lbldsCampoTrailer_000.BackColor
                End If
            Next

            ApagarDesenhos(picTrailer)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A drop on the page container outside the trailer picture only hides the name label.
    ''' </summary>
    Private Sub panPagina3_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles panPagina3.DragDrop
        Try
            lblNmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moving onto the outer trailer border hides the name label.
    ''' </summary>
    Private Sub picBordaGeralTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralTrailer.MouseMove
        Try
            lblNmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving onto the inner trailer border hides the name label as well.
    ''' </summary>
    Private Sub picBordaTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaTrailer.MouseMove
        Try
            lblNmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This works like the detail double-click but passes enuTela.trailer.
    ''' </summary>
    Private Sub lbldsCampoTrailer_DblClick(ByRef Index As Short)
        Try
            subParametroCampo(Index, lbldsCampoTrailer(Index).Caption, enuTela.trailer)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same selection logic as the detail MouseDown, using the trailer labels and their template
    ''' colour.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Dim label As SUSSPanel
        Try
            UltimoMouseDown = New System.Drawing.PointF(x, Y)
            For Each label In lbldsCampoTrailer
                label.BackColor = lbldsCampoTrailer_000.BackColor
            Next

            lbldsCampoTrailer(Index).BackColor = Color.Red
            lblNmCampoTrailer.Visible = False
            locXAnterior = x
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Index is used directly as a TabPosicaoCampo position, the same table the detail handlers
    ''' read.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If EstaArrastando(lbldsCampoTrailer(Index), Button, UltimoMouseDown, New System.Drawing.PointF(x, Y)) Then
                lblNmCampoTrailer.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoTrailer(Index))
                lbldsCampoTrailer(Index).Drag(VBRUN.DragConstants.vbBeginDrag)
            Else

                If lblNmCampoTrailer.Caption <> TabPosicaoCampo(Index).dsCampo Or
                        Not lblNmCampoTrailer.Visible Then
                    lblNmCampoTrailer.Caption = TabPosicaoCampo(Index).dsCampo
                    lblNmCampoTrailer.AutoSize = True
                    lblNmCampoTrailer.Visible = True
                    ' The name label flips left when it would overflow picTrailer. For example,
                    ' Left 300 with width 100 against a width of 350 gives Left 200.
                    lblNmCampoTrailer.Left = If(lbldsCampoTrailer(Index).Left + lblNmCampoTrailer.Width > picTrailer.Width,
                        lbldsCampoTrailer(Index).Left - lblNmCampoTrailer.Width, lbldsCampoTrailer(Index).Left)

                    ' The last-row test uses the trailer record count from txtNrRegistrosTrailer.
                    lblNmCampoTrailer.Top = If(lbldsCampoTrailer(Index).Top >= AlturaDaLinha * (CInt(txtNrRegistrosTrailer.Text) - 1),
                        lbldsCampoTrailer(Index).Top - lbldsCampoTrailer(Index).Height,
                        lbldsCampoTrailer(Index).Top + lbldsCampoTrailer(Index).Height)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the manual drag on release.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoTrailer(Index).Drag(VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The trailer name label hides itself when the pointer reaches it.
    ''' </summary>
    Private Sub lblnmCampoTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoTrailer.MouseMove
        Try
            lblNmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls the trailer picture and its horizontal ruler by the same offset.
    ''' </summary>
    Private Sub hsbTrailer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbTrailer.Scroll
        picTrailer.Left = -e.NewValue
        picEscalaTrailer.Left = -e.NewValue
    End Sub

    ''' <summary>
    ''' Scrolls the trailer picture and its vertical ruler together.
    ''' </summary>
    Private Sub vsbTrailer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbTrailer.Scroll
        picTrailer.Top = -e.NewValue
        picEscalaTrailerV.Top = -e.NewValue
    End Sub

    Private Sub MostraBarraDeCampos()
        ' The field bar is shown only for tabs 0, 1 and 2. Other tabs leave its visibility
        ' unchanged.
        If picTabs.SelectedIndex = 0 Or picTabs.SelectedIndex = 1 Or picTabs.SelectedIndex = 2 Then
            Me.barraCampos.Show()
        End If
    End Sub

    Private Sub EscondeBarraDeCampos()
        ' Hiding is skipped when barraCampos is Nothing, so this can be called before the bar
        ' exists.
        If Not barraCampos Is Nothing Then
            Me.barraCampos.Hide()
        End If
    End Sub


    ''' <summary>
    ''' The order matters here. The rulers read the border size that AjustaPicImpressao sets, and
    ''' the scroll bars read the resized picture.
    ''' </summary>
    Private Sub AjustaPicImpressaoHeader(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        AjustaPicImpressao(picHeader, picBordaHeader, picBordaGeralHeader, qtdLinhas, qtdColunas)

        subEscalaVertical(0, picBordaHeader.Top, picBordaHeader.Height, picBordaEscalaHeaderV, picEscalaHeaderV, qtdLinhas)

        subEscalaHorizontal(picBordaHeader.Left, 0, picBordaHeader.Width, picBordaEscalaHeader, picEscalaHeader, qtdColunas)

        AjustaBarraRolagemHeader()
    End Sub

    ''' <summary>
    ''' Same sequence as the header, applied to the detail controls.
    ''' </summary>
    Private Sub AjustaPicImpressaoDetalhe(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        AjustaPicImpressao(picDetalhe, picBordaDetalhe, picBordaGeralDetalhe, qtdLinhas, qtdColunas)

        subEscalaVertical(0, picBordaDetalhe.Top, picBordaDetalhe.Height, picBordaEscalaDetalheV, picEscalaDetalheV, qtdLinhas)

        subEscalaHorizontal(picBordaDetalhe.Left, 0, picBordaDetalhe.Width, picBordaEscalaDetalhe, picEscalaDetalhe, qtdColunas)

        AjustaBarraRolagemDetalhe()
    End Sub

    ''' <summary>
    ''' Same sequence as the header, applied to the trailer controls.
    ''' </summary>
    Private Sub AjustaPicImpressaoTrailer(ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        AjustaPicImpressao(picTrailer, picBordaTrailer, picBordaGeralTrailer, qtdLinhas, qtdColunas)

        subEscalaVertical(0, picBordaTrailer.Top, picBordaTrailer.Height, picBordaEscalaTrailerV, picEscalaTrailerV, qtdLinhas)

        subEscalaHorizontal(picBordaTrailer.Left, 0, picBordaTrailer.Width, picBordaEscalaTrailer, picEscalaTrailer, qtdColunas)

        AjustaBarraRolagemTrailer()
    End Sub

    Private Sub AjustaPicImpressao(ByVal picAjustar As SUPictureBox, ByVal picBordaAjustar As SUPictureBox, ByVal picBordaGeralAjustar As SUPictureBox, ByVal qtdLinhas As Integer, ByVal qtdColunas As Integer)

        ' Both pictures use the fixed-width Courier New font, so every character column has the
        ' same width.
        subAlteraParametrosPic(picAjustar, 0, True, False, True, False, "Courier New", 9.75, False, _
        Color.Black, Color.White)

        subAlteraParametrosPic(picBordaGeralAjustar, 1, True, False, True, False, "Courier New", 9.75, False, _
        Color.Black, SystemColors.Control)

        picAjustar.Top = 0
        picAjustar.Left = 0
        picAjustar.BorderStyle = 0
        ' The size follows the record grid. Example: 80 columns at LarguraDaColuna 8 plus 20 extra
        ' gives a width of 660.
        picAjustar.Width = (qtdColunas * LarguraDaColuna) + EspacoAdicionalImpressaoDireita
        picAjustar.Height = (qtdLinhas * AlturaDaLinha) + EspacoAdicionalImpressaoInferior
        ' The border is offset by the height of one character on both the top and the left, which
        ' leaves room for the rulers.
        picBordaAjustar.Top = picBordaGeralAjustar.TextHeight("A")
        picBordaAjustar.Left = picBordaGeralAjustar.TextHeight("A")
        picBordaAjustar.Width = (picAjustar.Width + DistanciaDoPapelParaABordaDireita)
        picBordaAjustar.Height = (picAjustar.Height + DistanciaDoPapelParaABordaInferior)
    End Sub

    ''' <summary>
    ''' Re-runs the scroll bar setup for all three areas.
    ''' </summary>
    Private Sub AjustaBarrasRolagem()
        AjustaBarraRolagemHeader()
        AjustaBarraRolagemDetalhe()
        AjustaBarraRolagemTrailer()
    End Sub

    Private Sub AjustaBarraRolagemHeader()
        hsbHeader.Minimum = 0
        ' The range runs from 0 to the picture width. SmallChange is one character wide and
        ' LargeChange is five characters.
        hsbHeader.Maximum = picHeader.Width
        hsbHeader.SmallChange = picHeader.TextWidth("A")
        hsbHeader.LargeChange = picHeader.TextWidth("A") * 5
        hsbHeader.Value = 0
        ' The bar is enabled only when the picture is wider than its outer frame.
        hsbHeader.Enabled = picHeader.Width > picBordaGeralHeader.Width

        vsbHeader.Minimum = 0
        ' The vertical range is the picture height, stepped by character height.
        vsbHeader.Maximum = picHeader.Height
        vsbHeader.SmallChange = picHeader.TextHeight("A")
        vsbHeader.LargeChange = picHeader.TextHeight("A") * 5
        vsbHeader.Value = 0
        vsbHeader.Enabled = picHeader.Height > picBordaGeralHeader.Height
    End Sub
End Class
