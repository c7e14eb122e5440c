' Prints a critiques report for a clsCriticasRS set. It opens the report with a header that holds
' the company name, the title and the reference month. It then walks each row of the outer
' container. For a row with a nested Criticas recordset, it prints the layout name, a column
' header and one line per critique. A row without Criticas goes to the impeditive-critique routine
' only when CriticasImpeditivas is present. Setup, line printing and closing all go through the
' sup* routines.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Friend Class clsRelatorioCriticaRS

    Private Sub ImprimeCriticasImpeditivas(ByVal parCriticas As clsCriticasRS)

    End Sub

    ''' <summary>
    ''' Nothing is printed unless supInicializaRelatorio returns True. When it does, both cursors
    ''' are walked to EOF and supFinalizaRelatorio closes the report.
    ''' </summary>
    Public Sub Imprime(ByVal parCriticas As clsCriticasRS)

        Dim lsDados As String = ""
        Dim lsTipo As String = "C"
        Dim liImpressora As Short = 0
        Dim lsArquivo As String = "TempA@@@.rel"
        Dim liTamLinha As Short = -1
        Dim liMaxLinhas As Short = -1
        Dim liInicio As Short = 1

        ' The locals start as default report settings and are passed to
        ' supParametrosConfiguracaoRelatorio before the report is opened.
        Call supParametrosConfiguracaoRelatorio(lsTipo, liImpressora, lsArquivo, liTamLinha, liMaxLinhas, liInicio)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

        ' The header is one string of segments, each wrapped in <@ and @>: company name, report
        ' title, glbDtRef formatted as mm/yyyy, and an empty last segment.
        If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "Relatório de Críticas " & "Ato Pessoal" & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing) Then
            ' inserir agora os filtros de impressão na 2a linha do cabeçalho
            lsDados = Space(132)
            ' A line of 132 spaces fills the second header line.
            Call supImprimeLinha(lsDados, "")

            ' The hourglass stays on for the whole walk and is reset to the default pointer after
            ' the outer loop.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            parCriticas.Container.MoveFirst()
            Do While Not parCriticas.Container.EOF
                ' Each outer row starts with a separator of 132 dashes, the same width as the
                ' blank header line.
                lsArquivo = VB6Methods.String6(132, "-")
                Call supImprimeLinha(lsArquivo, "")
                If parCriticas.Container.Fields("Criticas").AsObject Is Nothing Then
                    If Not parCriticas.Container.Fields("CriticasImpeditivas").AsObject Is Nothing Then
                        ImprimeCriticasImpeditivas(parCriticas)
                    End If
                Else
                    Call supMontaLinha(lsDados, "Arquivo: " & parCriticas.Container.Fields("nmLayout").AsString, 50, "E", 1)
                    Call supImprimeLinha(lsDados, "")
                    Call supImprimeLinha(lsDados, "")
                    ' The column header depends on the layout code. VANTAGEM_DESC_TOTAL rows show
                    ' company and item columns; every other layout shows field and message.
                    If parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.VANTAGEM_DESC_TOTAL Then
                        Call supMontaLinha(lsDados, "Empresa       Código Verba                                                   ", 120, "E", 6)
                    Else
                        Call supMontaLinha(lsDados, "Campo                         Crítica", 40, "E", 6)
                    End If
                    Call supImprimeLinha(lsDados, "")
                    Call supImprimeLinha(lsDados, "")
                    ' The nested recordset is rewound before reading, so each outer row prints its
                    ' critiques from the first one.
                    parCriticas.Container.Fields("Criticas").AsObject.MoveFirst()
                    Do While Not parCriticas.Container.Fields("Criticas").AsObject.EOF

                        ' The detail columns follow the header chosen above. For example, outside
                        ' VANTAGEM_DESC_TOTAL the field name starts at offset 6 with width 30 and
                        ' the message at offset 36 with width 70.
                        If parCriticas.Container.Fields("CodigoLayout").AsInteger = parCriticas.VANTAGEM_DESC_TOTAL Then
                            Call supMontaLinha(lsDados, parCriticas.Container.Fields("Criticas").AsObject("CdEmpresa").AsString, 12, "E", 6)
                            Call supMontaLinha(lsDados, parCriticas.Container.Fields("Criticas").AsObject("identificador").AsString, 4, "E", 20)
                            Call supMontaLinha(lsDados, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 100, "E", 27)
                            Call supImprimeLinha(lsDados, "")
                        Else
                            Call supMontaLinha(lsDados, parCriticas.Container.Fields("Criticas").AsObject("nmCampo").AsString, 30, "E", 6)
                            Call supMontaLinha(lsDados, parCriticas.Container.Fields("Criticas").AsObject("mensagem").AsString, 70, "E", 36)
                            Call supImprimeLinha(lsDados, "")
                        End If
                        parCriticas.Container.Fields("Criticas").AsObject.MoveNext()
                    Loop
                End If
                ' Advancing the outer cursor is what lets the loop reach EOF.
                parCriticas.Container.MoveNext()
            Loop
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supFinalizaRelatorio(Nothing)
        End If
    End Sub


End Class
