' Edits the monthly disbursement schedule of a procurement process or requisition. One grid lists
' the process's expenses, the other the months of the selected expense, and the user spreads each
' expense's estimated value over those months. subMsknrProcesso_Leave fills glbCronoDespesa and,
' through funCarregaMesCronograma, appends one month row per expense and month to
' glbCronogramaMes, with per-month and cumulative availability. Double-clicking an expense copies
' its months into glbCronogramaDig, which the schedule grid reads through its Fetch event; manual
' edits, the even split and the Tab auto-fill change glbCronogramaDig, and the two recalculation
' routines write the values back to glbCronogramaMes. Saving revalidates the schedule and, when
' glfGravaBanco is set, deletes and rewrites it in one transaction.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

''' <summary>
''' The two month arrays are used from index 1 with slot 0 left empty, because each is first ReDim'd
''' to 0 and every append does ReDim Preserve to UBound + 1.
''' </summary>
Public Class frmCronograma

    ''' <summary>
    ''' Stored as a Short: Form_Load sets it to True (-1) and the first Form_Paint sets it back to
    ''' False after clearing the form.
    ''' </summary>
    Dim gflPrimeiraVez As Short                                     'PRIMEIRA VEZ NO PAINT
    ''' <summary>
    ''' Loop counter shared by several methods of the form; mskNumMesesRateio_Leave reads its value
    ''' after the loop ends (last month + 1) to know where zeroing starts.
    ''' </summary>
    Dim glfIndice As Integer                                        'CONTROLADOR DE LOOP

    ''' <summary>
    ''' The value 99 marks a requisition: it hides the process panel, shows the requisition fields
    ''' and makes loading use the requisition tables instead of ProcessoDespesa.
    ''' </summary>
    Dim glfCdTipoProcessoRequisicao As Short                        'CODIGO DO TIPO DE PROCESSO DA REQUISICAO
    ''' <summary>
    ''' Compared on load with the result of ProcuraModalidade; a mismatch stops loading with a
    ''' message naming the process's actual modality.
    ''' </summary>
    Dim glfCdTipoModalidade As Short                                'CÓDIGO DA MODALIDADE DO PROCESSO LICITATÓRIO
    Dim glfNrProcessoRequisicao As Integer                          'NUMERO DO PROCESSO DA REQUISICAO
    Dim glfDtAnoProcessoRequisicao As Short                         'ANO DO PROCESSO DA REQUISICAO
    Dim glfAnoMovimento As Short
    Dim glfDtAnoMovimento As Short                                  'ANO DE MOVIMENTO DA REQUISICAO
    ''' <summary>
    ''' Also the first month of the schedule: month rows are built from it through 12, and both
    ''' recalculation routines restart the cumulative balance on the row whose month equals it.
    ''' </summary>
    Dim glfMesExpedicao As Short                                    'MES DA REQUISICAO

    ''' <summary>
    ''' When False, Grava writes nothing to the database: it only disables the button and closes the
    ''' form, leaving the validated months in glbCronogramaMes.
    ''' </summary>
    Dim glfGravaBanco As Boolean

    Dim locTabItens() As String

    ''' <summary>
    ''' Holds copies of the glbCronogramaMes entries of the expense chosen by double-click, one per
    ''' month from the expedition month on, indexed from 1 so that array index equals grid row.
    ''' </summary>
    Dim glbCronogramaDig() As TypCronogramaMes                      'VETOR DO MES DE CRONOGRAMA NA DIGITACAO
    ''' <summary>
    ''' Row the schedule grid was on before the current RowChange; compared with the new RowIndex to
    ''' detect a forward Tab move.
    ''' </summary>
    Dim loclinhaPosicao As Short                                    'CONTROLADOR DE LINHA DO GRID DE CRONOGRAMA
    ''' <summary>
    ''' When True, loading builds expenses from the selected requisition items with their
    ''' complementary values and reservations, and a successful save closes the form.
    ''' </summary>
    Dim glfReserva As Boolean

    ''' <summary>
    ''' Selects the loading path: True reads expenses from the database, False only rebuilds months
    ''' for the expenses already in glbCronoDespesa.
    ''' </summary>
    Dim glfInicializaDadosCronograma As Boolean

    ''' <summary>
    ''' Only its EOF state is used here, to decide whether the process panel is shown.
    ''' </summary>
    Dim glfProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' When True, the check that locks the schedule of a process that already has a resource
    ''' reservation is skipped.
    ''' </summary>
    Dim glfPedidoEmpComplementar As Boolean

    ''' <summary>
    ''' Clears glfReserva so reservation mode does not carry over to the next use of the form.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        glfReserva = False
    End Sub

    ''' <summary>
    ''' Splits the selected expense's estimated value evenly over the first N months typed in the
    ''' field, gives the last of them the rounding remainder, zeroes the rest and then syncs the
    ''' result into glbCronogramaMes.
    ''' </summary>
    Private Sub mskNumMesesRateio_Leave() Handles mskNumMesesRateio.Leave
        Dim Value As Decimal
        Dim locDif As Decimal

        Try

            If Not supValidaCampo(mskNumMesesRateio) Then
                Exit Sub
            End If

            'SE NÃO FOI INFORMADO O NUMERO DE MESES PARA RATEIO
            If Val(mskNumMesesRateio.Text) = 0 Then
                ' Zero or blank means no split; focus goes to the schedule grid (row 1, column 3)
                ' for manual entry.
                trgCronograma.RowIndex = 1
                trgCronograma.ColumnIndex = 3
                Exit Sub
            End If

            ' N cannot exceed the number of month rows, which run from the expedition month to
            ' December: an expedition month of 9 gives 4 rows, so 5 is rejected.
            If Val(mskNumMesesRateio.Text) > trgCronograma.Rows Then
                supSMsgBox("O número de meses informado ultrapassa a quantidade de meses disponíveis para rateio no ano.", vbExclamation)
                SelecionarTab(enuTab.Cronograma, mskNumMesesRateio)
                Exit Sub
            End If

            ' Unrounded share; each month receives it formatted to two decimals.
            Value = CDec(lblValorEstimadoDespesa.Caption) / Val(mskNumMesesRateio.Text)

            Dim i As Short
            Dim locJ As Short

            ' The outer loop only checks that glbCronogramaMes holds months for the expense
            ' selected in trgDespesa; the split itself is applied to glbCronogramaDig and the loop
            ' exits after the first match.
            For i = 1 To UBound6(glbCronogramaMes, 1)
                If glbCronoDespesa(trgDespesa.RowIndex).cdDespesa = glbCronogramaMes(i).cdDespesa _
               And glbCronoDespesa(trgDespesa.RowIndex).cdFonteRecurso = glbCronogramaMes(i).cdFonteRecurso _
               And glbCronoDespesa(trgDespesa.RowIndex).cdAplicacao = glbCronogramaMes(i).cdAplicacao Then
                    For glfIndice = 1 To Val(mskNumMesesRateio.Text)
                        glbCronogramaDig(glfIndice).vlrEstimadoMes = Format6(Value, "###,##0.00", 0, 0)

                        If Val(mskNumMesesRateio.Text) = glfIndice Then
                            ' The last month gets the estimate minus the rounded shares already
                            ' given, so the months add up exactly: 100.00 over 3 months gives
                            ' 33.33, 33.33 and 100.00 - 66.66 = 33.34.
                            glbCronogramaDig(glfIndice).vlrEstimadoMes = CDec(lblValorEstimadoDespesa.Caption) - locDif
                        End If

                        glbCronogramaDig(glfIndice).nrMesesRateio = mskNumMesesRateio.Text
                        ' Accumulates the rounded shares; the last month's assignment above reads
                        ' it before this line adds that month's own share.
                        locDif = locDif + Format6(Value, "###,##0.00", 0, 0)
                    Next

                    ' After the loop glfIndice is N + 1, so this clears months left over from an
                    ' earlier split or manual entry.
                    For locJ = glfIndice To UBound6(glbCronogramaDig, 1)
                        glbCronogramaDig(locJ).vlrEstimadoMes = 0
                    Next

                    Exit For
                End If
            Next

            trgCronograma.Rows = UBound6(glbCronogramaDig, 1)
            trgCronograma.RowIndex = 1
            trgCronograma.Refresh(0)
            trgDespesa.Refresh(0)


            ' Recomputes cumulative availability and writes the new estimates and the month count
            ' back to glbCronogramaMes, without any limit checks.
            subRecalcularValoresCronogramaSemValidacoes()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the schedule: every check must pass before the transaction starts, and any failure
    ''' after that rolls it back so the stored schedule stays as it was.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' With the integration enabled, any expense for which funDespesaDesdobrada returns
            ' True stops the save before validation.
            If funIntegracaoCP(0) Then
                For glfIndice = 1 To UBound6(glbCronoDespesa, 1)
                    If funDespesaDesdobrada(glbCronoDespesa(glfIndice).cdDespesa, glfAnoMovimento, Nothing, "", -1, True) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                Next
            End If

            ' Validates every row from the current grid row down and copies the typed values into
            ' glbCronogramaMes; a False result stops the save with the message already shown.
            If Not Me.funRecalcularValoresCronograma(1, True) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'CHECA SE A SOMA DO CRONOGRAMA BATE COM O VALOR ESTIMADO DO PROCESSO
            If Not funVerificaCronograma(glbCronoDespesa, glbCronogramaMes) Then
                SelecionarTab(enuTab.Despesa)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The delete and the insert share one transaction, so a failure in either leaves the
            ' previous schedule in the database.
            If glfGravaBanco Then
                supBeginTrans()
                'SE FOR ULTIMO ANO, FAZ A GRAVAÇÃO DO CRONOGRAMA SEM RECALCULAR O SALDO
                If glbExercicio <> glfDtAnoProcessoRequisicao Then

                    ' When the current exercise differs from the process year, the old schedule is
                    ' removed through funExcluiCronogramaReservaVirada using the expense list;
                    ' otherwise funExcluiCronograma removes it by process keys and movement year.
                    If Not funExcluiCronogramaReservaVirada(glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glbCronoDespesa) Then
                        supRollback()
                        supSMsgBox("Erro na gravação do Cronograma de Desembolso!", vbExclamation)
                        Exit Sub
                    End If

                Else

                    If Not funExcluiCronograma("", glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfCdTipoProcessoRequisicao, 0, 0, 0, 0, 0, 1, 0, glfAnoMovimento) Then
                        supRollback()
                        supSMsgBox("Erro na gravação do Cronograma de Desembolso!", vbExclamation)
                        Exit Sub
                    End If

                End If

                ' Writes the month rows of glbCronogramaMes, which holds every loaded expense, so
                ' months of expenses never opened in the grid are written with the values they
                ' were loaded with.
                If Not funGravaCronograma(glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfCdTipoProcessoRequisicao, glbCronogramaMes, glfAnoMovimento, 0, 0, 0, 0) Then
                    supRollback()
                    supSMsgBox("Erro na gravação do Cronograma de Desembolso!", vbExclamation)
                    Exit Sub
                End If

                supCommitTrans()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' In reservation mode the form closes after a successful save; otherwise it stays
                ' open for further edits.
                If glfReserva Then Unload6(Me)
            Else
                ' Without database writing the button is disabled before the form closes, and
                ' glbCronogramaMes keeps the values that passed validation.
                sbbButtonBar.ButtonEnabled("Grava") = False
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Unload6(Me)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Adjusts visibility and layout from the process type and the global settings; called once
    ''' from Form_Load.
    ''' </summary>
    Private Sub subConfiguraCampos()
        Try

            ' Requisitions (type 99) never show the process panel; other types show it only when
            ' glfProcesso is set and has a current record.
            If glfCdTipoProcessoRequisicao = 99 Then
                ucPainelProcesso.Visible = False
            ElseIf Not IsNothing(glfProcesso) Then
                ucPainelProcesso.Visible = Not glfProcesso.EOF
            End If

            mskdtAnoRequisicao.Visible = glfCdTipoProcessoRequisicao = 99
            msknrRequisicao.Visible = glfCdTipoProcessoRequisicao = 99

            trgDespesa.ColumnMask(2) = glbMascaraFonteRecurso
            trgDespesa.ColumnMask(3) = glbMascaraAplicacao

            picPaginaDespesa.BackColor = SystemColors.Control
            picPaginaCronograma.BackColor = SystemColors.Control

            ' Column 3 of the expense grid holds the application code by default; without
            ' glbUsaAudesp it either becomes the funding-source detail, with columns 3 to 5
            ' widened, or is hidden.
            If Not glbUsaAudesp Then
                If glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos Then
                    trgDespesa.ColumnName(3) = "Det. da Fonte de Recurso"
                    trgDespesa.ColumnWidth(3) = 21
                    trgDespesa.ColumnWidth(4) = 18
                    trgDespesa.ColumnWidth(5) = 23
                Else
                    trgDespesa.ColumnVisible(3) = False
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved edits and reloads: both month arrays are emptied and glfTemCronograma is
    ''' reset, so subMsknrProcesso_Leave rebuilds the months, and the expense grid is then resized
    ''' to the reloaded list.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            trgDespesa.Rows = 0
            trgCronograma.Rows = 0
            trgCronograma.Enabled = True
            lblTotalEstimadoProcesso.Caption = 0
            lblValorEstimadoDespesa.Caption = 0
            lblTotal.Caption = 0
            lblDisponivelAno.Caption = 0

            ' Zero makes the loaders call funCarregaMesCronograma for every expense instead of
            ' keeping existing months.
            glfTemCronograma = 0
            ' ReDim to 0 leaves only the unused slot, so the next appends start at index 1.
            ReDim glbCronogramaDig(0)
            ReDim glbCronogramaMes(0)

            trgDespesa.Refresh(0)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            subMsknrProcesso_Leave()
            mskNumMesesRateio.Clear()
            mskNumMesesRateio.Enabled = True
            subMostrarLabelInformacoes(False)
            trgDespesa.Rows = UBound6(glbCronoDespesa, 1)
            trgDespesa.Refresh(0)
            trgCronograma.Editable = True

            ' The requisition fields are refilled from the form's keys, which a reload does not
            ' change.
            mskdtAnoRequisicao.Text = CStr(glfDtAnoProcessoRequisicao)
            msknrRequisicao.Text = CStr(glfNrProcessoRequisicao)

            sbbButtonBar.ButtonEnabled("Grava") = True
            SelecionarTab(enuTab.Despesa)
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Initializes the form and its layout; clearing the fields is deferred to the first Paint
    ''' through gflPrimeiraVez.
    ''' </summary>
    Private Sub Form_Load()
        Try

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            subInicializaForm(Me)
            supTornaLabelTransparente(Me)
            subConfiguraCampos()

            gflPrimeiraVez = True
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try
            ' Paint fires many times; the flag makes supLimpaForm run on the first one only.
            If gflPrimeiraVez = True Then
                gflPrimeiraVez = False
                supLimpaForm(Me)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Appends one expense to glbCronoDespesa with its yearly available balance from
    ''' funSaldoCronograma and its estimated value, both formatted to two decimals; the new entry
    ''' sits at the last index, which callers then use as the grid row.
    ''' </summary>
    Private Function funCarregaDespesa(pcdDespesa, pcdFonte, pcdAplicacao, pvlDespesa)
        Try

            ReDim Preserve glbCronoDespesa(UBound6(glbCronoDespesa, 1) + 1)
            glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDespesa = pcdDespesa
            glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdFonteRecurso = pcdFonte
            glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdAplicacao = pcdAplicacao
            With glbCronoDespesa(UBound6(glbCronoDespesa, 1))

                .vlrDisponivelAno = Format6(funSaldoCronograma(CInt(pcdDespesa), 0, 0, 0, 0), "###,##0.00", 0, 0)
                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrEstimado = Format6(pvlDespesa, "###,##0.00", 0, 0)

            End With

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Appends one row to glbCronogramaMes per month from pMesInicio through 12 for one expense,
    ''' with per-month and cumulative availability and, when parTemReservaRequisicao is set, the
    ''' amounts already reserved by the linked requisitions added back into both.
    ''' </summary>
    Private Function funCarregaMesCronograma(ByVal pcdDespesa As Object, ByVal pcdFonte As Object, ByVal pcdAplicacao As Object, _
                                             ByVal parAnoExercicio As Short, _
                                             ByVal pMesInicio As Short, _
                                             Optional ByVal parTemReservaRequisicao As Boolean = False) As Short

        Try
            Dim locX As Short
            Dim locJaCarregado As Short
            Dim locRecordSetReservaRequisicao As DAORecordset
            Dim locTemFimReservaRequisicao As Boolean
            Dim locReservaRequisicaoMes As Decimal
            ' Prepares the balance data for this expense before funBuscaSaldoCronograma is called
            ' for each month.
            subMontaSaldoCronograma(pcdDespesa)

            'INICIO - 05/06/2007 - Cronograma virada de responsabilidade de Unidade Federal
            If parTemReservaRequisicao Then
                ' Reads the schedule rows of type 99 (requisitions) for the process year and this
                ' expense whose numbers are linked to the process in PROCESSOPESQUISA, ordered by
                ' month so the forward-only cursor can be consumed month by month.
                glbSQL = "select * from CRONOGRAMADESEMBOLSO WHERE cdTipoProcesso = " & 99
                glbSQL = glbSQL & " AND dtAnoProcesso = " & glfDtAnoProcessoRequisicao
                glbSQL = glbSQL & " AND cdDespesa = " & pcdDespesa
                glbSQL = glbSQL & " AND nrprocesso IN (SELECT nrPesquisa FROM PROCESSOPESQUISA WHERE nrProcesso = " & glfNrProcessoRequisicao & ")"

                glbSQL = glbSQL + " ORDER BY Mes"
                ' If the query cannot be opened, no month rows are created for this expense.
                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, tpROForwordID, glbPlataforma, locRecordSetReservaRequisicao) Then
                    Exit Function
                End If
            End If
            'FIM



            For locX = pMesInicio To 12
                ReDim Preserve glbCronogramaMes(UBound6(glbCronogramaMes, 1) + 1)
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdDespesa = pcdDespesa
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdFonteRecurso = pcdFonte
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).cdAplicacao = pcdAplicacao
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).Mes = locX
                ' The fourth argument to funBuscaSaldoCronograma is 0 for the first month built
                ' and for January, and 1 for every later month.
                If locJaCarregado And locX <> 1 Then
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes = funBuscaSaldoCronograma(pcdDespesa, pMesInicio, locX, 1, 0)
                Else
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes = funBuscaSaldoCronograma(pcdDespesa, pMesInicio, locX, 0, 0)
                    locJaCarregado = -1
                End If


                'INICIO - 24/05/2007 - ACERTO NO CÁLCULO DO SALDO DISPONÍVEL PARA O CRONOGRAMA
                '
                ' INCLUSÃO DA VARIÁVEL locReservaRequisicaoMes PARA CONTROLAR O SALDO ATÉ O MES A QUAL
                ' PERTENCE A RESERVA DA REQUISIÇÃO. SE A REQUISIÇÃO FOR DO ULTIMO ANO, NÃO EXISTIRÃO RESERVAS
                ' DE ANOS FUTUROS NO CRONOGRAMA. SE FOR DE ANOS ANTERIORES HAVERÁ RESERVAS QUE INFLUENCIAM
                ' DIMINUINDO OS SALDO DISPONÍVEIS.
                '
                ' INICIALIZADO A VARIÁVEL COM ZERO AQUI ABAIXO
                locTemFimReservaRequisicao = False
                locReservaRequisicaoMes = 0
                If parTemReservaRequisicao Then
                    ' Consumes each remaining reservation whose month is not after locX, or whose
                    ' exercise year is earlier, and stops at the first later one; the sum is reset
                    ' per month. With pMesInicio 3 and reservations of 10 (month 1), 20 (month 3)
                    ' and 30 (month 5), month 3 gets 30, month 4 gets 0 and month 5 gets 30.
                    While Not locRecordSetReservaRequisicao.EOF And Not locTemFimReservaRequisicao
                        '-----------------------------------------------------------------------------------------
                        ' ALTERADO A CONDIÇÃO DO ANO. INICIALMENTE TERIA QUE SER "CONSIDER_ANO <>...", MAS PELO
                        '  MESMO PROBLEMA DESCRITO NA OBSERVAÇÃO LÁ DA FUNÇÃO funBuscaReservaRequisicao
                        '  SE FOR ASSIM, IREMOS TER PROBLEMAS COM PEDIDO COMPLEMENTAR QUE NÃO FOR ULTIMO EXERCÍCIO NA FILIAL.
                        '-----------------------------------------------------------------------------------------
                        If locRecordSetReservaRequisicao("Mes").Value <= locX Or locRecordSetReservaRequisicao("dtAnoExercicio").Value < parAnoExercicio Then
                            locReservaRequisicaoMes = locReservaRequisicaoMes + locRecordSetReservaRequisicao("vlrEstimadoMes").Value
                            locRecordSetReservaRequisicao.MoveNext()
                        Else
                            locTemFimReservaRequisicao = True
                        End If
                    End While
                End If
                '
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrEstimadoMes = 0
                'inclusão do valor reservado pela requisição e validação a partir do segundo período - mar/2012
                If (locX = pMesInicio) Then
                    ' The first month's cumulative availability equals its own availability.
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelAteMes = glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes
                Else
                    ' Later months take the previous cumulative value, add their own availability
                    ' and subtract the previous month's estimate (0 at load): with 100 and 50
                    ' available, the second month gives 100 + 50 - 0 = 150.
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelAteMes = glbCronogramaMes(UBound6(glbCronogramaMes, 1) - 1).vlrDisponivelAteMes + glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes - glbCronogramaMes(UBound6(glbCronogramaMes, 1) - 1).vlrEstimadoMes
                End If
                glbCronogramaMes(UBound6(glbCronogramaMes, 1)).dtAnoExercicio = CStr(parAnoExercicio)


                ' Adding the reservation to the cumulative value carries it into every later
                ' month, because each month builds on the previous cumulative amount: 30 reserved
                ' in the first month with 100 and 50 available gives 130 and then 180.
                If parTemReservaRequisicao Then
                    'SERÁ SOMADO EM AMBOS OS SALDOS
                    '      totaldisponiselteDex/PERIODO
                    '      totaldisponivelaté o PERIODO
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes = glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelMes + locReservaRequisicaoMes
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelAteMes = glbCronogramaMes(UBound6(glbCronogramaMes, 1)).vlrDisponivelAteMes + locReservaRequisicaoMes
                End If

                ' Marks months that include reservations; the text appears in column 4 of the
                ' schedule grid.
                If locReservaRequisicaoMes <> 0 Then
                    glbCronogramaMes(UBound6(glbCronogramaMes, 1)).dsObservacao = "<-- Valores incluindo Reserva da Req."
                End If

                'FIM - 24/05/2007
            Next
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Function


    ''' <summary>
    ''' Loads expenses and their months for the process or requisition, then locks the schedule when
    ''' a resource reservation already exists.
    ''' </summary>
    Private Sub subMsknrProcesso_Leave()
        Try

            Dim locRs As DAORecordset
            Dim locTemReservaRequisicao As Boolean              'TEM RESERVA REQ.
            Dim locX As Short
            Dim locModalidadeTextoMensagem As String = ""

            locX = 0

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' This path queries the database; the Else path only rebuilds months for the expenses
            ' already in glbCronoDespesa.
            If glfInicializaDadosCronograma Then
                If glfCdTipoProcessoRequisicao = 99 Then
                    ' For requisitions the items come from funAlimentaCronogramaReq into
                    ' tabDigItemDespesa, and existence is checked in ProcessoDespesaPesquisa for
                    ' the current exercise.
                    If Not funAlimentaCronogramaReq(tabDigItemDespesa, glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfAnoMovimento, glfMesExpedicao, 0, 0) Then
                        supSMsgBox("Erro no carregamento do Cronograma.", vbExclamation)
                        Exit Sub
                    End If

                    glbSQL = "SELECT * FROM ProcessoDespesaPesquisa WHERE dtAnoPesquisa = " & glfDtAnoProcessoRequisicao
                    glbSQL = glbSQL & " AND nrPesquisa = " & glfNrProcessoRequisicao
                    glbSQL = glbSQL & " and dtAnoExercicio = " & glbExercicio
                    If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, tpROForwordID, glbPlataforma, locRs) Then
                        Call supVoltaCampo(msknrRequisicao)
                        Exit Sub
                    End If

                    'verifica se o processo esta cadastrado
                    If locRs.EOF Then
                        ' No expense rows for this exercise means the requisition is not
                        ' registered; focus returns to the number field and loading stops.
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        supSMsgBox("Processo não cadastrado.", vbExclamation)
                        locRs.Close()
                        Call supVoltaCampo(msknrRequisicao)
                        Exit Sub
                    End If

                Else
                    ' Other process types use funAlimentaCronograma and ProcessoDespesa filtered
                    ' by type and current exercise.
                    If Not funAlimentaCronograma(tabDigItemDespesa, glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfAnoMovimento, glfMesExpedicao, 0, 0, 0, 0) Then
                        supSMsgBox("Erro no carregamento do Cronograma.", vbExclamation)
                        Exit Sub
                    End If

                    glbSQL = "SELECT * FROM ProcessoDespesa WHERE dtAnoProcesso = " & glfDtAnoProcessoRequisicao
                    glbSQL = glbSQL & " AND nrProcesso = " & glfNrProcessoRequisicao
                    glbSQL = glbSQL & " AND cdTipoProcesso = " & glfCdTipoProcessoRequisicao
                    glbSQL = glbSQL & " and processodespesa.dtAnoExercicio = " & glbExercicio

                    If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, tpROForwordID, glbPlataforma, locRs) Then
                        Call supVoltaCampo(msknrRequisicao)
                        Exit Sub
                    End If

                    'verifica se o processo esta cadastrado.
                    If locRs.EOF Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        supSMsgBox("Despesa do Processo não cadastrada.", vbExclamation)
                        locRs.Close()
                        Call supVoltaCampo(msknrRequisicao)
                        Exit Sub
                    Else
                        'VERIFICAR SE A MODALIDADE ESTA CADASTRADA (chamado 4324)
                        If glfCdTipoModalidade <> ProcuraModalidade(glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfCdTipoProcessoRequisicao) Then
                            ' Runs when the modality held by the form differs from the process's;
                            ' the message names the process's modality for codes 0 to 8, and any
                            ' other code leaves the text empty.
                            Select Case ProcuraModalidade(glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfCdTipoProcessoRequisicao)
                                Case 0 : locModalidadeTextoMensagem = " é uma Dispensa. "
                                Case 1 : locModalidadeTextoMensagem = " é uma Concorrência. "
                                Case 2 : locModalidadeTextoMensagem = " é uma Tomada de Preços. "
                                Case 3 : locModalidadeTextoMensagem = " é um Convite. "
                                Case 4 : locModalidadeTextoMensagem = " é um Concurso. "
                                Case 5 : locModalidadeTextoMensagem = " é um Leilão. "
                                Case 6 : locModalidadeTextoMensagem = " é uma Alienação de Bens (C). "
                                Case 7 : locModalidadeTextoMensagem = " é uma Alienação de Bens (TP). "
                                Case 8 : locModalidadeTextoMensagem = " é um Pregão. "
                            End Select
                            supSMsgBox("O processo " & glfNrProcessoRequisicao & "/" & glfDtAnoProcessoRequisicao & locModalidadeTextoMensagem, vbExclamation)
                            locRs.Close()
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Call supVoltaCampo(msknrRequisicao)
                            Exit Sub
                        End If
                    End If
                End If

                'INÍCIO - Integração AudespNet
                If Strings.Left(funCPintegrado(glfAnoMovimento), 1) = "S" Then
                    ' When funCPintegrado starts with "S", the integrated database for the
                    ' movement year must open, or loading stops.
                    If Not funAbreBancoDadosCP("LCcetil", glfAnoMovimento) Then
                        Exit Sub
                    End If
                End If
                'FIM - Integração AudespNet

                'IMPLEMENTADO PARA TER RESERVA PARA PEDIDO COMPLEMENTAR.
                If glfReserva Then

                    ' Reservation mode: each selected item with a positive vlDespesa becomes an
                    ' expense whose estimate is the complementary value and whose reserved amount
                    ' comes from funBuscaReservaRecursoRequisicao.
                    For locX = 1 To UBound6(tabDigItemDespesa, 1)
                        locTemReservaRequisicao = False
                        If tabDigItemDespesa(locX).inselecionado = True Then

                            If tabDigItemDespesa(locX).vlDespesa > 0 Then
                                ReDim Preserve glbCronoDespesa(UBound6(glbCronoDespesa, 1) + 1)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDespesa = tabDigItemDespesa(locX).cdDespesa
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdFonteRecurso = tabDigItemDespesa(locX).cdFonteRecurso
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdAplicacao = tabDigItemDespesa(locX).cdAplicacao

                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrDisponivelAno = funSaldoCronograma(CInt(tabDigItemDespesa(locX).cdDespesa), 0, 0, 0, 0)
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlrEstimado = tabDigItemDespesa(locX).vlrComplementar
                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).dtAnoExercicio = tabDigItemDespesa(locX).dtAnoExercicio

                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).vlReservadoRequisicao = funBuscaReservaRecursoRequisicao(glfDtAnoProcessoRequisicao, tabDigItemDespesa(locX).cdDespesa, glfNrProcessoRequisicao)

                                glbCronoDespesa(UBound6(glbCronoDespesa, 1)).cdDetFonteRecurso = _
                                    ProcuraDetalhamentoFonteRecurso(glfDtAnoProcessoRequisicao, _
                                                                    tabDigItemDespesa(locX).cdDespesa)

                            End If

                            ' Any reserved amount shows the reservation columns in both grids and
                            ' makes the month loader add the reservations back into availability.
                            If funBuscaReservaRecursoRequisicao(glfDtAnoProcessoRequisicao, tabDigItemDespesa(locX).cdDespesa, glfNrProcessoRequisicao) > 0 Then
                                locTemReservaRequisicao = True

                                trgDespesa.ColumnVisible(5) = True
                                trgCronograma.ColumnVisible(4) = True
                            End If
                            ' The grid row is set to the last expense so the month loader below
                            ' reads that entry.
                            trgDespesa.Rows = UBound6(glbCronoDespesa, 1)
                            trgDespesa.RowIndex = UBound6(glbCronoDespesa, 1)

                            'ESTA PARTE FOI MODIFICADO DEVIDO AO CARREGAMENTO DO CRONOGRAMA EM VIRADAS DE EXERCICIO
                            'A chamada da função foi modificada em 11/02/2006 - chamado 1063
                            'Alterado em 04/01/2013 - chamado 6813 para visualizar mesmo depois de reservado
                            If Not glfTemCronograma Then
                                ' Months are built only when glfTemCronograma is false, starting
                                ' at the expedition month.
                                glbErro = funCarregaMesCronograma(glbCronoDespesa(trgDespesa.RowIndex).cdDespesa, glbCronoDespesa(trgDespesa.RowIndex).cdFonteRecurso, glbCronoDespesa(trgDespesa.RowIndex).cdAplicacao, glbCronoDespesa(trgDespesa.RowIndex).dtAnoExercicio, glfMesExpedicao, locTemReservaRequisicao)
                            End If
                        End If
                    Next
                Else
                    ' Normal mode: one expense per ProcessoDespesa row, each with months built
                    ' without reservations.
                    While Not locRs.EOF
                        glbErro = funCarregaDespesa(locRs("cdDespesa").Value, locRs("cdFonteRecurso").Value, locRs("cdAplicacao").Value, locRs("vlDespesa").Value)

                        trgDespesa.Rows = UBound6(glbCronoDespesa, 1)
                        trgDespesa.RowIndex = UBound6(glbCronoDespesa, 1)

                        'ESTA PARTE FOI MODIFICADO DEVIDO AO CARREGAMENTO DO CRONOGRAMA EM VIRADAS DE EXERCICIO
                        'A chamada da função foi modificada em 11/02/2006 - chamado 1063
                        If Not glfTemCronograma Then
                            glbErro = funCarregaMesCronograma(glbCronoDespesa(trgDespesa.RowIndex).cdDespesa, glbCronoDespesa(trgDespesa.RowIndex).cdFonteRecurso, glbCronoDespesa(trgDespesa.RowIndex).cdAplicacao, glbCronoDespesa(trgDespesa.RowIndex).dtAnoExercicio, glfMesExpedicao, False)
                        End If
                        locRs.MoveNext()
                    End While
                End If

                trgDespesa.Refresh(0)
                locRs.Close()
            Else

                ' Same integration check as the database path: the integrated database must open
                ' before months are rebuilt.
                If Strings.Left(funCPintegrado(glfAnoMovimento), 1) = "S" Then
                    If Not funAbreBancoDadosCP("LCcetil", glfAnoMovimento) Then
                        Exit Sub
                    End If
                End If
                'Alterado em 04/01/2013 - chamado 6813 para visualizar mesmo depois de reservado
                'Para voltar e alimentar o cronograma mesmo depois de reservado
                'Necessário jogar tudo pro Vb6 pois neste estagio não é possivel trabalhar com camadas
                For locX = 1 To UBound6(glbCronoDespesa, 1)

                    'ESTA PARTE FOI MODIFICADO DEVIDO AO CARREGAMENTO DO CRONOGRAMA EM VIRADAS DE EXERCICIO
                    'A chamada da função foi modificada em 11/02/2006 - chamado 1063
                    If Not glfTemCronograma Then
                        ' On this path the reservation flag stays False, so months are rebuilt
                        ' without reservations for every expense already in the list.
                        glbErro = funCarregaMesCronograma(glbCronoDespesa(locX).cdDespesa, glbCronoDespesa(locX).cdFonteRecurso, glbCronoDespesa(locX).cdAplicacao, glbCronoDespesa(locX).dtAnoExercicio, glfMesExpedicao, locTemReservaRequisicao)
                    End If
                Next

                trgDespesa.Rows = UBound6(glbCronoDespesa, 1)
                trgDespesa.RowIndex = UBound6(glbCronoDespesa, 1)

            End If

            ' The process is fixed once loaded: the number field is disabled and the buttons
            ' enabled.
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Limpa") = True
            msknrRequisicao.Enabled = False

            'TRATAMENTO PARA VIRADA DE EXERCICIO SE TIVER RESERVA NO PROXIMO ANO NÃO DEIXA ALTERAR OU EXCLUIR
            If Not glfPedidoEmpComplementar Then
                ' Unless this is a complementary order, an existing reservation locks the
                ' schedule: within the process year XRefReserva decides; across a year change
                ' XRefReserva_Virada decides for the expense on the current grid row. Locking
                ' disables saving and grid editing.
                If glfAnoMovimento = glfDtAnoProcessoRequisicao Then
                    If XRefReserva(glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfCdTipoProcessoRequisicao, glfAnoMovimento) Then
                        supSMsgBox("Processo já possui Reserva de Recurso para o exercício " & glfAnoMovimento & ". " & vbCr & "Alteração não permitida!", vbExclamation)
                        sbbButtonBar.ButtonEnabled("Grava") = False
                        trgCronograma.Editable = False

                    End If
                ElseIf XRefReserva_Virada(glfDtAnoProcessoRequisicao, glfNrProcessoRequisicao, glfCdTipoProcessoRequisicao, glfAnoMovimento, Val(glbCronoDespesa(trgDespesa.RowIndex).cdDespesa)) Then
                    supSMsgBox("Processo já possui Reserva de Recurso para o exercício " & glfAnoMovimento & ". " & vbCr & "Alteração não permitida!", vbExclamation)
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    trgCronograma.Editable = False
                End If
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            TabPrincipal.Enabled = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the estimated values of all expenses into the process total, rounding each partial sum
    ''' to two decimals; called from the expense grid's Fetch, so the label follows every repaint.
    ''' </summary>
    Private Sub subTotalizaDespesa()
        Dim locTotal As Decimal
        Try

            For glfIndice = 1 To UBound6(glbCronoDespesa, 1)
                locTotal = Format6(locTotal + glbCronoDespesa(glfIndice).vlrEstimado, "###,##0.00", 0, 0)
            Next

            lblTotalEstimadoProcesso.Caption = Format6(locTotal, "###,##0.00", 0, 0)


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Same totalization for the months of the selected expense into lblTotal, which RowChange and
    ''' the validating recalculation read as the current sum.
    ''' </summary>
    Private Sub subTotalizaMes()
        Dim locTotal As Decimal
        Try

            For glfIndice = 1 To UBound6(glbCronogramaDig, 1)
                locTotal = Format6(locTotal + glbCronogramaDig(glfIndice).vlrEstimadoMes, "###,##0.00", 0, 0)
            Next

            lblTotal.Caption = Format6(locTotal, "###,##0.00", 0, 0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Leaving the schedule tab is refused while any month's estimate exceeds its cumulative
    ''' availability, whatever glbBloqueiaCronograma holds; the grid is positioned on the first such
    ''' row.
    ''' </summary>
    Private Sub TabPrincipal_Click(ByRef PreviousTab As Short) Handles TabPrincipal.Click
        Try

            ' Tab is the index just selected: 0 is the expense tab and 1 the schedule tab,
            ' matching enuTab.
            Select Case TabPrincipal.Tab
                Case 0
                    For glfIndice = 1 To trgCronograma.Rows
                        If glbCronogramaDig(glfIndice).vlrEstimadoMes > 0 AndAlso glbCronogramaDig(glfIndice).vlrEstimadoMes > glbCronogramaDig(glfIndice).vlrDisponivelAteMes Then
                            supSMsgBox("Valor informado é maior que o disponível para o mês.", vbExclamation)
                            SelecionarTab(enuTab.Cronograma, trgCronograma)
                            trgCronograma.RowIndex = glfIndice
                            Exit Sub
                        End If
                    Next
                    SelecionarTab(enuTab.Despesa, trgDespesa)
                    subMostrarLabelInformacoes(False)
                Case 1
                    subMostrarLabelInformacoes(True)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text for the virtual schedule grid from glbCronogramaDig by row and column.
    ''' </summary>
    Private Sub trgCronograma_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCronograma.Fetch
        Try
            Select Case Col
                Case 1
                    Value = glbCronogramaDig(Row).Mes
                Case 2
                    Value = Format6(glbCronogramaDig(Row).vlrDisponivelMes, "###,##0.00", 0, 0)
                Case 3
                    ' Computed on each paint instead of read from vlrDisponivelAteMes: the unused
                    ' balance of all earlier rows plus this row's availability. With
                    ' availabilities 100, 50, 80 and estimates 60, 0, row 3 shows (100 - 60) + (50
                    ' - 0) + 80 = 170.
                    Dim i As Short
                    Value = CStr(0)
                    For i = (Row - 1) To 1 Step -1
                        Value = CDbl(Value) + CDbl(glbCronogramaDig(i).vlrDisponivelMes - glbCronogramaDig(i).vlrEstimadoMes)
                    Next
                    Value = CDbl(Value) + CDbl(glbCronogramaDig(Row).vlrDisponivelMes)
                Case 4
                    Value = glbCronogramaDig(Row).dsObservacao
                Case 5
                    Value = glbCronogramaDig(Row).vlrEstimadoMes
                    ' Totalizing here keeps lblTotal current whenever the estimate column is
                    ' drawn.
                    subTotalizaMes()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Filters typed keys: codes 48 to 58, comma (44) and backspace (8) pass; any other key is
    ''' discarded by setting it to 0.
    ''' </summary>
    Private Sub trgCronograma_KeyPress(ByRef KeyAscii As Short) Handles trgCronograma.KeyPress
        Try
            'ACEITA APENAS NUMEROS, VIRGULA E BACKSPACE
            If (KeyAscii <= 47 Or KeyAscii > 58) AndAlso KeyAscii <> 44 AndAlso KeyAscii <> 8 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' When the user moves forward with Tab into an empty month, pre-fills it without letting the
    ''' months exceed the expense's estimate.
    ''' </summary>
    Private Sub trgCronograma_RowChange() Handles trgCronograma.RowChange
        'NÃO ESTÁ PERMITINDO QUE O VALOR SEJA MAIOR QUE O ESTIMADO PARA A DESPESA
        Try

            Dim locMaxLinha As Short
            locMaxLinha = trgCronograma.Rows - 1

            ' GetKeyState is negative while the key is held, so only moves made with Tab trigger
            ' the fill; other moves only update loclinhaPosicao.
            If GetKeyState(Keys.Tab) < 0 Then

                If loclinhaPosicao < trgCronograma.RowIndex Then
                    Dim locVlrProxima As Decimal
                    Dim locVlrAtual As Decimal
                    Dim locVlrSoma As Decimal
                    Dim locVlrEstimadoDespesa As Decimal
                    Dim locVlrRestante As Decimal

                    locVlrProxima = glbCronogramaDig(loclinhaPosicao + 1).vlrEstimadoMes
                    locVlrAtual = glbCronogramaDig(loclinhaPosicao).vlrEstimadoMes
                    ' lblTotal already includes the current row's value, so sum plus current value
                    ' tests whether repeating it would overflow the estimate.
                    locVlrSoma = lblTotal.Caption
                    locVlrEstimadoDespesa = lblValorEstimadoDespesa.Caption

                    'SE O VALOR ESTIVER DIGITADO EM UMA LINHA ENTÃO ELE NÃO ALTERA NENHUM VALOR
                    'EM LINHAS ABAIXO
                    If locVlrProxima = 0 Then
                        If loclinhaPosicao < locMaxLinha Then
                            'SE A SOMA DO VALOR DIGITADO COM O VALOR DO MES LOGO ABAIXO NÃO SUPERAR O VALOR ESTIMADO
                            'JOGO O VALOR ACIMA PARA O MES IMEDIATAMENTE ABAIXO, SENÃO, PEGO APENAS O QUE RESTAR
                            If locVlrSoma + locVlrAtual <= locVlrEstimadoDespesa Then
                                glbCronogramaDig(loclinhaPosicao + 1).vlrEstimadoMes = locVlrAtual
                                subRecalcularValoresCronogramaSemValidacoes()
                            Else
                                locVlrRestante = locVlrEstimadoDespesa - locVlrSoma
                                glbCronogramaDig(loclinhaPosicao + 1).vlrEstimadoMes = locVlrRestante
                                subRecalcularValoresCronogramaSemValidacoes()
                            End If
                        Else
                            ' Moving from the second-to-last row into the last one always fills it
                            ' with the remainder instead of a copy.
                            locVlrRestante = locVlrEstimadoDespesa - locVlrSoma
                            glbCronogramaDig(loclinhaPosicao + 1).vlrEstimadoMes = locVlrRestante
                            subRecalcularValoresCronogramaSemValidacoes()
                        End If
                    End If

                End If

            End If

            ' Updated on every row change, Tab or not, so the next comparison uses the row just
            ' left.
            loclinhaPosicao = trgCronograma.RowIndex
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Validates an edited monthly estimate (column 5); Cancel is set when the validating
    ''' recalculation rejects it.
    ''' </summary>
    Private Sub trgCronograma_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCronograma.CellValidate
        Try

            If Col = 5 Then
                ' A manual change invalidates any even split, so the month count is cleared and
                ' its field locked until the total returns to zero.
                If glbCronogramaDig(Row).vlrEstimadoMes <> Value Then
                    mskNumMesesRateio.Clear()
                    mskNumMesesRateio.Enabled = False
                    subRecalcularValoresCronogramaSemValidacoes()
                End If

                ' Stored rounded to two decimals before validation, which checks only this row.
                glbCronogramaDig(Row).vlrEstimadoMes = Format6(CDec(Value), "###,###,###,##0.00", 0, 0)

                If Not funRecalcularValoresCronograma(Row, False) Then
                    Cancel = True
                End If

                ' With every month back at zero the split field is offered again.
                If Val(lblTotal.Caption) = 0 Then
                    mskNumMesesRateio.Enabled = True
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the clicked expense in the schedule tab by copying its months from glbCronogramaMes
    ''' into glbCronogramaDig, unless blocking is on and the expense does not fit its balance.
    ''' </summary>
    Private Sub trgDespesa_DblClick() Handles trgDespesa.DblClick
        Try

            'AO EFETUAR O DUPLO CLICK, SE ESTIVER O PARAMETRO bloqueiaCronograma DA TABELA PARAMETRO IGUAL A 2
            'E SE SALDO DISPONIVEL FOR MENOR QUE O VALOR ESTIMADO IRA REALIZAR O BLOQUEIO DE DIGITAÇÃO PARA 
            'TODAS AS DESPESAS
            If glbBloqueiaCronograma = False OrElse (CDec(glbCronoDespesa(trgDespesa.RowIndex).vlrDisponivelAno + glbCronoDespesa(trgDespesa.RowIndex).vlReservadoRequisicao) >= CDec(glbCronoDespesa(trgDespesa.RowIndex).vlrEstimado)) Then
                If funIntegracaoCP(0) = True Then
                    'Chamado 15133 verificação colocada para não permitir que seja alterado o cronograma
                    If funDespesaDesdobrada(glbCronoDespesa(trgDespesa.RowIndex).cdDespesa, glfAnoMovimento, Nothing, "", -1, True) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If

                lblValorEstimadoDespesa.Caption = Format6(glbCronoDespesa(trgDespesa.RowIndex).vlrEstimado, "###,##0.00", 0, 0)
                lblDisponivelAno.Caption = Format6(glbCronoDespesa(trgDespesa.RowIndex).vlrDisponivelAno + glbCronoDespesa(trgDespesa.RowIndex).vlReservadoRequisicao, "###,##0.00", 0, 0)
                ' Empties the grid first so it does not read rows of the previous expense while
                ' the array is rebuilt.
                ReDim glbCronogramaDig(0)
                trgCronograma.Rows = UBound6(glbCronogramaDig, 1)
                trgCronograma.RowIndex = UBound6(glbCronogramaDig, 1)
                trgCronograma.Refresh(0)

                ' Matches on expense, funding source and application; the months keep the order
                ' they were appended in, from the expedition month on.
                For glfIndice = 1 To UBound6(glbCronogramaMes, 1)
                    If glbCronoDespesa(trgDespesa.RowIndex).cdDespesa = glbCronogramaMes(glfIndice).cdDespesa _
                   And glbCronoDespesa(trgDespesa.RowIndex).cdFonteRecurso = glbCronogramaMes(glfIndice).cdFonteRecurso _
                   And glbCronoDespesa(trgDespesa.RowIndex).cdAplicacao = glbCronogramaMes(glfIndice).cdAplicacao Then
                        ReDim Preserve glbCronogramaDig(UBound6(glbCronogramaDig, 1) + 1)

                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).cdDespesa = glbCronogramaMes(glfIndice).cdDespesa
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).cdFonteRecurso = glbCronogramaMes(glfIndice).cdFonteRecurso
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).cdAplicacao = glbCronogramaMes(glfIndice).cdAplicacao
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).Mes = glbCronogramaMes(glfIndice).Mes
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).vlrDisponivelMes = glbCronogramaMes(glfIndice).vlrDisponivelMes
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).dsObservacao = glbCronogramaMes(glfIndice).dsObservacao
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).vlrEstimadoMes = glbCronogramaMes(glfIndice).vlrEstimadoMes
                        glbCronogramaDig(UBound6(glbCronogramaDig, 1)).vlrDisponivelAteMes = glbCronogramaMes(glfIndice).vlrDisponivelAteMes
                        ' Every month of an expense carries the same count, so the value from the
                        ' last match remains.
                        mskNumMesesRateio.Text = glbCronogramaMes(glfIndice).nrMesesRateio
                    End If
                Next

                trgCronograma.Rows = UBound6(glbCronogramaDig, 1)
                trgCronograma.RowIndex = UBound6(glbCronogramaDig, 1)
                trgCronograma.Refresh(0)
                trgDespesa.Refresh(0)

                lblTotal.Caption = 0
                subTotalizaMes()

                ' Field state: no values yet enables a fresh split; values without a month count
                ' mean manual entry, so the field is locked and focus goes to the grid; values
                ' with a count keep it enabled.
                If Val(lblTotal.Caption) = 0 Then
                    mskNumMesesRateio.Clear()
                    mskNumMesesRateio.Enabled = True
                ElseIf Val(mskNumMesesRateio.Text) = 0 Then
                    mskNumMesesRateio.Enabled = False
                    trgCronograma.RowIndex = 1
                    trgCronograma.ColumnIndex = 3
                Else
                    mskNumMesesRateio.Enabled = True
                End If
                ' Switching through SelecionarTab passes the Changing handler's check.
                SelecionarTab(enuTab.Cronograma, mskNumMesesRateio)
            Else
                supSMsgBox("Valor estimado para a despesa é superior ao disponível no ano! ", vbExclamation)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text for the virtual expense grid from glbCronoDespesa.
    ''' </summary>
    Private Sub trgDespesa_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDespesa.Fetch
        Try
            Select Case Col
                Case 1
                    Value = glbCronoDespesa(Row).cdDespesa

                Case 2
                    Value = glbCronoDespesa(Row).cdFonteRecurso

                Case 3
                    ' Shows the funding-source detail instead of the application code when
                    ' glbidUtilizaAplicacao selects detailing.
                    Value = If(glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos, glbCronoDespesa(Row).cdDetFonteRecurso, glbCronoDespesa(Row).cdAplicacao)

                Case 4
                    Value = Format6(glbCronoDespesa(Row).vlrDisponivelAno, "###,##0.00", 0, 0)

                Case 5
                    Value = glbCronoDespesa(Row).vlReservadoRequisicao

                Case 6
                    Value = Format6(glbCronoDespesa(Row).vlrEstimado, "###,##0.00", 0, 0)
                    ' Totalizing on the last column keeps the process total current on every
                    ' repaint.
                    subTotalizaDespesa()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selected expense's keys above the schedule grid when True and moves the panel back
    ''' when False; the third label follows the same settings as column 3 of the expense grid.
    ''' </summary>
    Private Sub subMostrarLabelInformacoes(ByVal pMostra As Boolean)
        Try
            If pMostra Then
                panDespesa.Left = 550
                lblDespesa.Caption = "Despesa: " & glbCronoDespesa(trgDespesa.RowIndex).cdDespesa
                lblFonteRecurso.Caption = "Fonte de Recurso: " & glbCronoDespesa(trgDespesa.RowIndex).cdFonteRecurso
                If glbUsaAudesp Then
                    lblAplicacao.Caption = "Aplicação: " & glbCronoDespesa(trgDespesa.RowIndex).cdAplicacao
                Else
                    If glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos Then
                        lblAplicacao.Caption = "Det. da Fonte de Recurso: " & glbCronoDespesa(trgDespesa.RowIndex).cdDetFonteRecurso
                        lblAplicacao.Width = 2745
                        lblAplicacao.Left = 6210
                    Else
                        lblAplicacao.Visible = False
                    End If
                End If
            Else
                panDespesa.Left = 1000
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Validates and recalculates the months of the selected expense from the current grid row to
    ''' the last, working on a clone so a rejected edit leaves glbCronogramaDig as it was; returns
    ''' True only when every check passes.
    ''' </summary>
    Private Function funRecalcularValoresCronograma(ByVal parPrimeiraLinha As Integer, _
                                                    ByVal parValidaTodosValores As Boolean) As Boolean

        Try

            funRecalcularValoresCronograma = False

            Dim locI As Short
            Dim locJ As Short
            Dim locX As Short
            Dim locDespesaAlterada As Boolean
            Dim locCronogramaDig() As TypCronogramaMes
            Dim locMesExpedicaoTemp As Short

            locDespesaAlterada = False

            'O cronograma pode atualizar de maneira correta a partir de qq linha no grid
            'para que tal comportamento seja possivel, seu recalculo não deve passar a primeira linha
            'já que a primeira linha é considerada de inicio como a primeira da virada do exercício

            'Variavel utilizada para criar array apenas com os meses posteriores ao
            'mes de expedição
            locMesExpedicaoTemp = glfMesExpedicao

            ' Clone used for the cumulative recalculation; it replaces glbCronogramaDig only on
            ' success.
            locCronogramaDig = VBLibrary.VB6Support.CloneArray6(Of TypCronogramaMes)(glbCronogramaDig, False)

            ' No rows means no expense was opened for editing, so saving is cancelled.
            If trgCronograma.Rows = 0 Then
                supSMsgBox("O Cronograma de Desembolso não foi preenchido." _
                           & vbCr _
                           & "Gravação cancelada.", vbExclamation)
                Exit Function
            End If

            ' Starts at the current grid row; rows above keep their cumulative values, which the
            ' rows below build on.
            For locI = trgCronograma.RowIndex To trgCronograma.Rows

                ' The row of the expedition month is row 1 and restarts the cumulative total, so
                ' row 1 never reads row 0; with 100 available and 40 estimated there, a next month
                ' with 50 available gets 100 + 50 - 40 = 110.
                If locCronogramaDig(locI).Mes = locMesExpedicaoTemp Then
                    locCronogramaDig(locI).vlrDisponivelAteMes = locCronogramaDig(locI).vlrDisponivelMes
                Else
                    locCronogramaDig(locI).vlrDisponivelAteMes = locCronogramaDig(locI - 1).vlrDisponivelAteMes + locCronogramaDig(locI).vlrDisponivelMes - locCronogramaDig(locI - 1).vlrEstimadoMes
                End If

                ' Either every row from the current one is checked (saving) or only the current
                ' row (cell edit).
                If parValidaTodosValores Or locI = trgCronograma.RowIndex Then

                    If Not IsNumeric6(locCronogramaDig(locI).vlrEstimadoMes) Then
                        SelecionarTab(enuTab.Cronograma)
                        subMostrarLabelInformacoes(True)
                        supSMsgBox("Valor informado é inválido!", vbExclamation)
                        locDespesaAlterada = True
                        Exit For
                    End If

                    'VERIFICA SE ALGUM VALOR FOI DIGITADO COM UM VALOR MAIOR QUE O PERMITIDO
                    If locCronogramaDig(locI).vlrEstimadoMes > CDec(lblValorEstimadoDespesa.Caption) Then
                        ' An estimate above the whole expense estimate is zeroed in both arrays,
                        ' and the function returns False at once, skipping the copy back.
                        SelecionarTab(enuTab.Cronograma)
                        subMostrarLabelInformacoes(True)
                        supSMsgBox("Valor informado para o mês " & glbCronogramaDig(locI).Mes & " é superior ao estimado para a despesa!", vbExclamation)
                        locDespesaAlterada = True
                        locCronogramaDig(locI).vlrEstimadoMes = 0
                        glbCronogramaDig(locI).vlrEstimadoMes = 0
                        Exit Function
                    End If


                    ' The cumulative-availability limit applies only when glbBloqueiaCronograma is
                    ' set; zero estimates always pass.
                    If glbBloqueiaCronograma Then
                        'SE O VALOR INFORMADO FOR MAIOR QUE O DISPONIVEL ENTÃO ELE ENCERRA E ALTERA A TABSTRIP
                        If locCronogramaDig(locI).vlrEstimadoMes > 0 AndAlso locCronogramaDig(locI).vlrEstimadoMes > locCronogramaDig(locI).vlrDisponivelAteMes Then
                            SelecionarTab(enuTab.Cronograma)
                            subMostrarLabelInformacoes(True)
                            supSMsgBox("Valor informado é maior que o disponível para o mês.", vbExclamation)
                            supVoltaCampo(trgCronograma)
                            trgCronograma.RowIndex = locI
                            locDespesaAlterada = True
                            Exit For
                        End If
                    End If


                End If
            Next


            ' Refreshes lblTotal from glbCronogramaDig so the sum check below sees current values.
            subTotalizaMes()

            'SE A TOTAL DAS LINHAS PARA RATEIO SE TORNAR MAIOR QUE O VALOR PARA O ANO
            'then ele sai do loop, subtotaliza, e altera a telaStrip
            If CDec(lblTotal.Caption) > CDec(lblValorEstimadoDespesa.Caption) And Not locDespesaAlterada Then
                ' The sum over all months may not exceed the expense estimate.
                SelecionarTab(enuTab.Cronograma)
                subMostrarLabelInformacoes(True)
                supSMsgBox("A soma dos valores é superior ao estimado para a despesa!", vbExclamation)
                locDespesaAlterada = True
            Else

                'CARREGA O CONTEUDO DO VETOR DIGITADO NO VETOR DO CRONOGRAMA ATUAL
                For locX = 1 To UBound6(glbCronogramaMes, 1)
                    For locJ = 1 To UBound6(glbCronogramaDig, 1)
                        If glbCronogramaMes(locX).cdDespesa = glbCronogramaDig(locJ).cdDespesa And glbCronogramaMes(locX).cdFonteRecurso = glbCronogramaDig(locJ).cdFonteRecurso And glbCronogramaMes(locX).cdAplicacao = glbCronogramaDig(locJ).cdAplicacao And glbCronogramaMes(locX).Mes = glbCronogramaDig(locJ).Mes Then
                            glbCronogramaMes(locX).vlrEstimadoMes = glbCronogramaDig(locJ).vlrEstimadoMes
                        End If
                    Next
                Next
            End If

            If Not locDespesaAlterada Then
                ' Only here does glbCronogramaDig receive the recalculated cumulative values.
                glbCronogramaDig = VBLibrary.VB6Support.CloneArray6(Of TypCronogramaMes)(locCronogramaDig, False)
                trgCronograma.Refresh(0)
                funRecalcularValoresCronograma = True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Recomputes cumulative availability in place from the current grid row down and copies
    ''' estimates and the month count into glbCronogramaMes, without limit checks; used after the
    ''' split, the Tab fill and before storing a manual edit.
    ''' </summary>
    Private Sub subRecalcularValoresCronogramaSemValidacoes()
        Try

            Dim locX As Short
            Dim locJ As Short

            Dim locMesExpedicaoTemp As Short

            'Variavel utilizada para criar array apenas com os meses posteriores ao
            'mes de expedição
            locMesExpedicaoTemp = glfMesExpedicao

            'RECALCULA O DISPONIVEL ATÉ O MES A PARTIR DA LINHA ATUAL
            For glfIndice = trgCronograma.RowIndex To trgCronograma.Rows
                If glbCronogramaDig(glfIndice).Mes = locMesExpedicaoTemp Then
                    glbCronogramaDig(glfIndice).vlrDisponivelAteMes = glbCronogramaDig(glfIndice).vlrDisponivelMes
                Else
                    glbCronogramaDig(glfIndice).vlrDisponivelAteMes = glbCronogramaDig(glfIndice - 1).vlrDisponivelAteMes + glbCronogramaDig(glfIndice).vlrDisponivelMes - glbCronogramaDig(glfIndice - 1).vlrEstimadoMes
                End If
            Next

            'CARREGA O CONTEUDO DO VETOR DIGITADO NO VETOR DO CRONOGRAMA ATUAL
            For locX = 1 To UBound6(glbCronogramaMes, 1)
                For locJ = 1 To UBound6(glbCronogramaDig, 1)
                    If glbCronogramaMes(locX).cdDespesa = glbCronogramaDig(locJ).cdDespesa And glbCronogramaMes(locX).cdFonteRecurso = glbCronogramaDig(locJ).cdFonteRecurso And glbCronogramaMes(locX).cdAplicacao = glbCronogramaDig(locJ).cdAplicacao And glbCronogramaMes(locX).Mes = glbCronogramaDig(locJ).Mes Then
                        glbCronogramaMes(locX).vlrEstimadoMes = glbCronogramaDig(locJ).vlrEstimadoMes
                        ' The split count is saved per month so a later double-click can restore
                        ' the field.
                        glbCronogramaMes(locX).nrMesesRateio = mskNumMesesRateio.Text
                    End If
                Next
            Next

            trgCronograma.Refresh(0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks the user from switching tabs while the expense tab is showing; the schedule tab opens
    ''' only through a double-click, which calls SelecionarTab.
    ''' </summary>
    Private Sub TabPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles TabPrincipal.Changing
        If Not glfInternalTabChanging AndAlso TabPrincipal.Tab = enuTab.Despesa Then
            supSMsgBox("Para carregar uma despesa, selecione-a com um duplo-clique na lista.", vbInformation)
            Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Set only inside SelecionarTab; tells TabPrincipal_Changing that the switch comes from code.
    ''' </summary>
    Private glfInternalTabChanging As Boolean  'Indica se a aba está mudando por código em vez de por ação do usuário.
    ''' <summary>
    ''' Switches tab from code and optionally moves focus to pCampo; Finally clears the flag even
    ''' when an error occurs, so user switches stay blocked afterwards.
    ''' </summary>
    Private Sub SelecionarTab(ByVal pTab As enuTab, Optional ByVal pCampo As Object = Nothing)
        glfInternalTabChanging = True
        Try
            TabPrincipal.Tab = CShort(pTab)
            If pCampo IsNot Nothing Then
                supVoltaCampo(pCampo)
            End If
        Finally
            glfInternalTabChanging = False
        End Try
    End Sub

    ''' <summary>
    ''' Values are the tab indexes of TabPrincipal, as tested in TabPrincipal_Click.
    ''' </summary>
    Public Enum enuTab As Integer
        Despesa = 0
        Cronograma = 1
    End Enum
End Class
