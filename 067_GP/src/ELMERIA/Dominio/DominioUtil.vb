' Shortens a person's name until it fits pTamanho characters. The first and last words always stay
' whole, and middle words may become initials. Each pass uses a threshold wtam that starts at 3
' and drops to 0. On each pass, middle words no longer than wtam stay whole. Connectors longer
' than wtam are dropped, and other words become an initial. After each middle word the remaining
' words are appended in full, and the result is returned as soon as it fits. For example, "MARIA
' DA SILVA SANTOS" with size 15 first returns at wtam 1 as "MARIA S. SANTOS".
Imports SU
Imports VBLibrary

Namespace GP.Dominio
Public NotInheritable Class DominioUtil


    Public Shared Function AbreviaNomes(ByVal Pnome As String, ByVal pTamanho As Short) As String

        Dim w As Short
        Dim NomeTmp As String
        Dim ulimo As String
        Dim nomes() As String, i As Short, Pal As String
        Dim wtam As Short

        ' The initial is followed by "." only while wtam is above 0.
        wtam = 3

        Do While True
            NomeTmp = Trim(Pnome)

            If VB6Methods.Len6(NomeTmp) <= pTamanho Then
                Return NomeTmp
            End If

            ' Slot 0 stays empty, so words start at index 1. Each space ends a word, so
            ' consecutive spaces create empty entries.
            ReDim nomes(0)
            Pal = ""
            For w = 1 To VB6Methods.Len6(NomeTmp)
                If Mid(NomeTmp, w, 1) = " " Then
                    ReDim Preserve nomes(VB6ArrayMethods.UBound6(nomes, 1) + 1)
                    nomes(VB6ArrayMethods.UBound6(nomes, 1)) = Pal
                    Pal = ""
                Else
                    Pal = Pal & Mid(NomeTmp, w, 1)
                End If
            Next

            If Pal <> "" Then
                ReDim Preserve nomes(VB6ArrayMethods.UBound6(nomes, 1) + 1)
                nomes(VB6ArrayMethods.UBound6(nomes, 1)) = Pal
                Pal = ""
            End If

            NomeTmp = nomes(1)

            For i = 2 To VB6ArrayMethods.UBound6(nomes, 1) - 1
                If VB6Methods.Len6(nomes(i)) <= wtam Then
                    NomeTmp = NomeTmp & " " & nomes(i)
                    GoTo naoabreviado
                End If

                Select Case UCase(nomes(i))
                    ' These connectors are dropped entirely, because the check above already kept
                    ' them whole while their length was within wtam.
                    Case "DE", "DA", "DAS", "DO", "DOS", "E"
                        GoTo naoabreviado
                End Select

                If wtam = 0 Then
                    NomeTmp = NomeTmp & " " & Mid(nomes(i), 1, 1)
                Else
                    NomeTmp = NomeTmp & " " & Mid(nomes(i), 1, 1) & "."
                End If

naoabreviado:
                ulimo = NomeTmp & " "
                For w = i + 1 To VB6ArrayMethods.UBound6(nomes, 1)
                    ulimo = ulimo & nomes(w) & " "
                Next
                If VB6Methods.Len6(Trim(ulimo)) <= pTamanho Then
                    Return Trim(ulimo)
                End If
            Next

            NomeTmp = NomeTmp & " " & nomes(VB6ArrayMethods.UBound6(nomes, 1))
            If VB6Methods.Len6(NomeTmp) <= pTamanho Then
                Return Trim(NomeTmp)
            End If

            ' Once the wtam 0 pass fails, the loop stops, and the result may still be longer than
            ' pTamanho.
            If wtam <= 0 Then
                Exit Do
            End If
            wtam = wtam - 1
        Loop

        ' Removes each space that directly follows a dot, except at the first and last positions.
        If InStr(NomeTmp, ".") > 0 Then
            Pal = NomeTmp
            NomeTmp = ""
            For w = 1 To VB6Methods.Len6(Pal)
                If w > 1 And w < VB6Methods.Len6(Pal) Then
                    If Not (Mid(Pal, w, 1) = " " And Mid(Pal, w - 1, 1) = ".") Then
                        NomeTmp = NomeTmp & Mid(Pal, w, 1)
                    End If
                Else
                    NomeTmp = NomeTmp & Mid(Pal, w, 1)
                End If
            Next

        End If

        Return Trim(NomeTmp)
    End Function

End Class
End Namespace
