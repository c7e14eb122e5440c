' Prints a fixed-width text report of portal access-control rows. Imprime loads the given
' container into a local one and starts the report through ImprimeCabecalhoGeral. It prints a
' title line, then one line per record with each field at a fixed column, and closes the report
' with supFinalizaRelatorio.
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

Class clsRelatorioControleAcesso

    ''' <summary>
    ''' Sets the report parameters, tags the configuration form, then starts the report. The header
    ''' holds the company name, the title and glbDtRef as mm/yyyy. It must run before any line is
    ''' printed.
    ''' </summary>
    Private Sub ImprimeCabecalhoGeral()
        ' ----------------------------------------------------------------------------------------
        ' Procedure: ImprimeCabecalhoGeral
        ' Purpose  : Dispara ínicio de relatório
        ' ----------------------------------------------------------------------------------------

        Call modSUPRINT.supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        Call modSUPRINT.supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relatório de Controle de Acesso@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing)

    End Sub

    Public Sub Imprime(parContainer As clsContainer)
        ' ----------------------------------------------------------------------------------------
        ' Procedure: Imprime
        ' Purpose  : Dispara impressão do relatório
        ' ----------------------------------------------------------------------------------------
        Dim conResultado As New clsContainer
        Dim strTEmp As String

        ' A 132-character line buffer, reused for every printed line.
        strTEmp = Space(132)

        ' The loop walks this local container, filled from the caller's records.
        conResultado.LoadFromContainer(parContainer, "", False)

        ' Exibe o cabecalho do Relat¢rio
        Call ImprimeCabecalhoGeral()

        Call supImprimeLinha(strTEmp, "")
        Call supMontaLinha(strTEmp, "CPF                  Nome                                             Incluído em     Alterado em    Situação", 120, "E", 1)
        Call supImprimeLinha(strTEmp, "")

        Call supImprimeLinha(strTEmp, "")

        ' Hourglass pointer while the records print; reset to the default before the report is
        ' finalized.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        conResultado.MoveFirst()
        Do While Not conResultado.EOF
            ' Fields start at columns 1, 22, 71, 87 and 102, with widths 20, 50, 12, 12 and 15.
            ' IN_DS_STATUS is not among the columns the Busca SQL selects, so the container passed
            ' in must already carry it.
            Call supMontaLinha(strTEmp, conResultado.Fields("NR_CPF").AsString, 20, "E", 1)
            Call supMontaLinha(strTEmp, conResultado.Fields("nmPessoa").AsString, 50, "E", 22)
            Call supMontaLinha(strTEmp, conResultado.Fields("DT_CONTROLE").AsString, 12, "E", 71)
            Call supMontaLinha(strTEmp, conResultado.Fields("DT_ALTERACAO").AsString, 12, "E", 87)
            Call supMontaLinha(strTEmp, conResultado.Fields("IN_DS_STATUS").AsString, 15, "E", 102)
            Call supImprimeLinha(strTEmp, "")

            conResultado.MoveNext()
        Loop

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supFinalizaRelatorio(Nothing)

    End Sub

End Class
