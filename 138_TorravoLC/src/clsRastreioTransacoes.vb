' Appends one semicolon-separated line per call to a weekday-named file in the configured folder.
' Each line holds the user code, the current time, the first argument padded to 15 characters, the
' second argument, and then up to eight calling methods joined by "--".
Imports System.Text
Imports System.Diagnostics
Imports SULibrary

Public Class clsRastreioTransacoes
    Implements IChamavel

    Public Function Chama(ParamArray parParametros() As Object) As Object Implements IChamavel.Chama
        Chama = Nothing

        Dim whtTXT As New StringBuilder

        Dim cam As String = glbParametrosGerais.RetornaValorParametro("dsCaminhoRastreioTransacoes")
        If Right(cam, 1) <> "\" Then
            cam = cam & "\"
        End If

        whtTXT.Append(glbCdUsuario)
        whtTXT.Append(";")

        whtTXT.Append(Now)
        whtTXT.Append(";")
        whtTXT.Append(CStr(parParametros(0)).PadRight(15))
        whtTXT.Append(";")
        whtTXT.Append(parParametros(1))
        whtTXT.Append(";")

        Dim Pilha As New StackTrace
        Dim frFRAMES() As StackFrame = Pilha.GetFrames

        ' Starting at frame 3 skips Chama (frame 0) and its two nearest callers. The I > 10 exit
        ' stops after frame 10, giving at most eight entries.
        For I As Integer = 3 To frFRAMES.Length - 1
            If I > 10 Then
                Exit For
            End If

            If I > 3 Then
                whtTXT.Append("--")
            End If
            whtTXT.Append(frFRAMES(I).GetMethod.DeclaringType.Name)
            whtTXT.Append(".")
            whtTXT.Append(frFRAMES(I).GetMethod.Name)
        Next

        whtTXT.AppendLine()

        ' The name uses the weekday, e.g. rastreioMonday.txt, so the same weekday in later weeks
        ' appends to the same file.
        System.IO.File.AppendAllText(cam & "rastreio" & Now.DayOfWeek.ToString & ".txt", whtTXT.ToString)

    End Function

End Class
