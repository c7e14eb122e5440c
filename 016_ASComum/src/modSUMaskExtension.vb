' Reads an SUMask's text as an Integer, returning 0 when the text is empty.
Imports SUControls
Public Module modSUMaskExtension

    Public Function ValorAsInteger(msk As SUMask) As Integer
        If String.IsNullOrEmpty(msk.Text) Then
            Return Nothing
        Else
            Return msk.Text
        End If
    End Function

End Module
