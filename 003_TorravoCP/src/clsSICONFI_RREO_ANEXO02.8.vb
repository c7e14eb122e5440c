' Writes the intra-budgetary expense block of a spreadsheet report: a header, a total line, each
' record of the intra-only container, then a TOTAL row. The container is read from its first
' record to EOF, and the loop stops early if the report is cancelled.
Option Strict Off
Option Explicit On

Imports SULibrary.Utils
Imports SULibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clsSICONFI_RREO_ANEXO02

	'dclContainer de intraorçamentaria

    Private Sub ImprimeDespesaIntra2015()

        Dim vlngAuxFuncao As Short
        glfQuadroXLS = 2
        ' The font size is 10 when glfChkMilharesValue is -1, otherwise 8.
        subXLSImprimeCelula("DESPESAS(INTRAORÇAMENTÁRIAS) (II)", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8), XL_ESTILO_CABEC_PRINCIPAL, "", 0, 0, "", 0, "", False, 0) 'imprime labels desposas intra
        Call imprimirLinhaTotal_DespesaIntraOrcamentaria(False)
        Call Container_DespesaSomenteIntra.MoveFirst()
        Do Until Container_DespesaSomenteIntra.EOF
            If glbRelatorioCancelado Then Exit Do
            ' vlngAuxFuncao starts at 0, so the first record with a nonzero cdFuncao also calls
            ' SomaFuncaoXLS2015_SomenteIntra before its program is printed.
            If vlngAuxFuncao <> Container_DespesaSomenteIntra.Fields("cdFuncao").Value Then
                Call SomaFuncaoXLS2015_SomenteIntra()
                Call ImprimeProgramaXLS2015_SomenteIntra()
            Else
                Call ImprimeProgramaXLS2015_SomenteIntra()
            End If
            vlngAuxFuncao = Container_DespesaSomenteIntra.Fields("cdFuncao").Value
            Call Container_DespesaSomenteIntra.MoveNext()
        Loop

        subXLSImprimeCelula("TOTAL", glfLinXLS, 1, "E", If(glfChkMilharesValue = -1, 10, 8), 0, "", 0, enuIndiceCores.vbAzulEscuro, "", 0, "", False, 0)
        ' Merges columns 1 and 2 of the TOTAL row.
        Call subXLSAgrupaCelulas(glfLinXLS, 1, glfLinXLS, 2, 0, False)
        Call imprimirLinhaTotal_DespesaIntraOrcamentaria(True)

    End Sub


End Class
