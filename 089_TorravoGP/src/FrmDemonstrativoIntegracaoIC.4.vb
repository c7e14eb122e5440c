' Prints the integration statement's detail lines and the lotação names, and rebuilds column
' headings whenever glbSaltouPagina is set after a print. ImprimeLinha prints through locLinha
' and, when the flag is set, adds the calculation type plus the full header. ImprimeNomeLotacoes
' prints entries 1 to parNivel of locTabNiveis, indented by level.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits Torravo.GP.frmBase

    Private Sub ImprimeLinha(PParametro As String)
        supImprimeLinha(locLinha, PParametro)
        If glbSaltouPagina Then
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            ' Uses the combo's current text, so the heading follows the selection made at print
            ' time.
            supMontaLinha(locLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Sequência da Conta", 30, "E", 1)
            supMontaLinha(locLinha, "RET", 3, "E", 78)
            supMontaLinha(locLinha, "Débito", 20, "D", 87)
            supMontaLinha(locLinha, "Crédito", 20, "D", 108)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If
    End Sub

    Private Sub ImprimeNomeLotacoes(parNivel As Int16)
        Dim I As Int16

        For I = 1 To parNivel
            ' glbSQL serves as scratch text here; a Nivel of 3 gives three leading spaces.
            glbSQL = VB6Methods.String6(locTabNiveis(I).Nivel, " ") & locTabNiveis(I).nome
            ' Entries that are blank after trimming print nothing.
            If Trim(glbSQL) <> "" Then
                supImprimeLinha(glbSQL, "<N>")
                If glbSaltouPagina Then
                    ' Only the Débito/Crédito headings are repeated here, not the full
                    ' ImprimeLinha header.
                    supMontaLinha(locLinha, "Débito", 20, "D", 87)
                    supMontaLinha(locLinha, "Crédito", 20, "D", 108)
                    supImprimeLinha(locLinha, "")
                End If
            End If
        Next

        ' The blank separator line can also set the flag, so the headings are checked again.
        supImprimeLinha("", "")
        If glbSaltouPagina Then
            supMontaLinha(locLinha, "Débito", 20, "D", 87)
            supMontaLinha(locLinha, "Crédito", 20, "D", 108)
            supImprimeLinha(locLinha, "")
        End If
    End Sub

End Class
