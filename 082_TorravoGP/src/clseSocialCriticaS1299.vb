' Prints a report for one competence month that lists the company and registration/contract of
' each record passed in. Imprime opens the report through ImprimeCabecalhoGeral and writes column
' titles. It then walks the late-bound recordset, building one line per record, and closes the
' report with supFinalizaRelatorio.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports VBLibrary

Friend Class clseSocialCriticaS1299

    Private Sub ImprimeCabecalhoGeral(parDataCompetencia As Date)

        Call supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)

        '... Imprime Relatório
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        ' The header segments are each wrapped in <@ and @>: company name, report title, the
        ' competence date as mm/yyyy, and an empty final segment.
        Call supInicializaRelatorio(179, "<@" & glbNomeEmpresa &
                        "@><@Relatório de críticas informando funcionário(s) não incluso(s) no layout S-1299@><@" & VB6Methods.Format6(parDataCompetencia, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing)

    End Sub

    Public Sub Imprime(parDadosRetorno As Object, parDataCompetencia As Date)
        Dim Linha As String
        Dim strMatricula As String
        Dim strImprimeTexto As String

        strMatricula = ""
        strImprimeTexto = ""

        ' A 132-character buffer reused for every printed line.
        Linha = Space(132)

        ImprimeCabecalhoGeral(parDataCompetencia)

        supImprimeLinha(Linha, "")

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The header text puts "Matricula/Contrato" 19 characters after the start of "Empresa";
        ' placed at 3, it lands at 22, the same position used for the registration value below.
        Call supMontaLinha(Linha, "Empresa            Matricula/Contrato     ", 100, "E", 3)

        Call supImprimeLinha(Linha, "")
        Call supImprimeLinha(Linha, "")

        ' parDadosRetorno must support MoveFirst, EOF, MoveNext and GetValueInteger; rewinding
        ' lets already-read data be printed from its first record.
        parDadosRetorno.MoveFirst()

        Do While Not parDadosRetorno.EOF

            ' E.g. registration 1234 and contract 2 give "1234/2".
            strMatricula = parDadosRetorno.GetValueInteger("cdMatricula") & "/" & parDadosRetorno.GetValueInteger("sqContrato")

            Call supMontaLinha(Linha, parDadosRetorno.GetValueInteger("cdEmpresa"), 5, "E", 3)
            Call supMontaLinha(Linha, strMatricula, 12, "E", 22)
            Call supMontaLinha(Linha, strImprimeTexto, 12, "E", 61)
            supImprimeLinha(Linha, "")

            parDadosRetorno.MoveNext()

        Loop

        ' Restores the cursor before the report is finalized.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supFinalizaRelatorio(Nothing)

    End Sub

End Class
