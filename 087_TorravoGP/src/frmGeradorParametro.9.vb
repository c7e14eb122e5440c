' Lays out the header, detail and trailer print-preview picture boxes of the generator form and
' keeps the field labels on them aligned to a character grid. Each box is sized from a line and
' column count, its border boxes and rulers are drawn around it, and its scroll bars are reset
' from the new size. A label move goes through a per-section wrapper that first resizes the label.
' The shared MoverLabel then clamps and snaps the target position, writes the new row and column
' back into the field table entry named by the label's Tag, and places the field's repetition
' labels, found by walking ListaCamposRepeticao. The header and detail key handlers delete the
' selected field on Delete, or nudge it with the arrow keys; every method passes exceptions to
' supTrataErro.
Imports GP.Comum.modMENSAGEM
Imports GP.Comum.modVARIAVEIS
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmGeradorParametro
    Inherits frmBase

    ''' <summary>
    ''' Sizes the trailer preview and refreshes its rulers and scroll bars; the steps are ordered
    ''' because the rulers read picBordaTrailer's new Top, Left, Width and Height and the scroll
    ''' bars read picTrailer's new size.
    ''' </summary>
    Private Sub AjustaPicImpressaoTrailer(ByVal qtdLinhas As Integer,
                                   ByVal qtdColunas As Integer)
        Try
            ' A count of 0 means "use the default", so a caller can pass 0 for either dimension.
            qtdColunas = If(qtdColunas = 0, NrPadraoDeColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas = 0, NrPadraoDeLinhas, qtdLinhas)

            ' Counts above the limits are capped, e.g. a column count larger than NrMaxColunas
            ' becomes NrMaxColunas; lines are capped by the trailer-specific NrMaxLinhasTrailer.
            qtdColunas = If(qtdColunas > NrMaxColunas, NrMaxColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas > NrMaxLinhasTrailer, NrMaxLinhasTrailer, qtdLinhas)

            AjustaPicImpressao(picTrailer, Me.picBordaTrailer, Me.picBordaGeralTrailer, qtdLinhas, qtdColunas)

            ' The vertical ruler gets one mark per trailer line and the horizontal ruler one per
            ' column, positioned from the border box just laid out.
            EscalaVertical(0, Me.picBordaTrailer.Top, Me.picBordaTrailer.Height, Me.picBordaEscalaTrailerV, Me.picEscalaTrailerV, qtdLinhas)
            EscalaHorizontal(Me.picBordaTrailer.Left, 0, Me.picBordaTrailer.Width, Me.picBordaEscalaTrailer, Me.picEscalaTrailer, qtdColunas)

            AjustaBarraRolagemTrailer()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes a "paper" picture box to a grid of lines and columns and fits its border box around
    ''' it; fonts and colours are set first because the border offset below is measured from the
    ''' container's text height.
    ''' </summary>
    Private Sub AjustaPicImpressao(ByVal picAjustar As SUPictureBox,
                                            ByVal picBordaAjustar As SUPictureBox,
                                            ByVal picBordaGeralAjustar As SUPictureBox,
                                            ByVal qtdLinhas As Integer,
                                            ByVal qtdColunas As Integer)
        Try
            AlteraParametrosPic(picAjustar, 0, True, False, True, False, "Courier New", 9.75, False, Color.Black, Color.White)
            AlteraParametrosPic(picBordaAjustar, 1, True, False, True, False, "Courier New", 9.75, False, Color.Black, SystemColors.Control)
            AlteraParametrosPic(picBordaGeralAjustar, 1, True, False, True, False, "Courier New", 9.75, False, Color.Black, SystemColors.Control)


            ' Only the zero-to-default rule is applied here; any upper limit must already be
            ' applied by the caller, as AjustaPicImpressaoTrailer does.
            qtdColunas = If(qtdColunas = 0, NrPadraoDeColunas, qtdColunas)
            qtdLinhas = If(qtdLinhas = 0, NrPadraoDeLinhas, qtdLinhas)

            picAjustar.Top = 0
            picAjustar.Left = 0
            picAjustar.BorderStyle = 0
            ' Size is cells times cell size plus a fixed margin, e.g. 80 columns of 8 pixels give
            ' 640 plus EspacoAdicionalImpressaoDireita.
            picAjustar.Width = (qtdColunas * LarguraDaColuna) + EspacoAdicionalImpressaoDireita
            picAjustar.Height = (qtdLinhas * AlturaDaLinha) + EspacoAdicionalImpressaoInferior

            ' The border box is inset from the outer box by one text height of "A" on both axes,
            ' leaving room for the ruler labels.
            picBordaAjustar.Top = picBordaGeralAjustar.TextHeight("A")
            picBordaAjustar.Left = picBordaGeralAjustar.TextHeight("A")
            ' The border is larger than the paper by fixed distances on the right and bottom, so
            ' the paper shows a frame on those sides.
            picBordaAjustar.Width = picAjustar.Width + DistanciaDoPapelParaABordaDireita
            picBordaAjustar.Height = picAjustar.Height + DistanciaDoPapelParaABordaInferior
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Resets all three sections' scroll bars; each call only reads its own section's controls, so
    ''' the order does not matter.
    ''' </summary>
    Private Sub AjustaBarrasRolagem()
        Try

            AjustaBarraRolagemHeader()
            AjustaBarraRolagemDetalhe()
            AjustaBarraRolagemTrailer()


        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#Region "Ajusta barras Rolagem"

    ''' <summary>
    ''' Each scroll range runs from 0 to the full picture size; scrolling is enabled only when the
    ''' picture is larger than its outer container on that axis, and the position is reset to 0 each
    ''' time.
    ''' </summary>
    Private Sub AjustaBarraRolagemHeader()
        Try
            With hsbHeader
                .Minimum = 0
                .Maximum = Me.picHeader.Width
                ' One arrow click scrolls one character ("A") width, and a page click scrolls
                ' five.
                .SmallChange = Me.picHeader.TextWidth("A")
                .LargeChange = Me.picHeader.TextWidth("A") * 5
                .Value = 0
                .Enabled = Me.picHeader.Width > Me.picBordaGeralHeader.Width
            End With
            With vsbScrollHeader
                .Minimum = 0
                .Maximum = Me.picHeader.Height
                .SmallChange = Me.picHeader.TextHeight("A")
                .LargeChange = Me.picHeader.TextHeight("A") * 5
                .Value = 0
                .Enabled = Me.picHeader.Height > Me.picBordaGeralHeader.Height
            End With
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as the header version, applied to the detail picture and its container.
    ''' </summary>
    Private Sub AjustaBarraRolagemDetalhe()
        Try
            With hsbDetalhe
                .Minimum = 0
                .Maximum = Me.picDetalhe.Width
                .SmallChange = Me.picDetalhe.TextWidth("A")
                .LargeChange = Me.picDetalhe.TextWidth("A") * 5
                .Value = 0
                .Enabled = Me.picDetalhe.Width > Me.picBordaGeralDetalhe.Width
            End With
            With vsbScrollDetalhe
                .Minimum = 0
                .Maximum = Me.picDetalhe.Height
                .SmallChange = Me.picDetalhe.TextHeight("A")
                .LargeChange = Me.picDetalhe.TextHeight("A") * 5
                .Value = 0
                .Enabled = Me.picDetalhe.Height > Me.picBordaGeralDetalhe.Height
            End With
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as the header version, applied to the trailer picture and its container.
    ''' </summary>
    Private Sub AjustaBarraRolagemTrailer()
        Try
            With hsbTrailer
                .Minimum = 0
                .Maximum = Me.picTrailer.Width
                .SmallChange = Me.picTrailer.TextWidth("A")
                .LargeChange = Me.picTrailer.TextWidth("A") * 5
                .Value = 0
                .Enabled = Me.picTrailer.Width > Me.picBordaGeralTrailer.Width
            End With
            With vsbScrollTrailer
                .Minimum = 0
                .Maximum = Me.picTrailer.Height
                .SmallChange = Me.picTrailer.TextHeight("A")
                .LargeChange = Me.picTrailer.TextHeight("A") * 5
                .Value = 0
                .Enabled = Me.picTrailer.Height > Me.picBordaGeralTrailer.Height
            End With
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Move label header"

    ''' <summary>
    ''' Resizing before moving matters because MoverLabel computes the right-hand limit from the
    ''' label's current width.
    ''' </summary>
    Private Sub MoverLabelHeader(ByVal indexLabel As Integer,
                                 ByVal posDestinoX As Integer,
                                 ByVal posDestinoY As Integer)
        Try
            Dim lbl As SUSSPanel = Nothing
            lbl = lbldsCampoHeader(indexLabel)

            AutoRedimensionarLabelHeader(indexLabel)

            ' The header, detail and trailer wrappers all pass the same TabPosicaoCampo field
            ' table; only the label and repetition arrays differ per section.
            MoverLabel(lbl, picHeader, TabPosicaoCampo, lblRepeticoesHeader, posDestinoX, posDestinoY)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Move label detalhe"

    Private Sub MoverLabelDetalhe(ByVal indexLabel As Integer,
                                 ByVal posDestinoX As Integer,
                                 ByVal posDestinoY As Integer)
        Try
            Dim lbl As SUSSPanel = Nothing
            lbl = lbldsCampoDetalhe(indexLabel)

            AutoRedimensionarLabelDetalhe(indexLabel)

            MoverLabel(lbl, picDetalhe, TabPosicaoCampo, lblRepeticoesDetalhe, posDestinoX, posDestinoY)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Move label trailer"

    Private Sub MoverLabelTrailer(ByVal indexLabel As Integer,
                                 ByVal posDestinoX As Integer,
                                 ByVal posDestinoY As Integer)
        Try
            Dim lbl As SUSSPanel = Nothing
            lbl = lbldsCampoTrailer(indexLabel)

            AutoRedimensionarLabelTrailer(indexLabel)

            MoverLabel(lbl, picTrailer, TabPosicaoCampo, lblRepeticoesTrailer, posDestinoX, posDestinoY)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Move Label"
    ''' <summary>
    ''' Moves a field label to a pixel position that is clamped to the section's printable area and
    ''' snapped to the start of a grid cell, then updates the field's row, column and alignment and
    ''' lays out its repetition labels.
    ''' </summary>
    Private Sub MoverLabel(ByVal labelMover As SUSSPanel,
                           ByVal pictureBox As SUPictureBox,
                           ByVal arrayCampos() As glbFormatacaoArquivoGerador,
                           ByVal labelRepeticoesMover As VB6ControlArray(Of SUSSPanel),
                           ByVal posPixelDestinoX As Integer,
                           ByVal posPixelDestinoY As Integer)
        Try
            If labelMover Is Nothing Then Exit Sub

            ' The right limit keeps the label's right edge inside the paper, e.g. a 400-pixel box
            ' with a 20-pixel extra margin and a 100-pixel label allows X up to 280.
            Dim limiteDireito As Integer = pictureBox.Width - EspacoAdicionalImpressaoDireita - labelMover.Width
            Dim limiteEsquerdo As Integer = 0
            Dim limiteSuperior As Integer = 0
            Dim totalLinhasImpressao As Integer = 0
            Dim limiteInferior As Integer = 0

            ' The section is identified by a substring of the picture box's AccessibleName, and
            ' its line count comes from that section's record-count text box; text that CInt
            ' cannot convert raises an exception that the Catch handles.
            If pictureBox.AccessibleName.Contains("picTrailer") Then
                totalLinhasImpressao = CInt(txtNrRegistrosTrailer.Text)
            ElseIf pictureBox.AccessibleName.Contains("picDetalhe") Then
                totalLinhasImpressao = CInt(txtNrRegistrosDetalhe.Text)
            ElseIf pictureBox.AccessibleName.Contains("picHeader") Then
                totalLinhasImpressao = CInt(txtNrRegistrosHeader.Text)
            End If

            ' For 3 lines of 20 pixels the limit is 59, the last pixel of the third line rather
            ' than 60, where a fourth line would begin.
            limiteInferior = (totalLinhasImpressao * AlturaDaLinha) - 1

            'Verifica se a posição destino está fora do conjunto
            If posPixelDestinoX < limiteEsquerdo Then
                posPixelDestinoX = limiteEsquerdo
            End If

            If posPixelDestinoX > limiteDireito Then
                posPixelDestinoX = limiteDireito
            End If

            If posPixelDestinoY < limiteSuperior Then
                posPixelDestinoY = 0
            End If

            If posPixelDestinoY > limiteInferior Then
                posPixelDestinoY = limiteInferior
            End If

            ' Converting the pixel to a column or line and back snaps the label to the start of
            ' that cell, so a drop anywhere within a cell lands on the same spot.
            Dim xPixelNew As Integer = ObterPixelFromColuna(ObterColunaFromPixel(posPixelDestinoX))
            Dim yPixelNew As Integer = ObterPixelFromLinha(ObterLinhaFromPixel(posPixelDestinoY))
            labelMover.Move(xPixelNew,
                            yPixelNew)

            ' The label's Tag holds its field's index in arrayCampos; the stored line and column
            ' are derived from the same clamped pixels used to place the label.
            arrayCampos(CInt(labelMover.Tag)).nrLinha = ObterLinhaFromPixel(posPixelDestinoY)
            arrayCampos(CInt(labelMover.Tag)).nrColuna = ObterColunaFromPixel(posPixelDestinoX)

            'Ajusta o alinhamento
            Select Case arrayCampos(CInt(labelMover.Tag)).inAlinhamento
                ' Explicit codes map D to right (1), C to centre (2) and E to left (0); with no
                ' code, numeric fields of type "N" are right-aligned and all others left-aligned.
                Case "D"
                    labelMover.Alignment = 1
                Case "C"
                    labelMover.Alignment = 2
                Case "E"
                    labelMover.Alignment = 0
                Case Else
                    If arrayCampos(CInt(labelMover.Tag)).tpCampo = "N" Then
                        labelMover.Alignment = 1
                    Else
                        labelMover.Alignment = 0
                    End If
            End Select

            'Move repetições
            If arrayCampos(CInt(labelMover.Tag)).nrRepeticoes <> 0 Then
                ' The recordset is rewound and then advanced once per loop pass, so only its first
                ' nrRepeticoes - 1 records are examined, and only those whose IndicePai equals
                ' this label's Tag are moved.
                ListaCamposRepeticao.MoveFirst() 'Posiciona no primeiro registro para iterar

                Dim lLeftCampoRepet As Single = 0

                ' Computed once, so every repetition gets the same Left, just right of the parent
                ' label's right edge.
                lLeftCampoRepet = labelMover.Left + labelMover.Width
                For j As Integer = 1 To arrayCampos(CInt(labelMover.Tag)).nrRepeticoes - 1
                    ' The form-level counter advances once per pass, whether or not the current
                    ' record belongs to this label.
                    locIndexOBJ += 1

                    If ListaCamposRepeticao.Fields("IndicePai").AsInteger = CInt(labelMover.Tag) Then
                        ' The offset is j line heights below the parent, e.g. the second
                        ' repetition (j = 2) sits two lines down; size and caption are copied from
                        ' the parent label.
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Top = labelMover.Top + (AlturaDaLinha * If(j = 1, 1, j))
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Left = lLeftCampoRepet
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Height = labelMover.Height
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Width = labelMover.Width
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Caption = labelMover.Caption
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Visible = True
                        labelRepeticoesMover.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Tag = modESCALA.i
                    End If

                    ListaCamposRepeticao.MoveNext()
                Next

            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "ExcluirLabel"

    ''' <summary>
    ''' Deletion is delegated to modRotinasForms.ExcluirLabel with the header's label array, the
    ''' shared field table and the header repetition labels.
    ''' </summary>
    Private Sub ExcluirLabelHeader(ByVal indice As Integer)
        Try
            modRotinasForms.ExcluirLabel(indice,
                                         lbldsCampoHeader,
                                         tabPosicaoCampo,
                                         lblRepeticoesHeader)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same delegation as the header, with the detail section's label arrays.
    ''' </summary>
    Private Sub ExcluirLabelDetalhe(ByVal indice As Integer)
        Try

            modRotinasForms.ExcluirLabel(indice,
                                         lbldsCampoDetalhe,
                                         tabPosicaoCampo,
                                         lblRepeticoesDetalhe)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same delegation as the header, with the trailer section's label arrays.
    ''' </summary>
    Private Sub ExcluirLabelTrailer(ByVal indice As Integer)
        Try
            modRotinasForms.ExcluirLabel(indice,
                                         lbldsCampoTrailer,
                                         tabPosicaoCampo,
                                         lblRepeticoesTrailer)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "AutoRedimensionarLabel"

    ''' <summary>
    ''' The label width is the field size in columns times the column width, e.g. a 10-character
    ''' field is 10 column widths wide, and its height is one line; the same index selects both the
    ''' label and its field table entry.
    ''' </summary>
    Private Sub AutoRedimensionarLabelHeader(ByVal index As Integer)
        Try

            Dim lbl As SUSSPanel = Nothing
            lbl = lbldsCampoHeader(index)
            Dim numColunas As Short = tabPosicaoCampo(index).nrTamanhoCampo
            Dim larguraLabel As Integer = LarguraDaColuna * numColunas

            RedimensionarLabel(lbl, lblRepeticoesHeader, tabPosicaoCampo, larguraLabel, AlturaDaLinha)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same sizing rule as the header, using the detail labels and repetitions.
    ''' </summary>
    Private Sub AutoRedimensionarLabelDetalhe(ByVal index As Integer)
        Try

            Dim lbl As SUSSPanel = Nothing
            lbl = lbldsCampoDetalhe(index)
            Dim numColunas As Short = tabPosicaoCampo(index).nrTamanhoCampo
            Dim larguraLabel As Integer = LarguraDaColuna * numColunas

            RedimensionarLabel(lbl, lblRepeticoesDetalhe, tabPosicaoCampo, larguraLabel, AlturaDaLinha)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same sizing rule as the header, using the trailer labels and repetitions.
    ''' </summary>
    Private Sub AutoRedimensionarLabelTrailer(ByVal index As Integer)
        Try

            Dim lbl As SUSSPanel = Nothing
            lbl = lbldsCampoTrailer(index)
            Dim numColunas As Short = tabPosicaoCampo(index).nrTamanhoCampo
            Dim larguraLabel As Integer = LarguraDaColuna * numColunas

            RedimensionarLabel(lbl, lblRepeticoesTrailer, tabPosicaoCampo, larguraLabel, AlturaDaLinha)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "RedimensionarLabel"

    ''' <summary>
    ''' Applies a fixed pixel size to a field label and to its repetition labels; AutoSize is
    ''' switched off first so that the new width and height are not replaced by a size based on the
    ''' text.
    ''' </summary>
    Private Sub RedimensionarLabel(ByVal labelRedimensionar As SUSSPanel,
                                   ByVal labelRepeticoesRedimensionar As VB6ControlArray(Of SUSSPanel),
                                   ByVal arrayCampos() As glbFormatacaoArquivoGerador,
                                   ByVal pLarguraPixels As Integer,
                                   ByVal pAlturaPixels As Integer)
        Try

            labelRedimensionar.Visible = True
            labelRedimensionar.AutoSize = False
            labelRedimensionar.Width = pLarguraPixels
            labelRedimensionar.Height = pAlturaPixels

            ' A Tag of -999 marks a label with no field table entry, so no repetitions are looked
            ' up for it.
            If CInt(labelRedimensionar.Tag) <> -999 Then
                'verifica se o campo possuit repetições para redimencionar elas tb
                If arrayCampos(CInt(labelRedimensionar.Tag)).nrRepeticoes <> 0 Then
                    ' Same recordset walk as in MoverLabel: rewind, then examine the first
                    ' nrRepeticoes - 1 records, resizing only those whose IndicePai matches the
                    ' parent Tag.
                    ListaCamposRepeticao.MoveFirst() 'Posiciona no primeiro registro para iterar
                    For i As Integer = 1 To arrayCampos(CInt(labelRedimensionar.Tag)).nrRepeticoes - 1
                        If ListaCamposRepeticao.Fields("IndicePai").AsInteger = CInt(labelRedimensionar.Tag) Then
                            labelRepeticoesRedimensionar.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Height = pAlturaPixels
                            labelRepeticoesRedimensionar.Item(ListaCamposRepeticao.Fields("Indice").AsInteger).Width = pLarguraPixels
                        End If
                        ListaCamposRepeticao.MoveNext()
                    Next
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "PictureBox KeyUp"

    ''' <summary>
    ''' Handles keys for the selected header field, whose index is locIndexAnterior.
    ''' </summary>
    Private Sub picHeader_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picHeader.KeyUp
        Try
            ' Delete removes the field only when the field-name label is visible and the user
            ' confirms; after a deletion the handler exits so no move is attempted on the removed
            ' label.
            If keyCode = 46 Then 'if delete
                If Me.lblnmCampoHeader.Visible Then
                    If supFMsgBox(String.Format("Confirma exclusão do campo '{0}' ?", Trim(Me.lblnmCampoHeader.Caption)), vbQuestion + vbYesNo, 0) = vbYes Then
                        'Excluir campo
                        ExcluirLabelHeader(locIndexAnterior)
                        Exit Sub
                    End If
                End If
            End If

            ' The base step is one column horizontally and one line vertically.
            Dim x As Integer = LarguraDaColuna
            Dim y As Integer = AlturaDaLinha

            Dim xAdicional As Integer = 0
            Dim yAdicional As Integer = 0

            ' With Ctrl held, both steps grow by two line heights, e.g. Ctrl+Right moves
            ' LarguraDaColuna + 2 * AlturaDaLinha pixels before MoverLabel clamps and snaps the
            ' result.
            If Control.ModifierKeys.HasFlag(Keys.Control) Then
                xAdicional = AlturaDaLinha * 2
                yAdicional = AlturaDaLinha * 2
            End If

            ' If no label matches the current index, nothing is moved.
            Dim lbldsCampoAtual As SUSSPanel = ObterLabelHeaderPorIndice(locIndexAnterior)
            x = x + xAdicional
            y = y + yAdicional

            If lbldsCampoAtual IsNot Nothing Then
                With lbldsCampoAtual
                    Dim xm = .Left
                    Dim ym = .Top

                    ' Each arrow key computes a target from the label's current Left and Top and
                    ' passes it to MoverLabelHeader, which clamps it to the paper, snaps it to the
                    ' grid and updates the field table.
                    If keyCode = Keys.Left Then
                        Me.MoverLabelHeader(locIndexAnterior, xm + (-x), ym)
                    End If

                    If keyCode = Keys.Right Then
                        Me.MoverLabelHeader(locIndexAnterior, xm + x, ym)
                    End If

                    If keyCode = Keys.Up Then
                        Me.MoverLabelHeader(locIndexAnterior, xm, ym + (-y))
                    End If

                    If keyCode = Keys.Down Then
                        Me.MoverLabelHeader(locIndexAnterior, xm, ym + y)
                    End If
                End With
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same behaviour as the header handler, applied to the detail section's labels and name label.
    ''' </summary>
    Private Sub picDetalhe_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picDetalhe.KeyUp
        Try
            If keyCode = 46 Then 'if delete
                If Me.lblnmCampoDetalhe.Visible Then
                    If supFMsgBox(String.Format("Confirma exclusão do campo '{0}' ?", Trim(Me.lblnmCampoDetalhe.Caption)), vbQuestion + vbYesNo, 0) = vbYes Then
                        'Excluir campo
                        ExcluirLabelDetalhe(locIndexAnterior)
                        Exit Sub
                    End If
                End If
            End If

            Dim x As Integer = LarguraDaColuna
            Dim y As Integer = AlturaDaLinha

            Dim xAdicional As Integer = 0
            Dim yAdicional As Integer = 0

            ' As in the header handler, Ctrl adds two line heights to both the horizontal and the
            ' vertical step.
            If Control.ModifierKeys.HasFlag(Keys.Control) Then
                xAdicional = AlturaDaLinha * 2
                yAdicional = AlturaDaLinha * 2
            End If

            Dim lbldsCampoAtual As SUSSPanel = ObterLabelDetalhePorIndice(locIndexAnterior)
            x = x + xAdicional
            y = y + yAdicional

            If lbldsCampoAtual IsNot Nothing Then
                With lbldsCampoAtual
                    Dim xm = .Left
                    Dim ym = .Top

                    ' Arrow moves go through MoverLabelDetalhe, so the label is resized and then
                    ' clamped to the detail record count.
                    If keyCode = Keys.Left Then
                        Me.MoverLabelDetalhe(locIndexAnterior, xm + (-x), ym)
                    End If

                    If keyCode = Keys.Right Then
                        Me.MoverLabelDetalhe(locIndexAnterior, xm + x, ym)
                    End If

                    If keyCode = Keys.Up Then
                        Me.MoverLabelDetalhe(locIndexAnterior, xm, ym + (-y))
                    End If

                    If keyCode = Keys.Down Then
                        Me.MoverLabelDetalhe(locIndexAnterior, xm, ym + y)
                    End If
                End With
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region


End Class
