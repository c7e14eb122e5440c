' Prints the names held in locTabNiveis for levels 1 through a given level, each indented by its
' level, then a blank line.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUBASES
Imports VBLibrary
Imports SULibrary.modSUPRINT

Partial Public Class clrEmissaoGRFC
    Inherits SUControlador

    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locNivel As Short

        For locNivel = 1 To parNivel
            ' Each name gets Nivel leading spaces, so a name at Nivel 3 starts after three spaces;
            ' the shared glbSQL field serves as the line buffer.
            modSULIB.glbSQL = VB6Methods.String6(locTabNiveis(locNivel).Nivel, " ") & locTabNiveis(locNivel).nome
            supImprimeLinha(modSULIB.glbSQL, "<N>")
        Next

        supImprimeLinha("", "")
    End Sub
End Class
