' Lets the user drag field labels on the header and trailer layout panels of the file-format form
' and keeps a floating name label beside them. MouseDown starts a drag and stores the grab offset
' and the label index in locXAnterior and locIndexAnterior. DragDrop then snaps the label to a
' grid, moves it and writes the position and record type into TabPosicaoCampo. MouseMove over a
' field label shows its name next to it, and moving onto that name label hides it again. MouseUp
' ends the drag.
Imports System.Math
Imports VBLibrary

Imports VB = Microsoft.VisualBasic

Partial Public Class frmFormatacaoArquivoDirf
    Inherits frmBase

    Private Sub lbldsCampoHeader_DragDrop(ByRef Index As Short, ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        ' On Error Resume Next skips any failing step and runs the rest, unlike the Try blocks in
        ' the other handlers.
        On Error Resume Next
        ' Only a drop onto the label that began the drag is applied; MouseDown sets
        ' locIndexAnterior.
        If Index = locIndexAnterior Then
            ' x and Y arrive relative to the label, so adding its Left and Top gives panel
            ' coordinates.
            x = x + lbldsCampoHeader.Item(Index).Left
            Y = Y + lbldsCampoHeader.Item(Index).Top

            ' Subtracting the grab offset gives the label's new left edge, clamped at 0.
            x = IIf(x - locXAnterior < 0, 0, x - locXAnterior)

            ' Snaps to 120-unit columns shifted by 15, e.g. x = 250 gives Round(2.08) = 2, so 240
            ' - 15 = 225.
            x = Round(x / 120) * 120 - 15

            ' When x / 120 rounds to 0 (x up to 60), the result is -15; 105 is the first column,
            ' 120 - 15.
            If x < 0 Then
                x = 105
            End If

            ' Integer division snaps Y down to a 225-unit row, e.g. 500 \ 225 = 2, giving 450.
            Y = (Round(Y) \ 225) * 225

            lbldsCampoHeader.Item(Index).Move(x, Y)

            ' Header drops store both row and column, with record type 1.
            TabPosicaoCampo(Index).nrLinha = Y
            TabPosicaoCampo(Index).nrColuna = x
            TabPosicaoCampo(Index).cdTipoRegistro = 1
        End If

    End Sub

    ''' <summary>
    ''' x here is the pointer offset inside the label, which DragDrop later subtracts so the label
    ''' keeps its grab point.
    ''' </summary>
    Private Sub lbldsCampoHeader_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            lbldsCampoHeader.Item(Index).Drag(VBRUN.DragConstants.vbBeginDrag)

            lblnmCampoHeader.Visible = False
            locXAnterior = x
            locIndexAnterior = Index

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub lbldsCampoHeader_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            ' The name label is only rebuilt when it shows another field or is hidden, so moves
            ' within one label do not reposition it again.
            If lblnmCampoHeader.Caption <> TabPosicaoCampo(Index).dsCampo _
                Or lblnmCampoHeader.Visible = False Then

                lblnmCampoHeader.Caption = TabPosicaoCampo(Index).dsCampo

                lblnmCampoHeader.Visible = True

                ' If the name would run past the panel's right edge, it is placed to the left of
                ' the field label instead.
                lblnmCampoHeader.Left = IIf(lbldsCampoHeader.Item(Index).Left + lblnmCampoHeader.Width > picHeader.Width, _
                                                lbldsCampoHeader.Item(Index).Left - lblnmCampoHeader.Width, _
                                                lbldsCampoHeader.Item(Index).Left)

                ' Labels at Top 675 or lower on the panel get their name above them; higher ones
                ' get it below.
                lblnmCampoHeader.Top = IIf(lbldsCampoHeader.Item(Index).Top >= 675, _
                                                lbldsCampoHeader.Item(Index).Top - lbldsCampoHeader.Item(Index).Height, _
                                                lbldsCampoHeader.Item(Index).Top + lbldsCampoHeader.Item(Index).Height)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub lbldsCampoHeader_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            ' Ends the drag mode started in MouseDown.
            lbldsCampoHeader.Item(Index).Drag(VBRUN.DragConstants.vbEndDrag)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Passes 3, the same value a trailer drop stores as cdTipoRegistro.
    ''' </summary>
    Private Sub lbldsCampoTrailer_DblClick(ByRef Index As Short)

        Try

            subParametroCampo(Index, lbldsCampoTrailer.Item(Index).Caption, 3)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub lbldsCampoTrailer_DragDrop(ByRef Index As Short, ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)

        On Error Resume Next

        If Index = locIndexAnterior Then

            x = x + lbldsCampoTrailer.Item(Index).Left
            Y = Y + lbldsCampoTrailer.Item(Index).Top

            x = IIf(x - locXAnterior < 0, 0, x - locXAnterior)

            x = Round(x / 120) * 120 - 15

            If x < 0 Then
                x = 105
            End If

            Y = (Round(Y) \ 225) * 225

            lbldsCampoTrailer.Item(Index).Move(x, Y)

            ' Trailer drops store only the column and record type 3; nrLinha is left as it was.
            TabPosicaoCampo(Index).nrColuna = x
            TabPosicaoCampo(Index).cdTipoRegistro = 3
        End If

    End Sub

    Private Sub lbldsCampoTrailer_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            lbldsCampoTrailer.Item(Index).Drag(VBRUN.DragConstants.vbBeginDrag)

            lblnmCampoTrailer.Visible = False
            locXAnterior = x
            locIndexAnterior = Index

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub lbldsCampoTrailer_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            If lblnmCampoTrailer.Caption <> TabPosicaoCampo(Index).dsCampo _
                Or lblnmCampoTrailer.Visible = False Then

                lblnmCampoTrailer.Caption = TabPosicaoCampo(Index).dsCampo

                lblnmCampoTrailer.Visible = True

                lblnmCampoTrailer.Left = IIf(lbldsCampoTrailer.Item(Index).Left + lblnmCampoTrailer.Width > picTrailer.Width, _
                                                    lbldsCampoTrailer.Item(Index).Left - lblnmCampoTrailer.Width, _
                                                    lbldsCampoTrailer.Item(Index).Left)

                ' The trailer uses 225, one row step, as the threshold for placing the name above
                ' or below.
                lblnmCampoTrailer.Top = IIf(lbldsCampoTrailer.Item(Index).Top >= 225, _
                                                    lbldsCampoTrailer.Item(Index).Top - lbldsCampoTrailer.Item(Index).Height, _
                                                    lbldsCampoTrailer.Item(Index).Top + lbldsCampoTrailer.Item(Index).Height)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub lbldsCampoTrailer_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try
            lbldsCampoTrailer.Item(Index).Drag(VBRUN.DragConstants.vbEndDrag)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Moving onto a name label hides it, so it does not stay over the fields beneath it.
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
End Class
