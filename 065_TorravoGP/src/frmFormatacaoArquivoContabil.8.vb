' Turns three picture boxes into layout canvases for the header, detail and trailer records of an
' output file. Dropping a field from the barraCampos grid onto a canvas loads a new preview label
' and appends a matching entry to the shared TabPosicaoCampo array; dropping a label that is
' already on a canvas moves it and updates its entry. Every stored position is snapped to a
' 120-by-225 grid, and cdTipoRegistro is set to 1, 2 or 3 for header, detail or trailer. Each
' label's Tag holds its TabPosicaoCampo index, which is how later moves find the right entry.
' Mouse-move and click handlers hide the field-name labels, and a late-bound helper copies display
' settings onto a picture box.
Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase


    ''' <summary>
    ''' Handles drops on the detail canvas, tagging entries with cdTipoRegistro 2; it is the only
    ''' drop handler here that also feeds glbCampoAcumulador.
    ''' </summary>
    Private Sub picDetalhe_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.DragDrop
        Dim Indice As Short


        ' With Resume Next, a failing statement is skipped and the handler continues with the next
        ' line. A non-numeric mskCdFormatacao in CShort therefore leaves cdFormatacao unset
        ' without stopping the drop.
        On Error Resume Next

        Indice = UBound(TabPosicaoCampo)

        ' An empty Source.Text is taken as a new field dragged from the grid. A label already on
        ' the canvas carries a non-empty preview caption, so it takes the move branch.
        If Trim(Source.Text) = "" Then

            ';ARRASTANDO CAMPO DO BOLETIM

            If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                ' Nothing is added when the grid's current row is 0, so TabBoletim(0) is never
                ' copied.
                Exit Sub
            End If

            ' Indice is computed before the ReDim, so it equals the new upper bound. Both
            ' TabBoletim-derived writes via UBound and via Indice therefore reach the same new
            ' entry.
            Indice = UBound(TabPosicaoCampo) + 1

            ' The new label-array element gets the same index as its TabPosicaoCampo entry.
            ' Because all three canvases share one array, each label array's indices are sparse.
            Call lbldsCampoDetalhe.Load(Indice)

            ReDim Preserve TabPosicaoCampo(UBound(TabPosicaoCampo) + 1)

            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdTipoRegistro = 2

            ' Date and time fields get fixed masks here. The numeric case below builds its own
            ' mask, and text fields keep whatever mask the new entry already has.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(Indice).dsMascaraCampo = "DDMMAAAA"
            End If
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                TabPosicaoCampo(Indice).dsMascaraCampo = "HHMM"
            End If

            TabPosicaoCampo(Indice).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(Indice).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    ' The mask is one "0" per digit, plus "." and one "0" per decimal. For
                    ' example, size 10 with 2 decimals gives "0000000000.00", and 0 decimals gives
                    ' "0000000000".
                    TabPosicaoCampo(Indice).dsMascaraCampo = VBLibrary.VB6Methods.String6(TabPosicaoCampo(Indice).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(Indice).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(Indice).dsMascaraCampo = TabPosicaoCampo(Indice).dsMascaraCampo & "." & _
                                                                 VBLibrary.VB6Methods.String6(TabPosicaoCampo(Indice).nrDecimaisCampo, "0")
                    End If

                    ' funFormataCampo turns the size, decimals and mask into the preview text
                    ' shown on the label.
                    lbldsCampoDetalhe(Indice).Caption = funFormataCampo(TabPosicaoCampo(Indice).nrTamanhoCampo, _
                                                                        TabPosicaoCampo(Indice).nrDecimaisCampo, _
                                                                        TabPosicaoCampo(Indice).dsMascaraCampo)

                Case "D"
                    lbldsCampoDetalhe(Indice).Caption = TabPosicaoCampo(Indice).dsMascaraCampo
                Case "H"
                    lbldsCampoDetalhe(Indice).Caption = TabPosicaoCampo(Indice).dsMascaraCampo
                Case Else
                    ' On this canvas only code 9999 previews as asterisks. Any other non-numeric,
                    ' non-date, non-time field previews as X characters, with one character per
                    ' unit of vlTamanhoCampo.
                    If TabPosicaoCampo(Indice).cdCampo = 9999 Then
                        lbldsCampoDetalhe(Indice).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoDetalhe(Indice).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select

            TabPosicaoCampo(Indice).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo

            lbldsCampoDetalhe(Indice).Visible = True
            ' The Tag links the label back to TabPosicaoCampo. The move branch relies on it
            ' through Source.Tag.
            lbldsCampoDetalhe(Indice).Tag = Indice

            ' Keeps the label inside the canvas. For example, with a width of 3000, a label 600
            ' wide and x = 2700, the sum 3300 exceeds 3000, so x becomes 3000 - 600 - 2 = 2398.
            x = IIf(x + lbldsCampoDetalhe(Indice).Width > picDetalhe.Width, picDetalhe.Width - lbldsCampoDetalhe(Indice).Width - 2, x)
            ' Snaps x to a 120-unit column, shifted left by 15. For example, 2398 \ 120 = 19 gives
            ' 2280 - 15 = 2265, while x = 100 gives -15, which the check below raises to 0.
            x = (x \ 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            ' Snaps Y down to a 225-unit row. For example, 500 \ 225 = 2 gives 450.
            Y = (Y \ 225) * 225
            lbldsCampoDetalhe(Indice).Move(x, Y)

            ' The snapped values, not the raw drop point, are stored, so the saved layout matches
            ' where the label is drawn.
            TabPosicaoCampo(Indice).nrLinha = Y
            TabPosicaoCampo(Indice).nrColuna = x
            TabPosicaoCampo(Indice).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(Indice).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(Indice).cdTipoRegistro = 2
            ' Numeric fields with codes below 9000 are written into the current last slot of
            ' glbCampoAcumulador. The array is then grown, so a blank slot is always left at the
            ' end for the next one.
            If TabPosicaoCampo(Indice).cdCampo < 9000 And TabPosicaoCampo(Indice).tpCampo = "N" Then
                glbCampoAcumulador(UBound(glbCampoAcumulador)).nrCampoAcumulador = TabPosicaoCampo(Indice).cdCampo
                glbCampoAcumulador(UBound(glbCampoAcumulador)).dsCampoAcumulador = TabPosicaoCampo(Indice).dsCampo
                ReDim Preserve glbCampoAcumulador(UBound(glbCampoAcumulador) + 1)
            End If
        Else
            ';MOVIMENTANDO CAMPO DO BOLETIM

            x = x - locXAnterior
            x = IIf(x < 0, 0, x)
            ' Source.Tag carries the index written when the label was created, so the same index
            ' addresses both the label array and TabPosicaoCampo.
            x = IIf(x + lbldsCampoDetalhe(Source.Tag).Width > picDetalhe.Width,
                    picDetalhe.Width - lbldsCampoDetalhe(Source.Tag).Width - 2, x)
            ' Moves use the same clamp-then-snap rules as new drops, except that locXAnterior is
            ' first subtracted from x and a negative result is raised to 0.
            x = (x \ 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = (Y \ 225) * 225
            lbldsCampoDetalhe(Source.Tag).Move(x, Y)
            TabPosicaoCampo(Source.Tag).nrLinha = Y
            TabPosicaoCampo(Source.Tag).nrColuna = x
            TabPosicaoCampo(Source.Tag).cdTipoRegistro = 2
        End If

    End Sub

    ''' <summary>
    ''' Hides the detail field-name label whenever the pointer moves over the detail canvas.
    ''' </summary>
    Private Sub picDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.MouseMove

        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A click on the header canvas hides its field-name label.
    ''' </summary>
    Private Sub picHeader_Click() Handles picHeader.Click

        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the detail drop but uses header labels and cdTipoRegistro 1. It also shows code
    ''' 9008 as asterisks and does not add anything to glbCampoAcumulador.
    ''' </summary>
    Private Sub picHeader_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picHeader.DragDrop
        Dim Indice As Short


        On Error Resume Next
        Indice = UBound(TabPosicaoCampo)
        If Trim(Source.Text) = "" Then
            ';ARRASTANDO CAMPO DO BOLETIM
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                Exit Sub
            End If
            Indice = UBound(TabPosicaoCampo) + 1
            Call lbldsCampoHeader.Load(Indice)
            ReDim Preserve TabPosicaoCampo(UBound(TabPosicaoCampo) + 1)
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdTipoRegistro = 1

            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(Indice).dsMascaraCampo = "DDMMAAAA"
            End If
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                TabPosicaoCampo(Indice).dsMascaraCampo = "HHMM"
            End If

            TabPosicaoCampo(Indice).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(Indice).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo

                Case "N"
                    TabPosicaoCampo(Indice).dsMascaraCampo = VBLibrary.VB6Methods.String6(TabPosicaoCampo(Indice).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(Indice).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(Indice).dsMascaraCampo = TabPosicaoCampo(Indice).dsMascaraCampo & "." &
                                                                 VBLibrary.VB6Methods.String6(TabPosicaoCampo(Indice).nrDecimaisCampo, "0")
                    End If


                    lbldsCampoHeader(Indice).Caption = funFormataCampo(TabPosicaoCampo(Indice).nrTamanhoCampo,
                                                                       TabPosicaoCampo(Indice).nrDecimaisCampo,
                                                                       TabPosicaoCampo(Indice).dsMascaraCampo)

                Case "D"
                    ' The caption is written as a literal here, which matches the mask set a few
                    ' lines above.
                    lbldsCampoHeader(Indice).Caption = "DDMMAAAA"
                Case "H"
                    lbldsCampoHeader(Indice).Caption = "HHMM"
                Case Else


                    ' Codes 9999 and 9008 both preview as asterisks on the header canvas.
                    If TabPosicaoCampo(Indice).cdCampo = 9999 Or TabPosicaoCampo(Indice).cdCampo = 9008 Then
                        lbldsCampoHeader(Indice).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoHeader(Indice).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select

            TabPosicaoCampo(Indice).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            lbldsCampoHeader(Indice).Visible = True
            lbldsCampoHeader(Indice).Tag = Indice


            x = IIf(x + lbldsCampoHeader(Indice).Width > picHeader.Width, picHeader.Width - lbldsCampoHeader(Indice).Width - 2, x)
            x = (x \ 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = (Y \ 225) * 225
            lbldsCampoHeader(Indice).Move(x, Y)

            TabPosicaoCampo(Indice).nrLinha = Y
            TabPosicaoCampo(Indice).nrColuna = x
            TabPosicaoCampo(Indice).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(Indice).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(Indice).cdTipoRegistro = 1

        Else
            ';MOVIMENTANDO CAMPO DO BOLETIM

            x = x - locXAnterior
            x = IIf(x < 0, 0, x)
            ' The width clamp runs after the left clamp, so a label wider than the canvas can
            ' still receive a negative x. The snap check below then resets it to 0.
            x = IIf(x + lbldsCampoHeader(Source.Tag).Width > picHeader.Width, picHeader.Width - lbldsCampoHeader(Source.Tag).Width - 2, x)
            x = (x \ 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = (Y \ 225) * 225
            lbldsCampoHeader(Source.Tag).Move(x, Y)
            TabPosicaoCampo(Source.Tag).nrLinha = Y
            TabPosicaoCampo(Source.Tag).nrColuna = x
            TabPosicaoCampo(Source.Tag).cdTipoRegistro = 1
        End If
    End Sub

    ''' <summary>
    ''' Hides the header field-name label as the pointer moves over the header canvas.
    ''' </summary>
    Private Sub picHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picHeader.MouseMove
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the first line, locJanelaAtiva is always True. The second line therefore always leaves
    ''' locJanelaVisivel True as well.
    ''' </summary>
    Private Sub picTabs_Enter() Handles picTabs.Enter


        Try
            If Not locJanelaAtiva Then locJanelaAtiva = True
            If locJanelaAtiva Then If Not locJanelaVisivel Then locJanelaVisivel = True
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the trailer canvas hides its field-name label.
    ''' </summary>
    Private Sub picTrailer_Click() Handles picTrailer.Click

        Try
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the header drop for the trailer canvas: it uses trailer labels, cdTipoRegistro 3,
    ''' asterisks for codes 9999 and 9008, and no accumulator update.
    ''' </summary>
    Private Sub picTrailer_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picTrailer.DragDrop
        Dim Indice As Short


        On Error Resume Next
        Indice = UBound(TabPosicaoCampo)
        If Trim(Source.Text) = "" Then
            ';ARRASTANDO CAMPO DO BOLETIM
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                Exit Sub
            End If
            Indice = UBound(TabPosicaoCampo) + 1
            Call lbldsCampoTrailer.Load(Indice)

            ReDim Preserve TabPosicaoCampo(UBound(TabPosicaoCampo) + 1)
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(UBound(TabPosicaoCampo)).cdTipoRegistro = 3

            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                TabPosicaoCampo(Indice).dsMascaraCampo = "DDMMAAAA"
            End If
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then
                TabPosicaoCampo(Indice).dsMascaraCampo = "HHMM"
            End If

            TabPosicaoCampo(Indice).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(Indice).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo

            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo

                Case "N"
                    TabPosicaoCampo(Indice).dsMascaraCampo = VBLibrary.VB6Methods.String6(TabPosicaoCampo(Indice).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(Indice).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(Indice).dsMascaraCampo = TabPosicaoCampo(Indice).dsMascaraCampo & "." &
                                                                 VBLibrary.VB6Methods.String6(TabPosicaoCampo(Indice).nrDecimaisCampo, "0")
                    End If


                    lbldsCampoTrailer(Indice).Caption = funFormataCampo(TabPosicaoCampo(Indice).nrTamanhoCampo,
                                                                        TabPosicaoCampo(Indice).nrDecimaisCampo,
                                                                        TabPosicaoCampo(Indice).dsMascaraCampo)

                Case "D"
                    lbldsCampoTrailer(Indice).Caption = TabPosicaoCampo(Indice).dsMascaraCampo
                Case "H"
                    lbldsCampoTrailer(Indice).Caption = TabPosicaoCampo(Indice).dsMascaraCampo
                Case Else


                    If TabPosicaoCampo(Indice).cdCampo = 9999 Or TabPosicaoCampo(Indice).cdCampo = 9008 Then
                        lbldsCampoTrailer(Indice).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoTrailer(Indice).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select

            TabPosicaoCampo(Indice).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            lbldsCampoTrailer(Indice).Visible = True
            lbldsCampoTrailer(Indice).Tag = Indice
            ' Applies the same edge clamp, 120/225 snapping and zero floor as the other canvases,
            ' so trailer positions share one grid with header and detail.
            x = IIf(x + lbldsCampoTrailer(Indice).Width > picTrailer.Width, picTrailer.Width - lbldsCampoTrailer(Indice).Width - 2, x)
            x = (x \ 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = (Y \ 225) * 225
            lbldsCampoTrailer(Indice).Move(x, Y)
            TabPosicaoCampo(Indice).nrLinha = Y
            TabPosicaoCampo(Indice).nrColuna = x
            TabPosicaoCampo(Indice).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(Indice).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(Indice).cdTipoRegistro = 3
        Else
            ';MOVIMENTANDO CAMPO DO BOLETIM
            x = x - locXAnterior
            x = IIf(x < 0, 0, x)
            x = IIf(x + lbldsCampoTrailer(Source.Tag).Width > picTrailer.Width,
                    picTrailer.Width - lbldsCampoTrailer(Source.Tag).Width - 2, x)
            x = (x \ 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = (Y \ 225) * 225
            lbldsCampoTrailer(Source.Tag).Move(x, Y)
            TabPosicaoCampo(Source.Tag).nrLinha = Y
            TabPosicaoCampo(Source.Tag).nrColuna = x
            TabPosicaoCampo(Source.Tag).cdTipoRegistro = 3
        End If
    End Sub

    ''' <summary>
    ''' Hides the trailer field-name label as the pointer moves over the trailer canvas.
    ''' </summary>
    Private Sub picTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picTrailer.MouseMove

        Try
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The parameters are untyped, so every property set below is resolved at run time on whatever
    ''' object is passed. Any object lacking one of these properties fails at that assignment.
    ''' </summary>
    Private Sub subAlteraParametrosPic(pPicture, pAutoRedraw, pAutoSize, pBorderStyle, pEnabled, pFontBold, pFontName, pFontSize, pTabStop)

        pPicture.AutoRedraw = pAutoRedraw
        pPicture.AutoSize = pAutoSize
        pPicture.BorderStyle = pBorderStyle
        pPicture.Enabled = pEnabled
        pPicture.FontBold = pFontBold
        pPicture.FontName = pFontName
        pPicture.FontSize = pFontSize
        pPicture.TabStop = pTabStop

    End Sub

End Class
