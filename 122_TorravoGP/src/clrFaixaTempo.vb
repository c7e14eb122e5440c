' Controller for a form that maintains rows of the FaixaTempo table: a header of movement
' criteria, a grid of linked GRUPOFALTAAFAST groups, and optional pecúnia parameters. Leaving the
' code field (or using first, previous, next or last navigation) calls Le_RegFaixaTempo, which
' loads the clsFaixaTempo business object and a direct read of the row into the controls and the
' locGrupo array behind the grid. Grava runs funValidaGravacao, copies every control into
' glfFaixaTempo.Dados through subAlimentaCamposGravacao, and then calls the object's Grava between
' supBeginTrans and supCommitTrans. Exclui and Imprime work from the same code field. Many lookups
' and SQL strings travel through shared glb* globals, so each handler sets them right before it
' calls a sup* routine.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.Support
Imports System.Windows.Forms
Imports SULibrary.Support
Imports SULibrary
Imports SUControls
Imports VBRUN = VBLibrary.VBRUN


''' <summary>
''' Handlers named control_Event are public subs without Handles clauses; only the grid's Fetch and
''' CellValidate are bound here with Handles.
''' </summary>
Public Class clrFaixaTempo
    Inherits SUControlador
    ''' <summary>
    ''' Read-only recordset that the navigation handlers and Le_RegFaixaTempo each pass to
    ''' supCreateRecordset for their own query.
    ''' </summary>
    Private snpFaixaTempo As DAORecordset
    Private snpWork As DAORecordset
    ''' <summary>
    ''' Backing store for trgGrupo. Slot 0 is never used for data, entries 1..UBound line up with
    ''' grid rows, and trgGrupo.Rows is kept equal to UBound. The last entry is normally a blank row
    ''' for typing a new group.
    ''' </summary>
    Private locGrupo() As typGrupo
    ''' <summary>
    ''' Set True at the end of Form_Load. The first Form_Paint clears it after calling supLimpaForm,
    ''' and tabFaixaTempo_Click ignores clicks while it is still True.
    ''' </summary>
    Private glfIdPrimeiraVez As Boolean
    ''' <summary>
    ''' Business object that carries the record being edited. Its Dados container holds the header
    ''' fields plus child containers for groups, parcel bands and verbas, and the rules and saving
    ''' logic live in its methods.
    ''' </summary>
    Private glfFaixaTempo As clsFaixaTempo
    ''' <summary>
    ''' Trimmed DsVerbaHoraAula and DsVerbaBaseLicenca of the loaded row. Le_RegFaixaTempo fills
    ''' them and sbbButtonBar_Limpa resets them to empty.
    ''' </summary>
    Private glfDsVerbaHoraAula As String
    Private glfDsVerbaBaseLicenca As String
    ''' <summary>
    ''' Prescription months as read from the row. It is set to zero before each load and stays zero
    ''' when the code has no row.
    ''' </summary>
    Private glfnrMesesPrescricaoLicenca As Short

    ''' <summary>
    ''' Tab indexes passed to subPosicionaAba and TrocaTab. ABA_GERAL is the header tab and
    ''' ABA_GRUPO holds the group grid.
    ''' </summary>
    Private Const ABA_GERAL As Short = 0
    Private Const ABA_GRUPO As Short = 1

    ''' <summary>
    ''' One grid row. The perde and suspende flags hold the text typed in grid columns 3 and 4. They
    ''' are compared as text, tested with Val, and written to the group container as integers.
    ''' </summary>
    Friend Structure typGrupo
        Dim cdFaixa As Short
        Dim cdGrupo As Double
        Dim dsGrupo As String
        Dim inPerdePeriodo As String
        Dim inSuspendePeriodo As String
    End Structure

    ''' <summary>
    ''' Values stored in the ItemData of cboFormaPagamentoPeriodo and saved as inFormaPagamento.
    ''' When nothing is selected, 0 is saved instead.
    ''' </summary>
    Friend Enum enuFormaPagamentoPeriodo
        enuPagarFechamentoCicloSemAcumular = 1
        enuPagarFechamentoCicloComPeriodoAcumulado = 2
        enuPagarMensalmenteTotalPeriodoFechado = 3
    End Enum
    ''' <summary>
    ''' Values stored in the ItemData of cboFormaArredFaltasMediaHoras and saved as
    ''' inFormaArredFaltaMedia, with 0 when the combo is empty.
    ''' </summary>
    Friend Enum enuFormaArredFaltasMedHoras
        enuFormaArredFaltasMedHoras_ArredDecimaisCimaTruncar = 1
        enuFormaArredFaltasMedHoras_TruncarDecimaisSemArredondar = 2
    End Enum

    ''' <summary>
    ''' Removes the selected grid row by shifting later entries down one slot and shrinking the
    ''' array by one. Example: UBound 3 with RowIndex 2 copies entry 3 into 2, ReDims to 0..2 and
    ''' sets Rows to 2. The loop bound relies on Rows equalling UBound.
    ''' </summary>
    Private Sub ExcluiLinhaGrupo()
        Dim x As Short

        ' RowIndex 0 or below means no data row is selected, so nothing is removed.
        If trgGrupo.RowIndex <= 0 Then Exit Sub
        For x = trgGrupo.RowIndex + 1 To trgGrupo.Rows
            locGrupo(x - 1) = locGrupo(x)
        Next
        ReDim Preserve locGrupo(0 To VB6ArrayMethods.UBound6(locGrupo, 1) - 1)

        ' If only the unused slot 0 is left, a blank row is appended so the grid never shows zero
        ' rows.
        If VB6ArrayMethods.UBound6(locGrupo, 1) = 0 Then
            Call IncluiNovaLinhaGrupo()
        Else
            trgGrupo.Rows = VB6ArrayMethods.UBound6(locGrupo, 1)
            trgGrupo.Refresh(0)
        End If


    End Sub

    ''' <summary>
    ''' Runs the save checks in screen order and stops at the first failure, after showing a message
    ''' and putting focus on the offending control. The result stays False on any early exit or
    ''' exception and becomes True only after every check passes.
    ''' </summary>
    Private Function funValidaGravacao() As Boolean
        Dim lMensagemErro As String
        Dim lnrLinha As Integer
        Dim lnrColuna As Short

        Try

            With Me

                funValidaGravacao = False
                If Not supCampoPreenchido(txtdsFaixa) Then Exit Function
                ' The movement criteria are checked only when IdFaixaTempoEmUso reports the band
                ' as not in use. For a band in use, only the description, the groups and the
                ' pecúnia data are checked.
                If Not glfFaixaTempo.IdFaixaTempoEmUso(mskcdFaixaTempo.Text) Then
                    ' Re-applies the enable and clear rules for the current cboRetorno choice
                    ' first, so the mskcdVerba.Enabled test below matches the selected movement
                    ' type.
                    Call subHabilitaCamposMovimentoFaixa()
                    If mskcdVerba.Enabled Then
                        If Not supCampoPreenchido(mskcdVerba) Then Exit Function
                        ' Passes False as the second argument to ValidaVerba, whereas the Leave
                        ' handlers pass True.
                        If Not funValidaVerbaFaixaTempo(lMensagemErro, False) Then
                            supSMsgBox(lMensagemErro, vbExclamation)
                            supVoltaCampo(mskcdVerba)
                            Exit Function
                        End If
                    End If
                    If Not supCampoPreenchido(mskDtInicioCiclo) Then Exit Function
                    If Not supCampoPreenchido(mskDtFimCiclo) Then Exit Function

                    ' Order is compared only when both texts parse as dates. Equal start and end
                    ' dates pass.
                    If VB6Methods.IsDate6(mskDtFimCiclo.Text) And VB6Methods.IsDate6(mskDtInicioCiclo.Text) Then
                        If VB6Methods.CDate6(mskDtInicioCiclo.FormattedText) > VB6Methods.CDate6(mskDtFimCiclo.FormattedText) Then
                            supSMsgBox("Data Final deve ser maior que Data Início.", vbExclamation)
                            supVoltaCampo(mskDtFimCiclo)
                            Exit Function
                        End If
                    End If

                    ' Movement types 0, 1 and 2 are the same indexes for which
                    ' subHabilitaCamposMovimentoFaixa enables the verba field, so these types
                    ' require a verba.
                    If cboRetorno.ListIndex = 0 Or cboRetorno.ListIndex = 1 Or cboRetorno.ListIndex = 2 Then
                        If Not supCampoPreenchido(mskcdVerba) Then Exit Function
                    End If
                    ' A payment form is required only for the number-of-periods movement type, the
                    ' only type for which the combo is enabled.
                    If cboRetorno.ListIndex = glfFaixaTempo.cdTpMovtoFaixa_NumeroPeriodos_P Then
                        If Not supCampoPreenchido(cboFormaPagamentoPeriodo) Then Exit Function
                    End If
                    If Not supCampoPreenchido(cboCriterioInicio) Then Exit Function
                    If Not supCampoPreenchido(cboCriterioCiclo) Then Exit Function
                    If Not supCampoPreenchido(cboCriterioPagto) Then Exit Function
                    If Not supCampoPreenchido(cboCriterioPagtoPeriodoNovo) Then Exit Function
                    If Not supCampoPreenchido(cboRetorno) Then Exit Function
                    ' Index 0, which Le_RegFaixaTempo maps to letter D, needs the four licence
                    ' fields that ControlaCamposRetornoFormula enables only for that index.
                    If cboRetorno.ListIndex = 0 Then
                        If Not supCampoPreenchido(MskNrDiasLicenca) Then Exit Function
                        If Not supCampoPreenchido(MsknrMesesConcessao) Then Exit Function
                        If Not supCampoPreenchido(MsknrMesesCritica) Then Exit Function
                        If Not supCampoPreenchido(MskCdAfastamento) Then Exit Function
                    End If
                    If Not supCampoPreenchido(msknrLimitePeriodos) Then Exit Function
                    If Not supCampoPreenchido(msknrCiclosAquisicao) Then Exit Function
                    ' Index 2, which Le_RegFaixaTempo maps to letter V, requires the progression
                    ' percentage.
                    If cboRetorno.ListIndex = 2 Then
                        If Not supCampoPreenchido(txtpcProgressao) Then Exit Function
                    End If

                    ' A rounding mode is needed only when averaged absence days are counted.
                    If chkinContarDiasFaltasMediaHFPeriodo.Value = 1 Then
                        If Not supCampoPreenchido(cboFormaArredFaltasMediaHoras) Then Exit Function
                    End If

                End If

                ' Group rows are validated even for a band in use. On failure, the grid cursor is
                ' moved to the reported row and column so the user lands on the bad cell.
                If Not funValidaGrupos(lMensagemErro, lnrLinha,
                                           lnrColuna) Then
                    supSMsgBox(lMensagemErro, vbExclamation)
                    supVoltaCampo(trgGrupo)
                    trgGrupo.ColumnIndex = lnrColuna
                    trgGrupo.RowIndex = lnrLinha
                    Exit Function
                End If

                ' Paying pecúnia in parcels requires three child containers to be non-empty:
                ' parcel bands, hour-class verbas and licence base verbas. Each gap opens the
                ' parameters dialog right away so the user can fill it in.
                If chkinPagarPecuniaLicencaParcAnuais.Value = 1 Then
                    If glfFaixaTempo.Dados.Fields(glfFaixaTempo.NmconFaixasParcelamento).AsObject.Count = 0 Then
                        supSMsgBox("Faixas de Parcelamento não informadas",
                                       vbExclamation)
                        Call subChamaParcelasPecunia()
                        Exit Function
                    End If

                    If glfFaixaTempo.Dados.Fields(glfFaixaTempo.NmconVerbasHorasAula).AsObject.Count = 0 Then
                        supSMsgBox("Verbas de Hora Aula não informadas.",
                                       vbExclamation)
                        Call subChamaParcelasPecunia()
                        Exit Function
                    End If

                    If glfFaixaTempo.Dados.Fields(glfFaixaTempo.NmconVerbasBaseLicPremio).AsObject.Count = 0 Then
                        supSMsgBox("Verbas para Recálculo da Base da Licença Prêmio não informadas",
                                       vbExclamation)
                        Call subChamaParcelasPecunia()
                        Exit Function
                    End If
                End If


                funValidaGravacao = True

            End With

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Checks every grid entry from 1 to UBound. Entries whose cdGrupo evaluates to 0, such as the
    ''' trailing blank row, are skipped. parnrLinha is updated before each row is tested, so on
    ''' failure it names the failing row, and parNrColuna names column 3 (perde) or 4 (suspende).
    ''' </summary>
    Private Function funValidaGrupos(ByRef parMensagem As String,
                                     ByRef parnrLinha As Integer,
                                     ByRef parNrColuna As Short) As Boolean
        Dim nrLinha As Short

        Try

            funValidaGrupos = False

            For nrLinha = 1 To VB6ArrayMethods.UBound6(locGrupo, 1)
                parnrLinha = nrLinha
                If Val(locGrupo(nrLinha).cdGrupo) > 0 Then

                    If Trim(locGrupo(nrLinha).inPerdePeriodo) = "" Then
                        parMensagem = "Esta coluna tem conteúdo obrigatório."
                        parNrColuna = 3
                        Exit Function
                    End If

                    If Trim(locGrupo(nrLinha).inSuspendePeriodo) = "" Then
                        parMensagem = "Esta coluna tem conteúdo obrigatório."
                        parNrColuna = 4
                        Exit Function
                    End If

                    If Not funValidaPerdeSuspende(nrLinha, parMensagem) Then
                        parNrColuna = 3
                        Exit Function
                    End If

                End If
            Next
            funValidaGrupos = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Enforces that exactly one of perde and suspende is marked on a row. The first test rejects
    ''' rows where both evaluate to 0. The second compares the raw texts, so "-1" against "-1" is
    ''' rejected as both marked, while "-1" against "0" passes.
    ''' </summary>
    Private Function funValidaPerdeSuspende(ByVal parnrLinha As Integer,
                                            ByRef parMensagem As String) As Boolean
        funValidaPerdeSuspende = False

        Try

            'gravacao de grupo de faixa/tempo
            If Val(locGrupo(parnrLinha).inPerdePeriodo) = 0 And Val(locGrupo(parnrLinha).inSuspendePeriodo) = 0 Then
                parMensagem = "Informe Sim para uma das condições, Perde ou Suspende."
                Exit Function
            End If

            'ver se os 2 estão marcados
            If locGrupo(parnrLinha).inPerdePeriodo = locGrupo(parnrLinha).inSuspendePeriodo Then
                parMensagem = "Informe Sim para somente uma das condições, Perde ou Suspende."
                Exit Function
            End If

            funValidaPerdeSuspende = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Delegates to clsFaixaTempo.ValidaVerba. It passes the verba code, the movement letter
    ''' derived from the cboRetorno index through dsGravaLetraMovimentoFaixa, and the pecúnia
    ''' checkbox value. Any message comes back through parMensagemErro.
    ''' </summary>
    Private Function funValidaVerbaFaixaTempo(ByRef parMensagemErro As String, ByVal parIdCarregaVerbasBase As Boolean) As Boolean

        funValidaVerbaFaixaTempo = glfFaixaTempo.ValidaVerba(mskcdVerba.Text, glfFaixaTempo.dsGravaLetraMovimentoFaixa(cboRetorno.ListIndex), parMensagemErro, chkinPagarPecuniaLicencaParcAnuais.Value, parIdCarregaVerbasBase)

    End Function

    ''' <summary>
    ''' Appends one blank entry and resizes the grid to match, which keeps Rows equal to UBound.
    ''' Example: after two groups load, UBound goes from 2 to 3 and the grid shows three rows, the
    ''' last one empty.
    ''' </summary>
    Private Sub IncluiNovaLinhaGrupo()

        ReDim Preserve locGrupo(0 To VB6ArrayMethods.UBound6(locGrupo, 1) + 1)
        trgGrupo.Rows = VB6ArrayMethods.UBound6(locGrupo, 1)
        trgGrupo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Copies every control into glfFaixaTempo.Dados right before Grava. Combo positions are turned
    ''' into the letter codes that Le_RegFaixaTempo and the report decode, so the index order used
    ''' in Form_Load must stay in step with these cases. A ListIndex outside the listed cases leaves
    ''' that field as it was.
    ''' </summary>
    Private Sub subAlimentaCamposGravacao()

        Dim lnrLinha As Short
        Dim lcontainer As clsContainer

        Try

            With glfFaixaTempo
                ' The button bar menu and the name of the active button are sent along with the
                ' data, just as sbbButtonBar_Exclui does with "Exclui".
                .Dados.Fields("Menu").AsObject = sbbButtonBar.Menu
                .Dados.Fields("ActiveButton").AsString = "Grava"
                .Dados.Fields("cdFaixa").AsInteger = Val(mskcdFaixaTempo.Text)
                .Dados.Fields("dsFaixa").AsString = txtdsFaixa.Text

                .Dados.Fields("dtInicioFaixa").AsDate = mskDtInicioCiclo.FormattedText
                .Dados.Fields("dtFimFaixa").AsDate = mskDtFimCiclo.FormattedText

                ' Indexes 0 to 4 follow the order of the items added in Form_Load: admission,
                ' previous time (all periods), previous time after validity, specific date, closed
                ' movement date.
                Select Case cboCriterioInicio.ListIndex
                    Case 0
                        .Dados.Fields("inCriterioInicio").AsString = "A"
                    Case 1
                        .Dados.Fields("inCriterioInicio").AsString = "P"
                    Case 2
                        .Dados.Fields("inCriterioInicio").AsString = "T"
                    Case 3
                        .Dados.Fields("inCriterioInicio").AsString = "E"
                    Case 4
                        .Dados.Fields("inCriterioInicio").AsString = "M"
                End Select

                Select Case cboCriterioCiclo.ListIndex
                    Case 0
                        .Dados.Fields("inCriterioCiclo").AsString = "D"
                    Case 1
                        .Dados.Fields("inCriterioCiclo").AsString = "M"
                    Case 2
                        .Dados.Fields("inCriterioCiclo").AsString = "A"
                End Select

                Select Case cboCriterioPagto.ListIndex
                    Case 0
                        .Dados.Fields("inCriterioConcessao").AsString = "F"
                    Case 1
                        .Dados.Fields("inCriterioConcessao").AsString = "S"
                    Case 2
                        .Dados.Fields("inCriterioConcessao").AsString = "P"
                End Select

                ' Uses the same letter mapping that funValidaVerbaFaixaTempo sends to ValidaVerba,
                ' so the saved type matches what was validated.
                .Dados.Fields("inRetorno").AsString =
                    glfFaixaTempo.dsGravaLetraMovimentoFaixa(cboRetorno.ListIndex)

                ' A blank progression field is stored as 0 instead of as empty text.
                .Dados.Fields("pcProgressao").AsString = If(Trim(txtpcProgressao.Text) = "", 0, txtpcProgressao.Text)

                ' Val turns blank or cleared fields into 0, so fields disabled and cleared by the
                ' enable rules are saved as zero.
                .Dados.Fields("nrLimitePeriodos").AsInteger = Val(msknrLimitePeriodos.Text)
                .Dados.Fields("nrCiclosAquisicao").AsInteger = Val(msknrCiclosAquisicao.Text)

                .Dados.Fields("nrCiclosExtender").AsInteger = Val(msknrCiclosExtender.Text)
                .Dados.Fields("nrDiasSuspensao").AsInteger = Val(msknrDiasSuspensao.Text)

                .Dados.Fields("nrCiclosAbonar").AsInteger = Val(msknrCiclosAbonar.Text)

                .Dados.Fields("nrDiasLicenca").AsInteger = Val(MskNrDiasLicenca.Text)
                .Dados.Fields("NrMesesConcessao").AsInteger = Val(MsknrMesesConcessao.Text)
                .Dados.Fields("NrMesesCritica").AsInteger = Val(MsknrMesesCritica.Text)
                .Dados.Fields("cdAfastamento").AsInteger = Val(MskCdAfastamento.Text)
                .Dados.Fields("cdverbaFaixa").AsInteger = Val(mskcdVerba.Text)
                If cboCriterioPagtoPeriodoNovo.ListIndex = 0 Then  'PAGAMENTO INTEGRAL
                    .Dados.Fields("inCriterioPagtoNovo").AsString = "I"

                ElseIf cboCriterioPagtoPeriodoNovo.ListIndex = 1 Then  'PAGAMENTO PROPORCIONAL
                    .Dados.Fields("inCriterioPagtoNovo").AsString = "P"

                End If
                .Dados.Fields("nrDiasPerdidos").AsInteger = Val(msknrDiasPerdidos.Text)

                ' Checkboxes are stored as -1 for ticked and 0 for clear, and Le_RegFaixaTempo
                ' maps -1 back to a tick.
                .Dados.Fields("inDeduzirDiasFaltaLP").AsInteger = If(chkDeduzirDiasFaltaLicencaPremio.Value = 1, -1, 0)
                .Dados.Fields("inNaoAlterarDataPeriodo").AsInteger = If(chkNaoAlterarDtPeriodo.Value = 1, -1, 0)

                ' glbInd is a shared scratch value. The saved number is the ItemData enum of the
                ' selected item, or 0 when the combo was reset to ListIndex -1 (for example by
                ' subHabilitaCamposMovimentoFaixa for other movement types).
                glbInd = 0
                If cboFormaPagamentoPeriodo.ListIndex <> -1 Then
                    glbInd = cboFormaPagamentoPeriodo.ItemData(cboFormaPagamentoPeriodo.ListIndex)
                End If
                .Dados.Fields("inFormaPagamento").AsInteger = glbInd
                .Dados.Fields("nrMesesPrescricao").AsInteger = Val(msknrMesesPrescricaoLicenca.Text)
                .Dados.Fields("InPagamentoPecunia").AsInteger = If(chkinPagarPecuniaLicencaParcAnuais.Value = 1, -1, 0)
                .Dados.Fields("InContarDiasFaltaMedia").AsInteger = If(chkinContarDiasFaltasMediaHFPeriodo.Value = 1, -1, 0)

                glbInd = 0
                If cboFormaArredFaltasMediaHoras.ListIndex <> -1 Then
                    glbInd = cboFormaArredFaltasMediaHoras.ItemData(cboFormaArredFaltasMediaHoras.ListIndex)
                End If
                .Dados.Fields("inFormaArredFaltaMedia").AsInteger = glbInd

                .Dados.Fields("nrPeriodosAntPagamento").AsInteger = Val(msknrPeriodosAcumAntes1Pagto.Text)

            End With

            'Remontar grupo
            lcontainer = glfFaixaTempo.Dados.Fields(glfFaixaTempo.NmconGrupos).AsObject
            lcontainer.DeleteAll()
            For lnrLinha = 1 To VB6ArrayMethods.UBound6(locGrupo, 1)
                If Val(locGrupo(lnrLinha).cdGrupo) > 0 Then
                    lcontainer.Insert()
                    lcontainer.Fields("cdFaixa").AsInteger = Val(mskcdFaixaTempo.Text)
                    lcontainer.Fields("cdGrupo").AsInteger = locGrupo(lnrLinha).cdGrupo
                    lcontainer.Fields("inPerdePeriodo").AsInteger = locGrupo(lnrLinha).inPerdePeriodo
                    lcontainer.Fields("inSuspendePeriodo").AsInteger = locGrupo(lnrLinha).inSuspendePeriodo
                End If
            Next

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills locGrupo from the group container in the business object. The array is sized to Count
    ''' so entries 1..Count hold the groups, and then one blank row is appended. Example: three
    ''' groups give 0..3, then 0..4, and the grid shows four rows.
    ''' </summary>
    Private Sub subCarregaGrupos()
        Dim lcontainer As clsContainer
        Dim x As Short

        Try
            lcontainer = glfFaixaTempo.Dados.Fields(glfFaixaTempo.NmconGrupos).AsObject

            ' The walk below moves the container's cursor, so its position is saved here and
            ' restored in Finally on every path, including the Return paths.
            lcontainer.SaveIndex()

            ReDim locGrupo(0 To lcontainer.Count)
            lcontainer.MoveFirst()
            x = 0
            Do While Not lcontainer.EOF
                x = x + 1
                locGrupo(x).cdFaixa = Val(mskcdFaixaTempo.Text)
                locGrupo(x).cdGrupo = lcontainer.Fields("cdGrupo").AsInteger
                locGrupo(x).dsGrupo = lcontainer.Fields("dsGrupo").AsString
                locGrupo(x).inPerdePeriodo = lcontainer.Fields("inPerdePeriodo").AsInteger
                locGrupo(x).inSuspendePeriodo = lcontainer.Fields("inSuspendePeriodo").AsInteger

                lcontainer.MoveNext()
            Loop

            Call IncluiNovaLinhaGrupo()
            Return

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Return

        Finally
            lcontainer.LoadIndex()
            lcontainer = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Opens the pecúnia parameters dialog modally and hands it the same clsFaixaTempo instance
    ''' whose child containers funValidaGravacao checks.
    ''' </summary>
    Private Sub subChamaParcelasPecunia()

        Try
            TempoSerForms.frmParametrosFxVerbas.FaixaTempoOrigem = glfFaixaTempo
            TempoSerForms.frmParametrosFxVerbas.Show(vbModal, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the enable rules that depend on the movement type in cboRetorno. Fields that do not
    ''' apply are cleared as well as disabled, so subAlimentaCamposGravacao saves them as zero or
    ''' empty. Licence fields are handled by ControlaCamposRetornoFormula, and the payment form and
    ''' prescription and pecúnia fields are handled below.
    ''' </summary>
    Private Sub subHabilitaCamposMovimentoFaixa()

        Try

            If cboRetorno.ListIndex = glfFaixaTempo.cdTpMovtoFaixa_ProgVlVerba_V Then
                txtpcProgressao.Enabled = True
            Else
                txtpcProgressao.Clear()
                txtpcProgressao.Enabled = False
            End If

            ' Types 0, 1 and 2 take a verba. Any other index, including -1, disables the field and
            ' clears it.
            If cboRetorno.ListIndex = 0 Then
                mskcdVerba.Enabled = True
            ElseIf cboRetorno.ListIndex = 1 Or cboRetorno.ListIndex = 2 Then
                mskcdVerba.Enabled = True
            Else
                mskcdVerba.Enabled = False
                mskcdVerba.Clear()
            End If
            Call ControlaCamposRetornoFormula()
            ' Payment form and the periods to accumulate before the first payment apply only to
            ' the number-of-periods type. Otherwise the combo is reset to -1, so 0 is saved.
            If cboRetorno.ListIndex <> glfFaixaTempo.cdTpMovtoFaixa_NumeroPeriodos_P Then
                cboFormaPagamentoPeriodo.ListIndex = -1
                cboFormaPagamentoPeriodo.Enabled = False
                lblFormaPagtoPeriodos.Enabled = False
                msknrPeriodosAcumAntes1Pagto.Clear()
                msknrPeriodosAcumAntes1Pagto.Enabled = False
            Else
                cboFormaPagamentoPeriodo.Enabled = True
                lblFormaPagtoPeriodos.Enabled = True
                msknrPeriodosAcumAntes1Pagto.Enabled = True
            End If

            ' Prescription months and pecúnia apply only to the licence-days type. Otherwise the
            ' pecúnia tick is removed and its parcels button is disabled.
            If cboRetorno.ListIndex <> glfFaixaTempo.cdTpMovtoFaixa_DiasAfastLicAbono_D Then
                msknrMesesPrescricaoLicenca.Clear()
                msknrMesesPrescricaoLicenca.Enabled = False
                chkinPagarPecuniaLicencaParcAnuais.Value = 0
                chkinPagarPecuniaLicencaParcAnuais.Enabled = False
                cmdParcelasPecunia.Enabled = False
            Else
                msknrMesesPrescricaoLicenca.Enabled = True
                chkinPagarPecuniaLicencaParcAnuais.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The rounding combo is usable only while averaged absences are counted. Unticking resets its
    ''' selection so that 0 is saved.
    ''' </summary>
    Private Sub subHabilitaFormaArredFaltasMedHoras()

        If chkinContarDiasFaltasMediaHFPeriodo.Value = 1 Then
            cboFormaArredFaltasMediaHoras.Enabled = True
            lblFormaArredFaltasMedHoras.Enabled = True
        Else
            cboFormaArredFaltasMediaHoras.ListIndex = -1
            cboFormaArredFaltasMediaHoras.Enabled = False
            lblFormaArredFaltasMedHoras.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Keeps the parcels button in step with the pecúnia checkbox.
    ''' </summary>
    Private Sub subHabilitaParcelasPecunia()

        If chkinPagarPecuniaLicencaParcAnuais.Value = 1 Then
            cmdParcelasPecunia.Enabled = True
        Else
            cmdParcelasPecunia.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Brings forward the tab that holds a control gaining focus, so keyboard navigation into a
    ''' hidden tab shows it. Nothing happens while the tab control is disabled, as it is after
    ''' Limpa.
    ''' </summary>
    Private Sub subPosicionaAba(ByVal parAba As Byte)
        If tabFaixaTempo.Enabled Then
            If tabFaixaTempo.Tab <> parAba Then
                TrocaTab(tabFaixaTempo, parAba)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like the other Enter handlers, this only switches to the tab that owns the control.
    ''' </summary>
    Public Sub cboCriterioCiclo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when supValidaCampo lets validation proceed for the control. Empty text then shows
    ''' the mandatory message and returns focus to the combo.
    ''' </summary>
    Public Sub cboCriterioCiclo_Leave()
        Try

            If Not supValidaCampo(cboCriterioCiclo) Then Exit Sub

            If cboCriterioCiclo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(cboCriterioCiclo)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboCriterioInicio_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboCriterioInicio_Leave()
        Try

            If Not supValidaCampo(cboCriterioInicio) Then Exit Sub

            If cboCriterioInicio.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(cboCriterioInicio)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboCriterioPagto_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboCriterioPagto_Leave()
        Try

            If Not supValidaCampo(cboCriterioPagto) Then Exit Sub

            If cboCriterioPagto.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(cboCriterioPagto)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboCriterioPagtoPeriodoNovo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboCriterioPagtoPeriodoNovo_Leave()
        Try

            If Not supValidaCampo(cboCriterioPagtoPeriodoNovo) Then Exit Sub

            If cboCriterioPagtoPeriodoNovo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(cboCriterioPagtoPeriodoNovo)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboFormaArredFaltasMediaHoras_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The result of supCampoPreenchido is not used here, so any message or refocus comes from that
    ''' routine itself.
    ''' </summary>
    Public Sub cboFormaArredFaltasMediaHoras_Leave()
        Try

            If Not supValidaCampo(cboFormaArredFaltasMediaHoras) Then Exit Sub

            supCampoPreenchido(cboFormaArredFaltasMediaHoras)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboFormaPagamentoPeriodo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboFormaPagamentoPeriodo_Leave()
        Try

            If Not supValidaCampo(cboFormaPagamentoPeriodo) Then Exit Sub

            supCampoPreenchido(cboFormaPagamentoPeriodo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Re-applies the dependent field rules as soon as a movement type is picked, not only when the
    ''' combo loses focus.
    ''' </summary>
    Public Sub cboRetorno_Click()
        Try

            Call subHabilitaCamposMovimentoFaixa()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboRetorno_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After enabling the fields for the chosen type, the verba is checked again against that type
    ''' with the base verbas flag set. On failure, focus goes back to the verba field.
    ''' </summary>
    Public Sub cboRetorno_Leave()
        Dim lMensagemErro As String = ""

        Try

            If Not supValidaCampo(cboRetorno) Then Exit Sub
            If Not supCampoPreenchido(cboRetorno) Then Exit Sub

            Call subHabilitaCamposMovimentoFaixa()

            If mskcdVerba.Enabled Then
                If Not supCampoPreenchido(mskcdVerba) Then Exit Sub
                If Not funValidaVerbaFaixaTempo(lMensagemErro, True) Then
                    supSMsgBox(lMensagemErro, vbExclamation)
                    supVoltaCampo(mskcdVerba)
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkDeduzirDiasFaltaLicencaPremio_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ticking or unticking immediately enables or resets the rounding combo.
    ''' </summary>
    Public Sub chkinContarDiasFaltasMediaHFPeriodo_Click()
        Try

            Call subHabilitaFormaArredFaltasMedHoras()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkinContarDiasFaltasMediaHFPeriodo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When the box is ticked, focus is moved to the rounding combo so the mode required by
    ''' funValidaGravacao is filled in next.
    ''' </summary>
    Public Sub chkinContarDiasFaltasMediaHFPeriodo_Leave()
        Try

            If Not supValidaCampo(chkinContarDiasFaltasMediaHFPeriodo) Then Exit Sub

            Call subHabilitaFormaArredFaltasMedHoras()


            If chkinContarDiasFaltasMediaHFPeriodo.Value = 1 Then
                supVoltaCampo(cboFormaArredFaltasMediaHoras)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Immediately enables or disables the parcels button to match the tick.
    ''' </summary>
    Public Sub chkinPagarPecuniaLicencaParcAnuais_Click()
        Try

            Call subHabilitaParcelasPecunia()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkinPagarPecuniaLicencaParcAnuais_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkinPagarPecuniaLicencaParcAnuais_Leave()
        Try

            If Not supValidaCampo(chkinPagarPecuniaLicencaParcAnuais) Then Exit Sub

            Call subHabilitaParcelasPecunia()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkNaoAlterarDtPeriodo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the same dialog that funValidaGravacao opens when pecúnia data is missing.
    ''' </summary>
    Public Sub cmdParcelasPecunia_Click()
        Try

            Call subChamaParcelasPecunia()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The form is cleared on the first paint only, and the flag is reset so later repaints do
    ''' nothing.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If glfIdPrimeiraVez Then
                glfIdPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MskCdAfastamento_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdVerba_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' An empty end date is seeded with the later of the start date and glbDtRef before the
    ''' calendar opens. An end date earlier than the start date is cleared and focus returns. The
    ''' date goes to the modal calendar form through glbdtCalendario, and the value left there is
    ''' copied back only if it is a valid date, in dd/mm/yyyy format.
    ''' </summary>
    Public Sub mskDtFimCiclo_ButtonClick()
        Try

            If mskDtFimCiclo.Text = "" Then
                If VB6Methods.CDate6(mskDtInicioCiclo.FormattedText) > CDate(glbDtRef) Then
                    mskDtFimCiclo.Text = mskDtInicioCiclo.Text
                Else
                    mskDtFimCiclo.Text = glbDtRef
                End If
            End If


            If mskDtFimCiclo.Text <> "" Then
                If VB6Methods.CDate6(mskDtInicioCiclo.FormattedText) > VB6Methods.CDate6(mskDtFimCiclo.FormattedText) Then
                    supSMsgBox("Data Final deve ser maior que Data Início.", vbExclamation)
                    mskDtFimCiclo.Clear()
                    supVoltaCampo(mskDtFimCiclo)
                    Exit Sub
                End If

                glbdtCalendario = mskDtFimCiclo.Text


                ' The calendar's position globals are set only on desktop. Otherwise they keep
                ' whatever values they already held.
                If supAmbienteDesktop() Then
                    glbTopCalendario = CObj(Me.Form).Top + CObj(mskDtFimCiclo).Top + 1610
                    glbLeftCalendario = CObj(Me.Form).Left + CObj(mskDtFimCiclo).Left + 10
                End If

                GPForms.frmCalendario.Show(vbModal, Nothing)

                If VB6Methods.IsDate6(glbdtCalendario) Then mskDtFimCiclo.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtFimCiclo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Same calendar exchange as for the end date, but without seeding, without an order check and
    ''' without the desktop test for positioning.
    ''' </summary>
    Public Sub mskDtInicioCiclo_ButtonClick()
        Try

            glbdtCalendario = mskDtInicioCiclo.Text

            glbTopCalendario = CObj(Me.Form).Top + CObj(mskDtInicioCiclo).Top + 1610
            glbLeftCalendario = CObj(Me.Form).Left + CObj(mskDtInicioCiclo).Left + 10
            GPForms.frmCalendario.Show(vbModal, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then mskDtInicioCiclo.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the shared lookup globals for the MotivoAfastamento table and runs
    ''' supConsultaTabela. glbRetorno names two columns, and the two supRetiraRetorno calls take
    ''' them in that order: code first, then description. A cancelled lookup leaves glbItemSelect
    ''' empty and only returns focus.
    ''' </summary>
    Public Sub MskCdAfastamento_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Motivo do Afastamento"
            glbNomeTabela = "MotivoAfastamento"
            glbCampo = "[CdAfastamento][DsAfastamento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdAfastamento DsAfastamento"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                MskCdAfastamento.Text = supRetiraRetorno()
                MskCdAfastamento.Description = supRetiraRetorno()


            Else

                supVoltaCampo(MskCdAfastamento)

            End If

            VB6Methods.Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The lookup is run by the business object. A selected code is put in the field and a TAB is
    ''' sent, so focus leaves the field and mskCdFaixaTempo_Leave loads the record.
    ''' </summary>
    Public Sub mskCdFaixaTempo_ButtonClick()
        Try

            glfFaixaTempo.ConsultaBotao()

            If glbItemSelect <> "" Then
                mskcdFaixaTempo.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempo)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempo)
            End If

            VB6Methods.Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Verba lookup through the shared globals. Focus is put back on the field before it is filled,
    ''' so the TAB sent afterwards makes it lose focus and mskCdVerba_Leave validates the chosen
    ''' code.
    ''' </summary>
    Public Sub mskCdVerba_ButtonClick()
        Try

            VB6Methods.Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba][dsVerba]"

            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            supVoltaCampo(mskcdVerba)

            If glbItemSelect <> "" Then

                mskcdVerba.Text = glbItemSelect
                mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")
                SendKeys("{TAB}", False)
            End If


            VB6Methods.Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtInicioCiclo_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrCiclosAbonar_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrCiclosAquisicao_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrCiclosExtender_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskNrDiasLicenca_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Val treats blank and 0 alike, so both are rejected as missing. The same pattern is used for
    ''' concession and alert months.
    ''' </summary>
    Public Sub MskNrDiasLicenca_Leave()
        Try

            If Not supValidaCampo(MskNrDiasLicenca) Then Exit Sub

            If Val(MskNrDiasLicenca.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(MskNrDiasLicenca)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrDiasPerdidos_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrDiasSuspensao_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrLimitePeriodos_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MsknrMesesConcessao_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MsknrMesesConcessao_Leave()
        Try

            If Not supValidaCampo(MsknrMesesConcessao) Then Exit Sub

            If Val(MsknrMesesConcessao.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(MsknrMesesConcessao)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MsknrMesesCritica_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub MsknrMesesCritica_Leave()
        Try

            If Not supValidaCampo(MsknrMesesCritica) Then Exit Sub

            If Val(MsknrMesesCritica.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(MsknrMesesCritica)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrMesesPrescricaoLicenca_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only supValidaCampo is applied. Prescription months are not mandatory here.
    ''' </summary>
    Public Sub msknrMesesPrescricaoLicenca_Leave()
        Try

            supValidaCampo(msknrMesesPrescricaoLicenca)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrPeriodosAcumAntes1Pagto_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrPeriodosAcumAntes1Pagto_Leave()
        Try

            supValidaCampo(msknrPeriodosAcumAntes1Pagto)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the current code. The integrity check runs first and blocks deletion of a referenced
    ''' band. The delete runs inside a transaction that is rolled back when Exclui reports failure.
    ''' Because every Exit Sub inside Try still runs Finally, the form is cleared and the cursor
    ''' reset after a refusal, a rollback or a success alike.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim lMensagemErro As String

        Try

            If Not glfFaixaTempo.VerificaIntegridadeExclusao(Val(mskcdFaixaTempo.Text), lMensagemErro) Then
                supSMsgBox(lMensagemErro, vbExclamation)
                Exit Sub
            End If

            With glfFaixaTempo
                .Dados.Fields("Menu").AsObject = sbbButtonBar.Menu
                .Dados.Fields("ActiveButton").AsString = "Exclui"
                .Dados.Fields("cdFaixa").AsInteger = Val(mskcdFaixaTempo.Text)

                supBeginTrans()
                If Not .Exclui(lMensagemErro) Then
                    supRollback()
                    supSMsgBox(lMensagemErro, vbExclamation)
                    Exit Sub
                End If
                supCommitTrans()

            End With

            supLimpaForm(Me.Form)
            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            supLimpaForm(Me.Form)
            VB6Methods.Screen6.MousePointer = vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the nearest lower code. Example: with codes 2, 5 and 9 and the field at 5, the
    ''' subquery yields 2. The code text is first normalised through Val, so "007" becomes 7 and a
    ''' blank becomes 0. With no lower code, the recordset is at EOF and the field is left
    ''' unchanged.
    ''' </summary>
    Public Sub cmdFaixaTempoAnterior_Click()
        Try

            cmdFaixaTempoAnterior.Enabled = False

            Dim lcdberco As Double = Val(mskcdFaixaTempo.Text)
            mskcdFaixaTempo.Text = lcdberco

            VB6Methods.Screen6.MousePointer = vbHourglass
            glbSQL = "SELECT * from FaixaTempo WHERE cdFaixa in"
            glbSQL += " (SELECT max(cdFaixa) from FaixaTempo WHERE cdFaixa < " & Val(mskcdFaixaTempo.Text) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpFaixaTempo) Then
                VB6Methods.Screen6.MousePointer = vbNormal
                Exit Sub
            End If
            If snpFaixaTempo.EOF Then
                VB6Methods.Screen6.MousePointer = vbNormal
                cmdFaixaTempoAnterior.Enabled = True
                Exit Sub
            End If

            ' After the Val normalisation, the text is never empty, so MovePrevious runs. Stepping
            ' back from the first row reaches BOF, and the MoveFirst below returns to it.
            If mskcdFaixaTempo.Text = "" Then
                snpFaixaTempo.MoveFirst()
            Else
                snpFaixaTempo.MovePrevious()

            End If

            If snpFaixaTempo.BOF Then
                snpFaixaTempo.MoveFirst()
            End If
            mskcdFaixaTempo.Text = snpFaixaTempo("cdFaixa").Value

            Call Le_RegFaixaTempo()
            cmdFaixaTempoAnterior.Enabled = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Save sequence: validate, copy controls into Dados, then Grava inside a transaction that is
    ''' rolled back if Grava returns False. After a commit, the form is cleared for the next entry.
    ''' On a validation failure, the form is left as it is.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim lMensagemErro As String

        Try

            If Not funValidaGravacao() Then Exit Sub

            Call subAlimentaCamposGravacao()

            supBeginTrans()
            If Not glfFaixaTempo.Grava(lMensagemErro) Then
                supRollback()
                supSMsgBox(lMensagemErro, vbExclamation)
                Exit Sub
            End If
            supCommitTrans()

            VB6Methods.Screen6.MousePointer = vbNormal
            supLimpaForm(Me.Form)

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = vbNormal
        End Try
    End Sub

    ''' <summary>
    ''' Prints one band when the code field holds a positive number, otherwise every row of
    ''' FaixaTempo. The loop stops at EOF or when glbRelatorioCancelado is set. Letter codes are
    ''' printed with the same wording as the combo items that produce them.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim lcmdSQL As String
        Dim snp As DAORecordset
        Dim x As String

        Try

            lcmdSQL = "SELECT * FROM FaixaTempo"

            If Val(mskcdFaixaTempo.Text) > 0 Then
                lcmdSQL = lcmdSQL & " WHERE CdFaixa = " & Val(mskcdFaixaTempo.Text)
            End If

            If Not supCreateRecordset(lcmdSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snp) Then
                Exit Sub
            End If


            If snp.EOF Then
                supSMsgBox("Faixa tempo não cadastrada.", vbExclamation)
            Else

                VB6Methods.Screen6.MousePointer = vbHourglass

                ' The header text wraps the company name and the reference month in <@ and @>
                ' markers for supInicializaRelatorio. The report is finished only if
                ' initialisation succeeded.
                If supInicializaRelatorio(167, "<@" & glbNomeEmpresa & "@>" & "<@Data Ref. " & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                    ' x is an 80-character line buffer that supMontaLinha fills before each
                    ' supImprimeLinha call.
                    x = Space(80)
                    While Not snp.EOF

                        If glbRelatorioCancelado Then Exit While

                        supMontaLinha(x, "Código da Faixa: " & VB6Methods.Format6(snp("cdFaixa").Value, "000", 0, 0) & " " &
                                          snp("dsFaixa").Value, 80, "E", 1)
                        supImprimeLinha(x, "")
                        supMontaLinha(x, "Verba para Movimento da Faixa: " & snp("cdVerbaFaixa").Value & " " &
                                          Procuraverba(snp("cdVerbaFaixa").Value, ""), 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Data de Início da Validade da Faixa: " & snp("dtInicioFaixa").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Data do Fim da Validade da Faixa: " & snp("dtFimFaixa").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        Select Case snp("inCriterioInicio").Value
                            Case "A"
                                supMontaLinha(x, "Critério para Início do Movimento: Data Admissão", 80, "E", 1)
                            Case "P"
                                supMontaLinha(x, "Critério para Início do Movimento: Tempo Anterior (Todos os Períodos)", 80, "E",
                                                  1)
                            Case "T"
                                supMontaLinha(x, "Critério para Início do Movimento: Tempo Anterior (Após Validade(De))", 80, "E",
                                                  1)
                            Case "E"
                                supMontaLinha(x, "Critério para Início do Movimento: Data Específica", 80, "E", 1)
                            Case "M"
                                supMontaLinha(x, "Critério para Início do Movimento: Data do Movimento Fechado", 80, "E", 1)
                        End Select
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Número Máximo de Períodos para Acumular: " & snp("nrLimitePeriodos").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        Select Case snp("inCriterioCiclo").Value
                            Case "D"
                                supMontaLinha(x, "Critério para Contagem dos Ciclos: Em Dias", 80, "E", 1)
                            Case "M"
                                supMontaLinha(x, "Critério para Contagem dos Ciclos: Em Meses", 80, "E", 1)
                            Case "A"
                                supMontaLinha(x, "Critério para Contagem dos Ciclos: Em Anos", 80, "E", 1)
                        End Select
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Número de Ciclos para o Período: " & snp("nrCiclosAquisicao").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Número de (Faltas + Afastamentos) Permitidos no Periodo: " & snp("nrCiclosAbonar").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Limite de Dias para Suspender: " & snp("nrCiclosExtender").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Número de Dias (Faltas + Afastamentos) para Suspensão do Período: " & snp("nrDiasSuspensao").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        Select Case snp("inCriterioConcessao").Value
                            Case "F"
                                supMontaLinha(x, "Critério para Início do Pagamento: Mês do Fechamento", 80, "E", 1)
                            Case "S"
                                supMontaLinha(x, "Critério para Início do Pagamento: Mês após Fechamento", 80, "E", 1)
                            Case "P"
                                supMontaLinha(x, "Critério para Início do Pagamento: Mês Conforme Portaria", 80, "E", 1)
                        End Select
                        supImprimeLinha(x, "")

                        Select Case snp("inCriterioPagtoNovo").Value

                            Case "I"
                                supMontaLinha(x, "Critério para Pagamento do Novo Período: Pagamento Integral", 80, "E", 1)
                            Case "P"
                                supMontaLinha(x, "Critério para Pagamento do Novo Período: Pagamento Proporcional", 80, "E", 1)

                        End Select
                        supImprimeLinha(x, "")


                        Select Case snp("inRetorno").Value
                            Case "D"
                                supMontaLinha(x, "Critério para Gerar Movimento: Dias de Afastamento da Licença/Abono", 80, "E",
                                                  1)
                            Case "P"
                                supMontaLinha(x, "Critério para Gerar Movimento: Número de Períodos", 80, "E", 1)
                            Case "V"
                                supMontaLinha(x, "Critério para Gerar Movimento: Progressão do Valor da Verba", 80, "E", 1)
                            Case "C"
                                supMontaLinha(x, "Critério para Gerar Movimento: Progressão da Faixa do Cargo", 80, "E", 1)
                            Case "F"
                                supMontaLinha(x, "Critério para Gerar Movimento: Progressão da Faixa da Função", 80, "E", 1)
                        End Select
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Percentual de Progressão: " & VB6Methods.Format6(snp("pcProgressao").Value, "0.00", 0, 0), 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Dias para Licença do Prêmio: " & snp("nrDiasLicenca").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Meses Limite para Concessão: " & snp("NrMesesConcessao").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Meses para Alerta Limite: " & snp("NrMesesCritica").Value, 80, "E", 1)
                        supImprimeLinha(x, "")

                        supMontaLinha(x, "Codigo do Afastamento da Licença: " & VB6Methods.Format6(snp("cdAfastamento").Value, "000", 0, 0) & " " &
                                          BuscaDescricao("MotivoAfastamento", snp("cdAfastamento").Value, "CdAfastamento",
                                                          "dsAfastamento", ""), 80, "E", 1)
                        supImprimeLinha(x, "")

                        ' A second empty line separates one band from the next.
                        supImprimeLinha(x, "")
                        snp.MoveNext()
                    End While
                    supFinalizaRelatorio(Nothing)

                End If

            End If

            snp.Close()

            VB6Methods.Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen to its initial state. A new code is proposed through sequencia. Frames,
    ''' the tab control and the Grava, Exclui and Imprime buttons are disabled until a code is
    ''' loaded. The grid gets exactly one blank row (locGrupo 0..1, Rows 1), and the business
    ''' object's data is emptied.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call LimpaFormNovo(Me.Form)
            glfDsVerbaHoraAula = ""
            glfDsVerbaBaseLicenca = ""

            Call sequencia()

            'Posiciona na 1ª aba
            TrocaTab(tabFaixaTempo, ABA_GERAL)

            Call subHabilitaDesabilitaCtrlFrame(Me.Form, picGeral, False)
            Call subHabilitaDesabilitaCtrlFrame(Me.Form, fraGeral2, False)
            Call subHabilitaDesabilitaCtrlFrame(Me.Form, picGrupo, False)
            tabFaixaTempo.Enabled = False

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Imprime").Enabled = False

            chkDeduzirDiasFaltaLicencaPremio.Value = 0
            chkDeduzirDiasFaltaLicencaPremio.Enabled = False

            Call ControlaCamposRetornoFormula()

            trgGrupo.Enabled = True
            trgGrupo.Editable = True
            ReDim locGrupo(0)
            trgGrupo.Rows = 0
            Call IncluiNovaLinhaGrupo()

            glfFaixaTempo.Dados.DeleteAll()
            If mskcdFaixaTempo.Enabled Then
                supVoltaCampo(mskcdFaixaTempo)
            Else
                supVoltaCampo(txtdsFaixa)
            End If

            VB6Methods.Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the lowest code. A failed query is reported the same way as an empty table.
    ''' </summary>
    Public Sub cmdPrimeiroFaixaTempo_Click()

        Try

            cmdPrimeiroFaixaTempo.Enabled = False

            VB6Methods.Screen6.MousePointer = vbHourglass
            glbSQL = "SELECT * from FaixaTempo where cdFaixa in"
            glbSQL = glbSQL & " (SELECT min(cdFaixa) from FaixaTempo)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpFaixaTempo) Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                VB6Methods.Screen6.MousePointer = vbNormal
                cmdPrimeiroFaixaTempo.Enabled = True
                Exit Sub
            End If

            If snpFaixaTempo.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                VB6Methods.Screen6.MousePointer = vbNormal
                cmdPrimeiroFaixaTempo.Enabled = True
                Exit Sub
            End If

            mskcdFaixaTempo.Text = snpFaixaTempo("cdFaixa").Value
            Call Le_RegFaixaTempo()
            cmdPrimeiroFaixaTempo.Enabled = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the next higher code. Example: with codes 2, 5 and 9, going from 5 gives 9. From 9
    ''' there is no higher code, so the "Tabela Vazia." message appears and the current record
    ''' stays. MoveNext from the single row hits EOF, and MoveLast brings the cursor back to it.
    ''' </summary>
    Public Sub cmdProximoFaixaTempo_Click()

        Try

            cmdProximoFaixaTempo.Enabled = False
            mskcdFaixaTempo.Text = Val(mskcdFaixaTempo.Text)
            VB6Methods.Screen6.MousePointer = vbHourglass
            glbSQL = "SELECT * from FaixaTempo WHERE cdFaixa in"
            glbSQL += " (SELECT min(cdFaixa) from FaixaTempo WHERE cdFaixa > " & Val(mskcdFaixaTempo.Text) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpFaixaTempo) Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                VB6Methods.Screen6.MousePointer = vbNormal
                cmdProximoFaixaTempo.Enabled = True
                Exit Sub
            End If
            If snpFaixaTempo.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                VB6Methods.Screen6.MousePointer = vbNormal
                cmdProximoFaixaTempo.Enabled = True
                Exit Sub
            End If

            If mskcdFaixaTempo.Text = "" Then
                snpFaixaTempo.MoveFirst()
            Else
                snpFaixaTempo.MoveNext()
            End If
            If snpFaixaTempo.EOF Then
                snpFaixaTempo.MoveLast(0)
            End If

            mskcdFaixaTempo.Text = snpFaixaTempo("cdFaixa").Value
            Call Le_RegFaixaTempo()
            cmdProximoFaixaTempo.Enabled = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the highest code through a max subquery, with the same empty-table handling as the
    ''' first-record button.
    ''' </summary>
    Public Sub cmdUltimoFaixaTempo_Click()

        Try

            cmdUltimoFaixaTempo.Enabled = False
            VB6Methods.Screen6.MousePointer = vbHourglass
            glbSQL = "SELECT * from FaixaTempo where cdFaixa in"
            glbSQL = glbSQL & " (SELECT max(cdFaixa) from FaixaTempo)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpFaixaTempo) Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                cmdUltimoFaixaTempo.Enabled = True
                VB6Methods.Screen6.MousePointer = vbNormal
                Exit Sub
            End If
            If snpFaixaTempo.EOF Then
                supSMsgBox("Tabela Vazia.", vbExclamation)
                cmdUltimoFaixaTempo.Enabled = True
                VB6Methods.Screen6.MousePointer = vbNormal
                Exit Sub
            End If

            mskcdFaixaTempo.Text = snpFaixaTempo("cdFaixa").Value
            Call Le_RegFaixaTempo()

            cmdUltimoFaixaTempo.Enabled = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Licence fields (days, concession months, alert months, absence reason) apply only to
    ''' movement index 0. Other indexes clear and disable them, and disable the deduct checkbox
    ''' without changing its tick.
    ''' </summary>
    Private Sub ControlaCamposRetornoFormula()

        If cboRetorno.ListIndex <> 0 Then
            MskNrDiasLicenca.Clear()
            MsknrMesesConcessao.Clear()
            MsknrMesesCritica.Clear()
            MskCdAfastamento.Clear()
            MskNrDiasLicenca.Enabled = False
            MsknrMesesConcessao.Enabled = False
            MsknrMesesCritica.Enabled = False
            MskCdAfastamento.Enabled = False
            chkDeduzirDiasFaltaLicencaPremio.Enabled = False
        Else
            MskNrDiasLicenca.Enabled = True
            MsknrMesesConcessao.Enabled = True
            MsknrMesesCritica.Enabled = True
            MskCdAfastamento.Enabled = True
            chkDeduzirDiasFaltaLicencaPremio.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The business object is created before the combos are filled, because it supplies the
    ''' cboRetorno items. The order in which items are added fixes the ListIndex values that the
    ''' letter mappings in this class depend on. Each ItemData is set from NewIndex straight after
    ''' its AddItem.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = vbHourglass

            glfFaixaTempo = New clsFaixaTempo

            'Critérios
            'inCriterioInicio
            cboCriterioInicio.AddItem("Data de Admissão", -1)
            cboCriterioInicio.AddItem("Tempo Anterior (Todos os Períodos)", -1)
            cboCriterioInicio.AddItem("Tempo Anterior (Após Validade (De))", -1)
            cboCriterioInicio.AddItem("Data Específica", -1)
            cboCriterioInicio.AddItem("Data de Movimento Fechado", -1)

            'inCriterioCiclo
            cboCriterioCiclo.AddItem("Em Dias", -1)
            cboCriterioCiclo.AddItem("Em Meses", -1)
            cboCriterioCiclo.AddItem("Em Anos", -1)

            'inCriterioPagto que virou cboCriterioPagto
            cboCriterioPagto.AddItem("Mês do Fechamento", -1)
            cboCriterioPagto.AddItem("Mês Após o Fechamento", -1)
            cboCriterioPagto.AddItem("Mês conforme a Portaria", -1)

            glfFaixaTempo.CarregaComboMovimentoFaixa(cboRetorno)

            cboCriterioPagtoPeriodoNovo.AddItem("Pagamento Integral", -1)
            cboCriterioPagtoPeriodoNovo.AddItem("Pagamento Proporcional", -1)

            With cboFormaPagamentoPeriodo
                .Clear()
                .AddItem("Pagar no fechamento do ciclo sem acumular períodos", -1)
                .ItemData(.NewIndex) = enuFormaPagamentoPeriodo.enuPagarFechamentoCicloSemAcumular
                .AddItem("Pagar no fechamento do ciclo com períodos acumulados", -1)
                .ItemData(.NewIndex) = enuFormaPagamentoPeriodo.enuPagarFechamentoCicloComPeriodoAcumulado
                .AddItem("Pagar mensalmente o total de períodos fechados", -1)
                .ItemData(.NewIndex) = enuFormaPagamentoPeriodo.enuPagarMensalmenteTotalPeriodoFechado
            End With

            With cboFormaArredFaltasMediaHoras
                .Clear()
                .AddItem("Arredondar os decimais para cima e depois truncar", -1)
                .ItemData(cboFormaArredFaltasMediaHoras.NewIndex) = enuFormaArredFaltasMedHoras.enuFormaArredFaltasMedHoras_ArredDecimaisCimaTruncar
                .AddItem("Truncar os decimais sem arredondamento", -1)
                .ItemData(cboFormaArredFaltasMediaHoras.NewIndex) = enuFormaArredFaltasMedHoras.enuFormaArredFaltasMedHoras_TruncarDecimaisSemArredondar
            End With

            glfFaixaTempo.VerificaItensRepetidosFaixaTempoOuGrupo(0, 0)

            ' Set last, so the first Form_Paint performs the one-time clear.
            glfIdPrimeiraVez = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the reference to the business object when the form unloads.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            glfFaixaTempo = Nothing

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Central loader for the code in the field. Carrega reads the band into the business object,
    ''' and an empty result starts a new record for that code through NovoRegistro. The code field
    ''' is locked so the key cannot change while editing. The controls are then filled from a direct
    ''' read of the FaixaTempo row, or left open for entry when no row exists.
    ''' </summary>
    Private Sub Le_RegFaixaTempo()
        Try

            VB6Methods.Screen6.MousePointer = vbHourglass
            If glfFaixaTempo.Carrega(mskcdFaixaTempo.Text) Then
                If glfFaixaTempo.Dados.Count = 0 Then
                    glfFaixaTempo.NovoRegistro(Val(mskcdFaixaTempo.Text))

                End If
                mskcdFaixaTempo.Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled =
                    supPermiteGravacao(Me.Form, False, False)

                glfnrMesesPrescricaoLicenca = 0
                glbSQL = "SELECT * from FaixaTempo WHERE cdFaixa = " & Val(mskcdFaixaTempo.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpFaixaTempo) Then Exit Sub
                If Not snpFaixaTempo.EOF Then

                    Call subHabilitaDesabilitaCtrlFrame(Me.Form, picGeral, True)
                    Call subHabilitaDesabilitaCtrlFrame(Me.Form, fraGeral2, True)
                    Call subHabilitaDesabilitaCtrlFrame(Me.Form, picGrupo, True)
                    ' Running the checkbox handlers right after the frames are enabled keeps the
                    ' parcels button and rounding combo in step with their checkboxes.
                    chkinPagarPecuniaLicencaParcAnuais_Click()
                    chkinContarDiasFaltasMediaHFPeriodo_Click()

                    sbbButtonBar.Buttons("Imprime").Enabled = True
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    txtdsFaixa.Text = snpFaixaTempo("dsFaixa").Value
                    ' Null dates become empty text rather than a formatted value.
                    mskDtInicioCiclo.Text = VB6Methods.Format6(If(IsNull(snpFaixaTempo("dtInicioFaixa").Value), "", snpFaixaTempo("dtInicioFaixa").Value), "dd/mm/yyyy", 0, 0)
                    mskDtFimCiclo.Text =
                        VB6Methods.Format6(If(IsNull(snpFaixaTempo("dtFimFaixa").Value), "", snpFaixaTempo("dtFimFaixa").Value), "dd/mm/yyyy", 0, 0)

                    'inCriterioInicio
                    Select Case snpFaixaTempo("inCriterioInicio").Value
                        Case "A"
                            cboCriterioInicio.ListIndex = 0
                        Case "P"
                            cboCriterioInicio.ListIndex = 1
                        Case "T"
                            cboCriterioInicio.ListIndex = 2
                        Case "E"
                            cboCriterioInicio.ListIndex = 3
                        Case "M"
                            cboCriterioInicio.ListIndex = 4
                    End Select

                    'inCriterioCiclo
                    Select Case snpFaixaTempo("inCriterioCiclo").Value
                        Case "D"
                            cboCriterioCiclo.ListIndex = 0
                        Case "M"
                            cboCriterioCiclo.ListIndex = 1
                        Case "A"
                            cboCriterioCiclo.ListIndex = 2
                    End Select

                    'inCriterioConcessao
                    Select Case snpFaixaTempo("inCriterioConcessao").Value
                        Case "F"
                            cboCriterioPagto.ListIndex = 0
                        Case "S"
                            cboCriterioPagto.ListIndex = 1
                        Case "P"
                            cboCriterioPagto.ListIndex = 2
                    End Select

                    ' These positions are the inverse of dsGravaLetraMovimentoFaixa's mapping when
                    ' saving, and they assume cboRetorno lists the types in D, P, V, C, F order.
                    Select Case snpFaixaTempo("inRetorno").Value
                        Case "D"
                            cboRetorno.ListIndex = 0
                        Case "P"
                            cboRetorno.ListIndex = 1
                        Case "V"
                            cboRetorno.ListIndex = 2
                        Case "C"
                            cboRetorno.ListIndex = 3
                        Case "F"
                            cboRetorno.ListIndex = 4
                    End Select

                    Select Case snpFaixaTempo("inCriterioPagtoNovo").Value


                        Case "I"
                            cboCriterioPagtoPeriodoNovo.ListIndex = 0 'Pagamento Integral

                        Case "P"
                            cboCriterioPagtoPeriodoNovo.ListIndex = 1 'Pagamento Proporcional
                    End Select

                    txtpcProgressao.Text =
                        VB6Methods.Format6(snpFaixaTempo("pcProgressao").Value, "##,#0.00", 0, 0)

                    ' Null counts are shown as 0. The other numeric columns below are assigned as
                    ' read.
                    msknrLimitePeriodos.Text =
                        If(IsNull(snpFaixaTempo("nrLimitePeriodos").Value), 0, snpFaixaTempo("nrLimitePeriodos").Value)
                    msknrCiclosAquisicao.Text =
                        If(IsNull(snpFaixaTempo("nrCiclosAquisicao").Value), 0, snpFaixaTempo("nrCiclosAquisicao").Value)
                    msknrCiclosExtender.Text = snpFaixaTempo("nrCiclosExtender").Value
                    msknrCiclosAbonar.Text =
                        snpFaixaTempo("nrCiclosAbonar").Value
                    msknrDiasSuspensao.Text = snpFaixaTempo("nrDiasSuspensao").Value
                    msknrDiasPerdidos.Text = snpFaixaTempo("nrDiasPerdidos").Value
                    MskNrDiasLicenca.Text = snpFaixaTempo("nrDiasLicenca").Value
                    MsknrMesesConcessao.Text = snpFaixaTempo("NrMesesConcessao").Value
                    MsknrMesesCritica.Text = snpFaixaTempo("NrMesesCritica").Value
                    MskCdAfastamento.Text = snpFaixaTempo("cdAfastamento").Value
                    MskCdAfastamento.Description = procuraAfastamentos(snpFaixaTempo("cdAfastamento").Value)
                    mskcdVerba.Text = snpFaixaTempo("cdVerbaFaixa").Value
                    mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "D")

                    chkDeduzirDiasFaltaLicencaPremio.Value =
                        If(snpFaixaTempo("inDeduzirDiasFaltaLP").Value = -1, 1, 0)

                    chkNaoAlterarDtPeriodo.Value =
                        If(snpFaixaTempo("inNaoAlterarDataPeriodo").Value = -1, 1, 0)

                    ' The stored enum value is turned back into a list position through
                    ' fugRetornaListIndex, so the combo shows the saved option.
                    cboFormaPagamentoPeriodo.ListIndex =
                        fugRetornaListIndex(cboFormaPagamentoPeriodo, snpFaixaTempo("inFormaPagamento").Value)

                    msknrMesesPrescricaoLicenca.Text = snpFaixaTempo("nrMesesPrescricao").Value
                    glfnrMesesPrescricaoLicenca = snpFaixaTempo("nrMesesPrescricao").Value
                    ' The stored flag is tested as a Boolean, so any non-zero value, including -1,
                    ' ticks the box.
                    chkinPagarPecuniaLicencaParcAnuais.Value = If(snpFaixaTempo("InPagamentoPecunia").Value, 1, 0)
                    glfDsVerbaHoraAula = Trim(snpFaixaTempo("DsVerbaHoraAula").Value)
                    glfDsVerbaBaseLicenca = Trim(snpFaixaTempo("DsVerbaBaseLicenca").Value)
                    chkinContarDiasFaltasMediaHFPeriodo.Value = If(snpFaixaTempo("InContarDiasFaltaMedia").Value, 1, 0)
                    cboFormaArredFaltasMediaHoras.ListIndex = fugRetornaListIndex(cboFormaArredFaltasMediaHoras, snpFaixaTempo("inFormaArredFaltaMedia").Value)

                    msknrPeriodosAcumAntes1Pagto.Text = snpFaixaTempo("nrPeriodosAntPagamento").Value
                    tabFaixaTempo.Enabled = True
                    ' Re-applied after cboRetorno is set, so the licence fields follow the loaded
                    ' movement type.
                    Call ControlaCamposRetornoFormula()
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

                    With glfFaixaTempo
                        Dim lMensagemErro As String = ""
                        ' A failed integrity check means the band is referenced. Both header
                        ' frames are locked, but the grid stays usable when groups exist, and
                        ' Grava stays available when pecúnia is ticked so parcel data can still be
                        ' saved.
                        If Not .VerificaIntegridadeExclusao(mskcdFaixaTempo.Text, lMensagemErro) Then
                            ' desabilita tudo
                            subHabilitaDesabilitaCtrlFrame(Me.Form, picGeral, False)
                            Call chkinPagarPecuniaLicencaParcAnuais_Click()
                            subHabilitaDesabilitaCtrlFrame(Me.Form, fraGeral2, False)

                            If glfFaixaTempo.Dados.Fields(glfFaixaTempo.NmconGrupos).AsObject.Count > 0 Then
                                trgGrupo.Enabled = True
                            End If
                            If chkinPagarPecuniaLicencaParcAnuais.Value = 1 Then
                                sbbButtonBar.Buttons("Grava").Enabled = True
                            End If
                        End If

                        ' For the licence-days type, prescription months and Grava are enabled
                        ' even when the band is referenced.
                        If cboRetorno.ListIndex = glfFaixaTempo.cdTpMovtoFaixa_DiasAfastLicAbono_D Then
                            msknrMesesPrescricaoLicenca.Enabled = True
                            sbbButtonBar.Buttons("Grava").Enabled = True
                        End If

                        ' Groups are loaded last, which also appends the blank entry row.
                        Call subCarregaGrupos()

                    End With  ' glfFaixaTempo
                Else
                    ' The code has no row yet, so all frames and the tab control are opened for a
                    ' new entry.
                    tabFaixaTempo.Enabled = True
                    'Habilita a faixa de tempo
                    Call subHabilitaDesabilitaCtrlFrame(Me.Form, picGeral, True)
                    Call subHabilitaDesabilitaCtrlFrame(Me.Form, fraGeral2, True)
                    Call subHabilitaDesabilitaCtrlFrame(Me.Form, picGrupo, True)
                    chkinPagarPecuniaLicencaParcAnuais_Click()
                    chkinContarDiasFaltasMediaHFPeriodo_Click()
                End If
                VB6Methods.Screen6.MousePointer = vbNormal
                supVoltaCampo(txtdsFaixa)

            End If

            VB6Methods.Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only relevant for movement index 0, where the reason is required. A code not found in
    ''' MotivoAfastamento is rejected and focus returns. A found code fills the field's description.
    ''' </summary>
    Public Sub mskcdAfastamento_Leave()
        Dim snpAfast As DAORecordset

        Try

            If cboRetorno.ListIndex <> 0 Then Exit Sub
            If Not supValidaCampo(MskCdAfastamento) Then Exit Sub

            If MskCdAfastamento.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(MskCdAfastamento)
                Exit Sub
            End If

            glbSQL = "SELECT * from MotivoAfastamento WHERE CdAfastamento = " & Val(MskCdAfastamento.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpAfast) Then Exit Sub
            If Not snpAfast.EOF Then
                MskCdAfastamento.Description = snpAfast("dsAfastamento").Value
            Else
                supSMsgBox("Afastamento de Licença não cadastrado.", vbExclamation)
                supVoltaCampo(MskCdAfastamento)
                Exit Sub
            End If
            snpAfast.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Loading is skipped when focus is moving to a navigation button, because that button loads
    ''' its own record and should not trigger the mandatory prompt or a second load.
    ''' </summary>
    Public Sub mskCdFaixaTempo_Leave()

        Try

            If Not supValidaCampo(mskcdFaixaTempo) Then Exit Sub

            If Me.Form.ActiveControl6 Is cmdProximoFaixaTempo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdFaixaTempoAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroFaixaTempo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoFaixaTempo Then Exit Sub

            If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

            Call Le_RegFaixaTempo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After ValidaVerba accepts the code, the description is read from glfFaixaTempo.VerbaFolha.
    ''' </summary>
    Public Sub mskCdVerba_Leave()
        Dim lMensagemErro As String

        If Not supValidaCampo(mskcdVerba) Then Exit Sub
        If Not supCampoPreenchido(mskcdVerba) Then Exit Sub

        Try
            If Not funValidaVerbaFaixaTempo(lMensagemErro, True) Then
                supSMsgBox(lMensagemErro, vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            mskcdVerba.Description =
                glfFaixaTempo.VerbaFolha.Fields("dsVerba").AsString

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After supValidaDataEx, a start date later than the end date clears the end date. A valid
    ''' start paired with an end that is not a date is treated as missing.
    ''' </summary>
    Public Sub mskDtFimCiclo_Leave()

        Try

            If Not supValidaCampo(mskDtFimCiclo) Then Exit Sub
            If Not supCampoPreenchido(mskDtFimCiclo) Then Exit Sub

            If Not supValidaDataEx(mskDtFimCiclo, Nothing, "") Then Exit Sub

            If VB6Methods.IsDate6(mskDtFimCiclo.Text) And VB6Methods.IsDate6(mskDtInicioCiclo.Text) Then
                If VB6Methods.CDate6(mskDtInicioCiclo.FormattedText) > VB6Methods.CDate6(mskDtFimCiclo.FormattedText) Then
                    supSMsgBox("Data Final deve ser maior que Data Início.", vbExclamation)
                    mskDtFimCiclo.Clear()
                    supVoltaCampo(mskDtFimCiclo)
                    Exit Sub
                End If
            ElseIf VB6Methods.IsDate6(mskDtInicioCiclo.Text) And Not VB6Methods.IsDate6(mskDtFimCiclo.Text) Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                mskDtFimCiclo.Clear()
                supVoltaCampo(mskDtFimCiclo)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An empty start date is reported as missing, and non-empty text that is not a date as
    ''' invalid. In both cases focus stays on the field.
    ''' </summary>
    Public Sub mskDtInicioCiclo_Leave()

        Try

            If Not supValidaCampo(mskDtInicioCiclo) Then Exit Sub

            If Not supValidaData(mskDtInicioCiclo, Nothing) Then Exit Sub

            If mskDtInicioCiclo.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(mskDtInicioCiclo)
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(mskDtInicioCiclo.Text) And mskDtInicioCiclo.Text <> "" Then
                supSMsgBox("Data de Início do ciclo Inválida.", vbExclamation)
                supVoltaCampo(mskDtInicioCiclo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Zero or blank aquisition cycles are rejected, as are the period limits below.
    ''' </summary>
    Public Sub msknrCiclosAquisicao_Leave()

        Try

            If Not supValidaCampo(msknrCiclosAquisicao) Then Exit Sub

            If Val(msknrCiclosAquisicao.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(msknrCiclosAquisicao)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrLimitePeriodos_Leave()

        Try

            If Not supValidaCampo(msknrLimitePeriodos) Then Exit Sub

            If Val(msknrLimitePeriodos.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(msknrLimitePeriodos)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the reason description for the code, or an empty string when the query fails or no
    ''' row matches.
    ''' </summary>
    Private Function procuraAfastamentos(ByVal ParcdAfastamento As Object) As String
        Dim snpAfast As DAORecordset

        procuraAfastamentos = ""

        glbSQL = "SELECT DsAfastamento from motivoAfastamento where CdAfastamento = " & Val(ParcdAfastamento)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma, snpAfast) Then Exit Function
        If Not snpAfast.EOF Then
            procuraAfastamentos = snpAfast("dsAfastamento").Value
        End If
        snpAfast.Close()

    End Function

    ''' <summary>
    ''' Scans codes 1 to 9999 in order, with one count query per candidate, and puts the first
    ''' unused code in the field. If a query fails, the scan stops and the field keeps its previous
    ''' text.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()

        x = 1
        Do While x <= 9999

            glbSQL = "SELECT Count(cdFaixa) as Contador FROM FaixaTempo where cdFaixa = " & Val(x)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = vbNormal
                Exit Do
            End If

            If Not IsNull(glbSnapShot("Contador").Value) Then
                If glbSnapShot("Contador").Value = 0 Then
                    mskcdFaixaTempo.Text = CInt(x)
                    Exit Do
                ElseIf x = 9999 Then
                    If glbSnapShot("Contador").Value = 0 Then
                        mskcdFaixaTempo.Text = CInt(x)
                    End If
                End If
            End If

            x = x + 1
        Loop

    End Sub

    ''' <summary>
    ''' Proposes max(cdFaixa) + 1 as the new code. Example: a highest code of 41 proposes 42. An
    ''' empty table proposes "1". When max + 1 would exceed 9999, ProcuraCodigoLivre looks for a gap
    ''' instead.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "Select max(cdFaixa) as ProxSeq from FaixaTempo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma) Then Exit Sub

        If Not IsNull(glbSnapShot("ProxSeq").Value) Then

            If (glbSnapShot("ProxSeq").Value + 1) > 9999 Then
                Call ProcuraCodigoLivre()
            Else
                mskcdFaixaTempo.Text = glbSnapShot("ProxSeq").Value + 1
            End If
        Else
            mskcdFaixaTempo.Text = "1"
        End If
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Acts only when the tab control itself has focus, meaning the user clicked a tab, and never
    ''' before the first paint. On the general tab, focus goes to the first enabled field of verba,
    ''' then end date, then the tab itself. On the groups tab, focus goes to the grid when it is
    ''' enabled.
    ''' </summary>
    Public Sub tabFaixaTempo_Click(ByRef PreviousTab As Short)

        Try

            If glfIdPrimeiraVez Then Exit Sub

            If tabFaixaTempo.Tab <> PreviousTab Then
                If Me.Form.ActiveControl6 Is tabFaixaTempo Then

                    VB6Methods.Screen6.MousePointer = vbHourglass


                    Select Case tabFaixaTempo.Tab
                        Case ABA_GERAL

                            If Me.Form.ActiveControl6 IsNot mskcdVerba And Me.Form.ActiveControl6 IsNot mskDtFimCiclo Then
                                If mskcdVerba.Enabled = True Then
                                    supVoltaCampo(mskcdVerba)
                                ElseIf mskDtFimCiclo.Enabled = True Then
                                    supVoltaCampo(mskDtFimCiclo)
                                Else
                                    supVoltaCampo(tabFaixaTempo)
                                End If
                            End If

                        Case ABA_GRUPO
                            If Me.Form.ActiveControl6 IsNot trgGrupo Then
                                If trgGrupo.Enabled Then supVoltaCampo(trgGrupo)
                            End If

                    End Select

                End If
            End If

            VB6Methods.Screen6.MousePointer = vbNormal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup for the group code column only. The query aliases nmgrupo as dsGrupo for the lookup
    ''' columns. The choice is written into the grid, a TAB is sent so CellValidate checks it, and
    ''' glbItemSelect is reset to Null6 so later checks do not see a stale selection.
    ''' </summary>
    Public Sub trgGrupo_ButtonClick()
        Try

            If Me.trgGrupo.ColumnIndex = 1 Then
                glbTituloConsulta = "Grupo"
                glbCampo = "cdGrupo dsGrupo"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdGrupo"
                glbSQL = "SELECT cdGrupo, nmgrupo as dsGrupo FROM GRUPOFALTAAFAST "
                glbSQL += " ORDER BY cdGrupo"

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then
                    supTGItemSelect(trgGrupo)
                    SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Rows are removed only while the grid is editable and the user may delete.
    ''' </summary>
    Public Sub trgGrupo_RowDelete(ByVal Row As Integer)
        Try

            If trgGrupo.Editable = False Then Exit Sub


            If Not supPermiteExclusao(Me.Form, False, False) Then Exit Sub

            Call ExcluiLinhaGrupo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from locGrupo, using Row directly as the array index. Columns 1
    ''' to 4 are code, name, perde and suspende.
    ''' </summary>
    Public Sub trgGrupo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgGrupo.Fetch
        Try

            Select Case col
                Case 1
                    Value =
                        Trim$(locGrupo(Row).cdGrupo)
                Case 2
                    Value = locGrupo(Row).dsGrupo
                Case 3
                    Value =
                        Trim$(locGrupo(Row).inPerdePeriodo)
                Case 4
                    Value =
                        Trim$(locGrupo(Row).inSuspendePeriodo)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgGrupo_Enter()
        Try

            Call subPosicionaAba(ABA_GRUPO)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Always appends a blank entry at the end of locGrupo, whatever Row was given.
    ''' </summary>
    Public Sub trgGrupo_RowInsert(ByVal Row As Integer)
        Try

            Call IncluiNovaLinhaGrupo()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a grid cell as it is committed. Setting Cancel keeps the user in the cell, and
    ''' HOME is sent to move the caret to the start. Column 1 rejects a code already used on another
    ''' row and codes missing from GRUPOFALTAAFAST, then copies the code and name in. Column 3
    ''' stores the perde flag. Column 4 stores suspende and checks the pair once perde is filled.
    ''' </summary>
    Public Sub trgGrupo_CellValidate(ByRef Row As Integer,
                                     ByRef col As Short,
                                     ByRef Value As String,
                                     ByRef Cancel As Boolean) Handles trgGrupo.CellValidate
        Dim x As Short
        Dim lMensagemErro As String

        Try

            If Not supValidaCampo(trgGrupo) Then Exit Sub

            Select Case col
                Case 1
                    ' Blank or zero codes skip the lookup. A zero then marks the row as empty, so
                    ' funValidaGrupos and the save ignore it. Example: with group 4 on row 1,
                    ' typing 4 on row 2 is refused as a duplicate.
                    If Trim$(Value) <> "" AndAlso CInt(Value) <> 0 Then
                        For x = 1 To VB6ArrayMethods.UBound6(locGrupo, 1)
                            If Val(locGrupo(x).cdGrupo) = Val(Value) And x <> Row Then
                                supSMsgBox("Grupo já informado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        glbSQL = "select top 1 * from GRUPOFALTAAFAST "
                        glbSQL = glbSQL & " WHERE cdGrupo = " & CInt(Value)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpReadOnly, glbPlataforma) Then
                            supSMsgBox("Erro leitura Grupo de Faixa Tempo!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        If glbSnapShot.EOF = False Then
                            ' cdFaixa is taken from the code field text at the moment the group is
                            ' accepted.
                            locGrupo(Row).cdFaixa = Me.mskcdFaixaTempo.Text

                            locGrupo(Row).cdGrupo = glbSnapShot("cdGrupo").Value
                            locGrupo(Row).dsGrupo = glbSnapShot("NmGrupo").Value
                        Else
                            supSMsgBox("Grupo não cadastrado!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Any non-empty text, including "0", is written back as the row's code.
                    If Value <> "" Then locGrupo(Row).cdGrupo = Value

                Case 3
                    locGrupo(Row).inPerdePeriodo = Value
                Case 4
                    locGrupo(Row).inSuspendePeriodo = Value

                    ' The pair is checked only once perde has a value, so filling the columns left
                    ' to right does not raise a premature error.
                    If locGrupo(Row).inPerdePeriodo <> "" Then
                        If Not funValidaPerdeSuspende(Row, lMensagemErro) Then
                            supSMsgBox(lMensagemErro, vbExclamation)
                            Cancel = True
                        End If
                    End If
            End Select


            ' Redraws only the edited row so the looked-up name appears.
            trgGrupo.Refresh(Row)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtdsFaixa_Leave()
        Try

            If Not supValidaCampo(txtdsFaixa) Then Exit Sub

            supCampoPreenchido(txtdsFaixa)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtpcProgressao_Enter()
        Try

            Call subPosicionaAba(ABA_GERAL)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Progression is mandatory only for movement index 2, matching the rule in funValidaGravacao.
    ''' </summary>
    Public Sub txtpcProgressao_Leave()
        Try

            If Not supValidaCampo(txtpcProgressao) Then Exit Sub

            If cboRetorno.ListIndex = 2 Then
                supCampoPreenchido(txtpcProgressao)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cancels the tab switch while ValidaTab fails for the current tab, so the user cannot leave
    ''' invalid fields on a hidden tab.
    ''' </summary>
    Public Sub tabFaixaTempo_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try

            If Not ValidaTab(Me.Form, tabFaixaTempo) Then
                Cancel = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Controls driven by this controller, typed by SUControls interfaces. WithEvents allows the
    ''' grid's Handles clauses to bind.
    ''' </summary>
    Public WithEvents trgGrupo As SUControls.ISUGrid
    Public WithEvents txtdsFaixa As SUControls.ISUMask
    Public WithEvents mskcdFaixaTempo As SUControls.ISUMask
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents mskDtInicioCiclo As SUControls.ISUMask
    Public WithEvents mskDtFimCiclo As SUControls.ISUMask
    Public WithEvents cboRetorno As SUControls.ISUComboBox
    Public WithEvents cboFormaPagamentoPeriodo As SUControls.ISUComboBox
    Public WithEvents cboCriterioInicio As SUControls.ISUComboBox
    Public WithEvents cboCriterioCiclo As SUControls.ISUComboBox
    Public WithEvents cboCriterioPagto As SUControls.ISUComboBox
    Public WithEvents cboCriterioPagtoPeriodoNovo As SUControls.ISUComboBox
    Public WithEvents MskNrDiasLicenca As SUControls.ISUMask
    Public WithEvents MsknrMesesConcessao As SUControls.ISUMask
    Public WithEvents MsknrMesesCritica As SUControls.ISUMask
    Public WithEvents MskCdAfastamento As SUControls.ISUMask
    Public WithEvents msknrLimitePeriodos As SUControls.ISUMask
    Public WithEvents msknrCiclosAquisicao As SUControls.ISUMask
    Public WithEvents txtpcProgressao As SUControls.ISUMask
    Public WithEvents cboFormaArredFaltasMediaHoras As SUControls.ISUComboBox
    Public WithEvents chkinContarDiasFaltasMediaHFPeriodo As SUControls.ISUCheckBox
    Public WithEvents chkinPagarPecuniaLicencaParcAnuais As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents msknrCiclosExtender As SUControls.ISUMask
    Public WithEvents msknrDiasSuspensao As SUControls.ISUMask
    Public WithEvents msknrCiclosAbonar As SUControls.ISUMask
    Public WithEvents msknrDiasPerdidos As SUControls.ISUMask
    Public WithEvents chkDeduzirDiasFaltaLicencaPremio As SUControls.ISUCheckBox
    Public WithEvents chkNaoAlterarDtPeriodo As SUControls.ISUCheckBox
    Public WithEvents msknrMesesPrescricaoLicenca As SUControls.ISUMask
    Public WithEvents msknrPeriodosAcumAntes1Pagto As SUControls.ISUMask
    Public WithEvents lblFormaPagtoPeriodos As SUControls.ISULabel
    Public WithEvents cmdParcelasPecunia As SUControls.ISUCommandButton
    Public WithEvents lblFormaArredFaltasMedHoras As SUControls.ISULabel
    Public WithEvents tabFaixaTempo As SUControls.ISUSSTab
    Public WithEvents cmdFaixaTempoAnterior As SUControls.ISUCommandButton
    Public WithEvents picGeral As SUControls.ISUPictureBox
    Public WithEvents fraGeral2 As SUControls.ISUFrame
    Public WithEvents picGrupo As SUControls.ISUPictureBox
    Public WithEvents cmdPrimeiroFaixaTempo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoFaixaTempo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoFaixaTempo As SUControls.ISUCommandButton
End Class
