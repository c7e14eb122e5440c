' Validates e-mail text with a VB6-style regular expression. fugValidaEmailSP first bounds the
' length, then fugAvaliaExpressaoRegular accepts the text only if the pattern's matches, joined
' together, reproduce it exactly.
Imports VBLibrary

Public Class clsValidaEmail

    Public Function fugValidaEmailSP(ByVal parEmail As String) As Boolean
        Dim bResult As Boolean

        ' Lengths outside 3 to 50 fail before the pattern runs.
        If VB6Methods.Len6(parEmail) < 3 OrElse VB6Methods.Len6(parEmail) > 50 Then
            bResult = False
        Else
            bResult = fugAvaliaExpressaoRegular(parEmail, "[_\-a-zA-Z0-9\.\+]+@[a-zA-Z0-9](\.?[\-a-zA-Z0-9]*[a-zA-Z0-9])*")

        End If
        fugValidaEmailSP = bResult
    End Function

    Public Function fugAvaliaExpressaoRegular(ByVal parTexto As String, ByVal parExpressao As String) As Boolean
        Dim bResult As Boolean
        Dim re = New VB6RegExp
        Dim Match As VB6Match
        Dim Matches As VB6MatchCollection
        Dim strMatches As String = ""

        re.Pattern = parExpressao
        re.Global = True
        re.IgnoreCase = False
        If re.Test(parTexto) Then
            Matches = re.Execute(parTexto)
            strMatches = vbNullString
            For Each Match In Matches
                strMatches = strMatches & Match.Value
            Next
            re = Nothing
            bResult = StrComp(strMatches, parTexto, vbBinaryCompare) = 0
        Else
            bResult = False
        End If
        fugAvaliaExpressaoRegular = bResult
    End Function

End Class
