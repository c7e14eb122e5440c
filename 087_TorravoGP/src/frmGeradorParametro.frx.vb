' Handles the mouse, scroll and drag-and-drop behaviour of two layout canvases, picDetalhe and
' picTrailer, on which field labels from the lbldsCampoDetalhe and lbldsCampoTrailer arrays are
' placed. MouseDown on a label selects it in red and records the press point and index. MouseMove
' then either starts a VB6-style drag or shows a floating name label (lblnmCampoDetalhe or
' lblnmCampoTrailer) built from that label's TabPosicaoCampo entry, and MouseUp ends the drag.
' Dropping on picTrailer either creates a new TabPosicaoCampo entry and label from the selected
' TabBoletim row or moves an existing label. The drop depends on MouseDown having run first,
' because it reads the shared locIndexAnterior; UltimoMouseDown, the formula and accumulator
' counters, and TabPosicaoCampo are the state shared across handlers.
Imports SUControls
Imports SUControls.SUPictureBox.SUDesenhoPicture

Partial Public Class frmGeradorParametro
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Moving over the empty detail canvas hides the name label, resets the hover highlights and
    ''' clears the drawings on picDetalhe.
    ''' </summary>
    Private Sub picDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False
            For Each label As SUSSPanel In lbldsCampoDetalhe
                ' Red marks the label chosen by MouseDown, so only non-red labels go back to the
                ' colour of template label lbldsCampoDetalhe_000 and the selection survives
                ' hovering.
                If label.BackColor <> Drawing.Color.Red Then
                    label.BackColor = lbldsCampoDetalhe_000.BackColor
                End If
            Next

            ApagarDesenhos(picDetalhe)

        Catch
            ' Errors go to supTrataErro with the VB Err object instead of escaping the event
            ' handler; every handler here that has a Try does the same.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The canvas and its vertical ruler move by the same negative offset so they stay aligned; for
    ''' example, NewValue 120 sets both Tops to -120.
    ''' </summary>
    Private Sub vsbScrollDetalhe_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbScrollDetalhe.Scroll
        picDetalhe.Top = -e.NewValue
        picEscalaDetalheV.Top = -e.NewValue
    End Sub

    ''' <summary>
    ''' Horizontal counterpart: the canvas and its horizontal ruler shift left together by NewValue.
    ''' </summary>
    Private Sub hsbDetalhe_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbDetalhe.Scroll
        picDetalhe.Left = -e.NewValue
        picEscalaDetalhe.Left = -e.NewValue
    End Sub

    ''' <summary>
    ''' The third argument tells ParametroCampo which area the label belongs to: this detail handler
    ''' passes 2, while the trailer handler passes 3, the same value a trailer drop stores in
    ''' cdTipoRegistro.
    ''' </summary>
    Private Sub lblDsCampoDetalhe_DblClick(ByRef Index As Short)
        Try
            With lbldsCampoDetalhe(Index)
                ParametroCampo(Index, .Text, 2)
            End With

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the press point for the drag test in MouseMove, paints this label red as the only
    ''' selection, and saves x and Index in locXAnterior and locIndexAnterior, which
    ''' picTrailer_DragDrop later reads as the label to move.
    ''' </summary>
    Private Sub lbldsCampoDetalhe_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            UltimoMouseDown = New PointF(x, Y)

            ' Every label is reset first so that at most one label in the area stays red.
            For Each label As SUSSPanel In lbldsCampoDetalhe
                label.BackColor = lbldsCampoDetalhe_000.BackColor
            Next
            lbldsCampoDetalhe(Index).BackColor = System.Drawing.Color.Red
            lblnmCampoDetalhe.Visible = False

            locXAnterior = x
            locIndexAnterior = Index
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoDetalhe_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' EstaArrastando judges a drag from the button and the distance between
            ' UltimoMouseDown and the current point; when it reports one, the name label is
            ' hidden, a drag outline is drawn and a VB6 drag begins.
            If EstaArrastando(lbldsCampoDetalhe(Index), Button, UltimoMouseDown, New PointF(x, Y)) Then
                lblnmCampoDetalhe.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoDetalhe(Index))
                lbldsCampoDetalhe(Index).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)
            ElseIf Not ObterLabelDetalhePorIndice(Index) Is Nothing AndAlso
                (lblnmCampoDetalhe.Caption <> TabPosicaoCampo(Index).dsCampo Or Not lblnmCampoDetalhe.Visible) Then
                ' Reached only when the label exists and the name label is either hidden or
                ' showing another field's text, which stops repeated moves over the same label
                ' from rebuilding it. Entries with an empty nmTabela get no name label.
                If TabPosicaoCampo(Index).nmTabela = "" Then
                    lblnmCampoDetalhe.Visible = False
                Else
                    ' Numeric fields append their accumulator and formula numbers; for example,
                    ' dsCampo "Total" with accumulator 3 and formula 5 gives "Total - 3 / 5".
                    If TabPosicaoCampo(Index).tpCampo = "N" Then
                        lblnmCampoDetalhe.Caption = TabPosicaoCampo(Index).dsCampo & " - " & TabPosicaoCampo(Index).nrCampoAcumulador & " / " & TabPosicaoCampo(Index).nrCampoFormula
                    Else
                        lblnmCampoDetalhe.Caption = TabPosicaoCampo(Index).dsCampo
                    End If
                    ' AutoSize is applied before positioning so that Width matches the new caption
                    ' in the edge test below.
                    lblnmCampoDetalhe.AutoSize = True
                    lblnmCampoDetalhe.Visible = True
                    ' If the name label would pass the canvas's right edge, it is placed so that
                    ' it ends at the field label's left edge; for example, Left 500, Width 150 and
                    ' canvas width 600 give 650 > 600, so Left becomes 350.
                    lblnmCampoDetalhe.Left = If(lbldsCampoDetalhe(Index).Left + lblnmCampoDetalhe.Width > picDetalhe.Width,
                                              lbldsCampoDetalhe(Index).Left - lblnmCampoDetalhe.Width,
                                              lbldsCampoDetalhe(Index).Left)
                    ' From the second row down (Top >= AlturaDaLinha), the name label sits one
                    ' label height above; on the first row it goes one height below, keeping it
                    ' inside the canvas top.
                    lblnmCampoDetalhe.Top = If(lbldsCampoDetalhe(Index).Top >= AlturaDaLinha * 1,
                                                 lbldsCampoDetalhe(Index).Top - lbldsCampoDetalhe(Index).Height,
                                                 lbldsCampoDetalhe(Index).Top + lbldsCampoDetalhe(Index).Height)
                End If
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Ends any drag begun in MouseMove when the button is released.
    ''' </summary>
    Private Sub lbldsCampoDetalhe_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoDetalhe(Index).Drag(VBLibrary.VBRUN.DragConstants.vbEndDrag)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any movement onto the name label hides it.
    ''' </summary>
    Private Sub lblNmCampoDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving over the detail border hides the detail name label.
    ''' </summary>
    Private Sub picBordaDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving over the outer detail border also hides the detail name label.
    ''' </summary>
    Private Sub picBordaGeralDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving over the trailer border hides the trailer name label.
    ''' </summary>
    Private Sub picBordaTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaTrailer.MouseMove
        Try
            lblnmCampoTrailer.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the detail canvas dismisses the name label.
    ''' </summary>
    Private Sub picDetalhe_Click() Handles picDetalhe.Click
        Try
            lblnmCampoDetalhe.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A drop on the trailer canvas either creates a new field from the selected TabBoletim row or
    ''' moves an existing trailer label, depending on the source's text.
    ''' </summary>
    Private Sub picTrailer_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles picTrailer.DragDrop
        Try
            Dim locIndex_CampoTrailer As Integer

            ' Any drop is ignored while the selected TabBoletim row belongs to table "Ponte".
            If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela = "Ponte" Then
                Exit Sub
            End If

            ' Defaults to the label pressed last, which is the one the move branch repositions.
            locIndex_CampoTrailer = locIndexAnterior
            ' A source with blank text takes the creation branch; when grid row 0 is selected,
            ' nothing is created.
            If Trim(Source.Text) = "" Then
                If geradorBarraCampos.trgCampoBoletim.RowIndex = 0 Then
                    Exit Sub
                End If

                ' The new index is one past TabPosicaoCampo's upper bound, so the loaded label and
                ' the new array slot share it; for example, UBound 7 gives label 8, and after the
                ' ReDim every UBound6 call below also refers to 8.
                locIndex_CampoTrailer = VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1
                lbldsCampoTrailer.Load(locIndex_CampoTrailer)

                ReDim Preserve TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                ' Each new field takes the next formula and accumulator numbers from the
                ' form-level counters; these are the numbers shown in the numeric name label.
                locContaCampoFormula += 1
                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula
                locContaCampoAcumulador += 1
                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador
                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = "N"
                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).nmTabela
                ' CShort raises on non-numeric mask text, which sends control to Catch after the
                ' label was loaded and the array grown.
                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = CShort(mskCdFormatacao.Text)

                TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 3

                ' Date and time fields get default masks, which the Select below uses as their
                ' visible caption.
                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                    TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo = "DD/MM/YYYY"
                End If
                If TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                    TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo = "HHMM"
                End If
                TabPosicaoCampo(locIndex_CampoTrailer).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                TabPosicaoCampo(locIndex_CampoTrailer).nrDecimaisCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

                ' The caption previews the field. Numeric fields are right-aligned ("D") and
                ' formatted by FormataCampo, using a mask of zeros as long as the field (length 5
                ' gives "00000") when there are no decimals, or "#,##0.00" when there are.
                Select Case TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                    Case "N"
                        TabPosicaoCampo(locIndex_CampoTrailer).inAlinhamento = "D"
                        If TabPosicaoCampo(locIndex_CampoTrailer).nrDecimaisCampo = 0 Then
                            TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo = VBLibrary.VB6Methods.String6(CInt(TabPosicaoCampo(locIndex_CampoTrailer).nrTamanhoCampo), "0")
                        Else
                            TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo = "#,##0.00"
                        End If
                        lbldsCampoTrailer(locIndex_CampoTrailer).Caption = FormataCampo(TabPosicaoCampo(locIndex_CampoTrailer).nrTamanhoCampo, TabPosicaoCampo(locIndex_CampoTrailer).nrDecimaisCampo, TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo, TabPosicaoCampo(locIndex_CampoTrailer).inAlinhamento)
                    Case "D"
                        lbldsCampoTrailer(locIndex_CampoTrailer).Caption = TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo
                    Case "H"
                        lbldsCampoTrailer(locIndex_CampoTrailer).Caption = TabPosicaoCampo(locIndex_CampoTrailer).dsMascaraCampo
                    Case Else
                        ' Other types are filled to the field length with "X", or with "*" for
                        ' codes 9999 and 9008; for example, length 4 gives "XXXX".
                        If TabPosicaoCampo(locIndex_CampoTrailer).cdCampo = 9999 Or TabPosicaoCampo(locIndex_CampoTrailer).cdCampo = 9008 Then
                            lbldsCampoTrailer(locIndex_CampoTrailer).Caption = VBLibrary.VB6Methods.String6(CInt(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo), "*")
                        Else
                            lbldsCampoTrailer(locIndex_CampoTrailer).Caption = VBLibrary.VB6Methods.String6(CInt(TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo), "X")
                        End If
                End Select

                TabPosicaoCampo(locIndex_CampoTrailer).nrTamanhoCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                lbldsCampoTrailer(locIndex_CampoTrailer).Visible = True
                ' The index is stored in Tag so that a later drop of this label finds its
                ' TabPosicaoCampo entry through Source.Tag.
                lbldsCampoTrailer(locIndex_CampoTrailer).Tag = locIndex_CampoTrailer
                ' Places the new label at the drop point, converted to whole units.
                MoverLabelTrailer(locIndex_CampoTrailer, CInt(x), CInt(Y))
                TabPosicaoCampo(locIndex_CampoTrailer).dsCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).dsLabelTela
                TabPosicaoCampo(locIndex_CampoTrailer).tpCampo = TabBoletim(geradorBarraCampos.trgCampoBoletim.RowIndex).tpCampo
                TabPosicaoCampo(locIndex_CampoTrailer).cdTipoRegistro = 3
            Else
                ' Move branch: repositions the label saved at MouseDown and marks the entry named
                ' by Source.Tag as a trailer record (3).
                MoverLabelTrailer(locIndex_CampoTrailer, CInt(x), CInt(Y))
                TabPosicaoCampo(CInt(Source.Tag)).cdTipoRegistro = 3

            End If

        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the trailer canvas and its vertical ruler aligned while scrolling.
    ''' </summary>
    Private Sub vsbScrollTrailer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbScrollTrailer.Scroll
        picTrailer.Top = -e.NewValue
        picEscalaTrailerV.Top = -e.NewValue
    End Sub

    ''' <summary>
    ''' Keeps the trailer canvas and its horizontal ruler aligned while scrolling.
    ''' </summary>
    Private Sub hsbTrailer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbTrailer.Scroll
        picTrailer.Left = -e.NewValue
        picEscalaTrailer.Left = -e.NewValue
    End Sub

    ''' <summary>
    ''' Opens the field parameters with area code 3, the value stored in cdTipoRegistro for trailer
    ''' fields.
    ''' </summary>
    Private Sub lbldsCampoTrailer_DblClick(ByRef Index As Short)
        Try
            With lbldsCampoTrailer(Index)
                ParametroCampo(Index, .Text, 3)
            End With

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same selection logic as the detail MouseDown, applied to trailer labels; it writes the same
    ''' shared locIndexAnterior that the trailer drop reads.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            UltimoMouseDown = New PointF(x, Y)

            For Each label As SUSSPanel In lbldsCampoTrailer
                label.BackColor = lbldsCampoTrailer_000.BackColor
            Next
            lbldsCampoTrailer(Index).BackColor = System.Drawing.Color.Red
            lblnmCampoTrailer.Visible = False

            locXAnterior = x
            locIndexAnterior = Index

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the detail MouseMove, but the edge test uses picTrailer's width and the text goes to
    ''' lblnmCampoTrailer.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If EstaArrastando(lbldsCampoTrailer(Index), Button, UltimoMouseDown, New PointF(x, Y)) Then
                lblnmCampoTrailer.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoTrailer(Index))
                lbldsCampoTrailer(Index).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)
            ElseIf Not ObterLabelTrailerPorIndice(Index) Is Nothing AndAlso
                (lblnmCampoTrailer.Caption <> TabPosicaoCampo(Index).dsCampo Or Not lblnmCampoTrailer.Visible) Then
                ' Entries with an empty nmTabela hide the trailer name label instead of showing
                ' it.
                If TabPosicaoCampo(Index).nmTabela = "" Then
                    lblnmCampoTrailer.Visible = False
                Else
                    If TabPosicaoCampo(Index).tpCampo = "N" Then
                        lblnmCampoTrailer.Caption = TabPosicaoCampo(Index).dsCampo & " - " & TabPosicaoCampo(Index).nrCampoAcumulador & " / " & TabPosicaoCampo(Index).nrCampoFormula
                    Else
                        lblnmCampoTrailer.Caption = TabPosicaoCampo(Index).dsCampo
                    End If
                    lblnmCampoTrailer.AutoSize = True
                    lblnmCampoTrailer.Visible = True

                    ' Flips the name label to the left of the field label when it would pass the
                    ' trailer canvas's right edge.
                    lblnmCampoTrailer.Left = If(lbldsCampoTrailer(Index).Left + lblnmCampoTrailer.Width > picTrailer.Width,
                                              lbldsCampoTrailer(Index).Left - lblnmCampoTrailer.Width,
                                              lbldsCampoTrailer(Index).Left)

                    ' The first row gets the name label below the field label; later rows get it
                    ' above.
                    lblnmCampoTrailer.Top = If(lbldsCampoTrailer(Index).Top >= AlturaDaLinha * 1,
                                                 lbldsCampoTrailer(Index).Top - lbldsCampoTrailer(Index).Height,
                                                 lbldsCampoTrailer(Index).Top + lbldsCampoTrailer(Index).Height)
                End If
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Ends any trailer drag begun in MouseMove.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoTrailer(Index).Drag(VBLibrary.VBRUN.DragConstants.vbEndDrag)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any movement onto the trailer name label hides it.
    ''' </summary>
    Private Sub lblnmCampoTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoTrailer.MouseMove
        Try
            lblnmCampoTrailer.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving over the outer trailer border hides the trailer name label.
    ''' </summary>
    Private Sub picBordaGeralTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralTrailer.MouseMove
        Try
            lblnmCampoTrailer.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the trailer canvas dismisses the trailer name label.
    ''' </summary>
    Private Sub picTrailer_Click() Handles picTrailer.Click
        Try
            lblnmCampoTrailer.Visible = False

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the given appearance and behaviour settings onto a VB6 picture box in one call; an
    ''' error in any assignment skips the remaining ones and goes to supTrataErro.
    ''' </summary>
    Private Sub AlteraParametrosPic(ByVal pPicture As VBLibrary.VB6PictureBox, ByVal pBorderStyle As VBLibrary.VB6BorderStyleConstants, ByVal pAutoRedraw As Boolean, ByVal pAutoSize As Boolean, ByVal pEnabled As Boolean, ByVal pFontBold As Boolean, ByVal pFontName As String, ByVal pFontSize As Single, ByVal pTabStop As Boolean, ByVal pForeColor As System.Drawing.Color, ByVal pBackColor As System.Drawing.Color)
        Try
            pPicture.AutoRedraw = pAutoRedraw
            pPicture.AutoSize = pAutoSize
            pPicture.BorderStyle = pBorderStyle
            pPicture.Enabled = pEnabled
            pPicture.FontBold = pFontBold
            pPicture.FontName = pFontName
            pPicture.FontSize = pFontSize
            pPicture.TabStop = pTabStop
            pPicture.ForeColor = pForeColor
            pPicture.BackColor = pBackColor
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Trailer counterpart of picDetalhe_MouseMove: hides the name label, resets non-red highlights
    ''' and clears the drawings on picTrailer.
    ''' </summary>
    Private Sub picTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picTrailer.MouseMove
        Try
            lblnmCampoTrailer.Visible = False
            For Each label As SUSSPanel In lbldsCampoTrailer
                If label.BackColor <> Drawing.Color.Red Then
                    label.BackColor = lbldsCampoTrailer_000.BackColor
                End If
            Next

            ApagarDesenhos(picTrailer)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
