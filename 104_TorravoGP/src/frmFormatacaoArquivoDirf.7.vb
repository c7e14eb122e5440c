' Lays out the fields of a fixed-width record format on header and detail canvases by drag and
' drop, and sizes the header, detail and trailer tabs. A drop whose source has empty text adds the
' field selected in barraCampos.trgCampoBoletim as a new label in the canvas's control array. It
' also appends a TabPosicaoCampo entry at the same index, so label index and array index stay in
' step. A drop of a placed label only moves it. Both paths snap to a 120 by 225 grid and store the
' result as nrColuna and nrLinha, while picTabs_Click recomputes canvas heights, rulers and scroll
' ranges for the chosen tab.
Imports GP.Comum

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    Private Sub picDetalhe_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.DragDrop
        ' With On Error Resume Next a failing statement is passed over and the following ones
        ' still run, so a drop is never aborted halfway by an exception.
        On Error Resume Next
        Dim i As Short = CShort(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1))
        ' Empty source text marks a drag from the field list; any other source is a label already
        ' on this canvas, whose Tag holds its index into both the label array and TabPosicaoCampo.
        If Trim(Source.Text) = "" Then
            ' Row 0 of the field grid adds nothing, so no label or array entry is created.
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then Exit Sub

            ' The new index is one past the current top of TabPosicaoCampo; the label is loaded at
            ' that index and the array grown by one so both refer to the same slot i.
            i = CShort(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            lbldsCampoDetalhe.Load(i)
            ReDim Preserve TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 2
            ' Date and time fields get fixed masks here; numeric fields get theirs in the Select
            ' below, and other types keep none.
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then TabPosicaoCampo(i).dsMascaraCampo = "DDMMAAAA"
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then TabPosicaoCampo(i).dsMascaraCampo = "HHMM"
            TabPosicaoCampo(i).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(i).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    ' The numeric mask is one zero per size position plus a dot and one zero per
                    ' decimal, e.g. size 7 with 2 decimals gives "0000000.00"; with 0 decimals no
                    ' dot is added.
                    TabPosicaoCampo(i).dsMascaraCampo = VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(i).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(i).dsMascaraCampo = TabPosicaoCampo(i).dsMascaraCampo & "." & VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrDecimaisCampo, "0")
                    End If
                    lbldsCampoDetalhe(i).Caption = funFormataCampo(TabPosicaoCampo(i).nrTamanhoCampo, TabPosicaoCampo(i).nrDecimaisCampo, TabPosicaoCampo(i).dsMascaraCampo)
                Case "D"
                    lbldsCampoDetalhe(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
                Case "H"
                    lbldsCampoDetalhe(i).Caption = TabPosicaoCampo(i).dsMascaraCampo
                Case Else
                    ' Field code 9999 is drawn as asterisks and any other text field as X, one
                    ' character per size position, e.g. size 4 gives "XXXX".
                    If TabPosicaoCampo(i).cdCampo = 9999 Then
                        lbldsCampoDetalhe(i).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoDetalhe(i).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select
            TabPosicaoCampo(i).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            lbldsCampoDetalhe(i).Visible = True
            lbldsCampoDetalhe(i).Tag = i
            ' If the label would run past the right edge of the canvas, it is pulled back so its
            ' right side sits 2 units inside.
            x = If(x + lbldsCampoDetalhe(i).Width > picDetalhe.Width, picDetalhe.Width - lbldsCampoDetalhe(i).Width - 2, x)
            ' Rounds to the nearest multiple of 120 and shifts left by 15, e.g. x=500 gives
            ' 4*120-15=465; x=50 rounds to 0 and gives -15, which the next test clamps to 0.
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            ' Integer division floors Y to a 225 line, e.g. Y=500 gives 450.
            Y = Y \ 225 * 225
            lbldsCampoDetalhe(i).Move(x, Y, Single.MinValue, Single.MinValue)
            ' Line and column are stored in the same canvas units as the label position, not as
            ' line or character counts.
            TabPosicaoCampo(i).nrLinha = CInt(Y)
            TabPosicaoCampo(i).nrColuna = CInt(x)
            TabPosicaoCampo(i).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(i).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(i).cdTipoRegistro = 2
            ' Numeric fields with code below 9000 are written into the current last slot of
            ' glbCampoAcumulador and the array then grows by one, so the top slot is always an
            ' empty one waiting for the next field.
            If TabPosicaoCampo(i).cdCampo < 9000 And TabPosicaoCampo(i).tpCampo = "N" Then
                glbCampoAcumulador(VBLibrary.VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).nrCampoAcumulador = TabPosicaoCampo(i).cdCampo
                glbCampoAcumulador(VBLibrary.VB6ArrayMethods.UBound6(glbCampoAcumulador, 1)).dsCampoAcumulador = TabPosicaoCampo(i).dsCampo
                ReDim Preserve glbCampoAcumulador(VBLibrary.VB6ArrayMethods.UBound6(glbCampoAcumulador, 1) + 1)
            End If
        Else
            ' A moved label is shifted back by locXAnterior, clamped at 0, before the same edge
            ' clamp and grid snap as for a new field.
            x = If((x - locXAnterior) < 0, 0, (x - locXAnterior))
            x = If(x + lbldsCampoDetalhe(Source.Tag).Width > picDetalhe.Width, picDetalhe.Width - lbldsCampoDetalhe(Source.Tag).Width - 2, x)
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = Y \ 225 * 225
            lbldsCampoDetalhe(Source.Tag).Move(x, Y, Single.MinValue, Single.MinValue)
            TabPosicaoCampo(Source.Tag).nrLinha = CInt(Y)
            TabPosicaoCampo(Source.Tag).nrColuna = CInt(x)
            ' Only position and record type change on a move; size, mask and caption stay as they
            ' were set when the field was added.
            TabPosicaoCampo(Source.Tag).cdTipoRegistro = 2
        End If

    End Sub
    ''' <summary>
    ''' Moving over the canvas hides the field-name label lblnmCampoDetalhe.
    ''' </summary>
    Private Sub picDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the header canvas hides the field-name label lblnmCampoHeader.
    ''' </summary>
    Private Sub picHeader_Click() Handles picHeader.Click
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the detail drop, but entries get cdTipoRegistro 1, date and time captions are
    ''' literal masks, codes 9999 and 9008 show as asterisks, and no accumulator entry is added.
    ''' </summary>
    Private Sub picHeader_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picHeader.DragDrop
        On Error Resume Next
        Dim i As Short = CShort(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1))
        If Trim(Source.Text) = "" Then
            ' Row 0 of the field grid adds nothing to the header.
            If barraCampos.trgCampoBoletim.RowIndex = 0 Then Exit Sub

            i = CShort(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            ' The header label array and TabPosicaoCampo share index i, so both are grown
            ' together.
            lbldsCampoHeader.Load(i)
            ReDim Preserve TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
            TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
            TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdFormatacao = CShort(mskCdFormatacao.Text)
            TabPosicaoCampo(VBLibrary.VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = 1
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then TabPosicaoCampo(i).dsMascaraCampo = "DDMMAAAA"
            If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "H" Then TabPosicaoCampo(i).dsMascaraCampo = "HHMM"
            TabPosicaoCampo(i).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            TabPosicaoCampo(i).nrDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
            Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                Case "N"
                    TabPosicaoCampo(i).dsMascaraCampo = VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrTamanhoCampo, "0")
                    If TabPosicaoCampo(i).nrDecimaisCampo > 0 Then
                        TabPosicaoCampo(i).dsMascaraCampo = TabPosicaoCampo(i).dsMascaraCampo & "." & VBLibrary.VB6Methods.String6(TabPosicaoCampo(i).nrDecimaisCampo, "0")
                    End If
                    lbldsCampoHeader(i).Caption = funFormataCampo(TabPosicaoCampo(i).nrTamanhoCampo, TabPosicaoCampo(i).nrDecimaisCampo, TabPosicaoCampo(i).dsMascaraCampo)
                Case "D"
                    lbldsCampoHeader(i).Caption = "DDMMAAAA"
                Case "H"
                    lbldsCampoHeader(i).Caption = "HHMM"
                Case Else
                    ' Besides 9999, code 9008 is also shown as asterisks on the header, one per
                    ' size position.
                    If TabPosicaoCampo(i).cdCampo = 9999 Or TabPosicaoCampo(i).cdCampo = 9008 Then
                        lbldsCampoHeader(i).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                    Else
                        lbldsCampoHeader(i).Caption = VBLibrary.VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                    End If
            End Select
            TabPosicaoCampo(i).nrTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
            lbldsCampoHeader(i).Visible = True
            lbldsCampoHeader(i).Tag = i
            x = If(x + lbldsCampoHeader(i).Width > picHeader.Width, picHeader.Width - lbldsCampoHeader(i).Width - 2, x)
            ' Same snap as the detail canvas: nearest multiple of 120 minus 15, clamped to 0
            ' below.
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = Y \ 225 * 225
            lbldsCampoHeader(i).Move(x, Y, Single.MinValue, Single.MinValue)
            TabPosicaoCampo(i).nrLinha = CInt(Y)
            TabPosicaoCampo(i).nrColuna = CInt(x)
            TabPosicaoCampo(i).dsCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela
            TabPosicaoCampo(i).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
            TabPosicaoCampo(i).cdTipoRegistro = 1
        Else
            ' The stored offset locXAnterior is subtracted from the drop point, clamped at 0, so
            ' the label keeps its place relative to the pointer.
            x = If((x - locXAnterior) < 0, 0, (x - locXAnterior))
            x = If(x + lbldsCampoHeader(Source.Tag).Width > picHeader.Width, picHeader.Width - lbldsCampoHeader(Source.Tag).Width - 2, x)
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 0
            End If
            Y = Y \ 225 * 225
            lbldsCampoHeader(Source.Tag).Move(x, Y, Single.MinValue, Single.MinValue)
            TabPosicaoCampo(Source.Tag).nrLinha = CInt(Y)
            TabPosicaoCampo(Source.Tag).nrColuna = CInt(x)
            TabPosicaoCampo(Source.Tag).cdTipoRegistro = 1
        End If

    End Sub
    Private Sub picHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picHeader.MouseMove
        Try
            lblnmCampoHeader.Visible = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Tab 0 is the header, 1 the detail and 2 the trailer; each case fits the visible frame to
    ''' locnrMaxColVisivel columns of 120 plus 40 and 900 high, and redraws the rulers.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Try
            Select Case picTabs.Tab
                Case 0
                    picBordaHeader.Height = 900
                    picBordaEscalaHeader.ScaleWidth = 120 * locnrMaxColVisivel + 40
                    ' Canvas height is one 225 line per record plus one spare, e.g. 5 records give
                    ' 1350; an empty or non-numeric text gives Val 0 and a single 225 line.
                    picHeader.Height = (Val(txtNrRegistrosHeader.Text) + 1) * 225
                    picBordaHeader.Width = 120 * locnrMaxColVisivel + 40
                    subEscalaHorizontal(CShort(picBordaHeader.Left) + 12.5, 0, CShort(picBordaHeader.Width), picBordaEscalaHeader, picEscalaHeader, LocnrTamanhoRegistro, 1)
                    subEscalaVertical(0, CShort(picBordaHeader.Top), CShort(picBordaHeader.Height), picBordaEscalaHeaderV, picEscalaHeaderV, CShort(Val(txtNrRegistrosHeader.Text)))
                    ' The frame width is set again after the ruler routines so it ends at the
                    ' column-based width.
                    picBordaHeader.Width = 120 * locnrMaxColVisivel + 40

                    vsbScrollHeader.Value = 0
                    ' The scroll range is the canvas height beyond the 900-high frame, e.g.
                    ' 1350-900=450; the bar is enabled only when the canvas is taller than the
                    ' frame.
                    vsbScrollHeader.Max = picHeader.Height - picBordaHeader.Height
                    vsbScrollHeader.Enabled = picBordaHeader.Height < picHeader.Height
                    hsbHeader.Value = 1

                    ' Only the header tab marks the window visible, and only once locJanelaAtiva
                    ' is set.
                    If locJanelaAtiva AndAlso locJanelaVisivel = False Then locJanelaVisivel = True

                Case 1
                    picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40
                    picBordaDetalhe.Height = 900
                    picBordaEscalaDetalhe.ScaleWidth = 120 * locnrMaxColVisivel + 40
                    picDetalhe.Height = (Val(txtNrRegistrosDetalhe.Text) + 1) * 225
                    subEscalaHorizontal(CShort(picBordaDetalhe.Left) + 12.5, 0, CShort(picBordaDetalhe.Width), picBordaEscalaDetalhe, picEscalaDetalhe, LocnrTamanhoRegistro, 1)
                    subEscalaVertical(0, CShort(picBordaDetalhe.Top), CShort(picBordaDetalhe.Height), picBordaEscalaDetalheV, picEscalaDetalheV, CShort(Val(txtNrRegistrosDetalhe.Text)))
                    picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40

                    vsbScrollDetalhe.Value = 0
                    ' Same scroll rule as the header: range is canvas height minus frame height,
                    ' enabled only when the canvas overflows.
                    vsbScrollDetalhe.Max = picDetalhe.Height - picBordaDetalhe.Height
                    vsbScrollDetalhe.Enabled = picBordaDetalhe.Height < picDetalhe.Height
                    hsbDetalhe.Value = 1

                Case 2
                    picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40
                    picBordaTrailer.Height = 900
                    picBordaEscalaTrailer.ScaleWidth = 120 * locnrMaxColVisivel + 40
                    picTrailer.Height = (Val(txtNrRegistrosTrailer.Text) + 1) * 225

                    subEscalaHorizontal(CShort(picBordaTrailer.Left) + 12.5, 0, CShort(picBordaTrailer.Width), picBordaEscalaTrailer, picEscalaTrailer, LocnrTamanhoRegistro, 1)
                    subEscalaVertical(0, CShort(picBordaTrailer.Top), CShort(picBordaTrailer.Height), picBordaEscalaTrailerV, picEscalaTrailerV, CShort(Val(txtNrRegistrosTrailer.Text)))
                    picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40

                    vsbScrollTrailer.Value = 0
                    ' Same scroll rule for the trailer canvas and its frame.
                    vsbScrollTrailer.Max = picTrailer.Height - picBordaTrailer.Height
                    vsbScrollTrailer.Enabled = picBordaTrailer.Height < picTrailer.Height
                    hsbTrailer.Value = 1

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clicking the trailer canvas hides the field-name label lblnmCampoTrailer.
    ''' </summary>
    Private Sub picTrailer_Click() Handles picTrailer.Click
        Try
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
