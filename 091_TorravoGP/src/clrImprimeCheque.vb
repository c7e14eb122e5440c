' Controller for the cheque printing screen. It reacts to form events: it loads the calculation
' sequence list, fills the payment date range from the distinct dtPagamento values in Liquido,
' sets dependent check boxes and marks Liquido rows as paid. It also tracks cargo and level breaks
' while printing totals. Most state lives in module fields: locTpCalculo is set in
' cboTpCalculo_Leave and read by the date queries and by AtualizaParcela. snpControleQuebra
' supplies the current row for both break routines, which share locTabNiveis and locIndNivel.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrImprimeCheque
    Inherits SULibrary.SUControlador

    Dim locValor As Double
    Dim locInLiquido As Short
    Dim snpWork As DAORecordset
    Dim snpFuncionario As DAORecordset

    Dim locQtdeLinhas As Short
    Dim locCalculo As Short
    Dim locTamanho As Short
    Dim locI As Short
    Dim LocX As Short

    ''' <summary>
    ''' Calculation type code taken from cboTpCalculo in cboTpCalculo_Leave; it stays 0 until that
    ''' combo is left.
    ''' </summary>
    Dim locTpCalculo As Short
    Dim locPrimeiraVez As Short
    Dim locParametrosInvalidos As Short
    Dim locUboundSelecao As Short
    Dim locDtInicial As Object
    Dim locDtFinal As Object
    Dim loccdMatriculaInicial As Integer
    Dim locSequencia As Short

    Dim LocMatricula As Integer
    Dim locSqContrato As Short
    Dim locSqHabilitacao As Short
    Dim locTabelaWork As Object
    Dim locTipoPensao As Short
    Dim loccdBeneficiario As Integer
    Dim locnrCheque As Integer
    Dim locValorCheque As Double
    Dim locQuantidadeCheques As Short
    Dim locDiferenca As Double
    Dim locNrViasImpressas As Short

    Dim locTabItens() As String

    Private TabSelecao() As glbAlteracaoProgramada
    Private TabPosicaoCampo() As glbPosicaoCampo

    Private x As Short
    Private Y As Short

    Private snpCampoBoletim As DAORecordset
    Private snpPosicaoCampo As DAORecordset
    Private snpSelecao As DAORecordset

    Private Const CN_CRESCENTE As String = "Crescente"
    Private Const CN_DECRESCENTE As String = "Decrescente"


    Private locLinha(,) As String
    Private locnrLinha As Short
    Private locInicioCampo As Short
    Private locInicioImpressao As Short
    'Variaveis para o Posicionamento do cheque
    Dim locnrLinhaCheque As Short
    Dim locnrColunaCheque As Short
    Dim locnrOcorrenciaCheque As Short
    Dim locnrLinhaEntreCheque As Short
    Dim locnrColunaEntreCheque As Short
    Dim locNrVias As Short
    Dim LocTamanhoMascara As Short

    Dim locTipoImpressao As Short
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Recordset positioned on the row being printed; the break routines read nrNivel and cdLotacao
    ''' from it.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim locTotalPagina As Decimal
    Dim locTotalFuncP As Short
    Dim locImprimeTotalPagina As Short
    ''' <summary>
    ''' Stack of per-level accumulators; locIndNivel points at the deepest open slot, and ValAtu and
    ''' reglidos roll up into the slot below it when a level closes.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    ''' <summary>
    ''' Cargo code of the previous printed row, compared against each new row to detect a cargo
    ''' break.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Count accumulated for the current cargo, printed as the cargo total and reset to 0 at each
    ''' cargo break.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    Dim locImprimeCabecalho As Short
    Dim locImprimeCabecalhoBanco As Short
    ''' <summary>
    ''' Set to request a page skip at the next print, unless a page has just been skipped.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim locImprimeTotal As Short
    Dim LocNaoTransitaResciFolha

    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents cboEmissao As SUControls.ISUComboBox
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox
    Public WithEvents cboModoPagamento As SUControls.ISUComboBox
    Public WithEvents chkComparaBanco As SUControls.ISUCheckBox
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents chkCheque As SUControls.ISUCheckBox
    Public WithEvents chkControleEntrega As SUControls.ISUCheckBox
    Public WithEvents mskDataCompetencia As SUControls.ISUMask
    Public WithEvents mskDataPagamentoDe As SUControls.ISUMask
    Public WithEvents mskDataPagamentoAte As SUControls.ISUMask
    Public WithEvents mskBanco As SUControls.ISUMask

    ''' <summary>
    ''' On a change of cargo, prints the previous cargo's total block when its count is positive. It
    ''' then flags a page skip if the current level is at or below nrNivelSaltoPagina, or if
    ''' inCargoSaltaPagina is set. Finally it stores the new cargo and zeroes the count. A repeated
    ''' cargo does nothing.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        Dim locLinhaSUPRINT As String

        ' Só faz a análise e impressão do total do cargo anterior se tiver o total do cargo na definição do relatório
        If locCdCargoAnterior <> CargoLido Then
            ' A zero count prints nothing, so the first break after start-up, with the total still
            ' 0, emits no empty total block.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                locLinhaSUPRINT = ""
                supImprimeLinha(locLinhaSUPRINT, "")

                locImprimeTotal = 0
                locLinhaSUPRINT = "                   Total do Cargo "
                supImprimeLinha(locLinhaSUPRINT, "<CR>")

                ' Sixty-one spaces align the label; the "@@@@" mask right-justifies the count in
                ' four characters, so a count of 3 prints as "   3".
                locLinhaSUPRINT = New String(" ", 61) & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(locLinhaSUPRINT, "")
            End If

            ' Either condition is enough to request the skip; glbSaltouPagina prevents a second
            ' skip right after one already happened.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina Then
                If Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If
                'insere o salto de pagina senao e a 1.a linha
            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Compares the level read with the level of the top slot. A deeper level opens a new slot. The
    ''' same level with a different cdLotacao closes the slot: it adds its values to the slot below,
    ''' prints it and clears it. A shallower level closes every slot down to that level.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)
        Dim i As Short

        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Call Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' This branch adds into slot locIndNivel - 1, so it relies on locIndNivel being at
            ' least 1 when the levels match.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        ElseIf locTabNiveis(locIndNivel).Nivel > NivelLido Then
            ' Slot indexes and level numbers are compared directly. From locIndNivel 3 to level 1,
            ' slots 3 and 2 roll up, print and reset with -1. Slot 1 rolls into 0, prints and
            ' resets with 0. The loop ends with i = 0, so locIndNivel becomes 1.
            For i = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so it is printed without rolling its values further down.
                If i > 0 Then
                    locTabNiveis(i - 1).ValAtu = locTabNiveis(i - 1).ValAtu + locTabNiveis(i).ValAtu
                    locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
                End If
                Call Imprimir_Totais_Por_Nivel(i)
                If i > NivelLido Then
                    Call Inicializar_Array_De_Niveis(i, -1)
                Else
                    Call Inicializar_Array_De_Niveis(i, 0)
                End If
            Next i
            ' After the loop i is one below NivelLido; for level 0 it is -1, which is clamped so
            ' the index restarts at 0.
            locIndNivel = IIf(i >= 0, i + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Marks the Liquido rows matching the current snpSelecao row as paid with "C". The match uses
    ''' matricula, contract, competence, calculation type, payment date, inLiquido, pension type and
    ''' beneficiary. Dates are written as mm/dd/yyyy between # delimiters.
    ''' </summary>
    Private Sub AtualizaParcela(PDataPagamento As Object)

        glbSQL = "UPDATE Liquido set inPago = " & Chr(34) & supDuplicaAspas("C") & Chr(34)
        glbSQL = glbSQL & " Where CdMatricula = " & snpSelecao("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpSelecao("sqContrato").Value & " and dtCompetencia = #" & VB6Methods.Format6(VB6Methods.CDate6(locDataCompetencia), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND TpCalculo = " & locTpCalculo

        ' Type 3 does not filter by sqHabilitacao, so rows of every habilitation for that key are
        ' updated.
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " and dtPagamento = #" & VB6Methods.Format6(PDataPagamento, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and inLiquido = " & snpSelecao("inLiquido").Value
        glbSQL = glbSQL & " and tpPensao = " & snpSelecao("tpPensao").Value
        glbSQL = glbSQL & " and cdBeneficiario = " & snpSelecao("cdBeneficiario").Value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then : End If

    End Sub

    ''' <summary>
    ''' chkAtualiza can be used only with the second emission option; any other choice also unchecks
    ''' it so it cannot stay on while disabled.
    ''' </summary>
    Public Sub cboEmissao_Click()

        Try

            ' Habilitando o controla de opções de impressão.
            If cboEmissao.ListIndex = 1 Then
                chkAtualiza.Enabled = True
            Else
                chkAtualiza.Enabled = False
                chkAtualiza.Value = System.Windows.Forms.CheckState.Unchecked
            End If

        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboModoPagamento_Click()

        Try

            ' Same rule for bank comparison: it is only available for the second payment mode and
            ' is cleared otherwise.
            If cboModoPagamento.ListIndex = 1 Then
                chkComparaBanco.Enabled = True
            Else
                chkComparaBanco.Value = System.Windows.Forms.CheckState.Unchecked
                chkComparaBanco.Enabled = False
            End If

        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboSqCalculo_Leave()
        Try
            ' Val reads only the leading number of the combo text, so "2 - text" gives 2 and empty
            ' text gives 0.
            locSqHabilitacao = Val(cboSqCalculo.Text)
        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTpCalculo_Enter()

        Try

            ' The list is emptied on entry so it is rebuilt in cboTpCalculo_Leave for whatever
            ' type is chosen.
            Call cboSqCalculo.Clear()

        Catch emErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    Public Sub cboTpCalculo_Leave()
        Try

            ' The text is turned into the code first, because the sequence list is loaded by that
            ' code and the competence.
            Call cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, locDataCompetencia)

        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkCheque_Leave()
        Try
            Call supValidaCampo(chkCheque)
        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkControleEntrega_Leave()
        Try
            Call supValidaCampo(chkControleEntrega)
        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Offers a start payment date. An empty field gets the only date found, or the picker when
    ''' several exist. If it is still empty, it defaults to the first day of the competence month,
    ''' moved off a weekend.
    ''' </summary>
    Public Sub cmdDataLiquidoDe_Enter()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo

            ' Only types 8, 9 and 10 narrow the dates by habilitation sequence.
            If locTpCalculo = 8 Or _
                     locTpCalculo = 9 Or _
                     locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If

            glbSQL = glbSQL & " order by dtPagamento"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If mskDataPagamentoDe.Text = "" Then
                If Not snpWork.EOF Then
                    If snpWork.RecordCount = 1 Then
                        mskDataPagamentoDe.Text = VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        snpWork.Close()
                        ' The recordset is closed before the picker opens, and the jump skips the
                        ' later Close; the default below still applies if the picker leaves the
                        ' field empty.
                        cmdDataLiquidoDe_Click()
                        VB6Methods.DoEvents6()
                        GoTo SAIDA_Data_Liquido_De_Enter
                    End If
                End If
            End If

            snpWork.Close()

SAIDA_Data_Liquido_De_Enter:
            If mskDataPagamentoDe.Text = "" Then
                ' dadosSelecaoFuncionario.dtAte takes precedence over glbDtRef as the month
                ' source.
                If dadosSelecaoFuncionario.dtAte <> "" Then
                    mskDataPagamentoDe.Text = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
                Else
                    mskDataPagamentoDe.Text = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                End If

                ' Advances one day at a time until the text parses as a date.
                Do While Not VB6Methods.IsDate6(mskDataPagamentoDe.Text)
                    mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text)
                Loop

                ' With Sunday as the first day, 7 is Saturday (+2 days) and 1 is Sunday (+1 day),
                ' so a Saturday the 1st becomes Monday the 3rd.
                If VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), vbSunday) = 7 Then
                    mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 2, mskDataPagamentoDe.Text)
                ElseIf VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), vbSunday) = 1 Then
                    mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text)
                End If
            End If

        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' End-date counterpart, ordered descending. When several dates exist it opens the picker and
    ''' exits, with no default date.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Enter()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo

            If locTpCalculo = 8 Or _
                     locTpCalculo = 9 Or _
                     locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If

            glbSQL = glbSQL & " order by dtPagamento DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If mskDataPagamentoAte.Text = "" Then
                If Not snpWork.EOF Then
                    If snpWork.RecordCount = 1 Then
                        mskDataPagamentoAte.Text = VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        snpWork.Close()
                        cmdDataLiquidoAte_Click()
                        VB6Methods.DoEvents6()
                        Exit Sub

                    End If
                End If
            End If
            snpWork.Close()

        Catch emErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" button event is handled; other event names are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select

        Catch emErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    Public Sub mskBanco_ButtonClick()
        Try
            VB6Methods.DoEvents6()

            ' Opens the bank lookup; glbItemSelect carries the chosen code back.
            Call ConsultaTabela("Banco", "")
            Call supVoltaCampo(mskBanco)
            If glbItemSelect <> "" Then
                mskBanco.Text = glbItemSelect
                ' The shared selection is cleared so a later lookup does not reuse this value,
                ' then TAB moves focus to the next field.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
