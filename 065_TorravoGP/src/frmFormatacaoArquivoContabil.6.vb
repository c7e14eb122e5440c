' Lets the user place and edit fields in three parallel areas (header, detail and trailer), each a
' picture box on a grid of 120-unit columns and 225-unit rows, and prints a summary line. Each
' area's scroll bar shifts its pictures left to show columns beyond locnrMaxColVisivel. A field
' label is moved in steps: MouseDown starts a drag and records the grab offset and index in
' locXAnterior and locIndexAnterior. DragDrop then snaps the label to the grid and writes its
' position and area code (1 header, 2 detail, 3 trailer) into TabPosicaoCampo, one table shared by
' index across all three areas. Hovering a field shows its description in a floating name label,
' and double-clicking passes the field to subParametroCampo.
Imports SUControls
Partial Public Class frmFormatacaoArquivoContabil
    Inherits frmBase

    Private Sub hsbDetalhe_Change() Handles hsbDetalhe.Change
        Try
            VBLibrary.VB6Methods.DoEvents6()

            ' Past the visible column count, the field picture and its scale picture both shift
            ' left by the extra columns and widen to hold every column up to the value. For
            ' example, Value 50 with locnrMaxColVisivel 40 gives Left (40-50)*120 = -1200 and
            ' Width 50*120+40 = 6040. Otherwise both return to Left 0 and only the border is sized
            ' to the visible columns.
            If hsbDetalhe.Value > locnrMaxColVisivel Then
                picDetalhe.Left = (locnrMaxColVisivel - hsbDetalhe.Value) * 120
                picEscalaDetalhe.Left = (locnrMaxColVisivel - hsbDetalhe.Value) * 120
                picDetalhe.Width = hsbDetalhe.Value * 120 + 40
                picEscalaDetalhe.Width = hsbDetalhe.Value * 120 + 40
            Else
                picDetalhe.Left = 0
                picEscalaDetalhe.Left = 0
                picBordaDetalhe.Width = 120 * locnrMaxColVisivel + 40
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub hsbHeader_Change() Handles hsbHeader.Change
        Try
            VBLibrary.VB6Methods.DoEvents6()
            ' Same column arithmetic as the detail scroll bar, applied to the header pictures and
            ' border.
            If hsbHeader.Value > locnrMaxColVisivel Then
                picHeader.Left = (locnrMaxColVisivel - hsbHeader.Value) * 120
                picEscalaHeader.Left = (locnrMaxColVisivel - hsbHeader.Value) * 120
                picHeader.Width = hsbHeader.Value * 120 + 40
                picEscalaHeader.Width = hsbHeader.Value * 120 + 40
            Else
                picHeader.Left = 0
                picEscalaHeader.Left = 0
                picBordaHeader.Width = 120 * locnrMaxColVisivel + 40
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub hsbTrailer_Change() Handles hsbTrailer.Change
        Try
            VBLibrary.VB6Methods.DoEvents6()

            ' Same column arithmetic as the detail scroll bar, applied to the trailer pictures and
            ' border.
            If hsbTrailer.Value > locnrMaxColVisivel Then
                picTrailer.Left = (locnrMaxColVisivel - hsbTrailer.Value) * 120
                picEscalaTrailer.Left = (locnrMaxColVisivel - hsbTrailer.Value) * 120
                picTrailer.Width = hsbTrailer.Value * 120 + 40
                picEscalaTrailer.Width = hsbTrailer.Value * 120 + 40
            Else
                picTrailer.Left = 0
                picEscalaTrailer.Left = 0
                picBordaTrailer.Width = 120 * locnrMaxColVisivel + 40
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the current line. When glbSaltouPagina is set afterwards, it also builds and prints
    ''' the bank information title, so that title heads the new page.
    ''' </summary>
    Private Sub ImprimeLinhaResumo()
        supImprimeLinha(locLinha, "")
        If (glbSaltouPagina) Then
            supMontaLinha(locLinha, "Informações do Banco", 20, "E", 50)
            supImprimeLinha(locLinha, "")
        End If
    End Sub

    Private Sub lblDsCampoDetalhe_DblClick(ByRef Index As Short)

        Try
            ' Area code 2 tells subParametroCampo the field belongs to the detail area; the
            ' caption is passed along with the index.
            Call subParametroCampo( Index, lbldsCampoDetalhe(Index).Caption, 2) 'Tipo Detalhe
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoDetalhe_DragDrop(ByRef Index As Short, ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        ' Errors are skipped, so a failing step does not stop the rest of the positioning.
        On Error Resume Next

        ' Acts only when the drop lands on the label picked up in MouseDown. A drop on any other
        ' label is ignored.
        If Index = locIndexAnterior Then
            ' The drop point is relative to the label, so adding its Left and Top turns it into
            ' picture coordinates.
            x = x + lbldsCampoDetalhe(Index).Left
            Y = Y + lbldsCampoDetalhe(Index).Top
            ' Subtracting the grab offset recorded at MouseDown puts the label's left edge where
            ' it was dragged, clamped at 0.
            If x - locXAnterior < 0 Then
                x = 0
            Else
                x = x - locXAnterior
            End If
            ' Rounds to the nearest 120-unit column, then shifts 15 left. For example, 1000/120 =
            ' 8.33 becomes 8, giving 945. A result of 0 gives -15, which is replaced by 105, so
            ' the label never sits left of the picture.
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 105
            End If
            ' Integer division drops the row to a multiple of 225. For example, 500 becomes 450.
            Y = Y \ 225 * 225
            lbldsCampoDetalhe(Index).Move(x, Y)
            ' The snapped row and column are stored at the same index as the label, so this table
            ' entry now describes a detail field.
            TabPosicaoCampo(Index).nrLinha = Y
            TabPosicaoCampo(Index).nrColuna = x
            TabPosicaoCampo(Index).cdTipoRegistro = 2
        End If

    End Sub

    Private Sub lbldsCampoDetalhe_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Starts a manual drag, hides the name tooltip so it does not cover the drop, and
            ' remembers where inside the label the grab happened. DragDrop needs that offset.
            lbldsCampoDetalhe(Index).Drag()
            lblnmCampoDetalhe.Visible = False
            locXAnterior = x
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoDetalhe_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Updates only when the tooltip shows another field's text or is hidden, so further
            ' moves over the same field do nothing.
            If lblnmCampoDetalhe.Caption <> TabPosicaoCampo(Index).dsCampo _
                Or Not lblnmCampoDetalhe.Visible Then
                lblnmCampoDetalhe.Caption = TabPosicaoCampo(Index).dsCampo
                lblnmCampoDetalhe.Visible = True
                ' If the tooltip would overflow the picture's right edge, it is placed to the
                ' field's left instead.
                lblnmCampoDetalhe.Left = If(lbldsCampoDetalhe(Index).Left + lblnmCampoDetalhe.Width > _
                    picDetalhe.Width, lbldsCampoDetalhe(Index).Left - lblnmCampoDetalhe.Width, lbldsCampoDetalhe(Index).Left)
                ' On the second row or below, the tooltip goes above the field; on the first row,
                ' below it.
                lblnmCampoDetalhe.Top = If(lbldsCampoDetalhe(Index).Top >= 225,
                    lbldsCampoDetalhe(Index).Top - lbldsCampoDetalhe(Index).Height, lbldsCampoDetalhe(Index).Top +
                                       lbldsCampoDetalhe(Index).Height)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the drag started in MouseDown.
    ''' </summary>
    Private Sub lbldsCampoDetalhe_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoDetalhe(Index).Drag(VBLibrary.VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoHeader_DblClick(ByRef Index As Short)

        Try
            ' Area code 1 marks a header field for subParametroCampo.
            Call subParametroCampo(Index, lbldsCampoHeader(Index).Caption, 1) 'Tipo Header
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoHeader_DragDrop(ByRef Index As Short, ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        On Error Resume Next

        ' Same snapping as the detail handler; the table entry is tagged with area 1.
        If Index = locIndexAnterior Then
            x = x + lbldsCampoHeader(Index).Left
            Y = Y + lbldsCampoHeader(Index).Top
            If x - locXAnterior < 0 Then
                x = 0
            Else
                x = x - locXAnterior
            End If
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 105
            End If
            Y = Y \ 225 * 225
            lbldsCampoHeader(Index).Move(x, Y)
            TabPosicaoCampo(Index).nrLinha = Y
            TabPosicaoCampo(Index).nrColuna = x
            TabPosicaoCampo(Index).cdTipoRegistro = 1
        End If

    End Sub

    Private Sub lbldsCampoHeader_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoHeader(Index).Drag()
            lblnmCampoHeader.Visible = False
            locXAnterior = x
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same tooltip placement as the detail field, except the header switches to above the field
    ''' from row 675 (the fourth 225-unit row) down.
    ''' </summary>
    Private Sub lbldsCampoHeader_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If lblnmCampoHeader.Caption <> TabPosicaoCampo(Index).dsCampo _
                Or Not lblnmCampoHeader.Visible Then
                lblnmCampoHeader.Caption = TabPosicaoCampo(Index).dsCampo
                lblnmCampoHeader.Visible = True
                lblnmCampoHeader.Left = If(lbldsCampoHeader(Index).Left + lblnmCampoHeader.Width > _
                    picHeader.Width, lbldsCampoHeader(Index).Left - lblnmCampoHeader.Width, lbldsCampoHeader(Index).Left)
                lblnmCampoHeader.Top = If(lbldsCampoHeader(Index).Top >= 675,
                    lbldsCampoHeader(Index).Top - lbldsCampoHeader(Index).Height, lbldsCampoHeader(Index).Top +
                                       lbldsCampoHeader(Index).Height)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoHeader_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoHeader(Index).Drag(VBLibrary.VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoTrailer_DblClick(ByRef Index As Short)

        Try
            ' Area code 3 marks a trailer field for subParametroCampo.
            Call subParametroCampo(Index, lbldsCampoTrailer(Index).Caption, 3) 'Tipo Trailer
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoTrailer_DragDrop(ByRef Index As Short, ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        On Error Resume Next

        ' Same column snapping as the detail handler; the table entry's column and area 3 are
        ' stored.
        If Index = locIndexAnterior Then
            x = x + lbldsCampoTrailer(Index).Left
            Y = Y + lbldsCampoTrailer(Index).Top
            If x - locXAnterior < 0 Then
                x = 0
            Else
                x = x - locXAnterior
            End If
            x = CShort(x / 120) * 120 - 15
            If x < 0 Then
                x = 105
            End If
            Y = Y \ 225 * 225
            lbldsCampoTrailer(Index).Move(x, Y)
            TabPosicaoCampo(Index).nrColuna = x
            TabPosicaoCampo(Index).cdTipoRegistro = 3
        End If

    End Sub

    Private Sub lbldsCampoTrailer_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoTrailer(Index).Drag()
            lblnmCampoTrailer.Visible = False
            locXAnterior = x
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same tooltip placement as the detail field, switching to above the field from the second
    ''' row.
    ''' </summary>
    Private Sub lbldsCampoTrailer_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            If lblnmCampoTrailer.Caption <> TabPosicaoCampo(Index).dsCampo _
                Or Not lblnmCampoTrailer.Visible Then
                lblnmCampoTrailer.Caption = TabPosicaoCampo(Index).dsCampo
                lblnmCampoTrailer.Visible = True
                lblnmCampoTrailer.Left = If(lbldsCampoTrailer(Index).Left + lblnmCampoTrailer.Width > _
                    picTrailer.Width, lbldsCampoTrailer(Index).Left - lblnmCampoTrailer.Width, lbldsCampoTrailer(Index).Left)
                lblnmCampoTrailer.Top = If(lbldsCampoTrailer(Index).Top >= 225,
                    lbldsCampoTrailer(Index).Top - lbldsCampoTrailer(Index).Height, lbldsCampoTrailer(Index).Top +
                                       lbldsCampoTrailer(Index).Height)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoTrailer_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            lbldsCampoTrailer(Index).Drag(VBLibrary.VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the tooltip once the pointer reaches it, so it does not stay over the fields beneath.
    ''' </summary>
    Private Sub lblNmCampoDetalhe_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoDetalhe.MouseMove
        Try
            lblnmCampoDetalhe.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lblnmCampoHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoHeader.MouseMove
        Try
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lblnmCampoTrailer_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoTrailer.MouseMove
        Try
            lblnmCampoTrailer.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskCdFormatacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdFormatacao.KeyDown
        Try

            Select Case KeyCode

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
