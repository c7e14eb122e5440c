' Prints a fixed-width text report of each person's previous portal password situation. Imprime
' loads the given container into a local one and opens the report through ImprimeCabecalhoGeral.
' It prints a title line, then one line per record with CPF, name and Situacao_Anterior at fixed
' columns, and closes the report with supFinalizaRelatorio.
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

Class clsRelatorioInicializaSenha

    ''' <summary>
    ''' Must run before any line is printed. The header carries the company name, the report title
    ''' and glbDtRef formatted as mm/yyyy.
    ''' </summary>
    Private Sub ImprimeCabecalhoGeral()
        ' ----------------------------------------------------------------------------------------
        ' Procedure: ImprimeCabecalhoGeral
        ' Purpose  : Dispara ínicio de relatório
        ' ----------------------------------------------------------------------------------------

        Call modSUPRINT.supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        Call modSUPRINT.supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relatório da Situação da Senha de Acesso ao Portal do Servidor@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing)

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

        conResultado.LoadFromContainer(parContainer, "", False)

        ' Exibe o cabecalho do Relat¢rio
        Call ImprimeCabecalhoGeral()

        Call supImprimeLinha(strTEmp, "")
        Call supMontaLinha(strTEmp, "CPF                  Nome                                                                            Situação", 120, "E", 1)
        Call supImprimeLinha(strTEmp, "")

        Call supImprimeLinha(strTEmp, "")

        ' Hourglass pointer while the records print; reset to the default before the report is
        ' finalized.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        conResultado.MoveFirst()
        Do While Not conResultado.EOF
            ' CPF starts at column 1 with width 20, name at 22 with width 50, and
            ' Situacao_Anterior at 102 with width 15. The span between name and situation stays
            ' blank, matching the wide gap in the title line.
            Call supMontaLinha(strTEmp, conResultado.Fields("NR_CPF").AsString, 20, "E", 1)
            Call supMontaLinha(strTEmp, conResultado.Fields("nmPessoa").AsString, 50, "E", 22)
            Call supMontaLinha(strTEmp, conResultado.Fields("Situacao_Anterior").AsString, 15, "E", 102)
            Call supImprimeLinha(strTEmp, "")

            conResultado.MoveNext()
        Loop

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call supFinalizaRelatorio(Nothing)

    End Sub

End Class
