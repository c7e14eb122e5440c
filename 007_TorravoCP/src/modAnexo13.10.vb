#Region "Option"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms

#End Region

Partial Public Module modAnexo13

#Region "modAnexo13_Bal_Finan"

    ''' <summary>
    ''' Returns True once the data has been built, and False when an exception is caught. Each early
    ''' Exit Function also returns False, because the function result is never set on those paths.
    ''' For generation types other than PDF and XML, only the checks, the data load and the
    ''' relabelling run, and glfContainerAnx13PCA is not changed.
    ''' </summary>
    Public Function fugGeraAnexo13_IA(ByVal parUG As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short, _
                                    ByVal parContaSemSaldo As Boolean, ByVal parTipoGeracao As enuAnexosTipoGeracao, _
                                    Optional ByVal parTotalizaAnoAnterior As Boolean = True, Optional ByVal parConsideraValorAnualAnoAnterior As Boolean = True, _
                                      Optional ByVal parCaminhoRelatorio As String = "") As Boolean
        Dim iDatabase As DAODatabase
        Dim lRecordSet As DAORecordset
        Dim lRecordSet2 As DAORecordset
        Dim lCdGrupoUG As String = ""
        Dim lExercicioEncerrado As Boolean
        Dim Container As New clsContainer
        Dim clsDestinacaoRecurso As New clsContainer
        Dim lAtualizaValorAnterior As Boolean
        Dim lAgrupaDespesa As enuAgrupaDespesa
        Dim lAtualizaValorAno As Boolean
        Try
            ' The grouping is fixed here and not reassigned anywhere, so the pending-relationship
            ' check further down always runs.
            lAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao
            lExercicioEncerrado = False
            ' Closing status matters only for a report that reaches month 12. Shorter ranges skip
            ' straight to the prior-year checks.
            If Val(parMesFinal) = 12 Then
                ' CShort turns the unit code into a number and CStr turns it back into text, so
                ' "0012" is passed as "12". Text that is not numeric raises an exception here, and
                ' the Catch block reports it.
                lExercicioEncerrado = modFuncoes.fugExercicioEncerradoUG(CStr(CShort(parUG)), "")

                ' Codes of 9000 and above are handled as consolidated groups of units rather than
                ' a single unit. Lower codes get no closing-status check at all.
                If Val(parUG) >= 9000 Then
                    ' This only warns and never stops generation. XML generation never shows this
                    ' message and goes on to the per-unit check below.
                    If lExercicioEncerrado = False And parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                        supSMsgBox("Poderá ocorrer diferença no relatório, há Unidades Gestoras que não efetuaram o encerramento de balanço.", vbInformation)
                    Else
                        ' Only the 9999 consolidation walks its member units. The filter takes
                        ' units coded below 8000 whose idFormaContabilizacao is greater than 1.
                        If Val(parUG) = 9999 Then
                            glbSQL = "SELECT cdUnidadeGestora, idFormaContabilizacao"
                            glbSQL = glbSQL & " FROM UnidadeGestora"
                            glbSQL = glbSQL & " WHERE cdUnidadeGestora < 8000 AND idFormaContabilizacao > 1"
                            If parUG = "9998" Then glbSQL = glbSQL & " AND idTipoInstituicao IN (1,2,7)"
                            glbSQL = glbSQL & " ORDER BY cdUnidadeGestora"
                            ' If the unit list cannot be opened, the routine resets the mouse
                            ' pointer and returns False before any data is produced.
                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, lRecordSet) Then
                                Do While lRecordSet.EOF = False
                                    glbSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado "
                                    ' Month 13 is the closing period. Its block flag is compared
                                    ' for each member unit.
                                    glbSQL = glbSQL & " WHERE dtMesMovimento = 13 AND cdUnidadeGestora = " & lRecordSet("cdUnidadeGestora").Value

                                    ' If the block query fails for any unit, the whole generation
                                    ' is abandoned and returns False. Units already checked do not
                                    ' change that result.
                                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, lRecordSet2) = False Then
                                        VisualBasic6_Support.Screen6.MousePointer = vbDefault
                                        Exit Function
                                    Else
                                        ' A unit with no month-13 row raises no warning.
                                        If lRecordSet2.EOF = False Then
                                            ' Warns when a unit's month-13 flag disagrees with the
                                            ' consolidated closing status. Examples are flag 0
                                            ' while the consolidation is closed, or flag 1 while
                                            ' it is still open. The message can repeat once per
                                            ' disagreeing unit.
                                            If (lRecordSet2("idMesBloqueado").Value = 0 And lExercicioEncerrado = True) Or (lRecordSet2("idMesBloqueado").Value = 1 And lExercicioEncerrado = False) Then
                                                supSMsgBox("Poderá ocorrer diferença no relatório, há Unidades Gestoras Descentralizadas/Autônomas que não efetuaram o encerramento de balanço.", vbInformation)
                                            End If
                                        End If
                                    End If

                                    ' The inner recordset is closed on every pass, because the
                                    ' next iteration reopens lRecordSet2 for the next unit.
                                    lRecordSet2.Close()
                                    lRecordSet.MoveNext()
                                Loop
                                lRecordSet.Close()
                            Else
                                VisualBasic6_Support.Screen6.MousePointer = vbDefault
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If

            ' Local copies are used because XML generation may switch the prior-year options off
            ' below without changing what the caller asked for.
            lAtualizaValorAnterior = parTotalizaAnoAnterior
            lAtualizaValorAno = parConsideraValorAnualAnoAnterior

            If (parTotalizaAnoAnterior = True Or parConsideraValorAnualAnoAnterior = True) Then
                ' Without a usable prior-year base, PDF and other modes stop and return False. XML
                ' carries on with both prior-year options switched off, so prior-year values come
                ' from the load with those options off.
                If sugVerificaBaseExercicioAnterior(iDatabase) = False Then
                    If parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                        VisualBasic6_Support.Screen6.MousePointer = vbDefault
                        Exit Function
                    Else
                        lAtualizaValorAnterior = False
                        lAtualizaValorAno = False
                    End If
                End If
            End If

            If lAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
                ' Both dates are the first day of a month, built day-first, for example "01/" & 3
                ' & "/" & glbExercicio for March. If pending relationships are found, the routine
                ' returns False before any data is loaded.
                If sugVerificaRelacionamentoPendente(parTipoGeracao, VB6Methods.CDate6("01/" & parMesInicial & "/" & glbExercicio), VB6Methods.CDate6("01/" & parMesFinal & "/" & glbExercicio), , parCaminhoRelatorio) = False Then
                    VisualBasic6_Support.Screen6.MousePointer = vbDefault
                    Exit Function
                End If
            End If

            ' The unit's group code is passed to the data load next to the unit code itself.
            lCdGrupoUG = funBuscaGrupoUG(parUG)

            ' The period runs from day 1 of the first month to day 31 of the last month, in
            ' day-first text. Every later step reads its rows from Container, using the fields
            ' cdGrupo, cdSubGrupo, TipoLinha, Texto, ValorAtual, ValorAnterior and the deduction
            ' values.
            Call sugBuscaDadosBalancoFinanceiro(True, VB6Methods.CDate6("01/" & parMesInicial & "/" & glbExercicio), _
                VB6Methods.CDate6("31/" & parMesFinal & "/" & glbExercicio), _
                parUG, lCdGrupoUG, lAgrupaDespesa, parContaSemSaldo, lAtualizaValorAnterior, lAtualizaValorAno, True, True, Container, _
                glbDatabaseMvtoODBC, iDatabase, parTipoGeracao, enumModeloAnexo13.enuModeloPCASP)



            ' The first two arguments match the group/subgroup pairs that are summed into the
            ' totals further down: 10/5, 20/10, 30/30 and 65/65. Only those summary rows get these
            ' captions.
            subAtualizaLinhaBalancoFinan(10, 5, "TRANSFERÊNCIAS FINANCEIRAS RECEBIDAS (II)", 3, True, Container)
            subAtualizaLinhaBalancoFinan(20, 10, "TRANSFERÊNCIAS FINANCEIRAS CONCEDIDAS (VII)", 3, True, Container)
            subAtualizaLinhaBalancoFinan(30, 30, "RECEBIMENTOS EXTRAORÇAMENTÁRIOS (III)", 3, True, Container)
            subAtualizaLinhaBalancoFinan(65, 65, "PAGAMENTOS EXTRAORÇAMENTÁRIOS (VIII)", 3, True, Container)

            Dim contador As Integer
            Dim cont As Integer
            Dim cont1 As Integer
            Dim cont2 As Integer
            Dim totalprecurso As Decimal = 0
            Dim totaldeducao As Decimal = 0
            Dim totalliqquid As Decimal = 0
            Dim totalprecursoant As Decimal = 0
            Dim totaldeducaoant As Decimal = 0
            Dim totalliqquidant As Decimal = 0
            ' The order matters for XML. Line numbers are handed out one by one while walking the
            ' rows, so a different order would put rows on different lines.
            Container.OrderBy("CdGrupo,cdSubGrupo,TipoLinha")

            ' PDF uses the loaded rows as they are, with no line mapping.
            If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Then
                'preencher o container para treee fiicticia
                glfContainerAnx13PCA.DeleteAll()
                glfContainerAnx13PCA.LoadFromContainer(Container)
            End If


            ' XML needs a flat table of cells. Each cell is a column number and a line number,
            ' both held as text, plus a value, an account code and a caption. The field list is
            ' rebuilt so that nothing from an earlier layout remains.
            If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                'preencher o container para treee fiicticia
                glfContainerAnx13PCA.DeleteAll()
                glfContainerAnx13PCA.DeleteFields()
                glfContainerAnx13PCA.AddField("nrColuna", enuContainerDataType.DataTypeString)
                glfContainerAnx13PCA.AddField("nrLinha", enuContainerDataType.DataTypeString)
                glfContainerAnx13PCA.AddField("vlValor", enuContainerDataType.DataTypeCurrency)
                glfContainerAnx13PCA.AddField("cdNivelContabil", enuContainerDataType.DataTypeString)
                glfContainerAnx13PCA.AddField("dsConta", enuContainerDataType.DataTypeString)
                glfContainerAnx13PCA.AddField("nrLinhaOriginal", enuContainerDataType.DataTypeString)

                Container.MoveFirst()

                cont = 1
                cont1 = 133
                cont2 = 66
                totalprecurso = 0
                totaldeducao = 0
                totalliqquid = 0
                totalprecursoant = 0
                totaldeducaoant = 0
                totalliqquidant = 0

                While Not Container.EOF

                    'Quadro 1 do Graduado
                    If modConsultas.InInt(Container.Index, "4,16,22,27,30") Then
                        cont = cont + 1
                    End If

                    'Quadro de Despesas do Graduado
                    If modConsultas.InInt(Container.Index, "45,57,63,68,71") Then
                        cont1 = cont1 + 1
                    End If

                    'Quadro de Dívida do Graduado
                    If modConsultas.InInt(Container.Index, "86,98,104,109,112") Then
                        cont2 = cont2 + 1
                    End If

                    ' Subgroup 445 is kept out of this section. Its values are added into TOTAL
                    ' (V) further down.
                    If Container.FieldByName("cdGrupo").AsInteger = 1 And Container.FieldByName("CdSubGrupo").AsInteger <> 445 Then
                        subPreencheDadosAnexo(glfContainerAnx13PCA, cont, Container.FieldByName("Texto").AsString, Container.FieldByName("ValorAtual").AsCurrency, Container.FieldByName("ValorAnterior").AsCurrency)
                        cont = cont + 1
                    End If

                    ' Group 3 rows also carry deduction values, so they are written through the
                    ' routine that also receives the two deduction fields.
                    If Container.FieldByName("cdGrupo").AsInteger = 3 And Container.FieldByName("CdSubGrupo").AsInteger <> 447 Then
                        subPreencheDadosAnexoQD2(glfContainerAnx13PCA, cont1, Container.FieldByName("Texto").AsString, Container.FieldByName("ValorAtual").AsCurrency, Container.FieldByName("ValorAnterior").AsCurrency, Container.FieldByName("VlQDDeducaoAtual").AsCurrency, Container.FieldByName("VlQDDeducaoAnt").AsCurrency)
                        ' Only a row written while cont1 still equals 133 adds to the line-178
                        ' totals. Net is value minus deduction: a current value of 1000 with a
                        ' deduction of 200 adds 800 to totalliqquid.
                        If cont1 = 133 Then
                            totalprecurso += Container.FieldByName("ValorAtual").AsCurrency
                            totaldeducao += Container.FieldByName("VlQDDeducaoAtual").AsCurrency
                            totalliqquid += (Container.FieldByName("ValorAtual").AsCurrency - Container.FieldByName("VlQDDeducaoAtual").AsCurrency)

                            totalprecursoant += Container.FieldByName("ValorAnterior").AsCurrency
                            totaldeducaoant += Container.FieldByName("VlQDDeducaoAnt").AsCurrency
                            totalliqquidant += (Container.FieldByName("ValorAnterior").AsCurrency - Container.FieldByName("VlQDDeducaoAnt").AsCurrency)
                        End If

                        cont1 = cont1 + 1
                    End If

                    ' Subgroup 480 is kept out of this section. Its values are added into TOTAL
                    ' (X) further down.
                    If Container.FieldByName("cdGrupo").AsInteger = 5 And Container.FieldByName("CdSubGrupo").AsInteger <> 480 Then
                        subPreencheDadosAnexo(glfContainerAnx13PCA, cont2, Container.FieldByName("Texto").AsString, Container.FieldByName("ValorAtual").AsCurrency, Container.FieldByName("ValorAnterior").AsCurrency)
                        cont2 = cont2 + 1
                    End If

                    Container.MoveNext()
                End While

                ' Runs after the three sections are filled, and receives the whole Container.
                subPreencheTotalizadoresDaDestinacaoRecursos(glfContainerAnx13PCA, Container)

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "0"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "178"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = totalprecurso
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "178"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = totaldeducao
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "178"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = totalliqquid
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "3"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "178"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = totalprecursoant
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "4"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "178"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = totaldeducaoant
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                glfContainerAnx13PCA.Insert()
                glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "5"
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = "178"
                glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = totalliqquidant
                glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                glfContainerAnx13PCA.FieldByName("dsConta").AsString = "TOTAL"

                Container.MoveFirst()
                While Not Container.EOF

                    If Container.FieldByName("cdGrupo").AsInteger = 10 Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        contador = 0
                        If Container.FieldByName("TipoLinha").AsInteger = 3 Then
                            contador = 46
                        Else
                            If fugRetornaCdNivelContabilAteNivel(Container.FieldByName("cdCategoriaFuncao").AsString, 4, False) = ("4.5.1.1") Then
                                contador = 47
                            Else
                                If fugRetornaCdNivelContabilAteNivel(Container.FieldByName("cdCategoriaFuncao").AsString, 4, False) = ("4.5.1.2") Then
                                    contador = 48
                                Else
                                    If fugRetornaCdNivelContabilAteNivel(Container.FieldByName("cdCategoriaFuncao").AsString, 4, False) = ("4.5.1.3") Then
                                        contador = 49
                                    Else
                                        contador = 0
                                    End If
                                End If
                            End If
                        End If
                        ' With Option Strict Off, the Integer contador is stored as its decimal
                        ' text, for example "47". This is the form that LocateWhere and Locate
                        ' compare against later.
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = Container.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = Container.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                    End If

                    If Container.FieldByName("cdGrupo").AsInteger = 20 Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        contador = 0
                        If Container.FieldByName("TipoLinha").AsInteger = 3 Then
                            contador = 111
                        Else
                            If fugRetornaCdNivelContabilAteNivel(Container.FieldByName("cdCategoriaFuncao").AsString, 4, False) = ("3.5.1.1") Then
                                contador = 112
                            Else
                                If fugRetornaCdNivelContabilAteNivel(Container.FieldByName("cdCategoriaFuncao").AsString, 4, False) = ("3.5.1.2") Then
                                    contador = 113
                                Else
                                    If fugRetornaCdNivelContabilAteNivel(Container.FieldByName("cdCategoriaFuncao").AsString, 4, False) = ("3.5.1.3") Then
                                        contador = 114
                                    Else
                                        contador = 0
                                    End If
                                End If
                            End If
                        End If
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = Container.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                        ' Inserting here starts the column-2 cell. The fields set after it fill
                        ' that new cell, in the same way as the other sections.
                        glfContainerAnx13PCA.Insert()

                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = Container.FieldByName("cdCategoriaFuncao").AsString
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                    End If
                    Container.MoveNext()
                End While

                cont = 1
                For i As Int16 = 111 + cont To 114
                    ' Only column 1 is looked for. If it is found, column 2 is assumed to exist as
                    ' well and neither cell is added.
                    If Not glfContainerAnx13PCA.LocateWhere("nrColuna = '1' and nrLinha = '" & i.ToString() & "'") Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = i.ToString()
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = i.ToString()
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""
                    End If
                    cont = cont + 1
                Next i

                cont = 1
                For i As Int16 = 46 + cont To 49
                    If Not glfContainerAnx13PCA.LocateWhere("nrColuna = '1' and nrLinha = '" & i.ToString() & "'") Then
                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = i.ToString()
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = i.ToString()
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = ""
                    End If
                    cont = cont + 1
                Next i
                Container.MoveFirst()

                While Not Container.EOF
                    If Container.FieldByName("cdGrupo").AsInteger = 30 Then
                        contador = 0

                        Select Case Container.FieldByName("CdSubGrupo").AsInteger

                            Case 30   ' RECEBIMENTOS EXTRAORÇAMENTÁRIOS
                                contador = 50

                            Case 45   'INSCRIÇÃO DE RESTOS A PAGAR PROCESSADOS
                                contador = 52

                            Case 40   'INSCRIÇÃO DE RESTOS A PAGAR NÃO PROCESSADOS
                                contador = 51

                            Case 50   ' DEPÓSITOS RESTITUÍVEIS E VALORES VINCULADOS
                                contador = 53

                            Case 55   ' OBRIGAÇÕES PATRONAIS
                                contador = 54
                        End Select

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                    End If

                    If Container.FieldByName("cdGrupo").AsInteger = 65 And Container.FieldByName("cdSubGrupo").AsInteger <> 66 Then
                        contador = 0
                        Select Case Container.FieldByName("CdSubGrupo").AsInteger

                            Case 65   ' PAGAMENTOS EXTRAORÇAMENTÁRIOS
                                contador = 115
                            Case 75   ' DEPÓSITOS RESTITUÍVEIS E VALORES VINCULADOS
                                contador = 117
                            Case 70   'INSCRIÇÃO DE RESTOS A PAGAR PROCESSADOS 
                                contador = 116
                            Case 80  'INSCRIÇÃO DE RESTOS A PAGAR NÃO PROCESSADOS
                                contador = 118
                            Case 85   'OBRIGAÇÕES PATRONAIS
                                contador = 119

                        End Select


                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAtual").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAnterior").AsCurrency
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                    End If
                    Container.MoveNext()
                End While

                Container.MoveFirst()

                While Not Container.EOF
                    If Container.FieldByName("cdGrupo").AsInteger = 95 Then
                        contador = 0
                        Select Case Container.FieldByName("CdSubGrupo").AsInteger
                            Case 93
                                contador = 55
                            Case 96
                                contador = 56
                            Case 98
                                contador = 57
                            Case 99
                                contador = 58
                            Case 100
                                contador = 59
                            Case 101
                                contador = 60
                            Case 102
                                contador = 61
                            Case 105
                                contador = 62
                            Case 104
                                contador = 63
                            Case 110
                                contador = 64
                        End Select

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        ' Subgroup 110 keeps its line and caption, but both of its values are
                        ' written as zero.
                        If Container.FieldByName("CdSubGrupo").AsInteger = 110 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAtual").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        If Container.FieldByName("CdSubGrupo").AsInteger = 110 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAnterior").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                    End If

                    If Container.FieldByName("cdGrupo").AsInteger = 125 Then
                        contador = 0
                        Select Case Container.FieldByName("CdSubGrupo").AsInteger
                            Case 123
                                contador = 120
                            Case 127
                                contador = 121
                            Case 130
                                contador = 122
                            Case 131
                                contador = 123
                            Case 128
                            Case 132
                                contador = 124
                            Case 133
                            Case 135
                                contador = 125
                            Case 140
                                contador = 126
                            Case 141
                            Case 142
                                contador = 127
                            Case 144
                            Case 145
                                contador = 128
                            Case 143
                                contador = 129
                            Case 129
                            Case 134
                        End Select

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "1"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        If Container.FieldByName("CdSubGrupo").AsInteger = 143 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAtual").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString

                        glfContainerAnx13PCA.Insert()
                        glfContainerAnx13PCA.FieldByName("nrColuna").AsString = "2"
                        glfContainerAnx13PCA.FieldByName("nrLinha").AsString = contador
                        If Container.FieldByName("CdSubGrupo").AsInteger = 143 Then
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = 0
                        Else
                            glfContainerAnx13PCA.FieldByName("vlValor").AsCurrency = Container.FieldByName("ValorAnterior").AsCurrency
                        End If
                        glfContainerAnx13PCA.FieldByName("cdNivelContabil").AsString = ""
                        glfContainerAnx13PCA.FieldByName("dsConta").AsString = Container.FieldByName("Texto").AsString
                    End If
                    Container.MoveNext()
                End While

                'TOTAIS

                Dim paravalz As Decimal = 0
                Dim paravalza As Decimal = 0
                Dim paravali As Decimal = 0
                Dim paravalian As Decimal = 0
                Dim Valor1 As Boolean
                Dim Valor2 As Boolean

                Container.MoveFirst()
                ' Sums four summary rows into each grand total. Pairs 1/445, 10/5, 30/30 and 95/93
                ' feed TOTAL (V); pairs 5/480, 20/10, 65/65 and 125/123 feed TOTAL (X). For
                ' example, current values of 500, 100, 50 and 25 give 675 for TOTAL (V).
                While Not Container.EOF
                    Valor1 = False
                    If Container.FieldByName("cdGrupo").AsInteger = 1 And Container.FieldByName("cdSubGrupo").AsInteger = 445 Then
                        Valor1 = True
                    Else
                        If Container.FieldByName("cdGrupo").AsInteger = 10 And Container.FieldByName("cdSubGrupo").AsInteger = 5 Then
                            Valor1 = True
                        Else
                            If Container.FieldByName("cdGrupo").AsInteger = 30 And Container.FieldByName("cdSubGrupo").AsInteger = 30 Then
                                Valor1 = True
                            Else
                                If Container.FieldByName("cdGrupo").AsInteger = 95 And Container.FieldByName("cdSubGrupo").AsInteger = 93 Then
                                    Valor1 = True
                                End If
                            End If
                        End If
                    End If

                    If Valor1 = True Then 'Grupo 1 - Subgrupo 445; 10 - 5; 30 - 30; 95 - 93
                        paravali = paravali + Container.FieldByName("ValorAtual").AsCurrency
                        paravalian = paravalian + Container.FieldByName("ValorAnterior").AsCurrency
                    End If

                    Valor2 = False
                    If Container.FieldByName("cdGrupo").AsInteger = 5 And Container.FieldByName("cdSubGrupo").AsInteger = 480 Then
                        Valor2 = True
                    Else
                        If Container.FieldByName("cdGrupo").AsInteger = 20 And Container.FieldByName("cdSubGrupo").AsInteger = 10 Then
                            Valor2 = True
                        Else
                            If Container.FieldByName("cdGrupo").AsInteger = 65 And Container.FieldByName("cdSubGrupo").AsInteger = 65 Then
                                Valor2 = True
                            Else
                                If Container.FieldByName("cdGrupo").AsInteger = 125 And Container.FieldByName("cdSubGrupo").AsInteger = 123 Then
                                    Valor2 = True
                                End If
                            End If
                        End If
                    End If

                    If Valor2 = True Then  ' 5 - 480; 20 - 10; 65 - 65; 125 - 123
                        paravalz = paravalz + Container.FieldByName("ValorAtual").AsCurrency
                        paravalza = paravalza + Container.FieldByName("ValorAnterior").AsCurrency
                    End If

                    Container.MoveNext()
                End While

                'Preenchendo os valores no container total
                Call subPreencheDadosAnexo(glfContainerAnx13PCA, 65, "TOTAL (V) = (I + II + III +IV)", _
                            paravali, paravalian)

                Call subPreencheDadosAnexo(glfContainerAnx13PCA, 130, "TOTAL (X) = (VI + VII + VIII + IX)", _
                            paravalz, paravalza)

                'inverter posição das linhas
                'linha = 35 para 36
                'linha = 167 para 168
                'linha = 100 para 101
                Call subInverterPosicaoLinhas(glfContainerAnx13PCA, "35", "36")
                Call subInverterPosicaoLinhas(glfContainerAnx13PCA, "167", "168")
                Call subInverterPosicaoLinhas(glfContainerAnx13PCA, "100", "101")

                ' The second and third arguments differ per call: group 1 with 3, group 3 with
                ' 135, and group 5 with 68. Group 3 goes through the QD02 variant, which fits its
                ' section with deduction columns.
                Call subPreencheTotalizadorVinculadasReceitaDespesa(glfContainerAnx13PCA, Container, 1, 3)
                Call subPreencheTotalizadorVinculadasQD02(glfContainerAnx13PCA, Container, 3, 135)
                Call subPreencheTotalizadorVinculadasReceitaDespesa(glfContainerAnx13PCA, Container, 5, 68)

                'apaga as linhas com Nit Linha = 0
                While glfContainerAnx13PCA.Locate("nrLinha", "0")
                    glfContainerAnx13PCA.Delete()
                End While

                ' Only the local reference is released. The finished table stays in
                ' glfContainerAnx13PCA for the caller to read.
                Container = Nothing

            End If

            fugGeraAnexo13_IA = True

        Catch Exc As Exception
            ' Any failure, including a unit code that is not numeric, is shown with its
            ' description and turned into False. Nothing is thrown on to the caller.
            Call supSMsgBox(Err.Description, vbExclamation)
            fugGeraAnexo13_IA = False
        End Try
    End Function
#End Region

End Module
