' Controls the vacation-concession receipt dialog for one row of the global GlbProgramacaoFerias
' array, the row chosen by the parent controller's trgDataFerias.RowIndex. Its Click and Leave
' handlers copy check boxes, option buttons and percentage fields into that row. They also enable,
' disable or clear the dependent controls and fill default percentages from InstalacaoFerias when
' the row has none. Form_Load and Form_Activate build the type combo and set the starting enabled
' state. cmdOK_Click works out InTipoConcessao, copies the remaining controls through
' PreencheValores and closes the dialog. Global flags such as glbFrmReciboConcessao and
' glbFrmMovimentoLegalIndividual tie it to the parent form and to the legal-act forms it can open.
Option Explicit On              'Checa definição de variáveis

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

''' <summary>
''' Event-handler controller behind the receipt dialog; each handler reads or writes
''' GlbProgramacaoFerias at glfClrConcessaoFerias.trgDataFerias.RowIndex, so the parent grid must
''' already point at the row being edited.
''' </summary>
Public Class clrReciboConcessao
    Inherits SUControlador

    ''' <summary>
    ''' Hands the form to the SUControlador base, which exposes it through Form as used by
    ''' Habilita_Campos, supFechaForm and Form_KeyDown.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Declarações "
    ''' <summary>
    ''' Passed as the second argument of supTiraMascara by each of the four percentage _Enter
    ''' handlers, so they all share this one variable.
    ''' </summary>
    Dim locRetorno As Short
    Private Const GWW_HWNDPARENT As Short = -8
    Private locHwndPai As Integer
    Private OriginalParenthWnd As Integer
    ''' <summary>
    ''' Recordset shared by RemontaOpcaoTransita and the 13th-salary, ferias, abono and media click
    ''' handlers; each opens it, reads one row and closes it within the same call, so no state
    ''' survives between calls.
    ''' </summary>
    Private snpInstalacaoFerias As DAORecordset
    ''' <summary>
    ''' Limit percentage read from PcLimite by chkInPgto13Salario_Click; txtVlPerc13Salario_Leave
    ''' rejects any value above it, so until that lookup runs the limit is the default 0.
    ''' </summary>
    Private glfpc13SalarioInstalacao As Double
    ''' <summary>
    ''' Snapshot of chkInVerbasProcesso38.Enabled taken in Form_Activate; chkInPagtoFolha_Click and
    ''' chkInPgtoFerias_Click use it to keep the Processo 38 box available even when chkInPgtoFerias
    ''' is checked.
    ''' </summary>
    Private locHabilitado38 As Boolean
    ''' <summary>
    ''' Parent controller; supplies the grid row index, period fields, saldo of days and flags such
    ''' as glfPermiteProgramacaoRetroativa that this dialog reads and writes.
    ''' </summary>
    Friend Property glfClrConcessaoFerias As clrConcessaoFerias

    Public WithEvents cboinAlterado As SUControls.ISUComboBox
    Public WithEvents chkinPagarComoAdto As SUControls.ISUCheckBox
    Public WithEvents cboTpProgramacao As SUControls.ISUComboBox
    Public WithEvents chkFecharPeriodo As SUControls.ISUCheckBox
    Public WithEvents mskDtFechamento As SUControls.ISUMask
    Public WithEvents mskDtAfastamento As SUControls.ISUMask
    Public WithEvents chkInFechaPeriodo As SUControls.ISUCheckBox
    Public WithEvents chkinMediaAbonoSeparado As SUControls.ISUCheckBox
    Public WithEvents chkinPgtoMediaAbono As SUControls.ISUCheckBox
    Public WithEvents chkinPagaAdtoAnalitico As SUControls.ISUCheckBox
    Public WithEvents chkInPagtoFeriasDobro As SUControls.ISUCheckBox
    Public WithEvents chkInPagtoFolha As SUControls.ISUCheckBox
    Public WithEvents chkInPgtoFerias As SUControls.ISUCheckBox
    ''' <summary>
    ''' Its Caption works as a flag: "1" keeps the coletivas controls, chkInPgtoAbono and Processo
    ''' 38 disabled in the handlers below, "0" allows them to be enabled.
    ''' </summary>
    Public WithEvents locTudoDesabilitado As SUControls.ISULabel
    Public WithEvents chkInVerbasProcesso38 As SUControls.ISUCheckBox
    Public WithEvents chkInPgtoAbono As SUControls.ISUCheckBox
    Public WithEvents txtVlPercTercoAbono As SUControls.ISUMask
    Public WithEvents chkInPgtoMediaFerias As SUControls.ISUCheckBox
    Public WithEvents chkinPgtoVerbasFerias As SUControls.ISUCheckBox
    Public WithEvents chkInVerbasProcesso20 As SUControls.ISUCheckBox
    Public WithEvents chkinFeriasProporcional As SUControls.ISUCheckBox
    Public WithEvents chkinMediaProporcional As SUControls.ISUCheckBox
    Public WithEvents chkPgtoAdiantamento As SUControls.ISUCheckBox
    Public WithEvents chkinTransitarIntegMesInicio As SUControls.ISUCheckBox
    Public WithEvents optTransitaVerbasPgto As SUControls.ISUOptionButton
    Public WithEvents frmColetivas As SUControls.ISUFrame
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents chkInPgto13Salario As SUControls.ISUCheckBox
    Public WithEvents txtVlPerc13Salario As SUControls.ISUMask
    Public WithEvents txtVlPercTercoFerias As SUControls.ISUMask
    Public WithEvents txtVlPercTercoMedia As SUControls.ISUMask
    Public WithEvents chkInPgtoSalarioMesFerias As SUControls.ISUCheckBox
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton
    Public WithEvents optTransitaVerbasInicio As SUControls.ISUOptionButton
    Public WithEvents lblinAlterado As SUControls.ISULabel
#End Region

    ''' <summary>
    ''' Reloads InTransicaoVerbas for the row from InstalacaoFerias by cdTipoFerias and then reruns
    ''' RegraHabilitaTransitaFerias, so the transit option matches the vacation type again; rows
    ''' with cdTipoFerias 0 are left untouched.
    ''' </summary>
    Public Sub RemontaOpcaoTransita()
        If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias <> 0 Then
            glbSQL = "SELECT InTransicaoVerbas "
            glbSQL = glbSQL & " FROM InstalacaoFerias  "
            glbSQL = glbSQL & " WHERE cdTipoFerias =" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
            ' If the recordset cannot be created, the row keeps its current InTransicaoVerbas and
            ' the enabling rule is not rerun.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpInstalacaoFerias) Then
                Exit Sub
            End If

            ' When no InstalacaoFerias row matches, the stored value stays as it was, but the rule
            ' below still runs.
            If Not snpInstalacaoFerias.EOF Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = CStr(snpInstalacaoFerias("InTransicaoVerbas").Value)
            End If
            snpInstalacaoFerias.Close()

            Call RegraHabilitaTransitaFerias(Me)
        End If

    End Sub

    ''' <summary>
    ''' Records the first character of the combo text as inAlterado, then for any choice past index
    ''' 0 may ask for confirmation, commits the row through cmdOK_Click and re-enables every control
    ''' on the form.
    ''' </summary>
    Public Sub cboinAlterado_Leave()

        Try
            ' Only the first character is kept, so every list entry must start with a distinct
            ' code letter.
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inAlterado = Mid(cboinAlterado.Text, 1, 1)
            If cboinAlterado.ListIndex > 0 Then

                ' Looks up a value for the employee at the concession start date; a positive
                ' result means the period already has something recorded, which is what triggers
                ' the confirmation below.
                glbParametro = CStr(BuscaValorFicha("B", "VI", glbCdMatricula, glbSqContrato, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, 3, 1, 2100, " "))

                If CDbl(glbParametro) > 0 Then
                    ' Index 1 produces the "Exclusão" wording and any higher index "Alteração";
                    ' answering anything but Yes resets the combo to index 0, stores its code
                    ' letter again and returns focus without committing.
                    If supFMsgBox("Confirma " & If(cboinAlterado.ListIndex = 1, "Exclusão", "Alteração") & " do Período de Gozo de Férias? ", vbYesNo + vbQuestion, 0) <> vbYes Then
                        cboinAlterado.ListIndex = 0
                        GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inAlterado = Mid(cboinAlterado.Text, 1, 1)
                        supVoltaCampo(cboinAlterado)
                        Exit Sub
                    End If
                End If

                ' Only for index 1 does chkinPagarComoAdto keep its value; every other change
                ' clears it both on screen and in the row.
                If cboinAlterado.ListIndex <> 1 Then
                    chkinPagarComoAdto.Value = vbUnchecked
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagarComoAdto = vbUnchecked
                End If
                ' Keeps the current start date in dtInicioConcessaoAnt before committing, so the
                ' previous start stays available after the change.
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessaoAnt = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao
                ' cmdOK_Click runs PreencheValores and closes the form; Habilita_Campos afterwards
                ' enables all controls of that same Form.
                Call cmdOK_Click()
                Call Habilita_Campos(Form)
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Re-evaluates the whole Individual/Coletivo dependent state every time a type is picked from
    ''' the combo.
    ''' </summary>
    Public Sub cboTpProgramacao_Click()

        Try
            Call Habilita_DesabilitaFrame()
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' A type must be selected; when validation fails the handler stops before marking the field as
    ''' filled.
    ''' </summary>
    Public Sub cboTpProgramacao_Leave()

        Try
            If Not supValidaCampo(cboTpProgramacao) Then
                Exit Sub
            End If
            supCampoPreenchido(cboTpProgramacao)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checking the box enables both date fields and pre-fills them from InstalacaoFerias for the
    ''' row's cdTipoFerias; unchecking disables and clears them.
    ''' </summary>
    Public Sub chkFecharPeriodo_Click()

        Try
            If chkFecharPeriodo.Value = vbChecked Then
                mskDtFechamento.Enabled = True
                ' The result is read through glbSnapShot, since no recordset variable is passed to
                ' supCreateRecordset here.
                glbSQL = "SELECT DT_ATEAFASTAMENTOCOLETIVA,DT_FECHAMENTO FROM INSTALACAOFERIAS"
                glbSQL = glbSQL & " WHERE cdTipoFerias = " & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    ' A stored date is copied only when it is valid and falls in the current
                    ' calendar year (Year(Now)); dates from other years leave the field as typed.
                    If IsDate6(glbSnapShot("DT_ATEAFASTAMENTOCOLETIVA").Value) _
                    AndAlso Year(CDate(glbSnapShot("DT_ATEAFASTAMENTOCOLETIVA").Value)) = Year(Now) Then
                        mskDtAfastamento.Text = CStr(glbSnapShot("DT_ATEAFASTAMENTOCOLETIVA").Value)
                    End If

                    If IsDate6(glbSnapShot("DT_FECHAMENTO").Value) _
                    AndAlso Year(CDate(glbSnapShot("DT_FECHAMENTO").Value)) = Year(Now) Then
                        mskDtFechamento.Text = CStr(glbSnapShot("DT_FECHAMENTO").Value)
                    End If

                End If
                glbSnapShot.Close()
                mskDtAfastamento.Enabled = True
            Else
                ' Disabling and clearing both fields means PreencheValores later writes empty
                ' DtFechamento and DtInicioSuspensao for the row.
                mskDtFechamento.Enabled = False
                mskDtFechamento.Clear()
                mskDtAfastamento.Enabled = False
                mskDtAfastamento.Clear()
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores InSituacaoConcessao as "F" when the close-period box is checked and "P" otherwise,
    ''' after checking that an unchecked box is not used with a start date before the payroll
    ''' reference.
    ''' </summary>
    Public Sub chkInFechaPeriodo_Leave()

        Try
            ' Does nothing unless the receipt dialog is flagged open, so leaving the box during
            ' other flows has no effect.
            If Not glbFrmReciboConcessao Then
                Exit Sub
            End If
            If (chkInFechaPeriodo.Value <> vbChecked) Then
                If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao) Then
                    ' Dates are compared as "yyyy/mm/dd" strings, whose text order matches date
                    ' order; a start before glbDtRef is allowed only when the parent permits
                    ' retroactive programming.
                    If Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) _
                    And Not glfClrConcessaoFerias.glfPermiteProgramacaoRetroativa Then
                        supSMsgBox("Data Início Concessão menor que Data Folha só permitida para Opção Ignora Cálculo e Fecha Período Aquisitivo", vbExclamation)
                        supVoltaCampo(chkInFechaPeriodo)
                        Exit Sub
                    End If
                End If
            End If
            ' Reached only when validation passes; on failure the status is left unchanged and
            ' focus returns to the box.
            If chkInFechaPeriodo.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InSituacaoConcessao.Value = "F"
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InSituacaoConcessao.Value = "P"
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the box into inMediaAbonoSeparado, and keeps it mutually exclusive with
    ''' chkinPgtoMediaAbono, which chkinPgtoMediaAbono_Leave enforces from the other side.
    ''' </summary>
    Public Sub chkinMediaAbonoSeparado_Leave()

        Try
            If chkinMediaAbonoSeparado.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaAbonoSeparado = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaAbonoSeparado = False
            End If
            ' Checking separate abono media forces the combined abono-media payment off, both in
            ' the row and on screen.
            If chkinMediaAbonoSeparado.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoMediaAbono = vbUnchecked
                If chkinPgtoMediaAbono.Value = vbChecked Then
                    chkinPgtoMediaAbono.Value = vbUnchecked
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the box into the row's inPagaAdtoAnalitico as True or False.
    ''' </summary>
    Public Sub chkinPagaAdtoAnalitico_Leave()

        Try
            If chkinPagaAdtoAnalitico.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagaAdtoAnalitico = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagaAdtoAnalitico = False
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the box into inPagtoFeriasDobro; chkInPagtoFolha_Click and chkInPgtoAbono_MouseUp
    ''' also overwrite this field from their own checks.
    ''' </summary>
    Public Sub chkInPagtoFeriasDobro_Click()

        Try
            If chkInPagtoFeriasDobro.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = False
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Re-decides whether Processo 38 may be enabled, then resets and re-evaluates double vacation
    ''' pay against a reference date that depends on abono and payroll choices.
    ''' </summary>
    Public Sub chkInPagtoFolha_Click()
        Dim DtRef As String

        DtRef = ""

        Try
            'Tratamento para Estar verificando quando pagar Ferias em Dobro
            If chkInPagtoFolha.Value = vbChecked And (locHabilitado38 Or chkInPgtoFerias.Value = vbUnchecked) Then
                ' Even when allowed, the box is only enabled if nothing is globally disabled and
                ' the row has a Processo 38 item.
                If locTudoDesabilitado.Caption = "0" And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 Then
                    chkInVerbasProcesso38.Enabled = True
                End If
            Else
                chkInVerbasProcesso38.Enabled = False
                chkInVerbasProcesso38.Value = vbUnchecked
            End If
            'Fim de Verificação

            chkInPagtoFeriasDobro.Value = vbUnchecked
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = vbUnchecked

            ' Without a valid end-of-concession date the double-pay checks are skipped and the box
            ' keeps its previous enabled state with the value cleared.
            If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao) Then
                DtRef = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao
                ' The reference date defaults to the concession end; with abono it becomes the
                ' payroll-month end when paid through payroll, or the row's DtPagamento otherwise.
                If chkInPgtoAbono.Value = vbChecked Then
                    If chkInPagtoFolha.Value = vbChecked Then
                        ' One month is added to glbDtRef and one day taken off; a reference on the
                        ' 1st of a month gives the last day of that month, while one on the 15th
                        ' gives the 14th of the next month.
                        DtRef = CStr(DateAdd6("d", -1, (DateAdd6("m", 1, glbDtRef))))
                    Else
                        DtRef = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento
                    End If
                End If

                ' Double-pay checks run only when the vacation type's InstalacaoFerias row enables
                ' inPagtoFeriasDobro; otherwise the box is just disabled.
                If CBool(BuscaDescricao("InstalacaoFerias", CStr(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias), "cdTipoFerias", "inPagtoFeriasDobro", "")) Then
                    ' Tested first against the adjusted reference date and, when that fails,
                    ' against the plain concession end; either match checks and enables the box
                    ' and sets the row flag.
                    If FuncionarioPossuiFeriasDobro(CInt(Val(glbCdMatricula)), CShort(Val(glbSqContrato)), CShort(Val(glfClrConcessaoFerias.mskNrPeriodo.Text)), glfClrConcessaoFerias.mskDtInicioPeriodo.Text, DtRef, True) Then
                        chkInPagtoFeriasDobro.Value = vbChecked
                        GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = True
                        chkInPagtoFeriasDobro.Enabled = True
                    ElseIf FuncionarioPossuiFeriasDobro(CInt(Val(glbCdMatricula)), CShort(Val(glbSqContrato)), CShort(Val(glfClrConcessaoFerias.mskNrPeriodo.Text)), glfClrConcessaoFerias.mskDtInicioPeriodo.Text, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao, True) Then
                        chkInPagtoFeriasDobro.Value = vbChecked
                        GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = True
                        chkInPagtoFeriasDobro.Enabled = True
                    Else
                        chkInPagtoFeriasDobro.Value = vbUnchecked
                        chkInPagtoFeriasDobro.Enabled = False
                        GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = vbUnchecked
                    End If
                Else
                    chkInPagtoFeriasDobro.Enabled = False
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Handles a click on the abono box: stores "S" or "N" in inPgtoAbono, loads or zeroes the
    ''' abono third percentage, gates the abono-media options, refreshes the grid and saldo, and
    ''' re-evaluates double pay.
    ''' </summary>
    Public Sub chkInPgtoAbono_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Dim DtRef As String

        DtRef = ""

        Try
            ' True only when the start date is valid, compares before glbDtRef as "YYYYMMDD" text
            ' and the grid row index is above 0; the parent reads this flag.
            glfClrConcessaoFerias.glfDataMenorCompetencia = Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMMDD", 0, 0) < Format6(glbDtRef, "YYYYMMDD", 0, 0) And glfClrConcessaoFerias.trgDataFerias.RowIndex > 0 And (IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao))
            If chkInPgtoAbono.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoAbono.Value = "S"

                ' Grid column 4 gets style 16 while abono is checked and style 8208 when it is
                ' unchecked.
                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(4) = 16

                ' The default percentage is loaded only for a real vacation type, an abono
                ' percentage still at 0 and a row not yet committed by cmdOK_Click, so values
                ' already chosen are never overwritten.
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias > 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoAbono = 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPeriodoConcessaoNotEOF <> True Then
                    glbSQL = "SELECT vlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, PcLimite "
                    glbSQL = glbSQL & " FROM InstalacaoFerias, Instalacao13Salario "
                    glbSQL = glbSQL & " WHERE cdTipoFerias =" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpInstalacaoFerias) Then
                        Exit Sub
                    End If
                    ' Only the screen field is filled here; the row's vlPercTercoAbono is set from
                    ' that field further down.
                    txtVlPercTercoAbono.Text = CStr(snpInstalacaoFerias("vlPercTercoAbono").Value)
                    snpInstalacaoFerias.Close()
                End If
            Else
                chkinPgtoMediaAbono.Value = vbUnchecked
                ' UBound6 > 0 stops the row write when the array has no more than its first slot,
                ' as on first load.
                If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoAbono.Value = "N"
                End If

                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(4) = 8208
                txtVlPercTercoAbono.Text = "0"
            End If
            ' The abono-media options make sense only when both media and abono are paid; if
            ' either is off both options are disabled and cleared.
            If chkInPgtoMediaFerias.Value = vbChecked And chkInPgtoAbono.Value = vbChecked Then
                chkinMediaAbonoSeparado.Enabled = True
                chkinPgtoMediaAbono.Enabled = True
            Else
                chkinMediaAbonoSeparado.Enabled = False
                chkinMediaAbonoSeparado.Value = vbUnchecked
                chkinPgtoMediaAbono.Enabled = False
                chkinPgtoMediaAbono.Value = vbUnchecked
            End If

            ' An empty field is stored as 0, otherwise its number; e.g. "33.33" becomes 33.33 in
            ' vlPercTercoAbono.
            If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                If Trim(txtVlPercTercoAbono.Text) = vbNullString Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoAbono = 0
                Else
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoAbono = CDbl(txtVlPercTercoAbono.Text)
                End If
            End If
            ' Redraws the grid so the column style change and the new values appear at once.
            glfClrConcessaoFerias.trgDataFerias.Refresh(0)

            ' Transit-rule enabling and the parent's abono/vacation saldo must both follow each
            ' abono change, in this order.
            Call RegraHabilitaTransitaFerias(Me)
            Call glfClrConcessaoFerias.AtualizaSaldoFeriasAbono()

            ' The box is enabled first so the check below can run; it is disabled again only when
            ' no double-pay condition holds.
            chkInPagtoFeriasDobro.Enabled = True
            If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao) Then
                DtRef = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao
                If chkInPgtoAbono.Value = vbChecked Then
                    If chkInPagtoFolha.Value = vbChecked Then
                        DtRef = CStr(DateAdd6("d", -1, (DateAdd6("m", 1, glbDtRef))))
                    Else
                        DtRef = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento
                    End If
                End If

                ' Reference date is chosen the same way as in chkInPagtoFolha_Click; here the last
                ' argument is False instead of True.
                If chkInPagtoFeriasDobro.Enabled Then
                    If CBool(BuscaDescricao("InstalacaoFerias", CStr(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias), "cdTipoFerias", "inPagtoFeriasDobro", "")) Then
                        ' Rows marked "N" in inNovoRegistro keep their current double-pay value;
                        ' only other rows are re-evaluated.
                        If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inNovoRegistro <> "N" Then
                            If FuncionarioPossuiFeriasDobro(CInt(Val(glbCdMatricula)), CShort(Val(glbSqContrato)), CShort(Val(glfClrConcessaoFerias.mskNrPeriodo.Text)), glfClrConcessaoFerias.mskDtInicioPeriodo.Text, DtRef, False) Then
                                chkInPagtoFeriasDobro.Value = vbChecked
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = True
                            ElseIf FuncionarioPossuiFeriasDobro(CInt(Val(glbCdMatricula)), CShort(Val(glbSqContrato)), CShort(Val(glfClrConcessaoFerias.mskNrPeriodo.Text)), glfClrConcessaoFerias.mskDtInicioPeriodo.Text, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao, False) Then
                                chkInPagtoFeriasDobro.Value = vbChecked
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = True
                            Else
                                chkInPagtoFeriasDobro.Value = vbUnchecked
                                chkInPagtoFeriasDobro.Enabled = False
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagtoFeriasDobro = vbUnchecked
                            End If
                        End If
                    Else
                        chkInPagtoFeriasDobro.Enabled = False
                    End If
                Else
                    chkInPagtoFeriasDobro.Enabled = False
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checking this box clears and disables the payroll, advance, process, proportional and
    ''' advance-payment options; unchecking re-enables them, each only when its own precondition
    ''' holds.
    ''' </summary>
    Public Sub chkinPgtoVerbasFerias_Click()

        Try
            If chkinPgtoVerbasFerias.Value = vbChecked Then
                chkinPagarComoAdto.Value = vbUnchecked
                chkinPagarComoAdto.Enabled = False
                chkInPagtoFolha.Value = vbUnchecked
                chkInPagtoFolha.Enabled = False
                chkInVerbasProcesso20.Value = vbUnchecked
                chkInVerbasProcesso20.Enabled = False
                chkInVerbasProcesso38.Value = vbUnchecked
                chkInVerbasProcesso38.Enabled = False
                chkinFeriasProporcional.Value = vbUnchecked
                chkinFeriasProporcional.Enabled = False
                chkinMediaProporcional.Value = vbUnchecked
                chkinMediaProporcional.Enabled = False
                chkPgtoAdiantamento.Value = vbUnchecked
                chkPgtoAdiantamento.Enabled = False
                chkinTransitarIntegMesInicio.Enabled = False
            Else
                ' The two process boxes are re-enabled only if the row has items of that process
                ' type, and Processo 38 additionally needs payroll payment checked.
                chkinPagarComoAdto.Enabled = True
                chkInPagtoFolha.Enabled = True
                ' Process 20 depends only on the row flag, unlike Processo 38 below.
                If (GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso20) Then
                    chkInVerbasProcesso20.Enabled = True
                End If
                If (chkInPagtoFolha.Value = vbChecked) AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 Then
                    chkInVerbasProcesso38.Enabled = True
                End If
                If chkInPgtoFerias.Value = vbChecked Then
                    chkinFeriasProporcional.Enabled = True
                Else
                    chkinFeriasProporcional.Enabled = False
                End If
                If chkInPgtoMediaFerias.Value = vbChecked Then
                    chkinMediaProporcional.Enabled = True
                Else
                    chkinMediaProporcional.Enabled = False
                End If
                chkPgtoAdiantamento.Enabled = True
                chkinTransitarIntegMesInicio.Enabled = True
            End If
            ' The transit option enabling is recomputed after every change of this box.
            Call RegraHabilitaTransitaFerias(Me)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Each click lets DesabilitaCamposparaFeriasIntegFolha adjust the fields tied to integral
    ''' transit in the start month.
    ''' </summary>
    Public Sub chkinTransitarIntegMesInicio_Click()

        Try
            Call DesabilitaCamposparaFeriasIntegFolha(Me)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Integral transit in the start month needs vacation days plus abono days to reach the saldo
    ''' of entitled days; e.g. 20 + 5 = 25 against a saldo of 30 is rejected, 20 + 10 passes.
    ''' </summary>
    Public Sub chkinTransitarIntegMesInicio_Leave()

        Try
            If Not supValidaCampo(chkinTransitarIntegMesInicio) Then Exit Sub

            If chkinTransitarIntegMesInicio.Value = vbChecked Then
                ' Only a sum below the saldo is rejected; equal or greater sums pass, and the box
                ' keeps its checked value after the message.
                If CShort(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).NrDiasFeriasConcedidas) + CShort(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).NrDiasAbonoConcedidas) < glfClrConcessaoFerias.locNrDiasSaldoDireitoReal Then
                    supSMsgBox("Dias de férias + abono deve ser igual ao saldo de dias de direito (" & glfClrConcessaoFerias.locNrDiasSaldoDireitoReal & "), para a opção Transitar Verbas de Férias Integral no Mês de Início", vbExclamation)
                    supVoltaCampo(chkinTransitarIntegMesInicio)
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps inPgtoLiquido in step with the advance box, then re-applies the dependent enabling and
    ''' makes the advance box and chkinPgtoVerbasFerias exclusive.
    ''' </summary>
    Public Sub chkPgtoAdiantamento_Click()

        Try
            ' A value different from the one stored marks the row as changed with inNovoRegistro =
            ' "N"; this must run before cbkMarcador copies the new value into the row.
            If chkPgtoAdiantamento.Value <> GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoLiquido Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inNovoRegistro = "N"
            End If
            ' The order matters: cbkMarcador stores the new inPgtoLiquido, then
            ' Habilita_DesabilitaFrame reads the updated state.
            Call cbkMarcador(False)
            Call Habilita_DesabilitaFrame()
            ' Advance payment and chkinPgtoVerbasFerias are mutually exclusive;
            ' chkinPgtoVerbasFerias_Click clears the advance box from the other side.
            If chkPgtoAdiantamento.Value = vbChecked Then
                chkinPgtoVerbasFerias.Value = vbUnchecked
                chkinPgtoVerbasFerias.Enabled = False
            Else
                chkinPgtoVerbasFerias.Enabled = True
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the advance box in inPgtoLiquido and switches the payment boxes: unchecked restores
    ''' them from the row, checked clears and locks them and sets the payroll and transit options by
    ''' programming type.
    ''' </summary>
    Private Sub cbkMarcador(Optional ByVal parCarregar As Boolean = False)

        GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoLiquido = chkPgtoAdiantamento.Value
        If chkPgtoAdiantamento.Value = vbUnchecked Then
            chkInPgtoFerias.Enabled = True
            chkInPagtoFolha.Enabled = True
            chkinPagarComoAdto.Enabled = True
            ' Only the "S", True and "S" row values check the boxes; other values leave the
            ' current check state, so the boxes are restored without being forced off.
            If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S" Then
                chkInPagtoFolha.Value = vbChecked
            End If
            If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagarComoAdto = True Then
                chkinPagarComoAdto.Value = vbChecked
            End If
            If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "S" Then
                chkInPgtoFerias.Value = vbChecked
            End If
            ' Re-reading the transit option from InstalacaoFerias undoes the forced values set in
            ' the checked branch.
            RemontaOpcaoTransita()

        Else
            ' Boxes are cleared before being disabled so the row values written later by
            ' PreencheValores come out as unchecked.
            chkInPgtoFerias.Value = 0
            chkInPagtoFolha.Value = 0
            chkinPagarComoAdto.Value = 0
            chkInPgtoFerias.Enabled = False
            chkInPagtoFolha.Enabled = False
            chkinPagarComoAdto.Enabled = False
            ' Individual (index 0): payroll payment is forced on by briefly enabling the box, and
            ' transit is locked to the payment option with the coletivas controls disabled.
            If cboTpProgramacao.ListIndex = 0 Then
                chkInPagtoFolha.Enabled = True
                chkInPagtoFolha.Value = 1
                chkInPagtoFolha.Enabled = False
                optTransitaVerbasPgto.Value = True
                optTransitaVerbasPgto.Enabled = False
                chkFecharPeriodo.Enabled = False
                mskDtFechamento.Enabled = False
                mskDtAfastamento.Enabled = False
                frmColetivas.Enabled = False
            ElseIf cboTpProgramacao.ListIndex = 1 Then
                chkInPagtoFolha.Enabled = True
                chkInPagtoFolha.Value = 0
                chkInPagtoFolha.Enabled = False
                optTransitaVerbasPgto.Value = False
                optTransitaVerbasPgto.Enabled = False
                chkFecharPeriodo.Enabled = True
                mskDtFechamento.Enabled = True
                mskDtAfastamento.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the remaining controls into the row just before closing; called only from
    ''' cmdOK_Click, so it fixes the final payment, date, type and transit fields.
    ''' </summary>
    Private Sub PreencheValores()
        If chkInPagtoFolha.Value = vbUnchecked Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "N"
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S"
        End If
        If chkinPagarComoAdto.Value = vbUnchecked Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagarComoAdto = vbUnchecked
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagarComoAdto = True
        End If
        If chkInPgtoFerias.Value = vbUnchecked Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "N"
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "S"
        End If

        ' An empty afastamento field leaves the row's DtAfastamento as it was, unlike the closing
        ' date below.
        If Not (mskDtAfastamento.Text = vbNullString) Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtAfastamento = mskDtAfastamento.Text
        End If

        ' DtFechamento and DtInicioSuspensao always get the same value, and both are cleared when
        ' the field is empty.
        If Not (mskDtFechamento.Text = vbNullString) Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFechamento = mskDtFechamento.Text
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtInicioSuspensao = mskDtFechamento.Text
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFechamento = ""
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtInicioSuspensao = ""
        End If
        ' Maps combo index 0 to inColetivo 0 and index 1 to -1; any other index falls back to 0.
        If cboTpProgramacao.ListIndex = 0 Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = 0
        ElseIf cboTpProgramacao.ListIndex = 1 Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = -1
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = 0
        End If

        ' Only two codes are written: "P" for the payment-date option and "I" for anything else.
        If optTransitaVerbasPgto.Value = True Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "P"
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I"
        End If

        ' Checking this option also clears both proportional flags in the row, matching the boxes
        ' cleared in chkinPgtoVerbasFerias_Click.
        If chkinPgtoVerbasFerias.Value = vbUnchecked Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).flVerbasIntRecProFolha = False
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).flVerbasIntRecProFolha = True
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inFeriasProporcional = vbUnchecked
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaProporcional = vbUnchecked
        End If
        ' Stores True when checked and vbUnchecked (0) otherwise, the same pattern as the other
        ' flag fields.
        If chkinTransitarIntegMesInicio.Value = vbChecked Then
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTransitarIntegMesInicio = True
        Else
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTransitarIntegMesInicio = vbUnchecked
        End If


    End Sub

    ''' <summary>
    ''' Returns PData as text if it is a valid working day for the employee's branch, or "" for an
    ''' invalid date, a holiday listed in Feriado, a Saturday or a Sunday.
    ''' </summary>
    Private Function ValidaData(ByVal PData, ByVal PMatricula, ByVal PContrato) As String
        Dim snpFeriado As DAORecordset
        Dim glbCdFilial As String = ""

        ' The date text is the default result; each test below only ever empties it.
        ValidaData = ""
        ValidaData = CStr(PData)
        If Not IsDate6(PData) Then
            ValidaData = ""
        Else
            ' The branch code comes from the employee record and is converted with CShort before
            ' being placed in the SQL text.
            glbCdFilial = BuscaInformacaoFuncionario(CStr(PMatricula), CStr(PContrato), "CdFilial")
            ' If the Feriado recordset cannot be created the function exits early with the date
            ' text still returned.
            glbSQL = "SELECT * FROM Feriado WHERE CdFilial = " & CShort(glbCdFilial)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpFeriado) Then
                Exit Function
            End If

            Do While Not snpFeriado.EOF
                ' Holiday rows are compared against the date formatted as "dd/mm/yyyy"; the first
                ' match empties the result and stops the scan.
                If snpFeriado("DtFeriado").Value = Format6(PData, "dd/mm/yyyy", 0, 0) Then
                    ValidaData = ""
                    Exit Do
                End If
                snpFeriado.MoveNext()
            Loop
            snpFeriado.Close()

            ' With Sunday as first day of week, 1 is Sunday and 7 is Saturday, so weekend dates
            ' are also rejected.
            If Weekday6(CDate(PData), 1) = 1 Or Weekday6(CDate(PData), 1) = 7 Then
                ValidaData = ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs whenever the dialog gets focus: sets the transit caption, recomputes the parent's date
    ''' flag, then either hands focus to an open legal-act form or rebuilds the coletivas and
    ''' Processo 38 state for the row.
    ''' </summary>
    Public Sub Form_Activate()

        ' Lets pending UI messages finish before the controls are read.
        DoEvents6()

        If chkInPagtoFolha.Value = 1 Then
            ' "&" marks an access key, added only on the desktop; e.g. payroll checked on desktop
            ' gives "Tra&nsita Verbas na Data da Folha".
            optTransitaVerbasPgto.Text = "Tra" & If(supAmbienteDesktop(), "&", "") & "nsita Verbas na Data da Folha"
        Else
            optTransitaVerbasPgto.Text = "Tra" & If(supAmbienteDesktop(), "&", "") & "nsita Verbas na Data de Pagamento"
        End If
        ' Recomputed on each activation with the same rule as in chkInPgtoAbono_MouseUp, so the
        ' parent sees the current row's state.
        glfClrConcessaoFerias.glfDataMenorCompetencia = Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMMDD", 0, 0) < Format6(glbDtRef, "YYYYMMDD", 0, 0) And glfClrConcessaoFerias.trgDataFerias.RowIndex > 0 And IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao)

        ' From here on, errors are skipped and execution continues with the next statement.
        On Error Resume Next
        ' While the individual legal-act form is open this dialog is disabled, and focus moves to
        ' that form on the desktop below.
        If glbFrmMovimentoLegalIndividual Then
            Form.Enabled = False
        End If
        If glbFrmDocumentotoLegal Then
            If supAmbienteDesktop() Then
                GPForms.frmAtoLegal.SetFocus()
            End If
        ElseIf glbFrmMovimentoLegalIndividual Then
            If supAmbienteDesktop() Then
                GPForms.frmCadastraAtoLegal.SetFocus()
            End If
        Else
            ' Coletivas controls start disabled and cleared, and are re-enabled below only when
            ' the row qualifies.
            chkFecharPeriodo.Value = 0
            chkFecharPeriodo.Enabled = False
            mskDtAfastamento.Enabled = False
            mskDtAfastamento.Clear()
            mskDtFechamento.Enabled = False
            mskDtFechamento.Clear()
            frmColetivas.Enabled = False
            If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao) Then
                ' Qualifies when the start date is before the parent's period end (text compare of
                ' "yyyy/mm/dd") or the row is coletivo, and nothing is globally disabled.
                If Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) < Format6(glfClrConcessaoFerias.mskDtFimPeriodo.Text, "yyyy/mm/dd", 0, 0) Or GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = True Then
                    If locTudoDesabilitado.Caption = "1" Then
                    Else
                        chkFecharPeriodo.Enabled = True
                        mskDtAfastamento.Enabled = True
                        mskDtFechamento.Enabled = True
                        frmColetivas.Enabled = True
                    End If
                End If
            End If

            ' Runs before the combo is set, so the frame logic uses the combo's previous index.
            Call Habilita_DesabilitaFrame()

            ' inColetivo True (-1) selects Coletivo; otherwise the value itself is used as the
            ' index, so 0 selects Individual.
            If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = True Then
                cboTpProgramacao.ListIndex = 1
            Else
                cboTpProgramacao.ListIndex = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo
            End If
            'Inicio da verificação se pode pagar as ferias em dobro qdo Pagar Periodo de ferias pela Folha
            locHabilitado38 = chkInVerbasProcesso38.Enabled
            ' The enabled state captured just before this is what chkInPagtoFolha_Click and
            ' chkInPgtoFerias_Click reuse later.
            If chkInPagtoFolha.Value = vbChecked And (locHabilitado38 Or chkInPgtoFerias.Value = vbUnchecked) Then
                If locTudoDesabilitado.Caption = "0" Then
                    chkInVerbasProcesso38.Enabled = True
                End If
            Else
                chkInVerbasProcesso38.Enabled = False
                chkInVerbasProcesso38.Value = vbUnchecked
            End If
            'Final de verificação se pode pagar as FERIAS em DOBRO na Folha

        End If

    End Sub
    ''' <summary>
    ''' Enables every control in PForm.Controls6 and then cmdOK; cboinAlterado_Leave calls it after
    ''' committing a change.
    ''' </summary>
    Public Sub Habilita_Campos(ByVal PForm As VB6Form)
        'Habilita os campos do formulário

        Dim i As Short

        Try
            For i = 0 To PForm.Controls6.Count - 1
                PForm.Controls6(i).Enabled = True
            Next i
            cmdOK.Enabled = True
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Stores True when checked and vbUnchecked (0) otherwise in inFeriasProporcional.
    ''' </summary>
    Public Sub chkinFeriasProporcional_Leave()

        Try
            If chkinFeriasProporcional.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inFeriasProporcional = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inFeriasProporcional = vbUnchecked
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores True when checked and vbUnchecked (0) otherwise in inMediaProporcional.
    ''' </summary>
    Public Sub chkinMediaProporcional_Leave()

        Try
            If chkinMediaProporcional.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaProporcional = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaProporcional = vbUnchecked
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Paying as an advance forces payroll payment on and locks it; the payroll handler then runs
    ''' to update dates and grid styles, and the analytic option follows this box.
    ''' </summary>
    Public Sub chkinPagarComoAdto_Click()

        Try
            ' Any non-zero value counts as checked here.
            If chkinPagarComoAdto.Value <> 0 Then
                chkInPagtoFolha.Value = vbChecked
                chkInPagtoFolha.Enabled = False
            Else
                chkInPagtoFolha.Enabled = True
            End If
            ' chkInPagtoFolha_Leave has to run after the payroll box changes so DtPgtoFolha and
            ' DtPagamento are recalculated.
            If UBound6(GlbProgramacaoFerias, 1) > 0 Then 'nao entra na primeira cargar
                Call chkInPagtoFolha_Leave()
            End If

            ' The analytic advance option is open only when paying as advance and not transiting
            ' integrally in the start month; otherwise it is disabled, and cleared when advance is
            ' off.
            If chkinPagarComoAdto.Value = vbChecked Then
                If chkinTransitarIntegMesInicio.Value = vbChecked Then
                    chkinPagaAdtoAnalitico.Enabled = False
                Else
                    chkinPagaAdtoAnalitico.Enabled = True
                End If
            Else
                chkinPagaAdtoAnalitico.Enabled = False
                chkinPagaAdtoAnalitico.Value = vbUnchecked
            End If

            ' Both proportional flags are re-read from their boxes, as Boolean comparisons, on
            ' every click.
            With GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex)
                .inFeriasProporcional = (chkinFeriasProporcional.Value = vbChecked)
                .inMediaProporcional = (chkinMediaProporcional.Value = vbChecked)
            End With

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores True when checked and vbUnchecked (0) otherwise in inPagarComoAdto.
    ''' </summary>
    Public Sub chkinPagarComoAdto_Leave()

        Try
            If chkinPagarComoAdto.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagarComoAdto = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPagarComoAdto = vbUnchecked
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Switches the row between payroll payment and date payment: sets InPagtoFolha, swaps grid
    ''' columns 5 and 6, renames the transit option and fills DtPgtoFolha or DtPagamento from the
    ''' start date or glbDtRef.
    ''' </summary>
    Public Sub chkInPagtoFolha_Leave()

        Try
            ' Payroll payment clears DtPagamento and makes sure DtPgtoFolha holds a usable date.
            If chkInPagtoFolha.Value = vbChecked Then
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 Then
                    chkInVerbasProcesso38.Enabled = True
                End If

                ' Column 6 gets style 8208 and column 5 style 16; the unchecked branch swaps these
                ' two styles.
                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(6) = 8208
                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(5) = 16

                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S"
                ' The caption here always contains "&", whatever the environment.
                optTransitaVerbasPgto.Text = "Tra&nsita Verbas na Data da Folha"

                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento = ""
                ' With transit "I" the payroll date depends on paying as advance; any other
                ' transit code uses the later block.
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I" Then
                    If chkinPagarComoAdto.Value = vbChecked Then
                        ' As advance with no payroll date yet: the payroll date is placed in the
                        ' month before the start.
                        If Not IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha) Then
                            If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao) Then
                                ' The first of the month before the start; a start in June gives
                                ' "01/05" of that year, a start in January gives "01/12" of the
                                ' year before.
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = "01/" & Format6(DateAdd6("m", -1, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao), "mm/yyyy", 0, 0)
                            Else
                                ' Without a valid start date, the payroll reference date is used.
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(glbDtRef)
                            End If
                        Else
                            If Not IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha) Then
                                If Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = "01/" & Format6(DateAdd6("m", -1, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao), "mm/yyyy", 0, 0)
                                End If
                            ElseIf Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm/dd", 0, 0) >= Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) Then
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(glbDtRef)
                            End If
                        End If
                    Else
                        ' Not as advance: an empty payroll date takes the start date, or glbDtRef
                        ' when the start is not a date; an existing payroll date is kept.
                        If (IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao)) _
                            And Not IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha) Then
                            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao)
                        ElseIf Not IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha) Then
                            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(glbDtRef)
                        End If
                    End If
                Else
                    ' Other transit codes: an empty payroll date becomes one month before the
                    ' start when paying as advance, else glbDtRef; an existing one is moved to
                    ' glbDtRef only if it is not before the start.
                    If Not IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha) Then
                        If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao) Then
                            If chkinPagarComoAdto.Value = vbChecked Then
                                ' Unlike the "I" branch this keeps the day of month; a start on
                                ' the 15th gives the 15th of the previous month.
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = DateAdd6("m", -1, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao)
                            Else
                                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(glbDtRef)
                            End If
                        Else
                            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(glbDtRef)
                        End If
                    ElseIf chkinPagarComoAdto.Value = vbChecked Then
                        If Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm/dd", 0, 0) >= Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) Then
                            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = CDate6(glbDtRef)
                        End If
                    End If
                End If
            Else
                ' Without payroll payment Processo 38 is never allowed, so it is disabled and
                ' cleared.
                chkInVerbasProcesso38.Enabled = False
                chkInVerbasProcesso38.Value = vbUnchecked
                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(5) = 8208
                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(6) = 16

                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "N"
                optTransitaVerbasPgto.Text = "Tra&nsita Verbas na Data de Pagamento"

                ' Date payment clears DtPgtoFolha and, when the start date is valid, pays on that
                ' start date; otherwise DtPagamento keeps its value.
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = ""
                If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao) Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao
                End If
            End If
            ' Redraws the grid so the swapped column styles and new dates appear.
            glfClrConcessaoFerias.trgDataFerias.Refresh(0)

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "S" or "N" in inPgto13Salario, loads the PcLimite percentage and limit for the
    ''' vacation type on first use, writes the field into VlPerc13Salario and reruns the transit
    ''' rule.
    ''' </summary>
    Public Sub chkInPgto13Salario_Click()

        Try
            If chkInPgto13Salario.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgto13Salario.Value = "S"

                ' PcLimite is loaded only for a real vacation type with no 13th percentage yet,
                ' which is also the only place glfpc13SalarioInstalacao is set.
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias > 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPerc13Salario = 0 Then
                    glbSQL = "SELECT vlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, PcLimite "
                    glbSQL = glbSQL & " FROM InstalacaoFerias, Instalacao13Salario "
                    glbSQL = glbSQL & " WHERE cdTipoFerias =" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpInstalacaoFerias) Then
                        Exit Sub
                    End If
                    ' The same PcLimite value fills both the editable field and the limit checked
                    ' in txtVlPerc13Salario_Leave, so the default starts at the maximum allowed.
                    txtVlPerc13Salario.Text = CStr(snpInstalacaoFerias("PcLimite").Value)
                    glfpc13SalarioInstalacao = CDbl(snpInstalacaoFerias("PcLimite").Value)
                    snpInstalacaoFerias.Close()
                End If

            Else
                ' Unchecking writes "N" only past the first array slot, but always resets the
                ' field to "0".
                If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgto13Salario.Value = "N"
                End If
                txtVlPerc13Salario.Text = "0"
            End If

            ' A blank field leaves VlPerc13Salario unchanged; "0" after unchecking is stored as 0.
            If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                If Trim(txtVlPerc13Salario.Text) <> vbNullString Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPerc13Salario = CDbl(txtVlPerc13Salario.Text)
                End If
            End If

            Call RegraHabilitaTransitaFerias(Me)

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "S" or "N" in inPgtoFerias, opens or clears the proportional option, loads the
    ''' vacation third percentage on first use and re-decides Processo 38 availability.
    ''' </summary>
    Public Sub chkInPgtoFerias_Click()

        Try

            ' The proportional option opens only when chkinPgtoVerbasFerias is off, matching
            ' chkinPgtoVerbasFerias_Click.
            If chkInPgtoFerias.Value = vbChecked Then
                If chkinPgtoVerbasFerias.Value = vbUnchecked Then
                    chkinFeriasProporcional.Enabled = True
                End If
                ' Default third is read only for a real type, a zero percentage and a row not yet
                ' committed by cmdOK_Click.
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias > 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPercTercoFerias = 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPeriodoConcessaoNotEOF <> True Then
                    glbSQL = "SELECT vlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, PcLimite "
                    glbSQL = glbSQL & " FROM InstalacaoFerias, Instalacao13Salario "
                    glbSQL = glbSQL & " WHERE cdTipoFerias =" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpInstalacaoFerias) Then
                        Exit Sub
                    End If
                    ' Only the field is set here; VlPercTercoFerias is copied from it below.
                    txtVlPercTercoFerias.Text = CStr(snpInstalacaoFerias("VlPercTercoFerias").Value)
                    snpInstalacaoFerias.Close()
                End If
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "S"
            Else
                ' Unchecking vacation payment also clears the proportional flag in the row at
                ' once, not only on screen.
                chkinFeriasProporcional.Enabled = False
                chkinFeriasProporcional.Value = vbUnchecked
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inFeriasProporcional = vbUnchecked
                If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "N"
                End If
            End If
            ' An empty field is stored as 0 so later numeric use never sees blank text.
            If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                If Trim(txtVlPercTercoFerias.Text) = vbNullString Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPercTercoFerias = 0
                Else
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPercTercoFerias = CDbl(txtVlPercTercoFerias.Text)
                End If
            End If
            Call RegraHabilitaTransitaFerias(Me)

            ' Same Processo 38 rule as chkInPagtoFolha_Click; unchecking vacation payment here can
            ' make it available.
            If chkInPagtoFolha.Value = vbChecked And (locHabilitado38 Or chkInPgtoFerias.Value = vbUnchecked) Then
                If locTudoDesabilitado.Caption = "0" And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 Then
                    chkInVerbasProcesso38.Enabled = True
                End If
            Else
                chkInVerbasProcesso38.Enabled = False
                chkInVerbasProcesso38.Value = vbUnchecked
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the box into inPgtoMediaAbono and keeps it exclusive with separate abono media, the
    ''' reverse of chkinMediaAbonoSeparado_Leave.
    ''' </summary>
    Public Sub chkinPgtoMediaAbono_Leave()

        Try
            If chkinPgtoMediaAbono.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoMediaAbono = True
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoMediaAbono = vbUnchecked
            End If
            ' Checking combined abono media turns separate abono media off, in the row and on
            ' screen.
            If chkinPgtoMediaAbono.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaAbonoSeparado = vbUnchecked
                If chkinMediaAbonoSeparado.Value = vbChecked Then
                    chkinMediaAbonoSeparado.Value = vbUnchecked
                End If
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "S" or "N" in inPgtoMediaFerias, opens or clears the media proportional option, loads
    ''' the media third percentage on first use and gates the abono-media options.
    ''' </summary>
    Public Sub chkInPgtoMediaFerias_Click()

        Try

            ' Media proportional opens only when chkinPgtoVerbasFerias is off.
            If chkInPgtoMediaFerias.Value = vbChecked Then
                If chkinPgtoVerbasFerias.Value = vbUnchecked Then
                    chkinMediaProporcional.Enabled = True
                End If
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "S"
                ' Default media third is read only for a real type, a zero percentage and a row
                ' not yet committed.
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias > 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoMedia = 0 _
                    AndAlso GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPeriodoConcessaoNotEOF <> True Then
                    glbSQL = "SELECT vlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, PcLimite "
                    glbSQL = glbSQL & " FROM InstalacaoFerias, Instalacao13Salario "
                    glbSQL = glbSQL & " WHERE cdTipoFerias =" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpInstalacaoFerias) Then
                        Exit Sub
                    End If
                    txtVlPercTercoMedia.Text = CStr(snpInstalacaoFerias("vlPercTercoMedia").Value)
                    snpInstalacaoFerias.Close()
                End If
            Else
                chkinMediaProporcional.Enabled = False
                chkinMediaProporcional.Value = vbUnchecked
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaProporcional = vbUnchecked
                If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoMediaFerias.Value = "N"
                End If
            End If

            ' Same gate as in chkInPgtoAbono_MouseUp: both media and abono must be paid for the
            ' abono-media choices.
            If chkInPgtoMediaFerias.Value = vbChecked And chkInPgtoAbono.Value = vbChecked Then
                chkinMediaAbonoSeparado.Enabled = True
                chkinPgtoMediaAbono.Enabled = True
            Else
                chkinMediaAbonoSeparado.Enabled = False
                chkinMediaAbonoSeparado.Value = vbUnchecked
                chkinPgtoMediaAbono.Enabled = False
                chkinPgtoMediaAbono.Value = vbUnchecked
            End If

            ' Empty field stored as 0, otherwise its number, only past the first array slot.
            If UBound6(GlbProgramacaoFerias, 1) > 0 Then
                If Trim(txtVlPercTercoMedia.Text) = vbNullString Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoMedia = 0
                Else
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoMedia = CDbl(txtVlPercTercoMedia.Text)
                End If
            End If
            Call RegraHabilitaTransitaFerias(Me)

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "S" or "N" in inPgtoSalarioMesFerias and reruns the transit rule, which may depend on
    ''' it.
    ''' </summary>
    Public Sub chkInPgtoSalarioMesFerias_Leave()

        Try
            If chkInPgtoSalarioMesFerias.Value = vbChecked Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoSalarioMesFerias.Value = "S"
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoSalarioMesFerias.Value = "N"
            End If
            Call RegraHabilitaTransitaFerias(Me)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the box in InVerbasProcesso20 as a Boolean comparison.
    ''' </summary>
    Public Sub chkInVerbasProcesso20_Leave()

        Try
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InVerbasProcesso20 = (chkInVerbasProcesso20.Value = vbChecked)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the box in InVerbasProcesso38 as a Boolean comparison; handlers that clear the box do
    ''' not write this field themselves.
    ''' </summary>
    Public Sub chkInVerbasProcesso38_Leave()

        Try
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InVerbasProcesso38 = (chkInVerbasProcesso38.Value = vbChecked)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the legal-act registration form modally for the concession interval, but only when
    ''' both start and end dates are valid.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()

        Try
            ' Both dates go into glbItemSelect, so both must be valid before the form opens.
            If (IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao)) _
            And (IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao)) Then

                ' Type 8, module "RE" and ChamaMovimento 1 set up the global context the legal-act
                ' form reads; glbItemSelect becomes "RE@ " followed by "@start@end".
                GlbcdTipoMovimentoAto = 8
                glbItemSelect = "RE@ "
                glbItemSelect = glbItemSelect & ("@" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao & "@" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFimConcessao)
                glbDocumentoLegal.ChamaMovimento = 1
                glbDocumentoLegal.InModulo = "RE"
                ' Creates the form and its controller together; permissions are then read from the
                ' parent's button bar menu.
                Dim locControlador As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                supLePermissoesFuncao(glfClrConcessaoFerias.sbbButtonBar.Menu)
                ' Set before the modal opens so Form_Activate disables this dialog and gives focus
                ' to the legal-act form; cmdOK_Click resets it.
                glbFrmMovimentoLegalIndividual = True
                glbNmModulo = "FER"
                supAbreFormModal(locControlador, "", True)
                ' Cleared after the modal returns so later forms do not reuse the interval.
                glbItemSelect = ""
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the row: requires a programming type, marks the row as committed, derives
    ''' InTipoConcessao, copies the remaining controls, closes the form and resets the three dialog
    ''' flags.
    ''' </summary>
    Public Sub cmdOK_Click()
        Try
            ' Without a selected type nothing is committed and the dialog stays open.
            If Not supCampoPreenchido(cboTpProgramacao) Then Exit Sub
            ' Setting this flag makes the percentage click handlers skip their InstalacaoFerias
            ' defaults when the row is opened again.
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPeriodoConcessaoNotEOF = True
            'INCLUIDA A VERIFICAÇÃO DO INPGTOFERIAS PARA EVITAR QUE FIQUE EM PRE-CONCESSAO, DESDE QUE ESTA OPCAO ESTIVESSE LIGADA NO MOMENTO.
            'PORTANTO EXCETO NOS CASOS DE PAGAMENTO DE FERIAS, QUE SEMPRE IRAO CONSTAR NA FOLHA.

            If Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMM", 0, 0) = Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha, "YYYYMM", 0, 0) And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S" And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "N" And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inFeriasProporcional = vbUnchecked And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inMediaProporcional = vbUnchecked Then
                ' "I" is set when the start and payroll month ("YYYYMM") are the same, payment is
                ' through payroll, vacation payment is "N" and both proportional flags are off.
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTipoConcessao.Value = "I"
            ElseIf Not (Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMM", 0, 0) < Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha, "YYYYMM", 0, 0) And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S" And GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "N") Then
                ' A start month before the payroll month with payroll payment and vacation payment
                ' "N" keeps its current type; in every other case it is cleared unless it is "A".
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTipoConcessao.Value <> "A" Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTipoConcessao.Value = ""
                End If
            End If

            ' PreencheValores runs before closing, so the form's controls are still readable.
            Call PreencheValores()
            ' After closing, the flags are reset so Form_Load, Form_Unload and
            ' chkInFechaPeriodo_Leave behave as outside the receipt flow.
            supFechaForm(Form)
            glbFrmReciboConcessao = False
            glbFrmMovimentoLegalIndividual = False
            glbFrmDocumentotoLegal = False
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '''<summary>Trata evento de tecla de função no formulário.</summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            ' Sends every key press to the shared function-key handler with this form.
            supForm_KeyDown(KeyCode, Shift, Form)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Disables the parent during the receipt flow, reads whether the company allows retroactive
    ''' vacations, fills the two programming types and selects one from inColetivo.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ' The parent stays disabled until Form_Unload enables it again under the same flag.
            If glbFrmReciboConcessao Then
                glfClrConcessaoFerias.Form.Enabled = False 'H_COMPATIBJR-1869 Q2
            End If

            ' On the desktop the window is placed at 30, 30.
            If supAmbienteDesktop() Then
                CObj(Form).Left = 30
                CObj(Form).Top = 30
            End If
            'Identifica se Instalação ESTA Configurada PARA Permitir Pagamento de Ferias com Data Retroativa
            glbSQL = "SELECT inPermiteFeriasRetroativa FROM Empresa"
            ' When the query cannot be created the combo is left empty and the type is never
            ' selected.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                ' The flag is True only for a stored -1; any other value, or no Empresa row,
                ' leaves the parent flag as it was before.
                glfClrConcessaoFerias.glfPermiteProgramacaoRetroativa = (glbSnapShot("inPermiteFeriasRetroativa").Value = -1)
            End If
            glbSnapShot.Close()

            ' Index 0 is Individual and index 1 Coletivo; every ListIndex test in this class
            ' relies on this order.
            cboTpProgramacao.AddItem("1-Individual", 0)
            cboTpProgramacao.AddItem("2-Coletivo", 1)

            ' inColetivo 1 and any value other than -1 select Individual; only -1 selects
            ' Coletivo.
            If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = 1 Then
                cboTpProgramacao.ListIndex = 0
            ElseIf GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = -1 Then
                cboTpProgramacao.ListIndex = 1
            Else
                cboTpProgramacao.ListIndex = 0
            End If

            ' Resets the mouse pointer to the default cursor once loading ends.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Re-enables the parent when the receipt flow is active and closes both legal-act forms on the
    ''' desktop; errors are ignored throughout.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        'Atua quando o form é descarregado
        On Error Resume Next
        ' Same condition as in Form_Load, so the parent is re-enabled only when it was disabled
        ' there.
        If glbFrmReciboConcessao = True Then
            glfClrConcessaoFerias.Form.Enabled = True 'H_COMPATIBJR-1869 Q2
        End If
        ' Both legal-act forms are closed so none stays open after the dialog.
        If supAmbienteDesktop() Then
            supFechaForm(GPForms.frmCadastraAtoLegal)
            supFechaForm(GPForms.frmAtoLegal)
        End If
        DoEvents6()
    End Sub

    ''' <summary>
    ''' Checks the date for afastamento: year at least 1753, the same year as glbDtRef, and no
    ''' overlapping absence in HistoricoAfastamento; failures show a message and return focus.
    ''' </summary>
    Public Sub mskDtAfastamento_Leave()

        Try
            ' An empty or partial date is accepted without checks.
            If Not IsDate6(mskDtAfastamento.Text) Then Exit Sub
            ' The message shows the rejected year, e.g. 1700 gives "(1700)".
            If Year(CDate(mskDtAfastamento.FormattedText)) < 1753 Then
                supSMsgBox("Ano de Conceder Férias para Afastamento não pode ser menor que 1753 (" & Year(CDate(mskDtAfastamento.FormattedText)) & ").", vbExclamation)
                supVoltaCampo(mskDtAfastamento)
                Exit Sub
            End If

            ' Only the year is compared, so any date in the competence year passes.
            If Year(CDate(mskDtAfastamento.FormattedText)) <> Year(CDate(glbDtRef)) Then
                supSMsgBox("Ano de Conceder Férias para Afastamento deve ser igual ao ano da competência.", vbExclamation)
                supVoltaCampo(mskDtAfastamento)
                Exit Sub
            End If

            ' The query puts dates as "#mm/dd/yyyy#", the date literal form of Jet/Access SQL,
            ' whatever the display format.
            If IsDate6(mskDtAfastamento.FormattedText) Then
                glbSQL = "Select * from HistoricoAfastamento"
                glbSQL = glbSQL & " where cdMatricula =" & CLng(Val(Replace(glfClrConcessaoFerias.txtCdMatricula.Text, "-", "")))
                glbSQL = glbSQL & "   and sqContrato =" & CLng(Val(glfClrConcessaoFerias.mskSqContrato.Text))
                glbSQL = glbSQL & "   and (DtFimAfastamento is null"
                ' An absence blocks the date when it has no end, ends after the date, or starts
                ' after it.
                glbSQL = glbSQL & "    or  DtFimAfastamento > #" & Format6(mskDtAfastamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "    or  DtInicioAfastamento > #" & Format6(mskDtAfastamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                ' Any matching row is enough; the recordset is closed before the message on both
                ' paths.
                If Not glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    supSMsgBox("Funcionário Afastado neste Período", vbExclamation)
                    supVoltaCampo(mskDtAfastamento)
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the closing date: year at least 1753, before the concession start, and in the
    ''' competence year unless either close-period box is checked.
    ''' </summary>
    Public Sub mskDtFechamento_Leave()

        Try
            ' Validation runs only on a complete date.
            If Not IsDate6(mskDtFechamento.FormattedText) Then Exit Sub
            If Year(CDate(mskDtFechamento.FormattedText)) < 1753 Then
                supSMsgBox("Ano da Data de Fechamento não pode ser menor que 1753 (" & Year(CDate(mskDtFechamento.FormattedText)) & ").", vbExclamation)
                supVoltaCampo(mskDtFechamento)
                Exit Sub
            End If
            ' Compared as "yyyy/mm/dd" text, so equal dates are also rejected.
            If Format6(mskDtFechamento.FormattedText, "yyyy/mm/dd", 0, 0) >= Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("A Data de Fechamento não pode ser maior ou igual que a Data de Início.", vbExclamation)
                supVoltaCampo(mskDtFechamento)
            End If


            ' The year rule is waived when either chkInFechaPeriodo or chkFecharPeriodo is
            ' checked.
            If Year(CDate(mskDtFechamento.FormattedText)) <> Year(CDate(glbDtRef)) And chkInFechaPeriodo.Value = vbUnchecked And chkFecharPeriodo.Value = vbUnchecked Then
                supSMsgBox("Ano da Data de Fechamento deve ser igual ao ano da competência.", vbExclamation)
                supVoltaCampo(mskDtFechamento)
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Central enabling routine: locks advance payment for current-month starts, stores inColetivo
    ''' from the combo, handles abono for coletivo, opens or closes the closing-date controls by
    ''' type, and forces payroll payment when advance is checked for Individual.
    ''' </summary>
    Private Sub Habilita_DesabilitaFrame()

        Try

            ' Applies only with a valid start date, no global lock, and a start in the same
            ' "mm/yyyy" as glbDtRef.
            If ((IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao)) And locTudoDesabilitado.Caption = "0") AndAlso Format6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0) = Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                chkPgtoAdiantamento.Enabled = False
                ' Advance is cleared when the status is "F" or inAlterado is not blank; an
                ' unaltered row not in "F" keeps its value.
                If Not (GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InSituacaoConcessao.Value <> "F" And Trim(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inAlterado) = vbNullString) Then
                    chkPgtoAdiantamento.Value = vbUnchecked
                End If
            End If

            ' Index 0 stores 0 and index 1 stores -1; with no selection a value other than -1 is
            ' reset to 0.
            If cboTpProgramacao.ListIndex = 0 Then 'Individual
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = 0
            ElseIf cboTpProgramacao.ListIndex = 1 Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = -1
            Else
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo <> -1 Then
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = 0
                End If
            End If

            ' Coletivo rows cannot pay abono: the box is cleared and locked, abono days,
            ' percentage and flag set to zero/"N", and grid column 4 gets style 8208.
            If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inColetivo = -1 Then
                chkInPgtoAbono.Enabled = False
                chkInPgtoAbono.Value = vbUnchecked
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0
                glfClrConcessaoFerias.trgDataFerias.ColumnStyle(4) = 8208
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoAbono.Value = "N"

                txtVlPercTercoAbono.Text = "0"
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoAbono = 0
            Else
                ' Individual rows reopen abono unless everything is globally disabled.
                If locTudoDesabilitado.Caption <> "1" Then
                    chkInPgtoAbono.Enabled = True
                End If
            End If

            ' Individual: close-period and both date fields end up unchecked, cleared and
            ' disabled, with the coletivas frame off.
            If cboTpProgramacao.ListIndex = 0 Then
                chkFecharPeriodo.Value = vbUnchecked
                chkFecharPeriodo.Enabled = False
                mskDtAfastamento.Clear()
                mskDtAfastamento.Enabled = False

                If chkFecharPeriodo.Value = vbChecked Then
                    mskDtFechamento.Enabled = True
                    mskDtAfastamento.Enabled = True
                Else
                    mskDtFechamento.Clear()
                    mskDtFechamento.Enabled = False
                    mskDtAfastamento.Enabled = False
                    mskDtAfastamento.Clear()
                End If
                frmColetivas.Enabled = False
            ElseIf cboTpProgramacao.ListIndex = 1 Then
                mskDtAfastamento.Enabled = True
                chkPgtoAdiantamento.Enabled = True
                'Tratamento da Chave Fecha Periodo

                If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFechamento) Then
                    chkFecharPeriodo.Value = vbChecked
                    mskDtFechamento.Enabled = True
                End If
                ' For rows with an empty inNovoRegistro, the advance default comes from
                ' IN_PAGAADIANTAMENTOLIQUIDO of the vacation type.
                If GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inNovoRegistro = "" Then
                    glbSQL = "SELECT IN_PAGAADIANTAMENTOLIQUIDO "
                    glbSQL = glbSQL & " FROM InstalacaoFerias  "
                    glbSQL = glbSQL & " WHERE cdTipoFerias =" & GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).cdTipoFerias
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenTypeForwardOnly, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    ' "0" is the default when no InstalacaoFerias row exists, so advance starts
                    ' unchecked.
                    glbParametro = "0"
                    If Not snpWork.EOF Then
                        glbParametro = CStr(snpWork("IN_PAGAADIANTAMENTOLIQUIDO").Value) 'OCORRIA ERRO DE CONVERSAO POIS O CAMPO ESTA COMO TEXTO
                    End If
                    snpWork.Close()
                    ' The text value is converted with CInt for the box and copied into
                    ' inPgtoLiquido so later comparisons in chkPgtoAdiantamento_Click see no
                    ' change.
                    chkPgtoAdiantamento.Value = CInt(glbParametro)
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inPgtoLiquido = chkPgtoAdiantamento.Value
                End If
                ' Close-period controls open unless the status is "C" and inAlterado is blank; a
                ' checked box reloads both dates from the row.
                If Not (GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InSituacaoConcessao.Value = "C" And Trim(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).inAlterado) = vbNullString) Then
                    chkFecharPeriodo.Enabled = True
                    frmColetivas.Enabled = True
                    If chkFecharPeriodo.Value = vbUnchecked Then
                        mskDtFechamento.Enabled = False
                        mskDtAfastamento.Clear()
                        mskDtAfastamento.Enabled = False
                        mskDtAfastamento.Clear()
                    Else
                        mskDtFechamento.Text = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtFechamento
                        mskDtAfastamento.Text = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtAfastamento
                    End If
                End If
            End If
            ' With advance checked for Individual, payroll payment is forced on and locked, the
            ' payroll date set to the first of the month before the start, and the closing
            ' controls cleared and disabled.
            If chkPgtoAdiantamento.Value = vbChecked Then
                If cboTpProgramacao.ListIndex = 0 Then 'Individual
                    chkInPagtoFolha.Enabled = True
                    chkInPagtoFolha.Value = 1
                    chkInPagtoFolha.Enabled = False
                    glfClrConcessaoFerias.trgDataFerias.ColumnStyle(6) = 8208
                    glfClrConcessaoFerias.trgDataFerias.ColumnStyle(5) = 16

                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S"
                    optTransitaVerbasPgto.Text = "Tra&nsita Verbas na Data da Folha"

                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento = ""
                    If IsDate6(GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao) Then
                        ' Same date as in chkInPagtoFolha_Leave: a start in June gives "01/05" of
                        ' that year.
                        GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = "01/" & Format6(DateAdd6("m", -1, GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao), "mm/yyyy", 0, 0)
                    End If

                    optTransitaVerbasPgto.Value = True
                    optTransitaVerbasPgto.Enabled = False

                    chkFecharPeriodo.Value = vbUnchecked
                    chkFecharPeriodo.Enabled = False
                    mskDtFechamento.Clear()
                    mskDtFechamento.Enabled = False
                    mskDtAfastamento.Clear()
                    mskDtAfastamento.Enabled = False
                    frmColetivas.Enabled = False
                ElseIf cboTpProgramacao.ListIndex = 1 And chkPgtoAdiantamento.Value = vbUnchecked Then 'Coletiva
                    chkInPagtoFolha.Value = vbUnchecked
                    chkInPagtoFolha.Enabled = False
                    glfClrConcessaoFerias.trgDataFerias.ColumnStyle(5) = 8208
                    glfClrConcessaoFerias.trgDataFerias.ColumnStyle(6) = 16

                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "N"
                    optTransitaVerbasPgto.Text = "Transita Verbas Data de Pagamento"

                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha = ""
                    GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento = GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).DtPagamento

                    optTransitaVerbasPgto.Value = False
                    optTransitaVerbasPgto.Enabled = False
                End If
                ' Refreshes the grid after any forced change of payment mode.
                glfClrConcessaoFerias.trgDataFerias.Refresh(0)
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "I" when the start-date option is selected and "P" otherwise.
    ''' </summary>
    Public Sub optTransitaVerbasInicio_Leave()

        Try
            If optTransitaVerbasInicio.Value = True Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I"
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "P"
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores "P" when the payment option is selected and "I" otherwise; mirrors
    ''' optTransitaVerbasInicio_Leave.
    ''' </summary>
    Public Sub optTransitaVerbasPgto_Leave()

        Try
            If optTransitaVerbasPgto.Value = True Then
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "P"
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I"
            End If
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the display mask before editing so the user types the raw number.
    ''' </summary>
    Public Sub txtVlPerc13Salario_Enter()

        Try
            txtVlPerc13Salario.Text = supTiraMascara(txtVlPerc13Salario.Text, locRetorno)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Passes each key press to the shared special-key handler for this field.
    ''' </summary>
    Public Sub txtVlPerc13Salario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            Call supVerificaTeclasEspeciais(txtVlPerc13Salario, KeyCode)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Blank becomes "0"; the value is then checked against the PcLimite limit before being stored.
    ''' </summary>
    Public Sub txtVlPerc13Salario_Leave()

        Try
            If txtVlPerc13Salario.Text = vbNullString Then
                txtVlPerc13Salario.Text = "0"
            End If
            ' A value over the limit keeps the old VlPerc13Salario and returns focus; e.g. limit
            ' 50 rejects 60 and accepts 50.
            If CDbl(txtVlPerc13Salario.Text) > glfpc13SalarioInstalacao Then
                supSMsgBox("Percentual não pode ser maior que Limite", vbExclamation)
                supVoltaCampo(txtVlPerc13Salario)
            Else
                GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPerc13Salario = CDbl(txtVlPerc13Salario.Text)
                Call RegraHabilitaTransitaFerias(Me)
            End If

        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the display mask before the abono third is edited.
    ''' </summary>
    Public Sub txtVlPercTercoAbono_Enter()

        Try
            txtVlPercTercoAbono.Text = supTiraMascara(txtVlPercTercoAbono.Text, locRetorno)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtVlPercTercoAbono_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            Call supVerificaTeclasEspeciais(txtVlPercTercoAbono, KeyCode)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Blank becomes "0" and is stored with no upper limit, then the transit rule is rerun.
    ''' </summary>
    Public Sub txtVlPercTercoAbono_Leave()

        Try
            If txtVlPercTercoAbono.Text = vbNullString Then
                txtVlPercTercoAbono.Text = "0"
            End If
            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoAbono = CDbl(txtVlPercTercoAbono.Text)
            Call RegraHabilitaTransitaFerias(Me)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the display mask before the vacation third is edited.
    ''' </summary>
    Public Sub txtVlPercTercoFerias_Enter()

        Try
            txtVlPercTercoFerias.Text = supTiraMascara(txtVlPercTercoFerias.Text, locRetorno)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtVlPercTercoFerias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            Call supVerificaTeclasEspeciais(txtVlPercTercoFerias, KeyCode)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Blank becomes "0"; the number goes into VlPercTercoFerias and the transit rule is rerun.
    ''' </summary>
    Public Sub txtVlPercTercoFerias_Leave()

        Try
            If txtVlPercTercoFerias.Text = vbNullString Then
                txtVlPercTercoFerias.Text = "0"
            End If

            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).VlPercTercoFerias = CDbl(txtVlPercTercoFerias.Text)
            Call RegraHabilitaTransitaFerias(Me)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the display mask before the media third is edited.
    ''' </summary>
    Public Sub txtVlPercTercoMedia_Enter()

        Try
            txtVlPercTercoMedia.Text = supTiraMascara(txtVlPercTercoMedia.Text, locRetorno)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub txtVlPercTercoMedia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            Call supVerificaTeclasEspeciais(txtVlPercTercoMedia, KeyCode)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Blank becomes "0"; the number goes into vlPercTercoMedia and the transit rule is rerun.
    ''' </summary>
    Public Sub txtVlPercTercoMedia_Leave()

        Try
            If txtVlPercTercoMedia.Text = vbNullString Then
                txtVlPercTercoMedia.Text = "0"
            End If

            GlbProgramacaoFerias(glfClrConcessaoFerias.trgDataFerias.RowIndex).vlPercTercoMedia = CDbl(txtVlPercTercoMedia.Text)
            Call RegraHabilitaTransitaFerias(Me)
        Catch e As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

End Class
