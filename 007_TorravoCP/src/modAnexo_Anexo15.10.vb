' Builds the rows for Anexo 15 in the shared container glfclsContainerAnexo15, keyed by column and
' report line. sugGeraAnexo15_IAMG only forwards a fixed full-year call to
' sugGeraRelatorioAnexo15. sugGeraAnexo15_IA clears the container and checks for the previous
' year's base. It then calls sugGeraDadosAnx15 and copies the module-level sources
' locclsFonte_VPA, locclsFonte_VPD and the VPQ containers into rows. Column 1 holds current-year
' values and column 2 holds previous-year values, followed by fixed total and result lines.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modAnexo_Anexo15

    ''' <summary>
    ''' Delegates with a period from 1 January to 31 December of the year in glbExercicio and a
    ''' fixed set of options, passing parCaminho through.
    ''' </summary>
    Public Sub sugGeraAnexo15_IAMG(parCdUG As String, parinGrupoUG As String,
                                   pardsUnidadegestora As String, parMesFinal As Int16, parCaminho As String)

        ' The second argument is True only when parCdUG is exactly "9999"; any other code produces
        ' a non-consolidated call.
        sugGeraRelatorioAnexo15(600, parCdUG = "9999", parCdUG, parinGrupoUG, pardsUnidadegestora,
                          VB6Methods.CDate6("01/01/" & glbExercicio), VB6Methods.CDate6("31/12/" & glbExercicio),
                          False, True, False, True, True, True, EnumModeloAnx15.Analitico,
                          "Exercício de " & glbExercicio, False, 1, False, 3, False, False, parCaminho,
                          True,
                          True)
    End Sub

    ''' <summary>
    ''' Fills glfclsContainerAnexo15 from scratch on each call; the rows it leaves are the only
    ''' output.
    ''' </summary>
    Public Sub sugGeraAnexo15_IA(parConsolidado As Boolean, parCdUG As String, parinGrupoUG As String,
                                 parMesFinal As Int16, Optional parFormaApresentarIntraorcamentarias As Boolean = True,
                                 Optional parExibeMsgExercicioAnteriorInexistente As Boolean = True)

        ' Receives the message shown when the previous-year check fails.
        Dim strMSG As String = ""
        Dim intLinha As Integer
        Dim curvlSoma_VPA_Atu, curvlSoma_VPA_Ant, curvlSoma_VPD_Atu, curvlSoma_VPD_Ant As Decimal
        ' "1" lets sugGeraDadosAnx15 run normally; it becomes "0" only when the check fails and
        ' parExibeMsgExercicioAnteriorInexistente is True, so with that flag False a failed check
        ' still leaves "1".
        Dim strExecutarAnexo As String = "1"

        ' Both rows and field definitions are dropped, so the AddField calls below never meet
        ' fields left by an earlier run.
        glfclsContainerAnexo15.DeleteAll()
        glfclsContainerAnexo15.DeleteFields()

        'Verificar se existe balancete do exercício anterior
        If fugValidaBaseExercicioAnterior(parCdUG, parMesFinal, parConsolidado, parinGrupoUG, True, False, strMSG) = False _
            And parExibeMsgExercicioAnteriorInexistente Then
            supSMsgBox(strMSG, vbExclamation + vbOKOnly)
            strExecutarAnexo = "0"
        End If
        ' Runs before the loops that read locclsFonte_VPA, locclsFonte_VPD and the VPQ sources,
        ' using the module-level locinUGAnoAnt and the whole year of glbExercicio.
        sugGeraDadosAnx15(parConsolidado, parinGrupoUG, locinUGAnoAnt, VB6Methods.CDate6("01/01/" & glbExercicio), VB6Methods.CDate6("31/12/" & glbExercicio),
                          strExecutarAnexo, True, parFormaApresentarIntraorcamentarias, EnumModeloAnx15.Analitico, False, False, False, False)

        'Monta Container principal
        glfclsContainerAnexo15.AddField("nrColuna", enuContainerDataType.TypeString)
        ' Every row has a column, a report line, an amount, a level code and a description;
        ' nrLinha is text even when numbers are assigned to it.
        glfclsContainerAnexo15.AddField("nrLinha", enuContainerDataType.TypeString)
        glfclsContainerAnexo15.AddField("vlValor", enuContainerDataType.TypeCurrency)
        glfclsContainerAnexo15.AddField("cdNivelContabil", enuContainerDataType.TypeString)
        glfclsContainerAnexo15.AddField("dsConta", enuContainerDataType.TypeString)

        ' Keeps only levels above 1, since any level above 1 is also not 0. Each kept account
        ' yields two rows on the same line: vlSaldo in column 1 and vlSaldoAnterior in column 2.
        locclsFonte_VPA.FilterApplyWhere("nrNivel > 1 AND nrNivel <> 0")
        locclsFonte_VPA.MoveFirst()
        While Not locclsFonte_VPA.EOF

            ' Each Insert starts a new record, and the FieldByName assignments that follow fill
            ' that record.
            glfclsContainerAnexo15.Insert()
            glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "1"
            glfclsContainerAnexo15.FieldByName("nrLinha").AsString = funGetNumeroLinhaAnexo(locclsFonte_VPA.FieldByName("cdNivelContabil").AsString)
            glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = locclsFonte_VPA.FieldByName("vlSaldo").AsCurrency
            glfclsContainerAnexo15.FieldByName("cdNivelContabil").AsString = locclsFonte_VPA.FieldByName("cdNivelContabil").AsString
            glfclsContainerAnexo15.FieldByName("dsConta").AsString = locclsFonte_VPA.FieldByName("dsConta").AsString

            glfclsContainerAnexo15.Insert()
            glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "2"
            glfclsContainerAnexo15.FieldByName("nrLinha").AsString = funGetNumeroLinhaAnexo(locclsFonte_VPA.FieldByName("cdNivelContabil").AsString)
            glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = locclsFonte_VPA.FieldByName("vlSaldoAnterior").AsCurrency
            glfclsContainerAnexo15.FieldByName("cdNivelContabil").AsString = locclsFonte_VPA.FieldByName("cdNivelContabil").AsString
            glfclsContainerAnexo15.FieldByName("dsConta").AsString = locclsFonte_VPA.FieldByName("dsConta").AsString

            locclsFonte_VPA.MoveNext()
        End While

        ' Same two-row pattern as for VPA, with report lines taken from the same
        ' funGetNumeroLinhaAnexo mapping of cdNivelContabil.
        locclsFonte_VPD.FilterApplyWhere("nrNivel > 1 AND nrNivel <> 0")
        locclsFonte_VPD.MoveFirst()
        While Not locclsFonte_VPD.EOF

            glfclsContainerAnexo15.Insert()
            glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "1"
            glfclsContainerAnexo15.FieldByName("nrLinha").AsString = funGetNumeroLinhaAnexo(locclsFonte_VPD.FieldByName("cdNivelContabil").AsString)
            glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = locclsFonte_VPD.FieldByName("vlSaldo").AsCurrency
            glfclsContainerAnexo15.FieldByName("cdNivelContabil").AsString = locclsFonte_VPD.FieldByName("cdNivelContabil").AsString
            glfclsContainerAnexo15.FieldByName("dsConta").AsString = locclsFonte_VPD.FieldByName("dsConta").AsString

            glfclsContainerAnexo15.Insert()
            glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "2"
            glfclsContainerAnexo15.FieldByName("nrLinha").AsString = funGetNumeroLinhaAnexo(locclsFonte_VPD.FieldByName("cdNivelContabil").AsString)
            glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = locclsFonte_VPD.FieldByName("vlSaldoAnterior").AsCurrency
            glfclsContainerAnexo15.FieldByName("cdNivelContabil").AsString = locclsFonte_VPD.FieldByName("cdNivelContabil").AsString
            glfclsContainerAnexo15.FieldByName("dsConta").AsString = locclsFonte_VPD.FieldByName("dsConta").AsString

            locclsFonte_VPD.MoveNext()
        End While

        ' Totals use only level-2 rows, so deeper levels are not added twice; for example, level-2
        ' balances of 100 and 250 give 350.
        curvlSoma_VPA_Atu = locclsFonte_VPA.SumWhere("vlSaldo", "NrNivel = 2")
        curvlSoma_VPA_Ant = locclsFonte_VPA.SumWhere("vlSaldoAnterior", "NrNivel = 2")
        curvlSoma_VPD_Atu = locclsFonte_VPD.SumWhere("vlSaldo", "NrNivel = 2")
        curvlSoma_VPD_Ant = locclsFonte_VPD.SumWhere("vlSaldoAnterior", "NrNivel = 2")

        'VALORES DA VARIAÇÃO QUALITATIVA
        locclsFonte_VPQ_IA.LoadFromContainer(locclsFonte_VPQ_DP, "", True)
        ' Together with the DP and DA loads, this appends the qualitative rows in the order DP,
        ' IP, DA, and that order fixes the line each one receives below.
        locclsFonte_VPQ_IA.LoadFromContainer(locclsFonte_VPQ_IP, "", True)
        locclsFonte_VPQ_IA.LoadFromContainer(locclsFonte_VPQ_DA, "", True)
        intLinha = 42
        locclsFonte_VPQ_IA.MoveFirst()
        While Not locclsFonte_VPQ_IA.EOF

            glfclsContainerAnexo15.Insert()
            glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "1"
            glfclsContainerAnexo15.FieldByName("nrLinha").AsString = intLinha
            glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = locclsFonte_VPQ_IA.FieldByName("vlVPQ").AsCurrency
            ' These rows carry no level code, which keeps them apart from the account rows filled
            ' above.
            glfclsContainerAnexo15.FieldByName("cdNivelContabil").AsString = vbNullString
            glfclsContainerAnexo15.FieldByName("dsConta").AsString = locclsFonte_VPQ_IA.FieldByName("Descricao").AsString

            glfclsContainerAnexo15.Insert()
            glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "2"
            glfclsContainerAnexo15.FieldByName("nrLinha").AsString = intLinha
            glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = locclsFonte_VPQ_IA.FieldByName("vlVPQAnterior").AsCurrency
            glfclsContainerAnexo15.FieldByName("cdNivelContabil").AsString = vbNullString
            glfclsContainerAnexo15.FieldByName("dsConta").AsString = locclsFonte_VPQ_IA.FieldByName("Descricao").AsString

            intLinha += 1
            locclsFonte_VPQ_IA.MoveNext()
        End While

        glfclsContainerAnexo15.Insert()
        glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "1"
        glfclsContainerAnexo15.FieldByName("nrLinha").AsString = 41
        glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = curvlSoma_VPA_Atu
        glfclsContainerAnexo15.FieldByName("dsConta").AsString = "Total_VPA_Atu"


        glfclsContainerAnexo15.Insert()
        glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "2"
        glfclsContainerAnexo15.FieldByName("nrLinha").AsString = 41
        glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = curvlSoma_VPA_Ant
        glfclsContainerAnexo15.FieldByName("dsConta").AsString = "Total_VPA_Ant"


        glfclsContainerAnexo15.Insert()
        glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "1"
        glfclsContainerAnexo15.FieldByName("nrLinha").AsString = 98
        glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = curvlSoma_VPD_Atu
        glfclsContainerAnexo15.FieldByName("dsConta").AsString = "Total_VPD_Atu"

        glfclsContainerAnexo15.Insert()
        glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "2"
        glfclsContainerAnexo15.FieldByName("nrLinha").AsString = 98
        glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = curvlSoma_VPD_Ant
        glfclsContainerAnexo15.FieldByName("dsConta").AsString = "Total_VPD_Ant"

        glfclsContainerAnexo15.Insert()
        glfclsContainerAnexo15.FieldByName("nrColuna").AsString = "1"
        glfclsContainerAnexo15.FieldByName("nrLinha").AsString = 99
        glfclsContainerAnexo15.FieldByName("vlValor").AsCurrency = curvlSoma_VPA_Atu - curvlSoma_VPD_Atu
        glfclsContainerAnexo15.FieldByName("dsConta").AsString = "Resultado_DEM_Atu"


    End Sub

End Module
