Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support
Imports SULibrary

Partial Public Module modAnexo13


    ''' <summary>
    ''' Returns True once the local container is filled and ordered, and for XML generation once
    ''' glfContainerAnx13PCA is also rebuilt. It returns False when a prior-year or
    ''' pending-relationship check stops the run, or when an exception is caught.
    ''' parCaminhoRelatorio is only passed on to the pending-relationship check. The two optional
    ''' prior-year flags may be switched off before use when no prior-year base exists.
    ''' </summary>
    Public Function fugGeraAnexo13_IA_ES_2018(parUG As String, parMesInicial As Int16, parMesFinal As Int16, _
                                 parContaSemSaldo As Boolean, parTipoGeracao As enuAnexosTipoGeracao, _
                                 Optional parTotalizaAnoAnterior As Boolean = True, _
                                 Optional parConsideraValorAnualAnoAnterior As Boolean = True,
                                 Optional parCaminhoRelatorio As String = "") As Boolean


        ' Never assigned here. It is handed to the prior-year check and to the balance fetch,
        ' which receive it as their database argument.
        Dim rs As VBLibrary.DAODatabase

        Dim strGrupoUG As String = ""
        ' Holds the balance rows returned by sugBuscaDadosBalancoFinanceiro. Every later pass
        ' reads its cdGrupo, cdSubGrupo, TipoLinha, Texto, ValorAtual, ValorAnterior and deduction
        ' fields.
        Dim svsClasseContainerArquivoImportado As New SULibrary.clsContainer
        Dim conLinhaFacultativa As Integer

        ' Local copies of the prior-year options, so the XML path can switch them off without
        ' changing the parameters.
        Dim booConsideraTotalizadorAnoAnterior As Boolean
        Dim booConsideraValorAnualAnoAnterior As Boolean
        Dim booExisteRegistroAnterior As Boolean

        Dim enuAgrupaDespesa As enuAgrupaDespesa

        ' Early exits jump to lblFimFunction and skip every later assignment, so they leave this
        ' False as the result.
        fugGeraAnexo13_IA_ES_2018 = False

        Try

            ' Fixed to AgrupaDestinacao, so the pending-relationship check below runs on every
            ' call. The same value is passed to the balance fetch.
            enuAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao
            subValidaEncerramento(parUG, parMesInicial, parMesFinal, parTipoGeracao)

            booConsideraTotalizadorAnoAnterior = parTotalizaAnoAnterior
            booConsideraValorAnualAnoAnterior = parConsideraValorAnualAnoAnterior

            ' The prior-year base is only needed when one of the two options asks for last year's
            ' figures. Without that base, screen output stops and returns False. XML output
            ' carries on with both options turned off.
            If parTotalizaAnoAnterior Or parConsideraValorAnualAnoAnterior Then
                booExisteRegistroAnterior = sugVerificaBaseExercicioAnterior(rs)
                If booExisteRegistroAnterior = False Then
                    If parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                        Screen6.MousePointer = vbNormal
                        GoTo lblFimFunction
                    Else
                        booConsideraTotalizadorAnoAnterior = False
                        booConsideraValorAnualAnoAnterior = False
                    End If
                End If
            End If

            If enuAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
                ' The check covers the first day of the starting month through the first day of
                ' the final month of glbExercicio. A False result stops the function with the
                ' cursor restored and the result still False.
                If sugVerificaRelacionamentoPendente(parTipoGeracao, _
                                            CDate6("01/" & parMesInicial & "/" & glbExercicio), _
                                            CDate6("01/" & parMesFinal & "/" & glbExercicio), _
                                            "", _
                                            parCaminhoRelatorio) = False Then

                    Screen6.MousePointer = vbNormal
                    GoTo lblFimFunction
                End If
            End If

            strGrupoUG = funBuscaGrupoUG(parUG)

            ' Fills svsClasseContainerArquivoImportado for the period from day 1 of parMesInicial
            ' to day 31 of parMesFinal of glbExercicio. The unit group from funBuscaGrupoUG and
            ' the local prior-year flags are passed in, so any change made to those flags above is
            ' in effect here.
            sugBuscaDadosBalancoFinanceiro _
                        (True,
                        CDate6("01/" & parMesInicial & "/" & glbExercicio),
                        CDate6("31/" & parMesFinal & "/" & glbExercicio),
                        parUG,
                        strGrupoUG, enuAgrupaDespesa, parContaSemSaldo,
                        booConsideraTotalizadorAnoAnterior,
                        booConsideraValorAnualAnoAnterior, True, True,
                        svsClasseContainerArquivoImportado,
                        glbDatabaseMvtoODBC, rs,
                        parTipoGeracao, enumModeloAnexo13.enuModeloPCASP, 1, 1)


            ' The same value 3 is passed to all four calls that follow, one for each of the
            ' received and granted transfer lines and the extra-budget receipt and payment lines.
            conLinhaFacultativa = 3

            subAtualizaLinhaBalancoFinan(10, 5, "TRANSFERÊNCIAS FINANCEIRAS RECEBIDAS (II)", conLinhaFacultativa, True, svsClasseContainerArquivoImportado)

            subAtualizaLinhaBalancoFinan(20, 10, "TRANSFERÊNCIAS FINANCEIRAS CONCEDIDAS (VII)", conLinhaFacultativa, True, svsClasseContainerArquivoImportado)

            subAtualizaLinhaBalancoFinan(30, 30, "RECEBIMENTOS EXTRAORÇAMENTÁRIOS (III)", conLinhaFacultativa, True, svsClasseContainerArquivoImportado)
            subAtualizaLinhaBalancoFinan(65, 65, "PAGAMENTOS EXTRAORÇAMENTÁRIOS (VIII)", conLinhaFacultativa, True, svsClasseContainerArquivoImportado)


            With svsClasseContainerArquivoImportado
                ' This ordering is what the non-XML caller receives. The XML branch sorts again
                ' with idOrdenacao before it assigns line numbers.
                .OrderBy("CdGrupo,cdSubGrupo,TipoLinha")

                If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then


                    ' Clears both the rows and the field list of the shared container, so each XML
                    ' run starts from an empty schema. The following AddField calls define every
                    ' field the later inserts write.
                    glfContainerAnx13PCA.DeleteAll()
                    glfContainerAnx13PCA.DeleteFields()
                    glfContainerAnx13PCA.AddField("nrColuna", enuContainerDataType.eInteger)
                    glfContainerAnx13PCA.AddField("nrLinha", enuContainerDataType.eInteger)
                    glfContainerAnx13PCA.AddField("vlValor", enuContainerDataType.eCurrency)
                    glfContainerAnx13PCA.AddField("cdNivelContabil", enuContainerDataType.eInteger)
                    glfContainerAnx13PCA.AddField("dsConta", enuContainerDataType.eInteger)
                    glfContainerAnx13PCA.AddField("nrLinhaOriginal", enuContainerDataType.eInteger)

                    Dim intNrLinha As Integer
                    Dim integ As Integer
                    Dim intNrLinhaVinculadas As Integer
                    Dim intNrLinhaOutrasDespnaoexec As Integer

                    Dim dblQD01 As Decimal
                    Dim dblQd01Deducao As Decimal
                    Dim dblQD01Liquido As Decimal

                    Dim dblQD02 As Decimal
                    Dim dblQD02Deducao As Decimal
                    Dim dblQD02Liquido As Decimal
                    ' Line numbers for groups 1, 3 and 5 are given out in reading order, so this
                    ' sort fixes which row lands on which line.
                    .OrderBy("cdGrupo,idOrdenacao,cdSubGrupo,TipoLinha")

                    .MoveFirst()
                    ' Starting line for each block. Group 1 starts at 1, group 5 (other unexecuted
                    ' expenses) starts at 81 and group 3 (linked expenses) starts at 161. Totals
                    ' go at 80 and 160, just before the second and third blocks.
                    intNrLinha = 1
                    intNrLinhaVinculadas = 161
                    intNrLinhaOutrasDespnaoexec = 81
                    dblQD01 = 0
                    dblQd01Deducao = 0
                    dblQD01Liquido = 0
                    dblQD02 = 0
                    dblQD02Deducao = 0
                    dblQD02Liquido = 0


                    Do While Not .EOF

                        ' Subgroups 204, 216, 222, 227 and 231 skip one line number before they
                        ' are written, which leaves an empty line. Example: with intNrLinha at 5,
                        ' a group 1 row with subgroup 204 moves the counter to 6, is written at 6,
                        ' and leaves the counter at 7.
                        If .FieldByName("cdGrupo").AsInteger = 1 AndAlso ((.FieldByName("CdSubGrupo").AsInteger = 204) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 216) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 222) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 227) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 231)) Then

                            intNrLinha += 1
                        End If

                        ' Does the same one-line skip for group 3 on the linked-expense counter.
                        If .FieldByName("cdGrupo").AsInteger = 3 AndAlso ((.FieldByName("CdSubGrupo").AsInteger = 204) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 216) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 222) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 227) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 231)) Then

                            intNrLinhaVinculadas += 1
                        End If

                        ' Does the same one-line skip for group 5 on the other-unexecuted-expense
                        ' counter.
                        If .FieldByName("cdGrupo").AsInteger = 5 AndAlso ((.FieldByName("CdSubGrupo").AsInteger = 204) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 216) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 222) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 227) Or
                            (.FieldByName("CdSubGrupo").AsInteger = 231)) Then

                            intNrLinhaOutrasDespnaoexec += 1
                        End If

                        'Pega os totais de balância e receita orçamentária 
                        If .FieldByName("cdGrupo").AsInteger = 1 And
                           .FieldByName("CdSubGrupo").AsInteger <> 445 Then

                            subPreencheDadosAnexo(glfContainerAnx13PCA, intNrLinha, .FieldByName("Texto").AsString _
                                   , .FieldByName("ValorAtual").AsCurrency, .FieldByName("ValorAnterior").AsCurrency)

                            intNrLinha += 1

                            ' Subgroup 202 is written a second time on the next line, so one
                            ' source row takes two consecutive line numbers.
                            If .FieldByName("CdSubGrupo").AsInteger = 202 Then
                                subPreencheDadosAnexo(glfContainerAnx13PCA,
                                                      intNrLinha,
                                                      .FieldByName("Texto").AsString,
                                                      .FieldByName("ValorAtual").AsCurrency,
                                                      .FieldByName("ValorAnterior").AsCurrency)
                                intNrLinha += 1
                            End If

                        End If


                        'Pega os totais da Despesa orçamentária

                        If .FieldByName("cdGrupo").AsInteger = 3 And
                           .FieldByName("CdSubGrupo").AsInteger <> 447 Then
                            'Dados que serão exibidos como QD-01
                            subPreencheDadosAnexoQD2(glfContainerAnx13PCA, intNrLinhaVinculadas, .FieldByName("Texto").AsString _
                            , .FieldByName("ValorAtual").AsCurrency, .FieldByName("ValorAnterior").AsCurrency, .FieldByName("VlQDDeducaoAtual").AsCurrency,
                             .FieldByName("VlQDDeducaoAnt").AsCurrency)
                            If intNrLinhaVinculadas = 161 Then
                                dblQD01 = dblQD01 + .FieldByName("ValorAtual").AsCurrency
                                dblQd01Deducao = dblQd01Deducao + .FieldByName("VlQDDeducaoAtual").AsCurrency
                                dblQD01Liquido = dblQD01Liquido + (.FieldByName("ValorAtual").AsCurrency - .FieldByName("VlQDDeducaoAtual").AsCurrency)
                                dblQD02 = dblQD02 + .FieldByName("ValorAnterior").AsCurrency
                                dblQD02Deducao = dblQD02Deducao + .FieldByName("VlQDDeducaoAnt").AsCurrency
                                dblQD02Liquido = dblQD02Liquido + (.FieldByName("ValorAnterior").AsCurrency - .FieldByName("VlQDDeducaoAnt").AsCurrency)

                            End If

                            ' Advances past the line just written. Subgroup 447 never reaches this
                            ' point, so it takes no line.
                            intNrLinhaVinculadas += 1

                            If .FieldByName("CdSubGrupo").AsInteger = 202 Then
                                subPreencheDadosAnexoQD2(glfContainerAnx13PCA, intNrLinhaVinculadas, .FieldByName("Texto").AsString _
                            , .FieldByName("ValorAtual").AsCurrency, .FieldByName("ValorAnterior").AsCurrency, .FieldByName("VlQDDeducaoAtual").AsCurrency,
                            .FieldByName("VlQDDeducaoAnt").AsCurrency)
                                intNrLinhaVinculadas += 1
                            End If

                        End If

                        'Pega os totais de Outras Despesas Não Executadas

                        If .FieldByName("cdGrupo").AsInteger = 5 And
                           .FieldByName("CdSubGrupo").AsInteger <> 480 Then

                            subPreencheDadosAnexo(glfContainerAnx13PCA, intNrLinhaOutrasDespnaoexec, .FieldByName("Texto").AsString _
                                                      , .FieldByName("ValorAtual").AsCurrency, .FieldByName("ValorAnterior").AsCurrency)

                            intNrLinhaOutrasDespnaoexec += 1

                            ' Subgroups 202 and 302 are both repeated on the next line in this
                            ' block.
                            If .FieldByName("CdSubGrupo").AsInteger = 202 Or .FieldByName("CdSubGrupo").AsInteger = 302 Then
                                subPreencheDadosAnexo(glfContainerAnx13PCA, intNrLinhaOutrasDespnaoexec, .FieldByName("Texto").AsString _
                                                      , .FieldByName("ValorAtual").AsCurrency, .FieldByName("ValorAnterior").AsCurrency)
                                intNrLinhaOutrasDespnaoexec += 1
                            End If

                        End If


                        ' Moving on to the next row is the only thing that ends this loop.
                        .MoveNext()
                    Loop

                    ' Runs after the line-numbered rows for groups 1, 3 and 5 are in place, and
                    ' before any totals are written.
                    subPreencheTotalizadoresDaDestinacaoRecursos_2018(glfContainerAnx13PCA, svsClasseContainerArquivoImportado)


                    '******************************* TOTAIS DAS VINCULADAS *******************************==============

                    Dim conLinhaTotalVincul As String


                    conLinhaTotalVincul = "220"

                    ' Each Insert starts a new row of the shared container, and the assignments
                    ' that follow fill that row.
                    glfContainerAnx13PCA.Insert()
                    glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "0"
                    glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conLinhaTotalVincul
                    glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = dblQD01

                    glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                    glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                    glfContainerAnx13PCA.Insert()
                    glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                    glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conLinhaTotalVincul
                    glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = dblQd01Deducao
                    glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                    glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                    glfContainerAnx13PCA.Insert()
                    glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                    glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conLinhaTotalVincul
                    glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = dblQD01Liquido
                    glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                    glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                    glfContainerAnx13PCA.Insert()
                    glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "3"
                    glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conLinhaTotalVincul
                    glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = dblQD02
                    glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                    glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                    glfContainerAnx13PCA.Insert()
                    glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "4"
                    glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conLinhaTotalVincul
                    glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = dblQD02Deducao
                    glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                    glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                    glfContainerAnx13PCA.Insert()
                    glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "5"
                    glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conLinhaTotalVincul
                    glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = dblQD02Liquido
                    glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                    glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"


                    'Transferências Financeiras Recebidas
                    .MoveFirst()
                    ' Second pass, this time over the whole container, for the transfer groups 10
                    ' and 20. Each matching row gives two entries on one line: column 1 with
                    ' ValorAtual and column 2 with ValorAnterior.
                    Do While Not .EOF

                        If .FieldByName("cdGrupo").AsInteger = 10 Then

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"

                            integ = 0
                            If .FieldByName("TipoLinha").AsInteger = 3 Then
                                integ = 60

                            ElseIf fugRetornaCdNivelContabilAteNivel(.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "4.5.1.1" Then
                                integ = 61

                            ElseIf fugRetornaCdNivelContabilAteNivel(.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "4.5.1.2" Then
                                integ = 62

                            ElseIf fugRetornaCdNivelContabilAteNivel(.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "4.5.1.3" Then
                                integ = 63

                            Else
                                integ = 0
                            End If


                            ' The conversion to text fits the field-by-string pattern used here.
                            ' LocateWhere and Locate below also compare nrLinha against quoted
                            ' text.
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAtual").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = .FieldByName("cdCategoriaFuncao").AsString
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAnterior").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = .FieldByName("cdCategoriaFuncao").AsString
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                        End If


                        'Transferências Financeiras Concedidas

                        If .FieldByName("cdGrupo").AsInteger = 20 Then

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"

                            integ = 0
                            If .FieldByName("TipoLinha").AsInteger = 3 Then
                                integ = 140
                            ElseIf fugRetornaCdNivelContabilAteNivel(.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "3.5.1.1" Then
                                integ = 141
                            ElseIf fugRetornaCdNivelContabilAteNivel(.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "3.5.1.2" Then
                                integ = 142
                            ElseIf fugRetornaCdNivelContabilAteNivel(.FieldByName("cdCategoriaFuncao").AsString, 4, False) = "3.5.1.3" Then
                                integ = 143
                            Else
                                integ = 0
                            End If


                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAtual").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = .FieldByName("cdCategoriaFuncao").AsString
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAnterior").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = .FieldByName("cdCategoriaFuncao").AsString
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                        End If

                        ' MoveNext is reached for every row, matched or not, so this pass always
                        ' finishes.
                        .MoveNext()
                    Loop


                    For integ = 1 To 3
                        Dim conCodLinha As Short
                        conCodLinha = (140 + integ)

                        ' Example: with integ = 2, conCodLinha is 142 and the filter searches for
                        ' nrColuna '1' and nrLinha '142'.
                        If Not glfContainerAnx13PCA.LocateWhere("nrColuna = '1' and nrLinha = '" & conCodLinha & "'", True) Then
                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conCodLinha
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conCodLinha
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""
                        End If
                    Next

                    For integ = 1 To 3
                        Dim conCodLinha As Short
                        conCodLinha = (60 + integ)

                        If Not glfContainerAnx13PCA.LocateWhere("nrColuna = '1' and nrLinha = '" & conCodLinha & "'", True) Then
                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conCodLinha
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = conCodLinha
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""
                        End If
                    Next

                    .MoveFirst()
                    Do While Not .EOF

                        If .FieldByName("cdGrupo").AsInteger = 30 Then

                            integ = 0
                            Select Case .FieldByName("CdSubGrupo").AsInteger
                                Case 30
                                    integ = 64
                                Case 45
                                    integ = 65
                                Case 40
                                    integ = 66
                                Case 50
                                    integ = 67
                                Case 55
                                    integ = 68
                            End Select

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAtual").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAnterior").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                        End If

                        If .FieldByName("cdGrupo").AsInteger = 65 And
                           .FieldByName("cdSubGrupo").AsInteger <> 66 Then

                            integ = 0
                            Select Case .FieldByName("CdSubGrupo").AsInteger
                                Case 65
                                    integ = 144
                                Case 75
                                    integ = 145
                                Case 70
                                    integ = 146
                                Case 80
                                    integ = 147
                                Case 85
                                    integ = 148

                            End Select

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAtual").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAnterior").AsCurrency
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString
                        End If


                        .MoveNext()
                    Loop

                    .MoveFirst()
                    Do While Not .EOF

                        'Demonstrativo da Disponibilidade de Recursos
                        If .FieldByName("cdGrupo").AsInteger = 95 Then

                            integ = 0
                            Select Case .FieldByName("CdSubGrupo").AsInteger
                                Case 93
                                    integ = 69
                                Case 96
                                    integ = 70
                                Case 98
                                    integ = 71
                                Case 99
                                    integ = 72
                                Case 100
                                    integ = 73
                                Case 101
                                    integ = 74
                                Case 102
                                    integ = 75

                                Case 105
                                    integ = 76
                                Case 104
                                    integ = 77
                                Case 110
                                    integ = 78
                                Case 111
                                    integ = 79
                            End Select

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            If .FieldByName("CdSubGrupo").AsInteger = 110 Then
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            Else
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAtual").AsCurrency
                            End If
                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString


                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)

                            If .FieldByName("CdSubGrupo").AsInteger = 110 Then
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            Else
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAnterior").AsCurrency
                            End If


                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString


                        End If

                        'Demonstrativo da Disponibilidade de Recursos
                        If .FieldByName("cdGrupo").AsInteger = 125 Then
                            integ = 0
                            Select Case .FieldByName("CdSubGrupo").AsInteger
                                Case 123
                                    integ = 149
                                Case 127
                                    integ = 150
                                Case 130
                                    integ = 151
                                Case 131
                                    integ = 152
                                Case 132
                                    integ = 153

                                Case 135
                                    integ = 154
                                Case 140
                                    integ = 155
                                Case 142
                                    integ = 156
                                Case 145
                                    integ = 157
                                Case 143
                                    integ = 158
                                Case 146
                                    integ = 159

                                Case 128
                                Case 129
                                Case 133
                                Case 134
                                Case 141
                                Case 144
                            End Select

                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            ' Subgroup 143 is zeroed in both columns, just as subgroup 110 is in
                            ' group 95.
                            If .FieldByName("CdSubGrupo").AsInteger = 143 Then
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            Else
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAtual").AsCurrency
                            End If

                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString


                            glfContainerAnx13PCA.Insert()
                            glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                            glfContainerAnx13PCA.FieldByName("nrLinha").AsString = CStr(integ)
                            If .FieldByName("CdSubGrupo").AsInteger = 143 Then
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                            Else
                                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = .FieldByName("ValorAnterior").AsCurrency
                            End If

                            glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                            glfContainerAnx13PCA.FieldByName("dsConta").AsString = .FieldByName("Texto").AsString

                        End If


                        .MoveNext()
                    Loop


                    ' Despite the names, dblTotal_II and dblOutrasDepNaoExec hold the
                    ' ValorAnterior sums for total V and total X. dblTotal_I and dblDespesaVincul
                    ' hold the ValorAtual sums.
                    Dim dblTotal_I As Decimal, dblDespesaVincul As Decimal
                    Dim dblTotal_II As Decimal, dblOutrasDepNaoExec As Decimal

                    dblTotal_I = 0
                    dblDespesaVincul = 0
                    dblTotal_II = 0
                    dblOutrasDepNaoExec = 0

                    svsClasseContainerArquivoImportado.MoveFirst()
                    ' Final pass, which sums only the group/subgroup pairs that act as section
                    ' totals. Pairs (1,445), (10,5), (30,30) and (95,93) feed total V. Pairs
                    ' (5,480), (20,10), (65,65) and (125,123) feed total X.
                    Do While Not svsClasseContainerArquivoImportado.EOF

                        Dim bolLinhaTotal_I As Boolean
                        bolLinhaTotal_I = False
                        If svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 1 And _
                        svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 445 Then
                            bolLinhaTotal_I = True
                        ElseIf svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 10 And _
                        svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 5 Then
                            bolLinhaTotal_I = True
                        ElseIf svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 30 And _
                        svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 30 Then
                            bolLinhaTotal_I = True
                        ElseIf svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 95 And _
                        svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 93 Then
                            bolLinhaTotal_I = True
                        End If

                        ' Example: if ValorAtual is 1000 for (1,445), 200 for (10,5), 50 for
                        ' (30,30) and 300 for (95,93), dblTotal_I ends at 1550.
                        If bolLinhaTotal_I Then
                            dblTotal_I = dblTotal_I + svsClasseContainerArquivoImportado.FieldByName("ValorAtual").AsCurrency
                            dblTotal_II = dblTotal_II + svsClasseContainerArquivoImportado.FieldByName("ValorAnterior").AsCurrency
                        End If

                        Dim bolDespesaVincul As Boolean
                        bolDespesaVincul = False
                        If svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 5 And
                         svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 480 Then
                            bolDespesaVincul = True
                        ElseIf svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 20 And
                       svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 10 Then
                            bolDespesaVincul = True
                        ElseIf svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 65 And
                       svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 65 Then
                            bolDespesaVincul = True
                        ElseIf svsClasseContainerArquivoImportado.FieldByName("cdGrupo").AsInteger = 125 And
                       svsClasseContainerArquivoImportado.FieldByName("cdSubGrupo").AsInteger = 123 Then
                            bolDespesaVincul = True
                        End If

                        If bolDespesaVincul Then
                            dblDespesaVincul = dblDespesaVincul + svsClasseContainerArquivoImportado.FieldByName("ValorAtual").AsCurrency
                            dblOutrasDepNaoExec = dblOutrasDepNaoExec + svsClasseContainerArquivoImportado.FieldByName("ValorAnterior").AsCurrency
                        End If

                        svsClasseContainerArquivoImportado.MoveNext()
                    Loop

                    subPreencheDadosAnexo(glfContainerAnx13PCA, 80, "TOTAL (V) = (I + II + III +IV)" _
                                       , dblTotal_I, dblTotal_II)

                    subPreencheDadosAnexo(glfContainerAnx13PCA, 160, "TOTAL (X) = (VI + VII + VIII + IX)" _
                                         , dblDespesaVincul, dblOutrasDepNaoExec)

                    'Soma os totais das vincualadas das sub despesas nos totais
                    'Adicionado na última coluna para não calcular 1 e 2
                    subPreencheTotalizadorVinculadasReceitaDespesa(glfContainerAnx13PCA, svsClasseContainerArquivoImportado, 1, 4)
                    subPreencheTotalizadorVinculadasQD02(glfContainerAnx13PCA, svsClasseContainerArquivoImportado, 3, 164)
                    subPreencheTotalizadorVinculadasReceitaDespesa(glfContainerAnx13PCA, svsClasseContainerArquivoImportado, 5, 84)


                    ' Locate finds one row at a time. After each Delete the search runs again,
                    ' until no row with nrLinha 0 is left. This drops every entry whose code
                    ' matched none of the line mappings above.
                    Do While True
                        If glfContainerAnx13PCA.Locate("nrLinha", "0") Then
                            glfContainerAnx13PCA.Delete()
                        Else
                            Exit Do
                        End If
                    Loop

                End If

                ' Reached on both paths. Non-XML output returns True with only the local container
                ' filled and ordered.
                fugGeraAnexo13_IA_ES_2018 = True

            End With

        Catch excErro As Exception
            ' The error description is shown in an exclamation box, and the function then returns
            ' False instead of raising the exception to the caller.
            Call supSMsgBox(Err.Description, vbExclamation)
            fugGeraAnexo13_IA_ES_2018 = False
        End Try

' Target of both early exits. The result there is the False set at the start.
lblFimFunction:

    End Function
End Module
