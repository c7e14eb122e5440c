' Implements the mouse, drag-and-drop, keyboard and scroll events for a payslip layout designer
' with a front canvas (picContracheque) and a back canvas (picContrachequeVerso). A drop whose
' source has blank text creates a new label in the lbldsCampo or lbldsCampoVerso control array and
' appends a matching entry to TabPosicaoCampo or TabPosicaoCampoVerso, copying attributes from the
' TabBoletim row selected in barraCampos. Any other drop moves an existing label, found through
' the array index stored in its Tag. MouseDown marks the selected label red, MouseMove shows a
' floating field-name label or starts a drag, and pointer moves over borders and rulers hide that
' name label. Every handler sends exceptions to supTrataErro.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class frmParametroContracheque
    Inherits frmBase


    ''' <summary>
    ''' Moving the pointer onto a border or ruler strip hides the floating field-name label that
    ''' lbldsCampo_MouseMove shows, so it does not stay up after the pointer has left a field.
    ''' </summary>
    Private Sub picBordaEscalaV_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEscalaV.MouseMove
        Try
            CType(lblnmCampo, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub picBordaGeral_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaGeral.MouseMove
        Try
            CType(lblnmCampo, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a drop on the front canvas in one of two ways, chosen by Source.Text: blank text
    ''' adds a new field built from the selected TabBoletim row, and non-blank text repositions an
    ''' existing label.
    ''' </summary>
    Private Sub picContracheque_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picContracheque.DragDrop
        Try
            Dim indexNewControl As Integer
            Source.BackColor = System.Drawing.Color.Yellow

            indexNewControl = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

            If Trim(Source.Text) = "" Then
                ' Grid row 0 is never turned into a field, so nothing is added. This Exit Sub also
                ' skips the supVoltaCampo call at the end.
                If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                    Exit Sub
                End If
                ' The new index is one past the current upper bound. The label is loaded at that
                ' index before the array grows by one, so the label index and the TabPosicaoCampo
                ' index stay equal. For example, an upper bound of 4 gives label 5 and
                ' TabPosicaoCampo(5), which is why UBound6 and indexNewControl can be used
                ' interchangeably below.
                indexNewControl = VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1
                lbldsCampo.Load(indexNewControl)

                ReDim Preserve TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1) + 1)
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
                TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nmTabela = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nmTabela
                ' Picks the mask. Date fields get DD/MM/YYYY. Fields 183 and 193 get a fixed
                ' caption of four 5-character groups and three spaces, which is 23 characters,
                ' hence vlTamanhoCampo = 23.
                If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                    TabPosicaoCampo(indexNewControl).inMascaraCampo = "DD/MM/YYYY"
                ElseIf TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = 183 Or TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim = 193 Then
                    CType(lbldsCampo(indexNewControl), VB6Label).Caption = "99:99 99:99 99:99 99:99"
                    TabPosicaoCampo(indexNewControl).vlTamanhoCampo = 23
                    TabPosicaoCampo(indexNewControl).inMascaraCampo = "#"
                Else
                    TabPosicaoCampo(indexNewControl).inMascaraCampo = "#"
                End If
                ' When funImprimeDescricao is true, every field type, including 183 and 193, is
                ' overridden with a 30-character X placeholder and a size of 30. Otherwise the
                ' type-based caption below applies, but only to fields other than 183 and 193,
                ' which keep the caption and size set above.
                If funImprimeDescricao() Then
                    CType(lbldsCampo(indexNewControl), VB6Label).Caption = VB6Methods.String6(30, "X")

                    TabPosicaoCampo(indexNewControl).inImprimeDescricao = True
                    TabPosicaoCampo(indexNewControl).vlTamanhoCampo = 30
                Else
                    If (TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim <> 183) And (TabPosicaoCampo(VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)).nrCampoBoletim <> 193) Then
                        TabPosicaoCampo(indexNewControl).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                        TabPosicaoCampo(indexNewControl).vlDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                        Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                            Case "N"
                                ' Builds a numeric mask of "#0" followed by a point and one "0"
                                ' per decimal place. For example, 2 decimals gives "#0.00".
                                ' funFormataCampo then builds the sample caption from the size,
                                ' the decimals and this mask.
                                TabPosicaoCampo(indexNewControl).inMascaraCampo = "#0"
                                If TabPosicaoCampo(indexNewControl).vlDecimaisCampo > 0 Then
                                    TabPosicaoCampo(indexNewControl).inMascaraCampo += "." & VB6Methods.String6(TabPosicaoCampo(indexNewControl).vlDecimaisCampo, "0")
                                End If
                                CType(lbldsCampo(indexNewControl), VB6Label).Caption = modGPLIB.funFormataCampo(TabPosicaoCampo(indexNewControl).vlTamanhoCampo, TabPosicaoCampo(indexNewControl).vlDecimaisCampo, TabPosicaoCampo(indexNewControl).inMascaraCampo)
                            Case "D"
                                CType(lbldsCampo(indexNewControl), VB6Label).Caption = "DD/MM/AAAA"
                            Case Else
                                ' Field 9999 is shown as asterisks and every other non-numeric,
                                ' non-date field as X characters, repeated to the field length.
                                ' For example, a length of 5 gives "*****" or "XXXXX".
                                If TabPosicaoCampo(indexNewControl).nrCampoBoletim = 9999 Then
                                    CType(lbldsCampo(indexNewControl), VB6Label).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                                Else
                                    CType(lbldsCampo(indexNewControl), VB6Label).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                                End If
                        End Select
                        TabPosicaoCampo(indexNewControl).inImprimeDescricao = False
                        TabPosicaoCampo(indexNewControl).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    End If
                End If

                CType(lbldsCampo(indexNewControl), VB6Label).Visible = True
                ' The Tag holds the array index. A later drag of this label reads it in the
                ' non-blank branch to find its TabPosicaoCampo entry.
                CType(lbldsCampo(indexNewControl), System.Windows.Forms.Control).Tag = indexNewControl
                TabPosicaoCampo(indexNewControl).dsLabelRelatorio = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela

                ' For field 9999, the asterisk placeholder caption is stored as the entered
                ' content. Every other field starts with a single space.
                TabPosicaoCampo(indexNewControl).dsConteudoInformado = If(TabPosicaoCampo(indexNewControl).nrCampoBoletim = 9999, CType(lbldsCampo(indexNewControl), VB6Label).Caption, " ")
                TabPosicaoCampo(indexNewControl).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                TabPosicaoCampo(indexNewControl).dsIdentificacaoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsIdentificacaoCampo
                TabPosicaoCampo(indexNewControl).idConsistencia = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia
                TabPosicaoCampo(indexNewControl).idRepeticao = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idRepeticao

                ' Places the new label at the drop point, with the coordinates converted to
                ' Integer.
                MoverLabelDaFrente(indexNewControl, CInt(x), CInt(Y))
            Else
                ' A source without a Tag is ignored. Otherwise its Tag is the TabPosicaoCampo
                ' index that was assigned when the label was created.
                If Source.Tag IsNot Nothing Then
                    Dim index = CInt(Source.Tag)
                    MoverLabelDaFrente(index, CInt(x), CInt(Y))

                End If
            End If
            ' Runs after either branch, but not after the row-0 exit above.
            supVoltaCampo(barraCampos.nmPesquisaCampo)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Over empty canvas, hides the name label and resets every label that is not red to the back
    ''' color of lbldsCampo_000, which clears the yellow hover highlight. Red marks the selection
    ''' made in MouseDown, so it is kept. ApagarDesenhos clears what DesenharSilhuetaAoArrastar drew
    ''' during a drag.
    ''' </summary>
    Private Sub picContracheque_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picContracheque.MouseMove
        Try
            CType(lblnmCampo, VB6Label).Visible = False
            For Each lbl In lbldsCampo
                If CType(lbl, VB6Label).BackColor <> System.Drawing.Color.Red Then
                    CType(lbl, VB6Label).BackColor = CType(lbldsCampo_000, VB6Label).BackColor
                End If
            Next
            ApagarDesenhos(CType(picContracheque, Control))

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub picBordaEscalaH_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEscalaH.MouseMove
        Try
            CType(lblnmCampo, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shifts the canvas and its ruler by the same negative offset so the scale stays aligned. For
    ''' example, NewValue 120 sets both Left values to -120.
    ''' </summary>
    Private Sub hsbScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles hsbScroll.Scroll
        Try
            CType(picContracheque, VB6PictureBox).Left = -e.NewValue
            CType(picEscalaH, VB6PictureBox).Left = -e.NewValue
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Does the same vertically for the canvas and the vertical ruler.
    ''' </summary>
    Private Sub vsbScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles vsbScroll.Scroll
        Try
            CType(picContracheque, VB6PictureBox).Top = -e.NewValue
            CType(picEscalaV, VB6PictureBox).Top = -e.NewValue
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Index is the same value as the TabPosicaoCampo index, because labels and table entries share
    ''' indices.
    ''' </summary>
    Private Sub lbldsCampo_DblClick(ByRef Index As Short)
        Try
            subParametroCampo(Index)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Records the press point so EstaArrastando can later tell a drag from a click. Paints every
    ''' label back to the base color and then this one red, so at most one label looks selected.
    ''' Also saves x and the index in locXAnterior and locIndexAnterior.
    ''' </summary>
    Private Sub lbldsCampo_MouseDown(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            UltimoMouseDown = New System.Drawing.PointF(x, Y)
            For Each lbl In lbldsCampo
                CType(lbl, VB6Label).BackColor = CType(lbldsCampo_000, VB6Label).BackColor
            Next
            CType(lbldsCampo(Index), VB6Label).BackColor = System.Drawing.Color.Red
            CType(lblnmCampo, VB6Label).Visible = False
            locXAnterior = CInt(x)
            locIndexAnterior = Index
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub lbldsCampo_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' When EstaArrastando reports a drag from the recorded MouseDown point, the code draws
            ' a silhouette and starts the drag that ends in picContracheque_DragDrop. Otherwise
            ' the name label is updated only when its caption differs or it is hidden, which
            ' avoids repositioning it on every pixel of movement.
            If EstaArrastando(CType(lbldsCampo(Index), Control), Button, UltimoMouseDown, New System.Drawing.PointF(x, Y)) Then
                CType(lblnmCampo, VB6Label).Visible = False
                DesenharSilhuetaAoArrastar(CType(lbldsCampo(Index), Control))
                CType(lbldsCampo(Index), VB6Label).Drag(VBRUN.DragConstants.vbBeginDrag)
            ElseIf CType(lblnmCampo, VB6Label).Caption <> TabPosicaoCampo(Index).dsLabelRelatorio Or CType(lblnmCampo, VB6Label).Visible = False Then
                CType(lblnmCampo, VB6Label).Caption = TabPosicaoCampo(Index).dsLabelRelatorio
                CType(lblnmCampo, VB6Label).AutoSize = True
                CType(lblnmCampo, VB6Label).Visible = True
                ' Places the name label at the field's Left, unless that would overflow the canvas
                ' width, in which case it ends at the field's left edge. For example, with a field
                ' Left of 700, a name width of 150 and a canvas width of 800, 850 is greater than
                ' 800, so Left becomes 550.
                CType(lblnmCampo, VB6Label).Left = If(CType(lbldsCampo(Index), VB6Label).Left + CType(lblnmCampo, VB6Label).Width > CType(picContracheque, VB6PictureBox).Width, CType(lbldsCampo(Index), VB6Label).Left - CType(lblnmCampo, VB6Label).Width, CType(lbldsCampo(Index), VB6Label).Left)
                ' A field whose top is at or below the start of the last printed line is labelled
                ' above itself, and any other field below itself. The threshold is AlturaDaLinha
                ' times (msknrLinhaCcheque - 1); for example, 15 and 20 lines give 285. A
                ' non-numeric line count makes CInt throw into the handler.
                CType(lblnmCampo, VB6Label).Top = If(CType(lbldsCampo(Index), VB6Label).Top >= AlturaDaLinha * (CInt(msknrLinhaCcheque.Text) - 1), CType(lbldsCampo(Index), VB6Label).Top - CType(lbldsCampo(Index), VB6Label).Height, CType(lbldsCampo(Index), VB6Label).Top + CType(lbldsCampo(Index), VB6Label).Height)
                ' Hover highlight, which never overrides the red selection.
                If CType(lbldsCampo(Index), VB6Label).BackColor <> System.Drawing.Color.Red Then
                    CType(lbldsCampo(Index), VB6Label).BackColor = System.Drawing.Color.Yellow
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub lbldsCampo_MouseUp(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            ' Ends the drag explicitly on release.
            CType(lbldsCampo(Index), VB6Label).Drag(VBRUN.DragConstants.vbEndDrag)
        Catch ex As Exception
            'Tratando desta forma devido a quando escolhe o Reote Desktop e arrasta o contracheque
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The name label hides itself when the pointer moves onto it, so it cannot block the field
    ''' underneath.
    ''' </summary>
    Private Sub lblnmCampo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lblnmCampo.MouseMove
        Try
            CType(lblnmCampo, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Handles keys on the back canvas. Delete asks for confirmation only while the back name label
    ''' is visible, then removes the label at locIndexAnteriorVerso and returns, so no move follows.
    ''' A declined Delete falls through, but no arrow test matches it.
    ''' </summary>
    Private Sub picContrachequeVerso_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picContrachequeVerso.KeyUp
        Try

            If keyCode = System.Windows.Forms.Keys.Delete Then
                If CType(lblnmCampoVerso, VB6Label).Visible Then
                    If supFMsgBox($"Confirma exclusão do campo '{Trim(CType(lblnmCampoVerso, VB6Label).Caption)}' ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
                        ExcluirLabelVerso(locIndexAnteriorVerso)
                        Exit Sub
                    End If

                End If
            End If

            ' The base step is 10 units per arrow key.
            Dim movimentoX = 10
            Dim movimentoY = 10
            Dim movimentoRapidoX = 0
            Dim movimentoRapidoY = 0

            ' Reads the modifier state from Control.ModifierKeys rather than from the shift
            ' parameter. Holding Ctrl adds one line height to each step; for example, an
            ' AlturaDaLinha of 15 gives a step of 25.
            Dim controlePressionado As Boolean = System.Windows.Forms.Control.ModifierKeys.HasFlag(System.Windows.Forms.Keys.Control)
            If controlePressionado Then
                movimentoRapidoX = AlturaDaLinha
                movimentoRapidoY = AlturaDaLinha
            End If
            ' A null result means no back label is selected, and the arrow keys then do nothing.
            Dim lbl As SUControls.SUSSPanel = ObterLabelVersoPorIndice(locIndexAnteriorVerso)
            movimentoX += movimentoRapidoX
            movimentoY += movimentoRapidoY

            If lbl IsNot Nothing Then
                With CType(lbl, VB6Label)
                    ' Positions are read once, before any move, so each arrow computes its target
                    ' from the label's position when the key was released.
                    Dim posX = .Left
                    Dim posY = .Top

                    'Verificar qual botão foi pressionado
                    If keyCode = System.Windows.Forms.Keys.Left Then
                        MoverLabelDoVerso(locIndexAnteriorVerso, CInt(posX - movimentoX), CInt(posY)) ' Mover para a esquerda
                    End If

                    If keyCode = System.Windows.Forms.Keys.Right Then
                        MoverLabelDoVerso(locIndexAnteriorVerso, CInt(posX + movimentoX), CInt(posY)) ' Mover para a direita
                    End If

                    If keyCode = System.Windows.Forms.Keys.Up Then
                        MoverLabelDoVerso(locIndexAnteriorVerso, CInt(posX), CInt(posY - movimentoY)) ' Mover para cima
                    End If

                    If keyCode = System.Windows.Forms.Keys.Down Then
                        MoverLabelDoVerso(locIndexAnteriorVerso, CInt(posX), CInt(posY + movimentoY)) ' Mover para baixo
                    End If
                End With
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moving onto the back page, its borders or its rulers hides the back name label, in the same
    ''' way as the front-side handlers.
    ''' </summary>
    Private Sub panPagina3_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles panPagina3.MouseMove
        Try
            CType(lblnmCampoVerso, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub picBordaContrachequeVerso_Click() Handles picBordaContrachequeVerso.Click
        Try
            CType(lblnmCampoVerso, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub picBordaEscalaHVerso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEscalaHVerso.MouseMove
        Try
            CType(lblnmCampoVerso, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub picBordaEscalaVVerso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles picBordaEscalaVVerso.MouseMove
        Try
            CType(lblnmCampoVerso, VB6Label).Visible = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors picContracheque_DragDrop for the back side, using TabPosicaoCampoVerso,
    ''' lbldsCampoVerso and MoverLabelDoVerso with identical rules. A change to either method needs
    ''' the same change in the other.
    ''' </summary>
    Private Sub picContrachequeVerso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles picContrachequeVerso.DragDrop
        Try
            Dim indexNewControl As Integer
            Source.BackColor = System.Drawing.Color.Yellow

            indexNewControl = VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)

            If Trim(Source.Text) = "" Then
                If barraCampos.trgCampoBoletim.RowIndex = 0 Then
                    Exit Sub
                End If
                ' As on the front, the label is loaded at UBound + 1 before the array is grown, so
                ' the indices stay aligned.
                indexNewControl = VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1) + 1
                lbldsCampoVerso.Load(indexNewControl)

                ReDim Preserve TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1) + 1)
                TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nrCampoBoletim
                TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nmTabela = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).nmTabela
                If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo = "D" Then
                    TabPosicaoCampoVerso(indexNewControl).inMascaraCampo = "DD/MM/YYYY"
                ElseIf TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim = 183 Or TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim = 193 Then
                    CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption = "99:99 99:99 99:99 99:99"
                    TabPosicaoCampoVerso(indexNewControl).vlTamanhoCampo = 23
                    TabPosicaoCampoVerso(indexNewControl).inMascaraCampo = "#"
                Else
                    TabPosicaoCampoVerso(indexNewControl).inMascaraCampo = "#"
                End If
                ' The description override again replaces the caption and size of every field type
                ' with a 30-character placeholder.
                If funImprimeDescricao() Then
                    CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption = VB6Methods.String6(30, "X")

                    TabPosicaoCampoVerso(indexNewControl).inImprimeDescricao = True
                    TabPosicaoCampoVerso(indexNewControl).vlTamanhoCampo = 30
                Else
                    If (TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim <> 183) And (TabPosicaoCampoVerso(VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)).nrCampoBoletim <> 193) Then
                        TabPosicaoCampoVerso(indexNewControl).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                        TabPosicaoCampoVerso(indexNewControl).vlDecimaisCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlDecimaisCampo
                        Select Case TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                            Case "N"
                                TabPosicaoCampoVerso(indexNewControl).inMascaraCampo = "#0"
                                If TabPosicaoCampoVerso(indexNewControl).vlDecimaisCampo > 0 Then
                                    TabPosicaoCampoVerso(indexNewControl).inMascaraCampo += "." & VB6Methods.String6(TabPosicaoCampoVerso(indexNewControl).vlDecimaisCampo, "0")
                                End If
                                CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption = modGPLIB.funFormataCampo(TabPosicaoCampoVerso(indexNewControl).vlTamanhoCampo, TabPosicaoCampoVerso(indexNewControl).vlDecimaisCampo, TabPosicaoCampoVerso(indexNewControl).inMascaraCampo)
                            Case "D"
                                CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption = "DD/MM/AAAA"
                            Case Else
                                If TabPosicaoCampoVerso(indexNewControl).nrCampoBoletim = 9999 Then
                                    CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "*")
                                Else
                                    CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption = VB6Methods.String6(TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo, "X")
                                End If
                        End Select
                        TabPosicaoCampoVerso(indexNewControl).inImprimeDescricao = False
                        TabPosicaoCampoVerso(indexNewControl).vlTamanhoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).vlTamanhoCampo
                    End If
                End If

                CType(lbldsCampoVerso(indexNewControl), VB6Label).Visible = True
                CType(lbldsCampoVerso(indexNewControl), System.Windows.Forms.Control).Tag = indexNewControl
                TabPosicaoCampoVerso(indexNewControl).dsLabelRelatorio = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela


                ' Field 9999 keeps its asterisk caption as its content, and every other field gets
                ' a single space.
                TabPosicaoCampoVerso(indexNewControl).dsConteudoInformado = If(TabPosicaoCampoVerso(indexNewControl).nrCampoBoletim = 9999, CType(lbldsCampoVerso(indexNewControl), VB6Label).Caption, " ")
                TabPosicaoCampoVerso(indexNewControl).tpCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).tpCampo
                TabPosicaoCampoVerso(indexNewControl).dsIdentificacaoCampo = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsIdentificacaoCampo
                TabPosicaoCampoVerso(indexNewControl).idConsistencia = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia
                TabPosicaoCampoVerso(indexNewControl).idRepeticao = TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idRepeticao

                MoverLabelDoVerso(indexNewControl, CInt(x), CInt(Y))
            Else
                ' Repositions an existing back label through the index stored in its Tag; a source
                ' without a Tag is ignored.
                If Source.Tag IsNot Nothing Then
                    Dim index = CInt(Source.Tag)
                    MoverLabelDoVerso(index, CInt(x), CInt(Y))

                End If
            End If
            ' Runs after either branch, except when grid row 0 caused the early exit above.
            supVoltaCampo(barraCampos.nmPesquisaCampo)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
