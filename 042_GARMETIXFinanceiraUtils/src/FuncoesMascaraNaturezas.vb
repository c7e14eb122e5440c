' Extension function that returns one dot-separated level of a nature code as a number, counting
' levels from 1.
Imports System.Runtime.CompilerServices
Imports VBLibrary

<Extension()>
Public Module FuncoesMascaraNaturezas

    <Extension()>
    Public Function fugRetornaValorNivelNatureza(ByVal parNatureza As String, ByVal parnrNivel As Short) As Double

        Dim cont As Short
        Dim nrpontos As Short
        Dim strNivel As String

        ' Text before the first dot is level 1, and each dot moves to the next level.
        nrpontos = 1
        strNivel = ""

        For cont = 1 To Trim(parNatureza.Length)

            If Mid(parNatureza, cont, 1) = "." Then

                nrpontos = nrpontos + 1

            ElseIf nrpontos = parnrNivel Then

                ' Collects the requested level's characters, e.g. "3.02.15" at level 2 gives "02".
                strNivel = strNivel & Mid(parNatureza, cont, 1)

            End If

            ' The loop stops once past the requested level. A level beyond the last one gives
            ' Val("") = 0.
            If nrpontos > parnrNivel Then Exit For

        Next cont

        ' Val("02") gives 2.
        fugRetornaValorNivelNatureza = Val(strNivel)

    End Function

End Module
