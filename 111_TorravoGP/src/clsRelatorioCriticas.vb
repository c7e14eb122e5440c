' Prints a 132-column report of SICOM criticisms for one competence month. Imprime opens the
' report through ImprimeCabecalhoGeral, then walks each row of parCriticas.Container and prints
' that row's nested record set: "CriticasImpeditivas" when "Criticas" is Nothing, otherwise
' "Criticas", laid out by the row's CodigoLayout. The global glbRelatorioCancelado links the
' steps: the header sets it when initialization fails, and Imprime checks it before starting and
' before each row. The report is closed with supFinalizaRelatorio once the loop ends.
Imports SULibrary
Imports VBLibrary
Imports GP.Dominio
Imports GP.Dominio.Repositorios
Imports GP.DAO.Repositorios
Imports GP.Comum.Interfaces

Friend Class clsRelatorioCriticas

    ''' <summary>
    ''' The title is passed as "&lt;@...@&gt;" segments: company name, report title, the competence
    ''' formatted as mm/yyyy, and an empty fourth segment.
    ''' </summary>
    Private Sub ImprimeCabecalhoGeral(ByVal parDtCompetencia As String)

        'Parâmetros de configuração do relatório
        supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        'Inicializa o relatório
        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & "Relatório de Críticas SICOM" & "@>" & "<@" & VB6Methods.Format6(parDtCompetencia, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing) Then
            ' Setting the shared flag makes Imprime leave its row loop at the first check.
            glbRelatorioCancelado = True
        End If

    End Sub

    Public Sub Imprime(ByVal parCriticas As ISicomCriticas, ByVal parDtCompetencia As String)

        Dim strLinha As String = ""

        'Usuario cancelou o relatório?
        If glbRelatorioCancelado Then Exit Sub

        ImprimeCabecalhoGeral(parDtCompetencia)

        'Imprime Configurações
        strLinha = Space(132)

        supImprimeLinha(strLinha, "")

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The container is rewound first, so the report always starts at the first row whatever
        ' the caller's position was.
        parCriticas.Container.MoveFirst()

        While parCriticas.Container.EOF = False

            ' Exit While rather than Exit Sub, so the cursor is still restored and the report
            ' still finalized after a cancellation.
            If glbRelatorioCancelado Then Exit While

            ' A 132-dash separator goes before every container row.
            Dim strLinhaTemp As String = VB6Methods.String6(132, "-")

            supImprimeLinha(strLinhaTemp, "")

            ' A row with no "Criticas" set counts as a parameter criticism: its
            ' "CriticasImpeditivas" messages are printed with an "-> " prefix, starting at
            ' position 10.
            If parCriticas.Container.Fields("Criticas").AsObject Is Nothing Then

                supMontaLinha(strLinha, "Críticas de Parametrizações", 100, "E", 1)

                supImprimeLinha(strLinha, "")

                parCriticas.Container.Fields("CriticasImpeditivas").AsObject.MoveFirst()
                While Not parCriticas.Container.Fields("CriticasImpeditivas").AsObject.EOF
                    supMontaLinha(strLinha, "-> " & parCriticas.Container.Fields("CriticasImpeditivas").AsObject("mensagem").AsString, 100, "E", 10)
                    supImprimeLinha(strLinha, "")
                    parCriticas.Container.Fields("CriticasImpeditivas").AsObject.MoveNext()
                End While
            Else

                supMontaLinha(strLinha, "Críticas de Arquivos", 100, "E", 1)

                strLinhaTemp = VB6Methods.String6(132, "-")

                supImprimeLinha(strLinhaTemp, "")

                supMontaLinha(strLinha, "Arquivo: " & parCriticas.Container.Fields("nmLayout").AsString, 50, "E", 1)

                supImprimeLinha(strLinha, "")

                ' IDE, TEREM and RESPINF share one two-column layout, and the other three codes
                ' each have their own. A code matching none gets no column header and prints no
                ' detail lines, though its records are still stepped through.
                If parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.IDE Or parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.TEREM Or parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.RESPINF Then
                    supMontaLinha(strLinha, "Campo                                                        Crítica", 132, "E", 1)
                ElseIf parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.PESSOA Then
                    supMontaLinha(strLinha, "Empresa/Pessoa                Campo                          Crítica", 132, "E", 1)
                ElseIf parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FLPGO Then
                    supMontaLinha(strLinha, "Emp.Mat/Seq       Campo                                      Crítica", 132, "E", 1)
                ElseIf parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.AFAST Then
                    supMontaLinha(strLinha, "Emp. Matrícula/Sq Nome                                     Crítica", 132, "E", 1)
                End If

                supImprimeLinha(strLinha, "")

                supImprimeLinha(strLinha, "")

                parCriticas.Container.Fields("Criticas").AsObject.MoveFirst()
                While Not parCriticas.Container.Fields("Criticas").AsObject.EOF
                    ' Each branch matches its header, with the third argument read as width and
                    ' the last as start position. For example, FLPGO puts identificador 15 wide at
                    ' 1 (ends 16), nmCampo 40 wide at 19 (ends 59) and mensagem 70 wide at 62
                    ' (ends 132), so the columns never overlap.
                    If parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.IDE Or parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.TEREM Or parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.RESPINF Then
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 50, "E", 1)
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 62)
                        supImprimeLinha(strLinha, "")
                    ElseIf parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.PESSOA Then
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 30, "E", 1)
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 19, "E", 40)
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 72, "E", 60)
                        supImprimeLinha(strLinha, "")
                    ElseIf parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.FLPGO Then
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 15, "E", 1)
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 40, "E", 19)
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 62)
                        supImprimeLinha(strLinha, "")
                    ElseIf parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.AFAST Then
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 58, "E", 1)
                        supMontaLinha(strLinha, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 60)
                        supImprimeLinha(strLinha, "")
                    End If

                    ' MoveNext sits outside the layout branches, so the inner loop ends even when
                    ' no branch matched.
                    parCriticas.Container.Fields("Criticas").AsObject.MoveNext()
                End While
            End If

            parCriticas.Container.MoveNext()

        End While

        ' The hourglass set before the loop is reset only here, after the last row or a
        ' cancellation.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supFinalizaRelatorio(Nothing)

    End Sub

End Class
