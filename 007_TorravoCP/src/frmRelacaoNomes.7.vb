' Prints the accounting-equality listing from the open recordset snpRelatorio into the shared
' print line locLinha, using the SULibrary.modSUPRINT helpers. Rows should arrive grouped by
' CD_IGUALDADE_CONTABIL and then by Tipo. A group header prints when the code changes, a Débito or
' Crédito label prints when the type changes, and each row prints one account line. After a page
' break the column titles are printed again, and for a continuing group its header is printed
' again too.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Aplicacao.ImportadorXBRL
Imports GARMETIX.Financeira.CP.Dominio.Classes

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    Private Sub ImprimeLanctoIgualdade()

        ' Group code of the previous row. It starts at zero, so the first row opens a group unless
        ' its code is zero.
        Dim nvl_anterior As Int16
        ' One-character Tipo of the last label printed, so a new label appears only when the type
        ' switches.
        Dim locTipoAnt As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(1)

        Do While Not snpRelatorio.EOF

            ' Cancelling stops at the current row, and the remaining rows are not printed.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do

            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            If SULibrary.modSUPRINT.glbSaltouPagina Then
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Código", 6, "D", 7)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Descrição", 80, "E", 14)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Vigência", 10, "E", 96)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                ' The row continues the group from the previous page, so its header and type label
                ' are repeated under the new titles.
                If nvl_anterior = snpRelatorio("CD_IGUALDADE_CONTABIL").Value Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio("CD_IGUALDADE_CONTABIL").Value, 3, "D", 7)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpRelatorio("Descricao").Value, 1, 80), 80, "E", 14)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio("DATA_INICIO_VIGENCIA").Value, 10, "E", 96)
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                    If snpRelatorio("Tipo").Value = "D" Then
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Débito", 6, "E", 16)
                    Else
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Crédito", 7, "E", 16)
                    End If
                    locTipoAnt.Value = snpRelatorio("Tipo").Value
                End If
            End If

            If nvl_anterior <> snpRelatorio("CD_IGUALDADE_CONTABIL").Value Then
                nvl_anterior = snpRelatorio("CD_IGUALDADE_CONTABIL").Value
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio("CD_IGUALDADE_CONTABIL").Value, 3, "D", 7)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio("Descricao").Value, 80, "E", 14)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio("DATA_INICIO_VIGENCIA").Value, 10, "E", 96)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                If snpRelatorio("Tipo").Value = "D" Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Débito", 6, "E", 16)
                Else
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Crédito", 7, "E", 16)
                End If
                locTipoAnt.Value = snpRelatorio("Tipo").Value
            End If

            ' A type change inside one group adds only the label, e.g. D rows followed by C rows
            ' of one code get "Crédito" without a new header.
            If locTipoAnt.Value <> snpRelatorio("Tipo").Value Then
                If snpRelatorio("Tipo").Value = "D" Then
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Débito", 6, "E", 16)
                Else
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Crédito", 7, "E", 16)
                End If
                locTipoAnt.Value = snpRelatorio("Tipo").Value
            End If
            ' The type label set above sits at column 16 of this same line, so it prints beside
            ' the first account of that type.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, snpRelatorio("cdContaContabil").Value & " - " & snpRelatorio("cdNivelContabil").Value, 41, "D", 24)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpRelatorio("dsConta").Value, 1, 60), 60, "E", 67)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

            ' Moving to the next row is the only way the loop reaches EOF.
            snpRelatorio.MoveNext()

        Loop
    End Sub


End Class
