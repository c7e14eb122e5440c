' Keeps a time-band movement screen in step with its database: it deletes the rows tied to each
' pending exclusion, and it opens the legal-act registration form from a button and from cells of
' the leave-days grid. The exclusion routine walks the glfExclusao recordset and builds
' Access-style DELETE statements, which it runs through supCreateRecordset; screen fields and the
' snpFaixaTempo recordset supply some of the filters. Before each modal opens, its input goes
' through shared globals: registration, contract, movement type, glbItemSelect and
' glbDocumentoLegal. When the modal closes, the legal-act ID it returns is copied back into a
' field or a grid row.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador


    ''' <summary>
    ''' Masked inputs read with Val: the registration number must be nonzero for cmdAtoLegal_Click
    ''' to proceed, and the contract sequence is passed to the legal-act form as GlbSqContratoAtoL.
    ''' </summary>
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskSqContrato As ISUMask

    ''' <summary>
    ''' Walks glfExclusao from its first record to EOF. A row marked "Excluir" first loses its
    ''' legal-act rows. Then, whatever tpAcao holds, tpFormaConcessao picks the cleanup: F or T
    ''' removes leave history and its intervals, P removes parcel history, and any other value
    ''' removes variable movements. When a statement fails, the loop ends early, and the P and
    ''' default branches also call supRollback.
    ''' </summary>
    Public Sub DeletaAlteracoesExclusaoGridLicenca()

        glfExclusao.MoveFirst()
        While Not glfExclusao.EOF

            If glfExclusao.Fields("tpAcao").AsString = "Excluir" Then
                glbSQL = "DELETE * FROM MovimentoAtoLegal"
                glbSQL = glbSQL & " WHERE "

                ' Removes both the act and the interruption act in a single statement by matching
                ' either ID.
                glbSQL = glbSQL & " MovimentoAtoLegal.id = " & glfExclusao.Fields("IdAtoLegal").AsInteger
                glbSQL = glbSQL & " or MovimentoAtoLegal.id = " & glfExclusao.Fields("IdAtoLegalInterrup").AsInteger

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
                    Exit While
                End If
            End If

            If glfExclusao.Fields("tpFormaConcessao").AsString = "F" Or glfExclusao.Fields("tpFormaConcessao").AsString = "T" Then
                glbSQL = "DELETE * FROM HistoricoAfastamento"
                glbSQL = glbSQL & " WHERE HistoricoAfastamento.CdMatricula = " & glfExclusao.Fields("CdMatricula").AsInteger
                glbSQL = glbSQL & " AND HistoricoAfastamento.SqContrato = " & glfExclusao.Fields("SqContrato").AsInteger
                ' Dates go inside # delimiters in month-first form, as Access-style literals
                ' expect, whatever the display format of DtInicio is.
                glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento = #" & VB6Methods.Format6(glfExclusao.Fields("DtInicio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND HistoricoAfastamento.cdMotivoAfastamento = " & glfExclusao.Fields("cdAfastamento").AsInteger
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
                    Exit While
                End If
                glbSQL = "DELETE * FROM HistoricoAfastamentoIntervalo"
                glbSQL = glbSQL & " WHERE HistoricoAfastamentoIntervalo.CdMatricula = " & glfExclusao.Fields("CdMatricula").AsInteger
                glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.SqContrato = " & glfExclusao.Fields("SqContrato").AsInteger
                glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.DtInicioAfastamento = #" & VB6Methods.Format6(glfExclusao.Fields("DtInicio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.cdAfastamento = " & glfExclusao.Fields("cdAfastamento").AsInteger
                ' Unlike the two checks above, a failure here leaves the whole routine rather than
                ' only the loop.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
                    Exit Sub
                End If
            ElseIf glfExclusao.Fields("tpFormaConcessao").AsString = "P" Then
                locSQL = "Delete * from HIST_TEMPO_SERVICO_PARCELA"
                locSQL = locSQL & " where CD_MATRICULA =" & glfExclusao.Fields("CdMatricula").AsInteger
                locSQL = locSQL & " and SQ_CONTRATO =" & glfExclusao.Fields("SqContrato").AsInteger
                ' Faixa code and period start come from the screen fields rather than the
                ' exclusion row, so they must still show the band being edited.
                locSQL = locSQL & " and CD_FAIXA =" & Val(mskcdFaixaTempo.Text)
                locSQL = locSQL & " and DT_INICIO_PERIODO =#" & VB6Methods.Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
                locSQL = locSQL & " and DT_INICIO_CONCESSAO =#" & VB6Methods.Format6(glfExclusao.Fields("DtInicio").AsString, "mm/dd/yyyy", 0, 0) & "#"
                ' Rebuilds the start date as day "/" month/year, which is the same day D of month
                ' M, and then renders it month-first. Only parcels whose competence is on or after
                ' the concession start are removed.
                locSQL = locSQL & " and DT_COMPETENCIA >=#" & VB6Methods.Format6(VB6Methods.Format6(Day(CDate(glfExclusao.Fields("DtInicio").AsString)), "00", 0, 0) & "/" & VB6Methods.Format6(glfExclusao.Fields("DtInicio").AsString, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

            Else
                ' Default branch, for C and any other code not handled above: removes the
                ' variable-pay movement generated for this concession.
                glbSQL = "DELETE * FROM MovimentoVariavel"
                glbSQL = glbSQL & " WHERE CdMatricula = " & glfExclusao.Fields("CdMatricula").AsInteger
                glbSQL = glbSQL & " AND SqContrato = " & glfExclusao.Fields("SqContrato").AsInteger
                ' C rows use calculation type 10; all other codes in this branch use type 9.
                If glfExclusao.Fields("tpFormaConcessao").AsString = "C" Then
                    glbSQL = glbSQL & " AND TpCalculo = 10"
                Else
                    glbSQL = glbSQL & " AND TpCalculo =9"
                End If
                glbSQL = glbSQL & " AND sqHabilitacao >= 1"
                ' The pay item comes from the current row of snpFaixaTempo, so that recordset must
                ' be positioned on the band being excluded.
                glbSQL &= " AND CdVerba = " & snpFaixaTempo("cdVerbaFaixa").Value
                glbSQL = glbSQL & " AND InRetificacao = '" & "B" & "'"
                If glfExclusao.Fields("tpFormaConcessao").AsString = "C" Then
                    ' For C the competence is the first of the month before the start month. Other
                    ' codes use the first of the start month itself.
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(glfExclusao.Fields("DtInicio").AsString, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glfExclusao.Fields("DtInicio").AsString, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' sqMovimento narrows the delete to the single movement recorded for this
                ' exclusion row.
                glbSQL = glbSQL & " AND sqMovimento = " & glfExclusao.Fields("sqMovimento").AsDouble
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                If glfExclusao.Fields("tpFormaConcessao").AsString = "C" Then
                    ' Also clears the calculation of type 10 (matching TpCalculo above) for the
                    ' month before glbDtRef, using the current registration, contract and this
                    ' row's sqHabilitacao.
                    Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(glfcdMatricula, glfsqContrato, "cdPessoa"), glfcdMatricula, glfsqContrato, VB6VariantMethods.DateAdd6("m", -1, glbDtRef), 10, glfExclusao.Fields("sqHabilitacao").AsInteger, False, False, False, 0, True, 0)
                End If

            End If

            glfExclusao.MoveNext()
        End While


    End Sub

    ''' <summary>
    ''' Opens the legal-act form for the faixa itself, with movement type 26. A registration number
    ''' and a valid period start date are required first.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()
        Dim locDtInicio As String = ""

        Try

            If Val(txtCdMatricula.Text) = 0 Then
                Call supSMsgBox("Informe a Matrícula.", vbExclamation)
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(mskdtInicioPeriodo.Text) Then
                Call supSMsgBox("Informe a Data de Início de Período.", vbExclamation)
                Exit Sub
            End If
            GlbCdMatriculaAtoL = glfcdMatricula
            GlbSqContratoAtoL = Val(mskSqContrato.Text)
            GlbcdTipoMovimentoAto = 26
            GlbcdTipoEfetividade = tpEfetividade.Normal
            glbFrmMovimentoLegalIndividual = True
            glbItemSelect = "FT@ "
            ' With an act already linked, the date sent is that act's dtInicioValidade; otherwise
            ' it is the period start date. For example, with no act linked and faixa 3,
            ' glbItemSelect becomes "FT@ @" followed by the period start, then "@3".
            If GlfID_Ato_Legal_Faixa_Tempo > 0 Then
                locDtInicio = BuscaDescricao("MOVIMENTOATOLEGAL", GlfID_Ato_Legal_Faixa_Tempo, "ID", "dtInicioValidade", "")
            Else
                locDtInicio = If(VB6Methods.IsDate6(mskdtInicioPeriodo.Text), mskdtInicioPeriodo.Text, "")
            End If
            glbItemSelect &= "@" & locDtInicio
            glbItemSelect &= "@" & If(Val(mskcdFaixaTempo.Text) <> 0, mskcdFaixaTempo.Text, "")
            glbDocumentoLegal.InModulo = "FT"
            glbDocumentoLegal.ChamaMovimento = 1
            Dim locForm = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
            ' Permissions are read from this screen's button-bar menu after the form is created
            ' and before it is shown.
            Call supLePermissoesFuncao(sbbButtonBar.Menu)
            locForm.ID_MovAtoLegal = GlfID_Ato_Legal_Faixa_Tempo

            supAbreFormModal(locForm, "", True)

            ' The modal may create or change the act, so its ID is read back only after the modal
            ' closes and is kept for the next call.
            GlfID_Ato_Legal_Faixa_Tempo = locForm.ID_MovAtoLegal

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entering the period start date, passes the registration field to supCampoPreenchido while
    ''' that field is still enabled.
    ''' </summary>
    Public Sub mskdtInicioPeriodo_Enter()
        Try
            If txtCdMatricula.Enabled Then
                Call supCampoPreenchido(txtCdMatricula)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps both legal-act columns read-only. Their values are set only by trgDiasLicenca_ClickExt
    ''' from the modal's result, never by typing.
    ''' </summary>
    Public Sub trgDiasLicenca_Click()
        Dim locColName As String

        Try
            locColName = trgDiasLicenca.Column(trgDiasLicenca.ColumnIndex).Header
            Select Case locColName
                Case "Ato Legal"
                    trgDiasLicenca.Column(trgDiasLicenca.ColumnIndex).Editable = False
            End Select

            Select Case locColName
                Case "Ato Legal da Interrupção"
                    trgDiasLicenca.Column(trgDiasLicenca.ColumnIndex).Editable = False
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same guard as trgDiasLicenca_Click, applied when a cell button is pressed.
    ''' </summary>
    Public Sub trgDiasLicenca_ButtonClick()
        Dim locColName As String

        Try
            locColName = trgDiasLicenca.Column(trgDiasLicenca.ColumnIndex).Header
            Select Case locColName
                Case "Ato Legal"
                    trgDiasLicenca.Column(trgDiasLicenca.ColumnIndex).Editable = False
            End Select

            Select Case locColName
                Case "Ato Legal da Interrupção"
                    trgDiasLicenca.Column(trgDiasLicenca.ColumnIndex).Editable = False
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Handles clicks on a row's act or interruption-act column, and only when legal acts are in
    ''' use. When pecúnia payment is shown there is one more column, so the act sits at column 7
    ''' instead of 6 and the interruption act at 10 instead of 9. And binds tighter than Or, so each
    ''' pair is tested on its own.
    ''' </summary>
    Public Sub trgDiasLicenca_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short)
        Dim locDtInicio As String = ""

        Try

            If locUtilizaAtoLegal = False Then Exit Sub

            If (GlfInPagamentoPecunia And (Col = 7) Or Not GlfInPagamentoPecunia And (Col = 6)) Then

                ' The act needs a start date (campo2). Without one, focus goes back to grid column
                ' 2 and the modal is not opened.
                If Not VB6Methods.IsDate6(LocDiasLicenca(Row).campo2) Then
                    Call supSMsgBox("Preencha o campo Data de Início para vincular o Ato Legal.", vbExclamation)
                    trgDiasLicenca.ColumnIndex = 2
                    Call supVoltaCampo(trgDiasLicenca)
                    trgDiasLicenca.Refresh(trgDiasLicenca.RowIndex)
                    Exit Sub
                End If
                GlbCdMatriculaAtoL = glfcdMatricula
                GlbSqContratoAtoL = Val(mskSqContrato.Text)
                GlbcdTipoEfetividade = tpEfetividade.Normal
                ' The movement type follows the row's concession form: B or C gives 27, F gives
                ' 29, P gives 30 and T gives 31. Any other value leaves the previous
                ' GlbcdTipoMovimentoAto in place.
                If LocDiasLicenca(Row).campo5 = "B" Or LocDiasLicenca(Row).campo5 = "C" Then
                    GlbcdTipoMovimentoAto = Val(27S)
                ElseIf LocDiasLicenca(Row).campo5 = "F" Then
                    GlbcdTipoMovimentoAto = Val(29S)
                ElseIf LocDiasLicenca(Row).campo5 = "P" Then
                    GlbcdTipoMovimentoAto = Val(30S)
                ElseIf LocDiasLicenca(Row).campo5 = "T" Then
                    GlbcdTipoMovimentoAto = Val(31S)
                End If
                glbItemSelect = "FT@ "

                ' campo11 holds the row's linked act ID. When it is set, the act's own validity
                ' start date is sent instead of the row's start date.
                If Val(LocDiasLicenca(Row).campo11) > 0 Then
                    locDtInicio = BuscaDescricao("MOVIMENTOATOLEGAL", LocDiasLicenca(Row).campo11, "ID", "dtInicioValidade", "")
                Else
                    locDtInicio = If(VB6Methods.IsDate6(LocDiasLicenca(Row).campo2), LocDiasLicenca(Row).campo2, "")
                End If
                glbItemSelect &= "@" & locDtInicio
                glbItemSelect &= "@" & If(Val(mskcdFaixaTempo.Text) <> 0, mskcdFaixaTempo.Text, "")
                ' The grid path adds a fourth segment, the period start date, after the faixa
                ' code.
                glbItemSelect &= "@" & If(VB6Methods.IsDate6(mskdtInicioPeriodo.Text), mskdtInicioPeriodo.Text, "")
                If VB6Methods.IsDate6(LocDiasLicenca(Row).campo2) Then
                    glbDocumentoLegal.ChamaMovimento = 1
                    glbDocumentoLegal.InModulo = "FT"
                    Dim locForm = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                    Call supLePermissoesFuncao(sbbButtonBar.Menu)

                    locForm.ID_MovAtoLegal = Val(LocDiasLicenca(Row).campo11)
                    supAbreFormModal(locForm, "", True)

                    ' Lets pending messages run after the modal closes, then sends Tab so that
                    ' focus leaves the cell.
                    VB6Methods.DoEvents6()
                    SendKeys("{TAB}", False)

                    ' Stores the returned ID in the row, then redraws only that row.
                    LocDiasLicenca(Row).campo11 = locForm.ID_MovAtoLegal
                    trgDiasLicenca.Refresh(trgDiasLicenca.RowIndex)


                End If
            ElseIf (GlfInPagamentoPecunia And (Col = 10) Or Not GlfInPagamentoPecunia And (Col = 9)) Then
                ' An interruption act needs an interruption date (campo12). Without one, focus
                ' moves to the column just left of the act column.
                If Not VB6Methods.IsDate6(LocDiasLicenca(Row).campo12) Then
                    Call supSMsgBox("Preencha o campo Data de Interrupçao para vincular o Ato Legal da interrupção.", vbExclamation)
                    trgDiasLicenca.ColumnIndex -= 1
                    Call supVoltaCampo(trgDiasLicenca)
                    trgDiasLicenca.Refresh(trgDiasLicenca.RowIndex)
                    Exit Sub
                End If

                GlbCdMatriculaAtoL = glfcdMatricula
                GlbSqContratoAtoL = Val(mskSqContrato.Text)
                GlbcdTipoEfetividade = tpEfetividade.Normal
                GlbcdTipoMovimentoAto = tpMovimentoAtoLegal.Interrupção

                glbItemSelect = "FT@ "

                ' campo13 is the interruption-act ID, and it is used here the way campo11 is used
                ' for the main act.
                If Val(LocDiasLicenca(Row).campo13) > 0 Then
                    locDtInicio = BuscaDescricao("MOVIMENTOATOLEGAL", LocDiasLicenca(Row).campo13, "ID", "dtInicioValidade", "")
                Else
                    locDtInicio = If(VB6Methods.IsDate6(LocDiasLicenca(Row).campo12), LocDiasLicenca(Row).campo12, "")
                End If
                glbItemSelect &= "@" & locDtInicio
                glbItemSelect &= "@" & If(Val(mskcdFaixaTempo.Text) <> 0, mskcdFaixaTempo.Text, "")
                glbItemSelect &= "@" & If(VB6Methods.IsDate6(mskdtInicioPeriodo.Text), mskdtInicioPeriodo.Text, "")

                If VB6Methods.IsDate6(LocDiasLicenca(Row).campo12) Then
                    glbDocumentoLegal.ChamaMovimento = 1
                    glbDocumentoLegal.InModulo = "FP"
                    Dim locForm = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                    Call supLePermissoesFuncao(sbbButtonBar.Menu)

                    locForm.ID_MovAtoLegal = Val(LocDiasLicenca(Row).campo13)
                    supAbreFormModal(locForm, "", True)

                    VB6Methods.DoEvents6()
                    SendKeys("{TAB}", False)

                    ' Stores the returned interruption-act ID in the row, then redraws only that
                    ' row.
                    LocDiasLicenca(Row).campo13 = locForm.ID_MovAtoLegal

                    trgDiasLicenca.Refresh(trgDiasLicenca.RowIndex)


                End If

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the grid has row 0 selected, selects the double-clicked row; any other current
    ''' selection is kept.
    ''' </summary>
    Public Sub trgDiasLicenca_DblClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short)
        Try

            If trgDiasLicenca.RowIndex = 0 Then
                trgDiasLicenca.RowIndex = Row
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
