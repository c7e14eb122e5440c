' Prints a fixed-width, 132-column report of vacancy counts grouped by cargo, with optional
' subtotals by tipo de cargo. sbbButtonBar_Imprime checks the reference date, sets the period
' dates and a temporary table name, builds the temporary table, runs the print routine picked by
' the option buttons, then drops the table. As records are read, Analisar_Quebra_De_Cargo closes
' each cargo group. It prints the group total, moves it into the report and tipo accumulators, and
' resets the per-cargo counters held in the class fields. The lookup helpers run queries through
' supCreateRecordset and read the first row of the result.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrVagasCargo
    Inherits SUControlador


    ''' <summary>
    ''' Analisar_Quebra_De_Cargo reads EOF, AbsolutePosition and the tipo columns from this
    ''' recordset and steps it back and forward one row, so it must already sit on the first record
    ''' of the next cargo when a break is checked.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    Private snpQuadroLotacao As DAORecordset
    Private locImprimeTotal As Short
    Private locImprimeCabecalho As Short
    Private LocTamanhoMascara As Short
    Private locNivelCabecalho As Short
    Private locCdCargoAnterior As Short
    ''' <summary>
    ''' Reset to zero at every cargo change. A break prints the cargo total only when this is above
    ''' zero.
    ''' </summary>
    Private locVlrTotalCargo As Double
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' Set to True, which is -1 in a Short, only when a cargo total line has actually been printed.
    ''' </summary>
    Private locQuebrouCargo As Short
    Private locVagasOrcadasCargo As Integer
    Private locVagasOcupadasCargo As Integer
    Private LocVagasCedidasCargo As Integer
    Private LocVagasRecebidasCargo As Integer
    Private locTabelaWork As Object
    Private LocNivelLotacao As Short
    Private LocTamanhoNivelQuadro As Short
    Private snpFuncionario As DAORecordset
    Private locTotalOrcadas As Integer
    Private locTotalOcupadas As Integer
    Private locTipoCargoAnt As Short
    Private locCargoAnt As Short
    Private locSituacaoAnt As Short
    Private locOrcadasLotacao As Short
    Private locOcupadasLotacao As Short
    Private locExcedeLotacao As Short
    ''' <summary>
    ''' Indexed directly by cdSituacaoContrato, not by position, so codes with no matching row leave
    ''' empty slots.
    ''' </summary>
    Private ArraySituacaoContrato() As typQualquer
    Private locTotalOrcadasRel As Integer
    Private locTotalOcupadasRel As Integer
    Private locTotalCargo As Double
    Private locTotalQuadro As Double
    Private locListadoSecretaria As Double
    Private locOrcadoSecretaria As Double
    Private locExcedeSecretaria As Double
    Private locListadoTipoCargo As Double
    Private locOrcadoTipoCargo As Double
    Private locExcedeTipoCargo As Double
    Private LocMantemFormAberto As Boolean
    Private locMatriculaComVacancia As Boolean
    Private locQuadroVagasInstancia As clsQuadroVagas
    Private locTipoCargo As Short
    ''' <summary>
    ''' Holds the tipo de cargo of the group being totalled. Zero means no group has been seen yet,
    ''' which stops the first break from printing a tipo total.
    ''' </summary>
    Private locTipoCargoTotal As Short
    ''' <summary>
    ''' These two accumulate the tipo subtotals across all groups, unlike locTotalOrcadasRel, which
    ''' is cleared after each tipo total.
    ''' </summary>
    Private locSomaTipoCargoOrcadas As Integer
    Private locSomaTipoCargoOcupadas As Integer

    ''' <summary>
    ''' Creates the clsQuadroVagas instance the first time it is read, so callers never get Nothing
    ''' unless Nothing was assigned through the setter.
    ''' </summary>
    Private Property locQuadroVagas As clsQuadroVagas
        Get
            If locQuadroVagasInstancia Is Nothing Then
                locQuadroVagasInstancia = New clsQuadroVagas
            End If
            Return locQuadroVagasInstancia
        End Get
        Set(value As clsQuadroVagas)
            locQuadroVagasInstancia = value
        End Set
    End Property

    ''' <summary>
    ''' Called with the cargo of the record just read. Nothing happens until that cargo differs from
    ''' locCdCargoAnterior. On a change with a nonzero locVlrTotalCargo, it prints a "Total Cargo"
    ''' line with orcadas at column 28, ocupadas at 38 and their difference at 47. For example, 10
    ''' and 7 print 10, 7 and 3. It then rolls the counts into the report totals, optionally prints
    ''' a tipo subtotal, and resets the per-cargo counters for the new cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                If locVagasOcupadasCargo > 0 Then
                    ' Adds a blank separator line only when the finished cargo had occupied
                    ' vacancies.
                    Call supImprimeLinha("", "")
                End If
                locImprimeTotal = 0
                ' Uses the header routine for the layout in use, nivel or standard, before the
                ' total line is written.
                If optCargoNivel.Value = True Then
                    Call VerificaImpressaoCabecalhoNivel()
                Else
                    Call VerificaImpressaoCabecalho()
                End If

                Call supMontaLinha(locLinha, "Total Cargo..........:", 26, "E", 1)
                Call supMontaLinha(locLinha, Format6(locVagasOrcadasCargo, "###,##0", 0, 0), 7, "D", 28)
                Call supMontaLinha(locLinha, Format6(locVagasOcupadasCargo, "###,##0", 0, 0), 7, "D", 38)
                ' The difference can be negative when ocupadas exceed orcadas. For example, 5 and
                ' 7 print -2.
                Call supMontaLinha(locLinha, Format6(CInt(locVagasOrcadasCargo) - locVagasOcupadasCargo, "###,##0", 0, 0), 7, "D", 47)

                ' Rolled up per cargo. In tipo mode these are cleared after each tipo subtotal, so
                ' they hold only the current tipo's totals.
                locTotalOrcadasRel = locTotalOrcadasRel + locVagasOrcadasCargo
                locTotalOcupadasRel = locTotalOcupadasRel + locVagasOcupadasCargo

                Call supImprimeLinha(locLinha, "")
                If chkQuebraTipoCargo.Value = 1 Then

                    ' If not at EOF, the current row starts the next cargo. At EOF the finished
                    ' cargo was the last one, so the final tipo subtotal is printed from the
                    ' stored locDsTipoCargo.
                    If snpRelatorio.EOF = False Then
                        ' AbsolutePosition greater than 1 ensures a previous row exists for the
                        ' MovePrevious below.
                        If (snpRelatorio.AbsolutePosition > 1 And locTipoCargoTotal > 0) Then 'So deve verificar isso se já tiver lido algum registro.
                            If locTipoCargoTotal <> Val(snpRelatorio!cdtipocargo.Value) Then
                                Call supImprimeLinha(locLinha, "")
                                Call supImprimeLinha(String6(132, "-"), "")
                                locLinha = Space(132)
                                locDsTipoCargo = snpRelatorio!dsTipoCargo.Value
                                ' The previous row belongs to the tipo being closed, so the cursor
                                ' steps back to read its description and MoveNext restores the
                                ' position before any other field is read.
                                snpRelatorio.MovePrevious()
                                Call supMontaLinha(locLinha, "Total de " & snpRelatorio!dsTipoCargo.Value, 30, "E", 1)
                                snpRelatorio.MoveNext()
                                Call supMontaLinha(locLinha, Format6(locTotalOrcadasRel, "###,##0", 0, 0), 7, "D", 28)
                                Call supMontaLinha(locLinha, Format6(locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 38)
                                Call supMontaLinha(locLinha, Format6(locTotalOrcadasRel - locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 47)
                                Call supImprimeLinha(locLinha, "")

                                locSomaTipoCargoOrcadas += locTotalOrcadasRel
                                locSomaTipoCargoOcupadas += locTotalOcupadasRel

                                'totalizadores', a estrutura poderia ser mais genérica para imprimir totais por hierarquia sem ser por datas.
                                locVagasOrcadasCargo = 0
                                locVagasOcupadasCargo = 0
                                locTotalOcupadasRel = 0
                                locTotalOrcadasRel = 0

                                Call supImprimeLinha(locLinha, "")
                                Call supImprimeLinha(String6(132, "-"), "")
                                locLinha = Space(132)

                                'Imprime o nome do novo tipo de cargo
                                Call supMontaLinha(locLinha, snpRelatorio!dsTipoCargo.Value, 132, "E", 1)
                                Call supImprimeLinha(locLinha, "")

                                Call supImprimeLinha(String6(132, "-"), "")
                            End If
                        End If
                        ' Recorded on every break that is not at EOF, so the next break can
                        ' compare against the tipo of the cargo that has just started.
                        locTipoCargoTotal = snpRelatorio!cdtipocargo.Value
                        locDsTipoCargo = snpRelatorio!dsTipoCargo.Value
                    Else
                        Call supImprimeLinha(locLinha, "")
                        Call supImprimeLinha(String6(132, "-"), "")
                        locLinha = Space(132)
                        ' At EOF there is no next row, so the description saved at the last break
                        ' names the final group.
                        Call supMontaLinha(locLinha, "Total de " & locDsTipoCargo, 30, "E", 1)
                        Call supMontaLinha(locLinha, Format6(locTotalOrcadasRel, "###,##0", 0, 0), 7, "D", 28)
                        Call supMontaLinha(locLinha, Format6(locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 38)
                        Call supMontaLinha(locLinha, Format6(locTotalOrcadasRel - locTotalOcupadasRel, "###,##0", 0, 0), 7, "D", 47)
                        Call supImprimeLinha(locLinha, "")

                        locSomaTipoCargoOrcadas += locTotalOrcadasRel
                        locSomaTipoCargoOcupadas += locTotalOcupadasRel

                        'totalizadores', a estrutura poderia ser mais genérica para imprimir totais por hierarquia sem ser por datas.
                        locVagasOrcadasCargo = 0
                        locVagasOcupadasCargo = 0
                        locTotalOcupadasRel = 0
                        locTotalOrcadasRel = 0
                    End If
                End If

                ' Checks the header, prints a blank line, then checks again, so the blank line
                ' after the totals can also trigger a new header.
                If optCargoNivel.Value Then
                    Call VerificaImpressaoCabecalhoNivel()
                Else
                    Call VerificaImpressaoCabecalho()
                End If

                Call supImprimeLinha(locLinha, "")
                If optCargoNivel.Value Then
                    Call VerificaImpressaoCabecalhoNivel()
                Else
                    Call VerificaImpressaoCabecalho()
                End If

            End If

            ' This reset runs on every cargo change, including the first record and cargos whose
            ' total was not printed.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
            locVagasOrcadasCargo = 0
            locVagasOcupadasCargo = 0
            LocVagasCedidasCargo = 0
            LocVagasRecebidasCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Runs only when supCreateRecordset returns True (-1), since Not -1 is 0. It adds a lotação
    ''' filter with single quotes doubled and returns QT_VAGAS from the first row. It returns 0 when
    ''' there are no rows or the query fails, because Resultado starts at 0. The result is a Short,
    ''' so counts are bounded by 32767.
    ''' </summary>
    Private Function BuscaOrcadasLotacao(pCargo As Integer, PLotacao As String) As Short
        Dim Resultado As Short

        If (Not supCreateRecordset(locQuadroVagas.RetornaSqlVagasLotacao(pCargo, LocDataReferencia) & " AND LT.CDLOTACAO = '" & Replace(PLotacao, "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                Resultado = glbSnapShot![QT_VAGAS].Value
            Else
                Resultado = 0
            End If
            glbSnapShot.Close()
        End If

        BuscaOrcadasLotacao = Resultado

    End Function
    ''' <summary>
    ''' A blank nivel returns the default 0 at once. Otherwise the nivel is added to the filter
    ''' unquoted, as a number, and QT_VAGAS of the first row is returned, or 0.
    ''' </summary>
    Private Function BuscaOrcadasNivel(pCargo As Object, PNrNivel As Object) As Short
        Dim Resultado As Short

        If Trim(PNrNivel) = "" Then Exit Function
        If (Not supCreateRecordset(locQuadroVagas.RetornaSqlVagasNivel(pCargo, LocDataReferencia) & (" AND QR.NR_NIVEL = " & PNrNivel), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                Resultado = glbSnapShot![QT_VAGAS].Value
            Else
                Resultado = 0
            End If
            glbSnapShot.Close()
        End If

        BuscaOrcadasNivel = Resultado

    End Function
    ''' <summary>
    ''' Rows come in descending code order, so the first row's code sizes the array once, and each
    ''' row is then stored at its own code. For example, codes 5, 3 and 1 give slots 0 to 5, with 0,
    ''' 2 and 4 left empty.
    ''' </summary>
    Private Sub CarregaSituacaoContrato()

        ReDim ArraySituacaoContrato(0)
        If (Not supCreateRecordset("Select * from SituacaoContrato order by cdSituacaoContrato desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ReDim Preserve ArraySituacaoContrato(CInt(glbSnapShot![cdSituacaoContrato].Value))
                Do While Not glbSnapShot.EOF
                    ArraySituacaoContrato(CInt(glbSnapShot![cdSituacaoContrato].Value)).campo1 = glbSnapShot![dsSituacaoContrato].Value
                    ArraySituacaoContrato(CInt(glbSnapShot![cdSituacaoContrato].Value)).campo2 = glbSnapShot![inSubstitui].Value
                    ArraySituacaoContrato(CInt(glbSnapShot![cdSituacaoContrato].Value)).campo3 = glbSnapShot![inLiberaVaga].Value
                    glbSnapShot.MoveNext()
                Loop
            End If
            glbSnapShot.Close()
        End If

    End Sub
    ''' <summary>
    ''' Each list item pads the description with 120 spaces, followed by " -# " and the code. This
    ''' keeps the code at the end of the text while the description is what shows.
    ''' </summary>
    Private Sub CarregaTipoCargo()

        If (Not supCreateRecordset("Select * from Tipocargo order by dsTipoCargo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ReDim Preserve ArraySituacaoContrato(glbSnapShot.RecordCount)
                Do While Not glbSnapShot.EOF
                    lstTipoCargo.AddItem(glbSnapShot!dsTipoCargo.Value & Space(120) & " -# " & glbSnapShot!cdtipocargo.Value, -1)
                    glbSnapShot.MoveNext()
                Loop
            End If
            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Uses its own recordset rather than glbSnapShot. It returns the first DsNivelCargo found for
    ''' the cargo and nivel pair, or an empty string when none exists or the query fails.
    ''' </summary>
    Private Function funBuscaDsNivel(parCdCargo As Short, parnrNivelCargo As Short) As String

        Dim strSql As String
        Dim snpNivelCargo As DAORecordset = Nothing
        Dim dsNivelCargo As String

        dsNivelCargo = ""

        strSql = " SELECT DISTINCT CdCargo, NrNivelCargo, DsNivelCargo"

        strSql = strSql & " FROM CARGOSALARIOFAIXA"

        strSql = strSql & " WHERE CdCargo = " & parCdCargo

        strSql = strSql & " AND NrNivelCargo = " & parnrNivelCargo

        If (Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpNivelCargo)) = 0 Then

            If Not snpNivelCargo.EOF Then
                dsNivelCargo = snpNivelCargo!dsNivelCargo.Value
            End If

            snpNivelCargo.Close()

        End If

        funBuscaDsNivel = dsNivelCargo

    End Function
    ''' <summary>
    ''' Stops at the first selected item and returns False for an empty list.
    ''' </summary>
    Private Function SelecionouTipoCargo() As Boolean
        Dim intCont As Short

        SelecionouTipoCargo = False
        For intCont = 0 To lstTipoCargo.ListCount - 1
            If lstTipoCargo.Selected(intCont) Then
                SelecionouTipoCargo = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' While LocMantemFormAberto is set, closing is cancelled and the progress indicator is torn
    ''' down and recreated.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        'Foi criado para validar se realmente deseja cancelar o objeto ativo.

        Try
            If LocMantemFormAberto Then
                Cancel = True
                Call InstanciaProgressoDestroi()
                Call InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Runs the same date check that printing repeats, so a bad date is caught on leaving the
    ''' field.
    ''' </summary>
    Public Sub mskdtReferencia_Leave()

        Try
            Call ValidaData_Suplementar(Me.mskdtReferencia, "", True)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The nivel layout clears and disables the quadro and tipo-break options. This keeps the tipo
    ''' subtotal block of Analisar_Quebra_De_Cargo from running in that layout.
    ''' </summary>
    Public Sub optCargoNivel_Click()

        Try
            chkImprimeQuadroOrcadas.Value = 0
            chkImprimeQuadroOrcadas.Enabled = False
            chkQuebraTipoCargo.Enabled = False
            chkQuebraTipoCargo.Value = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Only the "Seleciona" event is handled. Any error shows a translated message instead of going
    ''' through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona"

                    Call cmdSeleciona_Click()

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Order matters here: validate the date, set the period dates, name and build the temporary
    ''' table, print, then drop the table.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not ValidaData_Suplementar(Me.mskdtReferencia, "", True) Then
                Exit Sub
            End If
            ' Both dates are forced to the first day of their month. LocDataReferencia comes from
            ' dadosSelecaoFuncionario.dtAte, not from the typed date.
            dadosSelecaoFuncionario.dtDe = "01/" & Format6(mskdtReferencia.FormattedText, "mm/yyyy", 0, 0)
            LocDataReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' The table name is "TMP" followed by Timer6 formatted to six digits, so each run gets
            ' a name based on the time of day.
            locNomeTabela = "TMP" + Format6(Timer6(), "000000", 0, 0)

            ' The lotação layout builds its own kind of temporary table. If the build fails, the
            ' sub exits before printing and before DestroiTabelaTemp.
            If optLotacaoCargo.Value Then
                If Not CriaTabelaTempLotacao() Then Exit Sub
            ElseIf Not CriaTabelaTemp() Then
                Exit Sub
            End If

            If optLotacaoCargo.Value Then
                ImprimeLotacaoCargo()
            ElseIf optImprimeLotacao.Value = True Then
                Imprime()
            ElseIf optImprimeGeral.Value = True Then
                ' The tipo-break printer is used only in the general layout with the check box
                ' ticked.
                If chkQuebraTipoCargo.Value = 1 Then
                    ImprimeTipoCargo()
                Else
                    ImprimeGeral()
                End If
            ElseIf optCargoNivel.Value Then
                ImprimeCargoNivel()
            End If

            ' Reached only after printing succeeds. An exception goes to supTrataErro without
            ' dropping the table.
            DestroiTabelaTemp()

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' Runs on every exit path, including the early Exit Sub calls, so the hourglass cursor
            ' is always restored.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public WithEvents optCargoNivel As SUControls.ISUOptionButton
    Public WithEvents chkQuebraTipoCargo As SUControls.ISUCheckBox
    Public WithEvents lstTipoCargo As SUControls.ISUListBox
    Public WithEvents mskdtReferencia As SUControls.ISUMask
    Public WithEvents chkImprimeQuadroOrcadas As SUControls.ISUCheckBox
    Public WithEvents optLotacaoCargo As SUControls.ISUOptionButton
    Public WithEvents optImprimeLotacao As SUControls.ISUOptionButton
    Public WithEvents optImprimeGeral As SUControls.ISUOptionButton


End Class
