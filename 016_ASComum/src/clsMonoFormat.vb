''' <summary>
''' Pads or truncates text to an exact width for monospaced layouts. Nothing is treated as empty,
''' text longer than size is cut from the right, and the remaining width is filled with spaces
''' according to the alignment.
''' </summary>
Public Class clsMonoFormat

    Public Enum enuAlign
        LEFT
        CENTER
        RIGHT
    End Enum

    Public Shared Function Fill(
            text As String, size As Integer,
            Optional align As enuAlign = enuAlign.LEFT) _
    As String

        If text Is Nothing Then
            text = String.Empty
        End If

        If (text.Length > size) Then
            text = text.Substring(0, size)
        End If

        Dim emptySpace As Integer = size - text.Length

        Select Case align
            Case enuAlign.LEFT
                text = text & GenerateSpaces(emptySpace)
            Case enuAlign.RIGHT
                text = GenerateSpaces(emptySpace) & text
            Case enuAlign.CENTER
                ' Odd leftover space goes to the right side. For example, Fill("abc", 8, CENTER)
                ' leaves 5 spaces, split into 2 on the left and 3 on the right.
                Dim leftSpace = emptySpace \ 2
                Dim rightSpace = emptySpace - leftSpace
                text = GenerateSpaces(leftSpace) & text & GenerateSpaces(rightSpace)
            Case Else
                Throw New Exception("Tipo de alinhamento inválido")
        End Select

        Return text

    End Function

    Private Shared Function GenerateSpaces(size As Integer) As String
        Return StrDup(size, " ")
    End Function

End Class
