' Prints the SIPREV critique report. Imprime sets the report up through ImprimeCabecalhoGeral. It
' then walks an outer container with one row per file, and each row holds a nested container of
' error messages in its containerMemErro field. Each file gets a dashed separator, its name and a
' column heading, followed by its numbered messages. The report is flushed by
' supFinalizaRelatorio, and the mouse pointer goes back to default only after the whole walk.
Imports SULibrary
Imports VBLibrary

Friend Class clsRelatorioCriticasSIPREV
    '===============================================================================================
    '=SUBROTINA.: ImprimeCabecalhoGeral
    '=DESCRICAO: IMPRIME O CABEÇALHO GERAL
    '===============================================================================================
    Private Sub ImprimeCabecalhoGeral()
        '-------------------------------------------------
        'Variáveis
        '-------------------------------------------------
        Dim strCabecalho As String
        Dim strTituloRelatorio As String

        '-------------------------------------------------
        strTituloRelatorio = "Relatório de Críticas SIPREV"
        ' Four segments, each wrapped in <@ and @>: the company name, the title, the reference
        ' date as month/year, and an empty one.
        strCabecalho = "<@" & glbNomeEmpresa & "@>" & "<@" & strTituloRelatorio & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & "@>"

        ' Parametros da impressão
        Call supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        Call supInicializaRelatorio(179, strCabecalho, Nothing)
    End Sub

    Public Sub Imprime(ByVal pContainerMemErros As clsContainer)
        Dim strLinha As String
        Dim iCont As Short

        ' Fixed 132-character buffer; supMontaLinha writes each field into it before
        ' supImprimeLinha prints it.
        strLinha = Space(132)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ImprimeCabecalhoGeral()

        Call supImprimeLinha(strLinha, "")
        pContainerMemErros.MoveFirst()

        Dim linha As String
        While (Not pContainerMemErros.EOF)
            linha = VB6Methods.String6(132, "-")
            Call supImprimeLinha(linha, "")
            Call supMontaLinha(strLinha, "Arquivo: " & pContainerMemErros.FieldByName("nomeArquivo").AsString, 50, "E", 1)
            Call supImprimeLinha(strLinha, "")
            Call supImprimeLinha(strLinha, "")

            Call supMontaLinha(strLinha, "Número  Mensagem de Erro", 132, "E", 1)
            Call supImprimeLinha(strLinha, "")
            ' Numbering restarts for each file, so every file's list begins at 1.
            iCont = 1
            ' The nested container is rewound before reading, so all of its messages print
            ' wherever its cursor was left.
            pContainerMemErros.FieldByName("containerMemErro").AsObject.MoveFirst()
            Do While (Not pContainerMemErros.FieldByName("containerMemErro").AsObject.EOF)
                Call supMontaLinha(strLinha, VB6Methods.Format6(iCont, "0##", 0, 0), 3, "D", 4)
                Call supMontaLinha(strLinha, pContainerMemErros.FieldByName("containerMemErro").AsObject.FieldByName("memErro").AsString, 120, "E", 9)
                iCont = iCont + 1

                Call supImprimeLinha(strLinha, "")

                pContainerMemErros.FieldByName("containerMemErro").AsObject.MoveNext()
            Loop
            pContainerMemErros.MoveNext()
        End While

        'Flush do buffer do relatório
        Call supFinalizaRelatorio(Nothing)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
