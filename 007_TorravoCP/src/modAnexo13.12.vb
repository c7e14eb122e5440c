' Builds the data for the Anexo 13 financial balance of a unit over a month range of the current
' exercise. It first validates the period. It then checks for a prior-year database and for
' pending relationships, loads the balance rows into a local container and relabels four transfer
' and extra-budget lines. In XML mode it maps each loaded row onto the shared glfContainerAnx13PCA
' as column/line/value entries, adding fixed TOTAL rows, zero placeholders and computed totals.
' Rows that end up with line "0" are deleted at the end. glfContainerAnx13PCA is cleared and its
' fields are redefined before any insert, so earlier content in it is always discarded in XML
' mode.
Partial Public Module modAnexo13

    ''' <summary>
    ''' Returns True only when the body reaches its end. Both early Exit Try paths jump past the
    ''' assignment of blnRetorno, so they return False, and a caught exception also returns False
    ''' after showing its message. Outside XML mode the work stops after loading, relabeling and
    ''' sorting ctnDados, and glfContainerAnx13PCA is not touched.
    ''' </summary>
    Public Function fugGeraAnexo13_IA_ES_2017(ByVal parUG As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parContaSemSaldo As Boolean, ByVal parTipoGeracao As enuAnexosTipoGeracao, Optional ByVal parTotalizaAnoAnterior As Boolean = True, Optional ByVal parConsideraValorAnualAnoAnterior As Boolean = True, Optional ByVal parCaminhoRelatorio As String = "") As Boolean
        Dim blnRetorno As Boolean
        Dim dbAnterior As VBLibrary.DAODatabase
        Dim agrupaDespesa As enuAgrupaDespesa
        Dim strGrupoUG As String = ""
        Dim ctnDados As New SULibrary.clsContainer

        Try
            ' Fixed to grouping by destination, so the first operand of the pending-relationship
            ' check below is always true and that check always runs.
            agrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao
            ' Runs before anything is read, with the same unit, period and generation mode as the
            ' rest of the function.
            subValidaEncerramento(parUG, parMesInicial, parMesFinal, parTipoGeracao)

            Dim intLinha, intLinhaDespesa, intLinhaQD2 As Integer
            Dim vlIngressos, vlDispendios, vlIngressosAnt, vlDispendiosAnt As Decimal
            Dim vlQD2Atual, vlQD2DeducaoAtual, vlQD2LiquidoAtual, vlQD2Anterior, vlQD2DeducaoAnt, vlQD2LiquidoAnt As Decimal
            ' Local copies of the two prior-year options, so they can be switched off when no
            ' prior-year base exists without changing the parameters.
            Dim blnTotalizaAnoAnterior As Boolean = parTotalizaAnoAnterior
            Dim blnConsideraValorAnual As Boolean = parConsideraValorAnualAnoAnterior

            ' AndAlso skips the prior-year base check when neither option is requested. When the
            ' base is missing, every mode except XML aborts and returns False. XML continues, but
            ' both prior-year options are forced off for the load below. dbAnterior is not
            ' assigned in this function before being passed here and again to the loader.
            If (parTotalizaAnoAnterior Or parConsideraValorAnualAnoAnterior) AndAlso Not sugVerificaBaseExercicioAnterior(dbAnterior) Then
                If parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                    ' The early exit restores the default mouse pointer, because the rest of the
                    ' function, which is skipped, is not reached.
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Try
                End If
                blnTotalizaAnoAnterior = False
                blnConsideraValorAnual = False
            End If

            ' Period bounds are built as "day/month/year" text with glbExercicio as the year; with
            ' months 1 and 3 the strings are "01/1/<year>" and "01/3/<year>". Both bounds use day
            ' 01 here, unlike the load call below. A False result aborts and returns False.
            If agrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao AndAlso Not sugVerificaRelacionamentoPendente(parTipoGeracao, VBLibrary.VB6Methods.CDate6("01/" & CStr(parMesInicial) & "/" & CStr(modConstantesGerais.glbExercicio)), VBLibrary.VB6Methods.CDate6("01/" & CStr(parMesFinal) & "/" & CStr(modConstantesGerais.glbExercicio)), "", parCaminhoRelatorio) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Try
            End If

            strGrupoUG = funBuscaGrupoUG(parUG)

            ' Fills ctnDados with the balance rows. The start date uses day 01 and the end date
            ' concatenates day 31 onto the final month. The possibly disabled local prior-year
            ' flags are passed, not the original parameters.
            sugBuscaDadosBalancoFinanceiro(True, VBLibrary.VB6Methods.CDate6("01/" & CStr(parMesInicial) & "/" & CStr(modConstantesGerais.glbExercicio)), VBLibrary.VB6Methods.CDate6("31/" & CStr(parMesFinal) & "/" & CStr(modConstantesGerais.glbExercicio)), parUG, strGrupoUG, agrupaDespesa, parContaSemSaldo, blnTotalizaAnoAnterior, blnConsideraValorAnual, True, True, ctnDados, modConstantesGerais.glbDatabaseMvtoODBC, dbAnterior, parTipoGeracao, enumModeloAnexo13.enuModeloPCASP, 1, 1)

            ' Each call relabels one group/subgroup pair in ctnDados: (10,5), (20,10), (30,30) and
            ' (65,65). These same four pairs are later added into the TOTAL (V) and TOTAL (X)
            ' sums, so changing a pair here means changing it in the totals loop too.
            subAtualizaLinhaBalancoFinan(10, 5, "TRANSFERÊNCIAS FINANCEIRAS RECEBIDAS (II)", 3, True, ctnDados)
            subAtualizaLinhaBalancoFinan(20, 10, "TRANSFERÊNCIAS FINANCEIRAS CONCEDIDAS (VII)", 3, True, ctnDados)
            subAtualizaLinhaBalancoFinan(30, 30, "RECEBIMENTOS EXTRAORÇAMENTÁRIOS (III)", 3, True, ctnDados)
            subAtualizaLinhaBalancoFinan(65, 65, "PAGAMENTOS EXTRAORÇAMENTÁRIOS (VIII)", 3, True, ctnDados)

            ' This ordering is the final one outside XML mode; the XML branch re-sorts with
            ' idOrdenacao inserted after cdGrupo.
            ctnDados.OrderBy("CdGrupo,cdSubGrupo,TipoLinha")

            If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                ' Clears both the rows and the field definitions of the shared container, then
                ' declares the entry layout used by every insert below.
                glfContainerAnx13PCA.DeleteAll()
                glfContainerAnx13PCA.DeleteFields()
                glfContainerAnx13PCA.AddField("nrColuna", SULibrary.enuContainerDataType.dtString)
                glfContainerAnx13PCA.AddField("nrLinha", SULibrary.enuContainerDataType.dtString)
                glfContainerAnx13PCA.AddField("vlValor", SULibrary.enuContainerDataType.dtCurrency)
                glfContainerAnx13PCA.AddField("cdNivelContabil", SULibrary.enuContainerDataType.dtString)
                glfContainerAnx13PCA.AddField("dsConta", SULibrary.enuContainerDataType.dtString)
                glfContainerAnx13PCA.AddField("nrLinhaOriginal", SULibrary.enuContainerDataType.dtString)

                ' The numbering loop depends on this order, because the line counters simply
                ' increment as rows of each group are met.
                ctnDados.OrderBy("cdGrupo,idOrdenacao,cdSubGrupo,TipoLinha")
                ctnDados.MoveFirst()
                intLinha = 1
                intLinhaQD2 = 149
                intLinhaDespesa = 75
                vlQD2Atual = 0
                vlQD2DeducaoAtual = 0
                vlQD2LiquidoAtual = 0
                vlQD2Anterior = 0
                vlQD2DeducaoAnt = 0
                vlQD2LiquidoAnt = 0

                Do While Not ctnDados.EOF
                    If modConsultas.InInt(CShort(ctnDados.Index), "4,24,31,36,39") Then
                        intLinha += 1
                    End If
                    If modConsultas.InInt(CShort(ctnDados.Index), "54,74,81,86,89") Then
                        intLinhaQD2 += 1
                    End If
                    If modConsultas.InInt(CShort(ctnDados.Index), "104,124,131,136,139") Then
                        intLinhaDespesa += 1
                    End If

                    ' Group 1 rows go to consecutive receipt lines, except subgroup 445, which is
                    ' left out here and instead summed into TOTAL (V) further down.
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 1 And Not (ctnDados.FieldByName("CdSubGrupo").AsInteger = 445) Then
                        subPreencheDadosAnexo(glfContainerAnx13PCA, CShort(intLinha), ctnDados.FieldByName("Texto").AsString, ctnDados.FieldByName("ValorAtual").AsCurrency, ctnDados.FieldByName("ValorAnterior").AsCurrency)
                        intLinha += 1
                    End If

                    ' Group 3 rows feed the second table, which also carries deduction columns;
                    ' subgroup 447 is excluded.
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 3 And Not (ctnDados.FieldByName("CdSubGrupo").AsInteger = 447) Then
                        subPreencheDadosAnexoQD2(glfContainerAnx13PCA, CShort(intLinhaQD2), ctnDados.FieldByName("Texto").AsString, ctnDados.FieldByName("ValorAtual").AsCurrency, ctnDados.FieldByName("ValorAnterior").AsCurrency, ctnDados.FieldByName("VlQDDeducaoAtual").AsCurrency, ctnDados.FieldByName("VlQDDeducaoAnt").AsCurrency)
                        ' Only the row written while the counter is still 149 is added to the
                        ' line-203 totals, because the counter is incremented right after. That is
                        ' normally the first group 3 row, unless a skip index already advanced the
                        ' counter. Net is value minus deduction: ValorAtual 1000 with deduction
                        ' 200 adds 800 to vlQD2LiquidoAtual.
                        If intLinhaQD2 = 149 Then
                            vlQD2Atual = vlQD2Atual + ctnDados.FieldByName("ValorAtual").AsCurrency
                            vlQD2DeducaoAtual = vlQD2DeducaoAtual + ctnDados.FieldByName("VlQDDeducaoAtual").AsCurrency
                            vlQD2LiquidoAtual = vlQD2LiquidoAtual + (ctnDados.FieldByName("ValorAtual").AsCurrency - ctnDados.FieldByName("VlQDDeducaoAtual").AsCurrency)
                            vlQD2Anterior = vlQD2Anterior + ctnDados.FieldByName("ValorAnterior").AsCurrency
                            vlQD2DeducaoAnt = vlQD2DeducaoAnt + ctnDados.FieldByName("VlQDDeducaoAnt").AsCurrency
                            vlQD2LiquidoAnt = vlQD2LiquidoAnt + (ctnDados.FieldByName("ValorAnterior").AsCurrency - ctnDados.FieldByName("VlQDDeducaoAnt").AsCurrency)
                        End If
                        intLinhaQD2 += 1
                    End If

                    ' Group 5 rows fill the expense lines from 75 on; subgroup 480 is excluded
                    ' here because it is summed into TOTAL (X).
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 5 And Not (ctnDados.FieldByName("CdSubGrupo").AsInteger = 480) Then
                        subPreencheDadosAnexo(glfContainerAnx13PCA, CShort(intLinhaDespesa), ctnDados.FieldByName("Texto").AsString, ctnDados.FieldByName("ValorAtual").AsCurrency, ctnDados.FieldByName("ValorAnterior").AsCurrency)
                        intLinhaDespesa += 1
                    End If

                    ctnDados.MoveNext()
                Loop

                ' Called after the numbering loop, with both containers.
                subPreencheTotalizadoresDaDestinacaoRecursos(glfContainerAnx13PCA, ctnDados)

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "0"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "203"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = vlQD2Atual
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "203"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = vlQD2DeducaoAtual
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "203"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = vlQD2LiquidoAtual
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "3"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "203"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = vlQD2Anterior
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "4"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "203"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = vlQD2DeducaoAnt
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "5"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "203"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = vlQD2LiquidoAnt
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                ctnDados.MoveFirst()
                Do While Not ctnDados.EOF
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 10 Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        intLinha = 0
                        If ctnDados.FieldByName("TipoLinha").AsInteger = 3 Then
                            intLinha = 55
                        ElseIf modFuncoesGerais.fugRetornaCdNivelContabilAteNivel(ctnDados.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "4.5.1.1" Then
                            intLinha = 56
                        ElseIf modFuncoesGerais.fugRetornaCdNivelContabilAteNivel(ctnDados.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "4.5.1.2" Then
                            intLinha = 57
                        ElseIf modFuncoesGerais.fugRetornaCdNivelContabilAteNivel(ctnDados.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "4.5.1.3" Then
                            intLinha = 58
                        Else
                            intLinha = 0
                        End If
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ctnDados.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ctnDados.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString
                    End If

                    If ctnDados.FieldByName("cdGrupo").AsInteger = 20 Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        intLinha = 0
                        If ctnDados.FieldByName("TipoLinha").AsInteger = 3 Then
                            intLinha = 129
                        ElseIf modFuncoesGerais.fugRetornaCdNivelContabilAteNivel(ctnDados.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "3.5.1.1" Then
                            intLinha = 130
                        ElseIf modFuncoesGerais.fugRetornaCdNivelContabilAteNivel(ctnDados.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "3.5.1.2" Then
                            intLinha = 131
                        ElseIf modFuncoesGerais.fugRetornaCdNivelContabilAteNivel(ctnDados.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "3.5.1.3" Then
                            intLinha = 132
                        Else
                            intLinha = 0
                        End If
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ctnDados.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ctnDados.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString
                    End If

                    ctnDados.MoveNext()
                Loop

                Dim blnSomaIngresso, blnSomaDispendio As Boolean
                Dim intNrLinha As Short

                For intLinha = 1 To 3
                    intNrLinha = CShort(129 + intLinha)
                    If Not glfContainerAnx13PCA.LocateWhere("nrColuna = '1' and nrLinha = '" & CStr(intNrLinha) & "'", True) Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intNrLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intNrLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""
                    End If
                Next

                For intLinha = 1 To 3
                    intNrLinha = CShort(55 + intLinha)
                    If Not glfContainerAnx13PCA.LocateWhere("nrColuna = '1' and nrLinha = '" & CStr(intNrLinha) & "'", True) Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intNrLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intNrLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""
                    End If
                Next

                ctnDados.MoveFirst()
                Do While Not ctnDados.EOF
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 30 Then
                        intLinha = 0
                        Select Case ctnDados.FieldByName("CdSubGrupo").AsInteger
                            Case 30
                                intLinha = 59
                            Case 45
                                intLinha = 61
                            Case 40
                                intLinha = 60
                            Case 50
                                intLinha = 62
                            Case 55
                                intLinha = 63
                        End Select
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString
                    End If

                    If ctnDados.FieldByName("cdGrupo").AsInteger = 65 And Not (ctnDados.FieldByName("cdSubGrupo").AsInteger = 66) Then
                        intLinha = 0
                        Select Case ctnDados.FieldByName("CdSubGrupo").AsInteger
                            Case 65
                                intLinha = 133
                            Case 75
                                intLinha = 135
                            Case 70
                                intLinha = 134
                            Case 80
                                intLinha = 136
                            Case 85
                                intLinha = 137
                        End Select
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString
                    End If

                    ctnDados.MoveNext()
                Loop

                ctnDados.MoveFirst()
                Do While Not ctnDados.EOF
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 95 Then
                        intLinha = 0
                        Select Case ctnDados.FieldByName("CdSubGrupo").AsInteger
                            Case 93
                                intLinha = 64
                            Case 96
                                intLinha = 65
                            Case 98
                                intLinha = 66
                            Case 99
                                intLinha = 67
                            Case 100
                                intLinha = 68
                            Case 101
                                intLinha = 69
                            Case 102
                                intLinha = 70
                            Case 105
                                intLinha = 71
                            Case 104
                                intLinha = 72
                            Case 110
                                intLinha = 73
                        End Select
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        If ctnDados.FieldByName("CdSubGrupo").AsInteger = 110 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAtual").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        If ctnDados.FieldByName("CdSubGrupo").AsInteger = 110 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAnterior").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString
                    End If

                    If ctnDados.FieldByName("cdGrupo").AsInteger = 125 Then
                        intLinha = 0
                        Select Case ctnDados.FieldByName("CdSubGrupo").AsInteger
                            Case 123
                                intLinha = 138
                            Case 127
                                intLinha = 139
                            Case 130
                                intLinha = 140
                            Case 131
                                intLinha = 141
                            Case 132
                                intLinha = 142
                            Case 135
                                intLinha = 143
                            Case 140
                                intLinha = 144
                            Case 142
                                intLinha = 145
                            Case 145
                                intLinha = 146
                            Case 143
                                intLinha = 147
                        End Select
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        If ctnDados.FieldByName("CdSubGrupo").AsInteger = 143 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAtual").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(intLinha)
                        If ctnDados.FieldByName("CdSubGrupo").AsInteger = 143 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = ctnDados.FieldByName("ValorAnterior").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ctnDados.FieldByName("Texto").AsString
                    End If

                    ctnDados.MoveNext()
                Loop

                vlIngressos = 0
                vlIngressosAnt = 0
                vlDispendios = 0
                vlDispendiosAnt = 0

                ctnDados.MoveFirst()
                Do While Not ctnDados.EOF
                    blnSomaIngresso = False
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 1 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 445 Then
                        blnSomaIngresso = True
                    ElseIf ctnDados.FieldByName("cdGrupo").AsInteger = 10 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 5 Then
                        blnSomaIngresso = True
                    ElseIf ctnDados.FieldByName("cdGrupo").AsInteger = 30 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 30 Then
                        blnSomaIngresso = True
                    ElseIf ctnDados.FieldByName("cdGrupo").AsInteger = 95 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 93 Then
                        blnSomaIngresso = True
                    End If

                    If blnSomaIngresso Then
                        vlIngressos = vlIngressos + ctnDados.FieldByName("ValorAtual").AsCurrency
                        vlIngressosAnt = vlIngressosAnt + ctnDados.FieldByName("ValorAnterior").AsCurrency
                    End If

                    blnSomaDispendio = False
                    If ctnDados.FieldByName("cdGrupo").AsInteger = 5 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 480 Then
                        blnSomaDispendio = True
                    ElseIf ctnDados.FieldByName("cdGrupo").AsInteger = 20 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 10 Then
                        blnSomaDispendio = True
                    ElseIf ctnDados.FieldByName("cdGrupo").AsInteger = 65 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 65 Then
                        blnSomaDispendio = True
                    ElseIf ctnDados.FieldByName("cdGrupo").AsInteger = 125 And ctnDados.FieldByName("cdSubGrupo").AsInteger = 123 Then
                        blnSomaDispendio = True
                    End If

                    If blnSomaDispendio Then
                        vlDispendios = vlDispendios + ctnDados.FieldByName("ValorAtual").AsCurrency
                        vlDispendiosAnt = vlDispendiosAnt + ctnDados.FieldByName("ValorAnterior").AsCurrency
                    End If

                    ctnDados.MoveNext()
                Loop

                subPreencheDadosAnexo(glfContainerAnx13PCA, 74, "TOTAL (V) = (I + II + III +IV)", vlIngressos, vlIngressosAnt)
                subPreencheDadosAnexo(glfContainerAnx13PCA, 148, "TOTAL (X) = (VI + VII + VIII + IX)", vlDispendios, vlDispendiosAnt)

                ' The first numeric argument of these three calls matches the group codes 1, 3 and
                ' 5 used in the numbering loop. All three work on the final glfContainerAnx13PCA
                ' and on ctnDados.
                subPreencheTotalizadorVinculadasReceitaDespesa(glfContainerAnx13PCA, ctnDados, 1, 3)
                subPreencheTotalizadorVinculadasQD02(glfContainerAnx13PCA, ctnDados, 3, 151)
                subPreencheTotalizadorVinculadasReceitaDespesa(glfContainerAnx13PCA, ctnDados, 5, 77)

                ' Deletes every entry whose nrLinha is "0", meaning rows that matched no mapping
                ' above. The loop keeps locating and deleting until Locate finds none, so this
                ' must stay after all inserts.
                Do While glfContainerAnx13PCA.Locate("nrLinha", "0")
                    glfContainerAnx13PCA.Delete()
                Loop

                ' Drops the local reference to the loaded rows; this happens only in the XML
                ' branch.
                ctnDados = Nothing
            End If

            ' Reached only when neither early exit was taken and nothing threw.
            blnRetorno = True
        Catch ex As Exception
            ' Any exception in the body is reported through a message box with its description,
            ' and the function returns False instead of propagating it.
            SULibrary.modSULIB.supSMsgBox(Err.Description, 48)
            blnRetorno = False
        End Try

        Return blnRetorno
    End Function
End Module
