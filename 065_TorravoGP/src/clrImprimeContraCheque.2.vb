' Prints pay slips laid out front and back for the employees in snpFuncionario, sending each line
' to the printer through supImprimeLinha or to the file locArquivoSaida when a file name is typed.
' FrenteVersoImprime walks the employees and keeps a row for each one in a local array. For each
' employee it loads the financial rows into the shared snpSelecao and prints slips on the front
' until locnrCCVertical slots are filled. It then reopens each buffered employee's rows to print
' the matching back side. Fields are placed from the TabPosicaoCampoFrente and
' TabPosicaoCampoVerso tables and passed to FrenteVersoTrataCampo through the shared
' regPosicaoCampo, while the line being built is held in the shared locLinhaImpressao.
Imports Torravo.GP.Extensoes
Imports SUControls
Imports SULibrary
Imports System.Windows.Forms
Imports VBLibrary
Imports GARMETIX.GP.Utils

Partial Public Class clrImprimeContracheque
    Inherits SUControlador

    'Tabela de memoria com posicionamento de campos p/ impressao de frente/verso

    Public WithEvents pnlAviso As Global.SUControls.SUSSPanel
    ''' <summary>
    ''' A non-blank text here switches every output line from supImprimeLinha to the file
    ''' locArquivoSaida.
    ''' </summary>
    Public WithEvents txtNmArquivo As Global.SUControls.ISUMask
    ''' <summary>
    ''' Only read for file output: unless its Value is 1, lines go through funConverteAcento before
    ''' being written.
    ''' </summary>
    Public WithEvents chkAcentuacao As Global.SUControls.ISUCheckBox
    ''' <summary>
    ''' Contract sequence that, together with loccdMatriculaFinal, marks the employee at which the
    ''' run stops.
    ''' </summary>
    Public WithEvents mskSequenciaFinal As Global.SUControls.ISUMask

    ''' <summary>
    ''' Interleaves front and back pages: each front page receives slips from one or more
    ''' consecutive employees, and each back page replays the same employees, slip for slip.
    ''' Cancellation through glbRelatorioCancelado and a failed query end the run early.
    ''' </summary>
    Private Sub FrenteVersoImprime()

        Dim locNrLinha As Short
        ' One entry per employee placed on the current front page, recording how many slips it
        ' needs and how many went on the front and on the back; the back-side pass is driven
        ' entirely by these entries.
        Dim mskContraData() As typFuncionario
        Dim locQtdeCCImpressoFrente As Short
        Dim locCCInicial As Short
        Dim locCC As Short
        Dim locQtdeRegistrosFrenteVerso As Short 'locQtdeRegistrosFrenteVerso significa a quantidade de registros q vai ser impresso no frente e verso
        ' Counts employees for the progress caption, so the first one shows as 1.
        Dim locRow As Double
        ' Set when the next employee is the final one, so the run stops after the current back
        ' page.
        Dim locflg_Quebra As Boolean
        ' Set when the front page still has free slots and another employee should fill them
        ' before the back side is printed.
        Dim locProximoFuncionario As Boolean
        ' Element 0 is never filled; entries start at index 1, matching the back-side loop.
        ReDim mskContraData(0)
        Dim locRepeticaoFrente As Short
        Dim locLinha As Short
        Dim locRepeticao As Short
        Dim locItem As Short
        Dim locContador As Short

        locQtdeCCImpressoFrente = 1 'para não executar o FrenteVersoContraChequesFunconario 1

        locflg_Quebra = False

        locRow += 1

        pnlAviso.Caption = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("sqContrato").Value & "-" & snpFuncionario("nmFuncionario").Value & " (" & locRow & " de " & snpFuncionario.RecordCount & ")"

        ' Each pass adds one employee to mskContraData; a pass can end early through Continue Do
        ' when the front page still has room.
        Do While Not (snpFuncionario.EOF)
            locnrSequencia += 1
            ' When heading levels are in use, a change in the leading LocTamanhoMascara characters
            ' of the lotação restarts the per-lotação numbering. LocCdLotacao still holds the
            ' previous employee's value at this point.
            If locNivelCabecalho > 0 And _
              Mid(LocCdLotacao, 1, LocTamanhoMascara) <> Mid(snpFuncionario("cdLotacao").Value, 1, LocTamanhoMascara) Then
                locnrSequenciaPorLotacao = 0
            End If

            ' Grows the array by one, so the new employee is always the entry at UBound.
            ReDim Preserve mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1) + 1)

            'Grava dados do funcionario no vetor
            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).cdMatricula = snpFuncionario("cdMatricula").Value
            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).sqContrato = snpFuncionario("sqContrato").Value
            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).cdLotacao = snpFuncionario("cdLotacao").Value

            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrSequencia = locnrSequencia

            'Isto é feito para definir o nrSequenciaPorLotacao
            'somente quando for nova pagina!
            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrContracheques = 1
            ' The front counter starts at 1 because the first front pass begins with slip 1; the
            ' back counter starts at 0 because no back slip has been printed yet.
            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrImpressoFrente = 1
            mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrImpressoVerso = 0
            'Fim de definição

            'Trata de formar o nrSequenciaPorLotacao
            locMatricula = snpFuncionario("cdMatricula").Value
            locSqcontrato = snpFuncionario("sqContrato").Value
            LocCdLotacao = snpFuncionario("cdLotacao").Value

            ' Lets the form repaint and handle a cancel click before the next query.
            VB6Methods.DoEvents6()

            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' Loads this employee's financial rows into snpSelecao, which the counting function
            ' and all field lookups read.
            LocSQL = funSqlFichaFinanceira(locMatricula, locSqcontrato, LocCdLotacao)

            'Pega a quantidade de registros que sera impresso
            If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, TipoRecordset.Dinaset,
                                      glbPlataforma, snpSelecao) Then

                Exit Do

            End If

            If Not snpSelecao.EOF() Then

                ' Only employees with at least one financial row get a per-lotação number and a
                ' slip.
                locnrSequenciaPorLotacao += 1

                'Identifica a quantidade de contracheques que será impresso para este funcionário

                mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrSequenciaPorLotacao = locnrSequenciaPorLotacao
                ' Must run while snpSelecao is open on this employee's rows, since the count is
                ' derived from its RecordCount.
                locQtdeCCImpressoFrente = FrenteVersoContraChequesFuncionario()
                mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrContracheques = locQtdeCCImpressoFrente
                'FIM

                locRepeticaoFrente = 0

                ' The first front pass starts at slip 1; later passes for the same employee start
                ' after the last slip already printed on the front.
                locCCInicial = mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrImpressoFrente
                ' Each pass prints one front page and then its back page. The loop repeats for the
                ' same employee until all of its slips have gone on the front.
                Do 'Imprime no frente

                    ' Blank lines form the top margin of the front page.
                    For locNrLinha = 1 To locnrLinhaInicioFrente
                        locLinhaImpressao = Space(locnrColunaCcheque)
                        If Trim(txtNmArquivo.Text) <> "" Then
                            VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                        Else
                            supImprimeLinha(locLinhaImpressao, "")
                        End If
                    Next

                    ' Example with locnrCCVertical = 3 and an employee needing 5 slips: the first
                    ' pass prints slips 1 to 3, the next pass prints 4 and 5, and the one free
                    ' slot left goes to the next employee.
                    For locCC = locCCInicial To locQtdeCCImpressoFrente
                        'Verifica se é o último contracheque
                        If locCC = locQtdeCCImpressoFrente Then
                            ' Flags whether this slip is the employee's last; -1 is the Visual
                            ' Basic True value.
                            locUltimoCcheque = -1
                        Else
                            locUltimoCcheque = 0
                        End If

                        ' Restricts the rows to specific pay items for the front side when such a
                        ' list is set.
                        If LocVerbasEspecFrente <> "" Then
                            SelecionaVerbasEspecificas(LocVerbasEspecFrente)
                        End If

                        ' Records progress before printing, so the back-side pass knows how far
                        ' the front went.
                        mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrImpressoFrente = locCC

                        'Trata a impressão no frente - imprime mais um contra cheque na pagina
                        For locNrLinha = 0 To locNrLinhaCcheque - 1

                            locLinhaImpressao = Space(locnrColunaCcheque)

                            'Imprime os campos alfanumericos a partir da posição a+1 , mas tem de achar a posição a
                            For locRepeticao = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampoFrente, 1) 'verifica se exista o campo com o número de linha locnrLinha , repetição locRepeticao
                                ' Every position-table entry on this line is placed into the line
                                ' buffer in turn.
                                If TabPosicaoCampoFrente(locRepeticao).nrLinha = locNrLinha Then
                                    If TabPosicaoCampoFrente(locRepeticao).nrRepeticoes > 0 Then
                                        If locCC = 1 Then
                                            locLinha = 0
                                        Else
                                            ' Fields that repeat skip the rows already used by
                                            ' earlier slips of this employee. With nrRepeticoes =
                                            ' 10 and slip 3, 20 rows are skipped, and nrOcorrencia
                                            ' = 4 then lands on row 24.
                                            locLinha = TabPosicaoCampoFrente(locRepeticao).nrRepeticoes * (locCC - 1)
                                        End If
                                        snpSelecao.MoveFirst()

                                        If (locLinha > 0) Then
                                            For locContador = 1 To locLinha
                                                If snpSelecao.EOF Then Exit For
                                                snpSelecao.MoveNext()
                                            Next
                                        End If

                                        locRepeticaoFrente = 0
                                        ' Counts forward from the first row of this slip's window
                                        ' until the nrOcorrencia-th row is reached, or EOF when
                                        ' the window has fewer rows.
                                        Do While Not snpSelecao.EOF
                                            locRepeticaoFrente = locRepeticaoFrente + 1
                                            If locRepeticaoFrente = TabPosicaoCampoFrente(locRepeticao).nrOcorrencia Then
                                                Exit Do
                                            End If
                                            snpSelecao.MoveNext()
                                        Loop

                                    Else
                                        ' Fields that do not repeat always take their value from
                                        ' the first row.
                                        snpSelecao.MoveFirst()
                                    End If
                                    ' A field whose row falls past EOF is left blank on this slip.
                                    If Not snpSelecao.EOF Then
                                        regPosicaoCampo = TabPosicaoCampoFrente(locRepeticao)
                                        FrenteVersoTrataCampo()
                                    End If
                                End If
                            Next
                            ' TiraEnter works on glbParametro, so the line is copied out to it and
                            ' back.
                            glbParametro = locLinhaImpressao
                            TiraEnter()
                            locLinhaImpressao = glbParametro


                            If Trim(txtNmArquivo.Text) <> "" Then
                                If chkAcentuacao.Value <> 1 Then
                                    locLinhaImpressao = funConverteAcento(locLinhaImpressao)
                                End If


                                VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                            Else
                                supImprimeLinha(locLinhaImpressao, "")
                            End If

                        Next


                        ' Blank lines separate one slip from the next on the front page.
                        For locNrLinha = 1 To locnrLinhaEntreCcheque
                            locLinhaImpressao = Space(locnrColunaCcheque)

                            If Trim(txtNmArquivo.Text) <> "" Then
                                VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                            Else
                                supImprimeLinha(locLinhaImpressao, "")
                            End If
                        Next


                        ' Counts slips on the whole front page across employees; together with the
                        ' check below it caps the page at locnrCCVertical slips.
                        locQtdeRegistrosFrenteVerso += 1
                        If locQtdeRegistrosFrenteVerso >= locnrCCVertical Then ' Imprimir os cc verticalmente
                            Exit For
                        End If

                        ' Also caps the slips of this employee in a single pass.
                        If (locCC - locCCInicial) + 1 >= locnrCCVertical Then
                            Exit For
                        End If

                    Next

                    ' Closed here because the back-side pass and the next employee reopen
                    ' snpSelecao with a new query.
                    snpSelecao.Close()

                    ' With room left on the front page, the next employee is fetched to fill it.
                    ' When there is no next employee, the back side is printed straight away.
                    If locQtdeRegistrosFrenteVerso < locnrCCVertical Then 'Pula para o proximo cc

                        snpFuncionario.MoveNext()

                        'Imprime o funcionario passado como parametro
                        If Not snpFuncionario.EOF Then
                            ' Reaching the final employee is not printed; it only marks the end
                            ' and lets the back side of the current page print.
                            If loccdMatriculaFinal > 0 AndAlso (snpFuncionario("cdMatricula").Value = loccdMatriculaFinal And snpFuncionario("sqContrato").Value = Val(mskSequenciaFinal.Text)) Then
                                locflg_Quebra = True
                            Else
                                locRow += 1
                                pnlAviso.Caption = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("sqContrato").Value & "-" & snpFuncionario("nmFuncionario").Value & " (" & locRow & " de " & snpFuncionario.RecordCount & ")"
                                ' The inner loop is left without printing the back side, and the
                                ' outer loop continues with this employee on the same front page.
                                locProximoFuncionario = True
                                Exit Do
                            End If
                        End If
                    End If

                    'Trata a impressão dos contracheques do verso
                    supNovaPagina()

                    ' Top margin of the back page, after supNovaPagina has started it.
                    For locNrLinha = 1 To locnrLinhaInicioVerso
                        locLinhaImpressao = Space(locnrColunaCcheque)
                        If Trim(txtNmArquivo.Text) <> "" Then
                            VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                        Else
                            supImprimeLinha(locLinhaImpressao, "")
                        End If
                    Next

                    ' Resets the page counter, so the next front page again allows locnrCCVertical
                    ' slips.
                    locQtdeRegistrosFrenteVerso = 0

                    'Trata a impressao do contracheque no verso
                    For locItem = 1 To VB6ArrayMethods.UBound6(mskContraData, 1) 'Imprime no verso

                        ' Restores this entry's key and numbering into the shared fields that
                        ' funSqlFichaFinanceira and the field rendering use.
                        locMatricula = mskContraData(locItem).cdMatricula
                        locSqcontrato = mskContraData(locItem).sqContrato
                        LocCdLotacao = mskContraData(locItem).cdLotacao
                        locnrSequencia = mskContraData(locItem).nrSequencia
                        locnrSequenciaPorLotacao = mskContraData(locItem).nrSequenciaPorLotacao

                        ' Cancelling here leaves the sub without printing the rest of the back
                        ' page.
                        If glbRelatorioCancelado Then
                            Exit Sub
                        End If

                        LocSQL = funSqlFichaFinanceira(locMatricula, locSqcontrato, LocCdLotacao)

                        'Pega a quantidade de registros que sera impresso
                        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa,
                                                  glbDatabaseEmpresaODBC, TipoRecordset.Dinaset,
                                                  glbPlataforma, snpSelecao) Then

                            Exit Sub

                        End If


                        If Not snpSelecao.EOF() Then


                            'Identifica a quantidade de contracheques que será impresso para este funcionário
                            locQtdeCCImpressoFrente = FrenteVersoContraChequesFuncionario()
                            'FIM

                            'Para cada contra cheque do locQtdeCCImpressoFrente
                            locCCInicial = mskContraData(locItem).nrImpressoVerso + 1
                            ' The back side resumes after the last slip already printed on the
                            ' back for this entry.
                            locRepeticaoFrente = 0

                            For locCC = locCCInicial To locQtdeCCImpressoFrente

                                'Verifica se é o último contracheque
                                If locCC = locQtdeCCImpressoFrente Then
                                    locUltimoCcheque = -1
                                Else
                                    locUltimoCcheque = 0
                                End If

                                ' Restricts the rows to specific pay items for the back side when
                                ' such a list is set.
                                If LocVerbasEspecVerso <> "" Then
                                    SelecionaVerbasEspecificas(LocVerbasEspecVerso)
                                End If

                                ' Advances the back counter, so a later back page for this
                                ' employee does not repeat slips.
                                mskContraData(locItem).nrImpressoVerso = locCC

                                'Trata a impressão no verso - imprime mais um contra cheque na pagina
                                For locNrLinha = 0 To locNrLinhaCcheque - 1

                                    locLinhaImpressao = Space(locnrColunaCcheque)

                                    'Imprime os campos alfanumericos a partir da posição a+1 , mas tem de achar a posição a
                                    For locRepeticao = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampoVerso, 1)
                                        If TabPosicaoCampoVerso(locRepeticao).nrLinha = locNrLinha Then
                                            If TabPosicaoCampoVerso(locRepeticao).nrRepeticoes > 0 Then
                                                If locCC = 1 Then
                                                    locLinha = 0
                                                Else
                                                    locLinha = TabPosicaoCampoVerso(locRepeticao).nrRepeticoes * (locCC - 1)
                                                End If
                                                snpSelecao.MoveFirst()

                                                If (locLinha > 0) Then
                                                    For locContador = 1 To locLinha
                                                        If snpSelecao.EOF Then Exit For
                                                        snpSelecao.MoveNext()
                                                    Next
                                                End If

                                                locRepeticaoFrente = 0
                                                Do While Not snpSelecao.EOF
                                                    locRepeticaoFrente = locRepeticaoFrente + 1
                                                    If locRepeticaoFrente = TabPosicaoCampoVerso(locRepeticao).nrOcorrencia Then
                                                        Exit Do
                                                    End If
                                                    snpSelecao.MoveNext()
                                                Loop

                                            Else
                                                snpSelecao.MoveFirst()
                                            End If
                                            If Not snpSelecao.EOF Then
                                                regPosicaoCampo = TabPosicaoCampoVerso(locRepeticao)
                                                FrenteVersoTrataCampo()
                                            End If
                                        End If
                                    Next
                                    glbParametro = locLinhaImpressao
                                    TiraEnter()
                                    locLinhaImpressao = glbParametro

                                    If Trim(txtNmArquivo.Text) <> "" Then
                                        If chkAcentuacao.Value <> 1 Then
                                            locLinhaImpressao = funConverteAcento(locLinhaImpressao)
                                        End If
                                        VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                                    Else
                                        supImprimeLinha(locLinhaImpressao, "")
                                    End If
                                Next


                                For locNrLinha = 1 To locnrLinhaEntreCchequeVerso
                                    locLinhaImpressao = Space(locnrColunaCcheque)

                                    If Trim(txtNmArquivo.Text) <> "" Then
                                        VB6FileMethods.FilePrintLine6(locArquivoSaida, locLinhaImpressao)
                                    Else
                                        supImprimeLinha(locLinhaImpressao, "")
                                    End If
                                Next

                                'locnrCCVertical - Quantidade de contracheques imprimido na vertical
                                'lQtdeRegistrosFrenteVerso - contador da quantidade de registros impressos
                                If locCC >= mskContraData(locItem).nrImpressoFrente Then ' Imprimir os cc verticalmente
                                    ' Stops at the slip number printed on the front, so each back
                                    ' page mirrors its own front page slip for slip.
                                    Exit For
                                End If

                            Next

                        End If

                    Next

                    ' Ends the back page before the next front page.
                    supNovaPagina()

                    'Define o fim dos contra cheques
                    If mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrImpressoFrente >= mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrContracheques Then

                        ' Ends the passes once the front has reached the employee's total slip
                        ' count.
                        Exit Do

                    Else

                        ' Otherwise, another front page starts with the employee's remaining
                        ' slips.
                        locCCInicial = mskContraData(VB6ArrayMethods.UBound6(mskContraData, 1)).nrImpressoFrente + 1

                    End If
                Loop

                ' The employee fetched at the step above is processed by the next outer pass
                ' without clearing the array, so it shares the current pages.
                If locProximoFuncionario Then
                    locProximoFuncionario = False
                    Continue Do
                End If

                snpSelecao.Close()


                'Limpa o vetor depois de impresso os contracheques.
                ReDim mskContraData(0)

                ' Stops the run once the final employee has been reached.
                If locflg_Quebra Then
                    Exit Do
                End If

            End If

            ' Covers the case where the step above already reached EOF while filling the page.
            If snpFuncionario.EOF Then
                Exit Do
            End If

            ' Before the next pass, the loop advances to the next employee and updates the
            ' caption. The loop stops when the list ends or when the next employee is the final
            ' one, which is not printed.
            snpFuncionario.MoveNext()

            'Imprime o funcionario passado como parametro
            If snpFuncionario.EOF Then
                Exit Do
            End If

            locRow += 1

            pnlAviso.Caption = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("sqContrato").Value & "-" & snpFuncionario("nmFuncionario").Value & " (" & locRow & " de " & snpFuncionario.RecordCount & ")"

            If loccdMatriculaFinal > 0 Then
                If (snpFuncionario("cdMatricula").Value = loccdMatriculaFinal And snpFuncionario("sqContrato").Value = Val(mskSequenciaFinal.Text)) Then
                    Exit Do
                End If
            End If
        Loop
    End Sub


    ''' <summary>
    ''' Returns how many slips the employee's rows in snpSelecao need. It divides RecordCount by one
    ''' of the two per-side values loc_Menor_RepeticaoFrente and loc_Menor_RepeticaoVerso, skipping
    ''' a side whose value is 0, and adds 0.999 before conversion to Short.
    ''' </summary>
    Private Function FrenteVersoContraChequesFuncionario() As Short

        'Esta funcao tem como objetivo definir o numero 
        'de contracheques que serao impressos para cada funcionario

        If loc_Menor_RepeticaoFrente = 0 And loc_Menor_RepeticaoVerso = 0 Then
            ' With no repeating fields on either side, every employee gets exactly one slip.
            FrenteVersoContraChequesFuncionario = 1
        ElseIf loc_Menor_RepeticaoFrente = 0 Then
            FrenteVersoContraChequesFuncionario = Val(snpSelecao.RecordCount / loc_Menor_RepeticaoVerso + 0.999)
        ElseIf loc_Menor_RepeticaoVerso = 0 Then
            FrenteVersoContraChequesFuncionario = Val(snpSelecao.RecordCount / loc_Menor_RepeticaoFrente + 0.999)
        Else
            ' With both values above 0, the smaller one is used; for example 6 against 8 with 30
            ' rows gives 30 / 6 = 5 plus 0.999 before conversion. When the two are equal, the
            ' back-side value is used, which gives the same result.
            If loc_Menor_RepeticaoFrente < loc_Menor_RepeticaoVerso Then
                FrenteVersoContraChequesFuncionario = Val(snpSelecao.RecordCount / loc_Menor_RepeticaoFrente + 0.999)
            Else
                FrenteVersoContraChequesFuncionario = Val(snpSelecao.RecordCount / loc_Menor_RepeticaoVerso + 0.999)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the number of slips for the landscape layout. It counts the employee's rows in seven
    ''' category groups and takes the largest slips-needed value over both sides' per-group limits,
    ''' never less than 1.
    ''' </summary>
    Private Function FrenteVersoContraChequesFuncionarioLandscape() As Short

        'Esta funcao tem como objetivo definir o numero 
        'de contracheques que serao impressos para cada funcionario

        Dim locOcorrencia(7) As Short
        Dim loccc As Short
        Dim locValor As Double
        Dim locAux_String As String = ""
        Dim locNrContraCheque As Double

        'Conta as ocorrencias existentes no grupo
        If snpSelecao.EOF Then
            ' An employee with no rows still gets one slip.
            Return 1
        End If

        ' Each of the seven passes rescans all rows and counts into one group: 1 is F and P, 2 is
        ' D, 3 is V, 4 is F, P and D, 5 is F, P and V, 6 is V and D, and 7 is all four.
        For loccc = 1 To 7

            ' Only group 7 is reset here; the other counters start at 0 from the array declaration
            ' and are each filled in a single pass.
            locOcorrencia(7) = 0
            snpSelecao.MoveFirst()
            Do While Not snpSelecao.EOF
                Select Case snpSelecao("TpCategoria").Value
                    Case "F"
                        Select Case loccc
                            Case 1, 4, 5, 7
                                locOcorrencia(loccc) += 1
                        End Select
                    Case "P"
                        Select Case loccc
                            Case 1, 4, 5, 7
                                locOcorrencia(loccc) += 1
                        End Select
                    Case "V"
                        Select Case loccc
                            Case 3, 5, 6, 7
                                locOcorrencia(loccc) += 1
                        End Select
                    Case "D"
                        Select Case loccc
                            Case 2, 6, 7, 4
                                locOcorrencia(loccc) += 1
                        End Select
                End Select
                snpSelecao.MoveNext()
            Loop
        Next


        ' The result starts at 1, so it is at least 1 even when no group has a limit.
        locNrContraCheque = 1

        For loccc = 1 To 7

            ' Groups whose front limit is 0 are ignored for the front side.
            If locMenorOcorrenciaFrente(loccc) > 0 Then

                ' A group with fewer rows than its limit fits on one slip.
                If locOcorrencia(loccc) < locMenorOcorrenciaFrente(loccc) Then
                    locValor = 1
                Else
                    ' A remainder means one more slip. With the quotient formatted to four
                    ' decimals using a comma separator, the text before the comma is kept and 1 is
                    ' added, so 25 rows with a limit of 10 give 2 + 1 = 3, while 20 rows give
                    ' exactly 2.
                    If locOcorrencia(loccc) Mod locMenorOcorrenciaFrente(loccc) > 0 Then
                        locAux_String = VB6Methods.Format6(locOcorrencia(loccc) / locMenorOcorrenciaFrente(loccc), "0.0000", 0, 0)

                        locValor = CShort(Mid(locAux_String, 1, InStr(locAux_String, ","))) + 1

                    Else
                        locValor = locOcorrencia(loccc) / locMenorOcorrenciaFrente(loccc)
                    End If
                End If

                ' Keeps the largest need found so far across groups and sides.
                If locValor > locNrContraCheque Then
                    locNrContraCheque = locValor
                End If
            End If


            ' The back-side limits are applied to the same group counts in the same way, so
            ' whichever side needs more slips decides the result.
            If locMenorOcorrenciaVerso(loccc) > 0 Then

                If locOcorrencia(loccc) < locMenorOcorrenciaVerso(loccc) Then
                    locValor = 1
                Else
                    If locOcorrencia(loccc) Mod locMenorOcorrenciaVerso(loccc) > 0 Then
                        locAux_String = VB6Methods.Format6(locOcorrencia(loccc) / locMenorOcorrenciaVerso(loccc), "0.0000", 0, 0)

                        locValor = CShort(Mid(locAux_String, 1, InStr(locAux_String, ","))) + 1

                    Else
                        locValor = locOcorrencia(loccc) / locMenorOcorrenciaVerso(loccc)
                    End If
                End If

                If locValor > locNrContraCheque Then
                    locNrContraCheque = locValor
                End If

            End If
        Next

        ' The Double result is converted to Short on return.
        Return locNrContraCheque

    End Function
End Class
