Option Explicit On
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Repositions controls marked by anchor tags on their form when the form is resized. Keep one
''' instance per form, because it remembers that form's last and minimum size.
''' </summary>
Class clsTagAnchor
    Private LastHeight As Integer
    Private LastWidth As Integer
    Private MinHeight As Integer
    Private MinWidth As Integer

    ''' <summary>
    ''' Tag layout: character 1 is left, 2 is top, 3 is right and the last is bottom, each T or
    ''' F. Right-anchored controls move or widen and bottom-anchored ones move or grow.
    ''' </summary>
    Public Sub DoResize(parForm As VB6Form)
        Dim Controle As Object
        Dim Tag As String = ""
        Dim up As Integer
        Dim over As Integer

        ' don't bother if minimized
        If (parForm.WindowState = FormWindowState.Minimized) Then Exit Sub

        ' keep a minimum form size
        If parForm.Height <= Me.MinHeight Then parForm.Height = Me.MinHeight
        ' Clamping comes before the deltas are taken, so a form dragged below its first size
        ' is sized back and the controls are never shifted past it.
        If parForm.Width <= Me.MinWidth Then parForm.Width = Me.MinWidth

        ' figure out the height and width o the form
        up = parForm.Height - LastHeight
        ' Example: last height 400 and new height 460 give up = 60. A bottom-anchored control
        ' at Top 300 moves to 360, or grows 60 taller if the top is also anchored.
        over = parForm.Width - LastWidth

        ' If the tag has already been sized before, then size, otherwise
        ' don't.  This is because on form load, the resize event gets fired
        ' and the positioning is not right to perform the sizing.
        If Me.LastHeight <> 0 And Me.LastWidth <> 0 Then
            ' get all of the controls on the form
            For Each Controle In parForm.Controls6
                ' Upper-casing lets lowercase t and f tags count the same as T and F.
                Tag = UCase(Controle.Tag)

                ' only check for anchor in the tag, more properties can be added
                If Me.isValidTag(Tag) Then
                    ' Grids have drawing switched off whenever the height changes.
                    If TypeOf (Controle) Is SUControls.SUGrid And up <> 0 Then
                        DirectCast(Controle, SUControls.SUGrid).Draw = False
                    End If
                    ' height check
                    If Right(Tag, 1) = "T" Then
                        If Mid(Tag, 2, 1) = "T" Then
                            ' resize the height of control
                            Controle.Height = Controle.Height + up
                        Else
                            ' move up/down since top is anchored
                            Controle.Top = Controle.Top + up
                        End If
                    End If
                    ' width check
                    If Mid(Tag, 3, 1) = "T" Then
                        If Left(Tag, 1) = "T" Then
                            ' resize the width of control
                            Controle.Width = Controle.Width + over
                        Else
                            ' move left/right since left is anchored
                            Controle.Left = Controle.Left + over
                        End If
                    End If
                End If
            Next Controle
        Else
            ' The first call only records the current size as the minimum and moves nothing.
            ' Later calls resize only once both stored dimensions are nonzero.
            Me.MinHeight = parForm.Height
            Me.MinWidth = parForm.Width
        End If

        Me.LastHeight = parForm.Height
        Me.LastWidth = parForm.Width
    End Sub

    ''' <summary>
    ''' True only for a non-empty tag made of T and F characters alone. An empty or blank tag,
    ''' or any other character, gives False.
    ''' </summary>
    Private Function isValidTag(ByVal parTg As String)
        Dim i As Short

        isValidTag = Trim(parTg) <> ""

        For i = 1 To VB6Methods.Len6(parTg)
            isValidTag = (Mid(parTg, i, 1) = "T") Or
                         (Mid(parTg, i, 1) = "F")
            If Not isValidTag Then Exit For
        Next i

    End Function

End Class
