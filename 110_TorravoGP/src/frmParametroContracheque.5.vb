' Handles mouse and scroll interaction on the back-side layout of the payslip designer, where each
' field is a panel in lbldsCampoVerso placed over picContrachequeVerso. MouseDown stores the press
' point in UltimoMouseDown and marks the panel red as selected. MouseMove then uses that point to
' choose between starting a drag and showing the floating name label lblnmCampoVerso, with yellow
' marking a hovered panel. Moving over the bare picture hides the label and restores every panel
' that is not red.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Torravo.GP.DAO
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SUControls

Partial Public Class frmParametroContracheque
    Inherits Global.Torravo.GP.frmBase

    ''' <summary>
    ''' Clears hover state while keeping the red selection, then ApagarDesenhos clears drawings made
    ''' on the picture.
    ''' </summary>
    Private Sub picContrachequeVerso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picContrachequeVerso.MouseMove
        Try
            lblnmCampoVerso.Visible = False
            For Each lbl In lbldsCampoVerso
                Dim aFrm As SUControls.SUSSPanel = lbl
                If aFrm.BackColor <> Color.Red Then
                    aFrm.BackColor = lbldsCampoVerso_000.BackColor
                End If
            Next
            ApagarDesenhos(picContrachequeVerso)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the label when the pointer reaches it, so it does not linger over the fields it
    ''' covers.
    ''' </summary>
    Private Sub lblnmCampoVerso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampoVerso.MouseMove
        Try
            lblnmCampoVerso.Visible = False
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoVerso_DblClick(ByRef Index As Short)
        Try
            subParametroCampoVerso(Index)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resetting every panel before marking this one leaves at most one red panel after a click.
    ''' </summary>
    Private Sub lbldsCampoVerso_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            UltimoMouseDown = New PointF(x, Y)
            For Each lbl In lbldsCampoVerso
                lbl.BackColor = lbldsCampoVerso_000.BackColor
            Next
            lbldsCampoVerso(Index).BackColor = Color.Red
            lblnmCampoVerso.Visible = False
            ' The X and index are kept in locXAnteriorVerso and locIndexAnteriorVerso for use
            ' elsewhere in the form.
            locXAnteriorVerso = CInt(x)
            locIndexAnteriorVerso = Index
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoVerso_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Ends any drag that MouseMove began when the button is released.
            lbldsCampoVerso(Index).Drag(VBRUN.DragConstants.vbEndDrag)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub lbldsCampoVerso_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' EstaArrastando receives the point saved by MouseDown along with the current point,
            ' so MouseDown must run before this.
            If EstaArrastando(lbldsCampoVerso(Index), Button, UltimoMouseDown, New PointF(x, Y)) Then
                lblnmCampoVerso.Visible = False
                DesenharSilhuetaAoArrastar(lbldsCampoVerso(Index))
                lbldsCampoVerso(Index).Drag(VBRUN.DragConstants.vbBeginDrag)
            ElseIf lblnmCampoVerso.Caption <> TabPosicaoCampoVerso(Index).dsLabelRelatorio Or Not lblnmCampoVerso.Visible Then
                lblnmCampoVerso.Caption = TabPosicaoCampoVerso(Index).dsLabelRelatorio
                lblnmCampoVerso.AutoSize = True
                lblnmCampoVerso.Visible = True
                ' Flips the label to the field's left when it would overflow: a field at Left 500
                ' with a 120-wide label on a 600-wide picture gives 620 > 600, so the label goes
                ' to 380.
                lblnmCampoVerso.Left = If(lbldsCampoVerso(Index).Left + lblnmCampoVerso.Width > picContrachequeVerso.Width, _
                            lbldsCampoVerso(Index).Left - lblnmCampoVerso.Width, _
                            lbldsCampoVerso(Index).Left)
                ' Fields on or below the last line, counted from msknrLinhaCcheque, get the label
                ' above them; other fields get it below.
                lblnmCampoVerso.Top = If(lbldsCampoVerso(Index).Top >= AlturaDaLinha * (CInt(msknrLinhaCcheque.Text) - 1), _
                        lbldsCampoVerso(Index).Top - lbldsCampoVerso(Index).Height, _
                        lbldsCampoVerso(Index).Top + lbldsCampoVerso(Index).Height)
                ' Yellow marks hover only, so a selected red panel stays red.
                If lbldsCampoVerso(Index).BackColor <> Color.Red Then
                    lbldsCampoVerso(Index).BackColor = Color.Yellow
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub hsbScrollVerso_Scroll(sender As Object, e As ScrollEventArgs) Handles hsbScrollVerso.Scroll
        ' Moves the picture and its horizontal ruler by the same negative offset so they stay
        ' aligned; a NewValue of 150 puts both at Left -150.
        picContrachequeVerso.Left = -e.NewValue
        picEscalaHVerso.Left = -e.NewValue
    End Sub

    Private Sub vsbScrollVerso_Scroll(sender As Object, e As ScrollEventArgs) Handles vsbScrollVerso.Scroll
        picContrachequeVerso.Top = -e.NewValue
        picEscalaVVerso.Top = (-e.NewValue)
    End Sub
End Class
