' Manages the parameter generator's header area: scrolling, selecting and dragging the field
' labels, and showing a floating name label for the field under the mouse. MouseDown records the
' press point in UltimoMouseDown. MouseMove compares that point with the current one through
' EstaArrastando to choose between starting a drag and updating the name label. MouseUp ends the
' drag. Mouse moves over the name label or the header borders hide it again. Each handler passes
' any exception to supTrataErro.
Partial Public Class frmGeradorParametro
    Inherits frmBase

    Private Sub vsbScrollHeader_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbScrollHeader.Scroll
        ' Moves the header and its vertical scale together by the negated scroll value, so
        ' NewValue 40 puts both at Top -40.
        picHeader.Top = (0 - e.NewValue)
        picEscalaHeaderV.Top = (0 - e.NewValue)
    End Sub

    Private Sub hsbHeader_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbHeader.Scroll
        ' Same offset rule horizontally, keeping the header and its horizontal scale aligned.
        picHeader.Left = (0 - e.NewValue)
        picEscalaHeader.Left = (0 - e.NewValue)
    End Sub

    Private Sub lbldsCampoHeader_DblClick(ByRef Index As Short)
        Try
            Dim locIndex As Short
            locIndex = Index

            ' The third argument is always 1 from this handler.
            ParametroCampo(locIndex, lbldsCampoHeader(Index).Text, 1)
        Catch ex As Exception
            ' Errors are reported through the legacy Err object rather than ex.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoHeader_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        ' Set before the Try so the drag test in MouseMove still has a start point if the rest of
        ' this handler fails.
        UltimoMouseDown = New System.Drawing.PointF(x, Y)
        Try
            ' Clears every label to the base colour of lbldsCampoHeader_000, so only the pressed
            ' label stays red.
            For Each lbl In lbldsCampoHeader
                lbl.BackColor = lbldsCampoHeader_000.BackColor
            Next
            lbldsCampoHeader(Index).BackColor = Color.Red

            lblnmCampoHeader.Visible = False

            ' CInt rounds the press x to a whole number before storing it.
            locXAnterior = CInt(x)
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoHeader_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' A drag takes priority: the name label is hidden and the label's silhouette is drawn
            ' before the drag starts.
            If EstaArrastando(lbldsCampoHeader(Index), Button, UltimoMouseDown, New System.Drawing.PointF(x, Y)) Then
                lblnmCampoHeader.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoHeader(Index))
                lbldsCampoHeader(Index).Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)
            Else
                ' Only rebuilds the name label when it is hidden or shows another field, which
                ' avoids repositioning it on every mouse move.
                If Not ObterLabelHeaderPorIndice(Index) Is Nothing AndAlso (lblnmCampoHeader.Caption <> TabPosicaoCampo(Index).dsCampo Or lblnmCampoHeader.Visible = False) Then
                    ' A field with no table name gets no name label.
                    If TabPosicaoCampo(Index).nmTabela = "" Then
                        lblnmCampoHeader.Visible = False
                    ElseIf TabPosicaoCampo(Index).tpCampo = "N" Then
                        ' Fields of type N also show their accumulator and formula numbers, as in
                        ' "Total - 2 / 5".
                        lblnmCampoHeader.Caption = TabPosicaoCampo(Index).dsCampo & " - " & TabPosicaoCampo(Index).nrCampoAcumulador & " / " & TabPosicaoCampo(Index).nrCampoFormula
                        lblnmCampoHeader.AutoSize = True
                        lblnmCampoHeader.Visible = True
                        ' Flips the name label left if it would overflow: with Left 500, width 150
                        ' and picHeader width 600, 650 > 600, so Left becomes 350.
                        lblnmCampoHeader.Left = If(lbldsCampoHeader(Index).Left + lblnmCampoHeader.Width > picHeader.Width, lbldsCampoHeader(Index).Left - lblnmCampoHeader.Width, lbldsCampoHeader(Index).Left)
                        ' Labels at or below the third row get the name label above them; others
                        ' get it below.
                        lblnmCampoHeader.Top = If(lbldsCampoHeader(Index).Top >= AlturaDaLinha * 3, lbldsCampoHeader(Index).Top - lbldsCampoHeader(Index).Height, lbldsCampoHeader(Index).Top + lbldsCampoHeader(Index).Height)
                    Else
                        lblnmCampoHeader.Caption = TabPosicaoCampo(Index).dsCampo
                        lblnmCampoHeader.AutoSize = True
                        lblnmCampoHeader.Visible = True
                        lblnmCampoHeader.Left = If(lbldsCampoHeader(Index).Left + lblnmCampoHeader.Width > picHeader.Width, lbldsCampoHeader(Index).Left - lblnmCampoHeader.Width, lbldsCampoHeader(Index).Left)
                        lblnmCampoHeader.Top = If(lbldsCampoHeader(Index).Top >= AlturaDaLinha * 3, lbldsCampoHeader(Index).Top - lbldsCampoHeader(Index).Height, lbldsCampoHeader(Index).Top + lbldsCampoHeader(Index).Height)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoHeader_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Ends any drag that MouseMove started.
            lbldsCampoHeader(Index).Drag(VBLibrary.VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lblnmCampoHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoHeader.MouseMove
        Try
            ' Hiding the name label on hover stops it from covering the labels under it.
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picBordaGeralHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeralHeader.MouseMove
        Try
            ' Moving onto the outer border also hides the name label.
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub picBordaHeader_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaHeader.MouseMove
        Try
            ' The inner border hides it the same way.
            lblnmCampoHeader.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
