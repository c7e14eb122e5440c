' Two drawing routines for a layout-editing form. subEscalaVertical paints a numbered vertical
' ruler into a picture box and sizes and places the box's border container to match.
' subMontaLayOut takes the last entry of TabPosicaoCampo, looks it up in the TabBoletim catalog,
' and fills in its missing data. It then creates, captions, sizes and places a label for it in the
' header, detail or trailer label array, chosen by the record type passed in. Both routines work
' only on controls and module-level arrays; neither returns a value.
Imports VBLibrary

Partial Public Class frmFormatacaoArquivoContabil

    Inherits frmBase


    ''' <summary>
    ''' Draws pnrLinha graduations, one every 225 units, into pPicEscalaV and fits pPicBordaEscalaV
    ''' to the caller's position and height. The two picture arguments are late-bound Object, so any
    ''' control exposing these drawing members will work.
    ''' </summary>
    Private Sub subEscalaVertical(pLeftBorda As Short, pTopBorda As Short, pHeightBorda As Short, pPicBordaEscalaV As Object, pPicEscalaV As Object, pnrLinha As Short)
        Dim nrCntLin As Short
        Dim nrLinTop As Double = 0
        Dim nrColLeft As Double
        Dim nrFontSize As Double
        Dim nmFontName As String
        ' Despite the name, this is the fixed spacing between graduations, not a count. The
        ' picture height is 225 × pnrLinha + 1.5; for example, 40 lines gives 9001.5.
        Dim nrLinhas As Short = 225
        ' The caller's font is saved here so it can be put back after each label is printed in
        ' Arial 7.
        nrFontSize = pPicEscalaV.FontSize
        nmFontName = pPicEscalaV.FontName
        pPicEscalaV.TextHeight("A")
        pPicEscalaV.CurrentY = 0
        pPicEscalaV.CurrentX = 0
        pPicEscalaV.Top = 0
        pPicEscalaV.Left = 0
        pPicEscalaV.Height = nrLinhas * pnrLinha + 1.5
        ' The ruler is exactly one text height of "A" wide in the current font, and the border
        ' container gets that same width.
        pPicEscalaV.Width = pPicEscalaV.TextHeight("A")
        pPicBordaEscalaV.Height = pHeightBorda
        pPicBordaEscalaV.Width = pPicEscalaV.Width
        pPicBordaEscalaV.Top = pTopBorda
        pPicBordaEscalaV.Left = pLeftBorda
        nrColLeft = pPicEscalaV.CurrentX + (pPicEscalaV.TextWidth("A") / 2)
        ' Fills the whole picture with its own back colour, wiping any earlier ruler before
        ' redrawing.
        pPicEscalaV.Line(VBRUN.GraphicsOptions.BF, 0, 0, pPicEscalaV.Width, pPicEscalaV.Height, pPicEscalaV.BackColor)
        ' A zero-height filled box from x=15 to the right edge draws the top rule in colour 0.
        pPicEscalaV.Line(VBRUN.GraphicsOptions.BF, 15, 0, pPicEscalaV.Width, 0, 0)
        nrLinTop = nrLinhas
        ' For counter k the tick sits at y = k × 225, because nrLinTop starts at one step and
        ' grows by one step per pass in both branches.
        For nrCntLin = 1 To pnrLinha
            pPicEscalaV.CurrentY = nrLinTop
            pPicEscalaV.CurrentX = nrColLeft
            ' Every fifth graduation gets a long tick from x=15. Those that are not multiples of
            ' 10 (5, 15, 25…) also blank a half-character-wide strip at the left edge, one text
            ' height tall and centred on the tick.
            If nrCntLin Mod 5 = 0 Then
                pPicEscalaV.Line(VBRUN.GraphicsOptions.None, 15, nrLinTop, pPicEscalaV.Width, nrLinTop)
                If nrCntLin Mod 10 <> 0 Then
                    pPicEscalaV.Line(VBRUN.GraphicsOptions.BF, 0, nrLinTop + (pPicEscalaV.TextHeight("A") / 2), pPicEscalaV.TextWidth("A") / 2, nrLinTop - (pPicEscalaV.TextHeight("A") / 2), pPicEscalaV.BackColor)
                    pPicEscalaV.CurrentY = nrLinTop
                End If
                nrLinTop += nrLinhas
                pPicEscalaV.CurrentY = nrLinTop
            Else
                If nrCntLin Mod 10 = 0 Then
                    pPicEscalaV.Line(VBRUN.GraphicsOptions.None, 15, nrLinTop, pPicEscalaV.Width, nrLinTop)
                Else
                    ' All other graduations get a short tick 30 units long against the right edge.
                    pPicEscalaV.Line(VBRUN.GraphicsOptions.None, pPicEscalaV.Width - 30, nrLinTop, pPicEscalaV.Width, nrLinTop)
                End If
                pPicEscalaV.CurrentY = nrLinTop + nrLinhas
            End If
            nrLinTop = pPicEscalaV.CurrentY
            pPicEscalaV.FontName = "Arial"
            pPicEscalaV.FontSize = 7
            pPicEscalaV.CurrentX = 5
            ' The number is placed above its own tick: Y = nrLinTop − 225 − 225/1.55, or about k ×
            ' 225 − 145. For k=1 that is about 80.
            pPicEscalaV.CurrentY = nrLinTop - nrLinhas - (nrLinhas / 1.55)
            ' The "@@" format pads to two characters from the right, so single digits line up with
            ' two-digit numbers.
            pPicEscalaV.PrintLine(VB6Methods.Format6(nrCntLin, "@@", 0, 0))
            pPicEscalaV.FontName = nmFontName
            pPicEscalaV.FontSize = nrFontSize
            ' PrintLine moves CurrentY below the printed text, so it is reset to the next tick
            ' position before the next pass.
            pPicEscalaV.CurrentY = nrLinTop
            nrLinTop = pPicEscalaV.CurrentY
        Next
    End Sub


    ''' <summary>
    ''' Lays out one field of the given record type (1, 2 or 3) using catalog data from TabBoletim.
    ''' Only the last TabPosicaoCampo entry is processed, so the field must already be appended when
    ''' this is called.
    ''' </summary>
    Private Sub subMontaLayOut(ByVal PTipoRegistro As Short)
        Dim LnrCntRegistros As Short
        Dim LnrCntBoletim As Short
        LnrCntRegistros = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
        For LnrCntBoletim = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
            ' Only the first catalog entry whose nrCampoBoletim matches the field's cdCampo is
            ' used. If nothing matches, the entry is left unchanged and no label is created.
            If TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(LnrCntBoletim).nrCampoBoletim Then
                LnrCntRegistros = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
                ' A description that is empty or a single space is replaced by the catalog's
                ' screen label; a non-blank one is kept.
                If TabPosicaoCampo(LnrCntRegistros).dsCampo = " " Or TabPosicaoCampo(LnrCntRegistros).dsCampo = "" Then TabPosicaoCampo(LnrCntRegistros).dsCampo = TabBoletim(LnrCntBoletim).dsLabelTela
                TabPosicaoCampo(LnrCntRegistros).nmTabela = TabBoletim(LnrCntBoletim).nmTabela
                TabPosicaoCampo(LnrCntRegistros).cdTipoRegistro = PTipoRegistro
                ' A new control-array element is loaded at the same index as the table entry. Its
                ' Tag is set to that index further down, linking the label back to its entry. Any
                ' type other than 1, 2 or 3 updates the entry but loads no label.
                If PTipoRegistro = 1 Then
                    lbldsCampoHeader.Load(LnrCntRegistros)
                End If
                If PTipoRegistro = 2 Then
                    lbldsCampoDetalhe.Load(LnrCntRegistros)
                End If
                If PTipoRegistro = 3 Then
                    lbldsCampoTrailer.Load(LnrCntRegistros)
                End If
                Select Case TabBoletim(LnrCntBoletim).tpCampo
                    Case "N"
                        ' A numeric field with no mask gets "#0", plus a decimal part when it has
                        ' decimals; for example, 2 decimals gives "#0.00". The caption is then
                        ' built by funFormataCampo.
                        If IsNull(TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo) Or Trim(TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo) = "" Then
                            TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo = "#0"
                            If TabPosicaoCampo(LnrCntRegistros).nrDecimaisCampo > 0 Then
                                TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo &= "." & VB6Methods.String6(TabPosicaoCampo(LnrCntRegistros).nrDecimaisCampo, "0")
                            End If
                        End If
                        If PTipoRegistro = 1 Then
                            lbldsCampoHeader(LnrCntRegistros).Caption = funFormataCampo(TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo, TabPosicaoCampo(LnrCntRegistros).nrDecimaisCampo, TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo)
                        End If
                        If PTipoRegistro = 2 Then
                            lbldsCampoDetalhe(LnrCntRegistros).Caption = funFormataCampo(TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo, TabPosicaoCampo(LnrCntRegistros).nrDecimaisCampo, TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo)
                        End If
                        If PTipoRegistro = 3 Then
                            lbldsCampoTrailer(LnrCntRegistros).Caption = funFormataCampo(TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo, TabPosicaoCampo(LnrCntRegistros).nrDecimaisCampo, TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo)
                        End If
                    ' Date fields show their mask as the caption.
                    Case "D"
                        If PTipoRegistro = 1 Then
                            lbldsCampoHeader(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo
                        End If
                        If PTipoRegistro = 2 Then
                            lbldsCampoDetalhe(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo
                        End If
                        If PTipoRegistro = 3 Then
                            lbldsCampoTrailer(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo
                        End If
                    ' Fields of type "H" are handled the same way as dates, showing their mask.
                    Case "H"
                        If PTipoRegistro = 1 Then
                            lbldsCampoHeader(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo
                        End If
                        If PTipoRegistro = 2 Then
                            lbldsCampoDetalhe(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo
                        End If
                        If PTipoRegistro = 3 Then
                            lbldsCampoTrailer(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsMascaraCampo
                        End If
                    Case Else
                        ' Codes 9999 and 9008 show their description text. Every other field shows
                        ' one "X" per character of its size; for example, size 8 gives "XXXXXXXX".
                        If TabPosicaoCampo(LnrCntRegistros).cdCampo = 9999 Or TabPosicaoCampo(LnrCntRegistros).cdCampo = 9008 Then
                            If PTipoRegistro = 1 Then
                                lbldsCampoHeader(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsCampo
                            End If
                            If PTipoRegistro = 2 Then
                                lbldsCampoDetalhe(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsCampo
                            End If
                            If PTipoRegistro = 3 Then
                                lbldsCampoTrailer(LnrCntRegistros).Caption = TabPosicaoCampo(LnrCntRegistros).dsCampo
                            End If
                        Else
                            If PTipoRegistro = 1 Then
                                lbldsCampoHeader(LnrCntRegistros).Caption = VB6Methods.String6(TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo, "X")
                            End If
                            If PTipoRegistro = 2 Then
                                lbldsCampoDetalhe(LnrCntRegistros).Caption = VB6Methods.String6(TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo, "X")
                            End If
                            If PTipoRegistro = 3 Then
                                lbldsCampoTrailer(LnrCntRegistros).Caption = VB6Methods.String6(TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo, "X")
                            End If
                        End If
                End Select
                ' The label is made 120 units wide per character (size 8 gives 960) and moved to
                ' the entry's nrColuna and nrLinha. Single.MinValue is passed for the two
                ' remaining Move arguments.
                If PTipoRegistro = 1 Then
                    lbldsCampoHeader(LnrCntRegistros).Width = TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo * 120
                    lbldsCampoHeader(LnrCntRegistros).Visible = True
                    lbldsCampoHeader(LnrCntRegistros).Tag = LnrCntRegistros
                    lbldsCampoHeader(LnrCntRegistros).Move(TabPosicaoCampo(LnrCntRegistros).nrColuna, TabPosicaoCampo(LnrCntRegistros).nrLinha, Single.MinValue, Single.MinValue)
                End If
                If PTipoRegistro = 2 Then
                    lbldsCampoDetalhe(LnrCntRegistros).Width = TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo * 120
                    lbldsCampoDetalhe(LnrCntRegistros).Visible = True
                    lbldsCampoDetalhe(LnrCntRegistros).Tag = LnrCntRegistros
                    lbldsCampoDetalhe(LnrCntRegistros).Move(TabPosicaoCampo(LnrCntRegistros).nrColuna, TabPosicaoCampo(LnrCntRegistros).nrLinha, Single.MinValue, Single.MinValue)
                End If
                If PTipoRegistro = 3 Then
                    lbldsCampoTrailer(LnrCntRegistros).Width = TabPosicaoCampo(LnrCntRegistros).nrTamanhoCampo * 120
                    lbldsCampoTrailer(LnrCntRegistros).Visible = True
                    lbldsCampoTrailer(LnrCntRegistros).Tag = LnrCntRegistros
                    lbldsCampoTrailer(LnrCntRegistros).Move(TabPosicaoCampo(LnrCntRegistros).nrColuna, TabPosicaoCampo(LnrCntRegistros).nrLinha, Single.MinValue, Single.MinValue)
                End If
                Exit For
            End If
        Next
    End Sub


End Class
