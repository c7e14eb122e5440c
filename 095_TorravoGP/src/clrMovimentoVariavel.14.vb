' Drives the screen that maintains variable payroll movements through two grids. trgDataControl
' shows rows of the work table named by glfNomeTabela: a row delete removes matching records and
' MontaGridDatacontrol reloads the grid. trgMovimento is unbound, and the Fetch handler reads each
' cell from the two-dimensional glfMovimento array, indexed as (element, row). Click, ButtonClick
' and ColumnChange move the cursor according to the optMatricula, optVerba, optValor and
' optRendimentos options, fill defaults, run lookups and open the modal legal-act form. Lookups
' hand back their results through shared globals such as glbCdMatricula, glbSqContrato,
' glbnmFuncionario, GlbDarExitSub and glbItemSelect, which these handlers clear before each call
' and read right after it.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Information
Imports VBLibrary.VB6DateTime
Imports VBLibrary.VB6Interaction
Imports VBLibrary.VB6Financial
Imports VBLibrary.VB6Constants
Imports VBLibrary.VBConstants
Imports VBLibrary.VB6Enumerations
Imports VBLibrary.VB6MsgBox
Imports VBLibrary.VB6Conversion
Imports VBLibrary.Console
Imports VBLibrary.ADO
Imports VBLibrary.VB6Strings
Imports VBLibrary.VB6Math
Imports VBLibrary.VB6Array
Imports VBLibrary.VB6VariantType
Imports VBLibrary.VB6Screen
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6Control
Imports VBLibrary.VB6DDE
Imports VBLibrary.VB6Devices
Imports VBLibrary.VB6DialogBox
Imports VBLibrary.VB6Environment
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

#Region " Objetos de Tela "

#End Region

    ''' <summary>
    ''' Deletes the selected trgDataControl row, identified by the text of its columns, from the
    ''' work table and then reloads the grid. A vacation overlap check or a link to a retroactive
    ''' salary calculation can stop the delete first.
    ''' </summary>
    Public Sub trgDataControl_RowDelete(ByVal Row As Integer)

        Try
            'Se for Férias e Valor, verificar 30 dias periodos maiores 22/02/07
            If optValor.Value And cboTpCalculo.Text = "Férias" Then
                ' In Valor mode for the "Férias" calculation, a True result for the matrícula in
                ' column 1 and the contract in column 2 stops the delete. No message is shown at
                ' this point.
                If funVerificaDoisPeriodos(trgDataControl.get_ColumnText(1), trgDataControl.get_ColumnText(2)) = True Then
                    Exit Sub
                End If
            End If
            'Verifica se a verba está vinculada com cálculo retroativo
            If trgDataControl.get_ColumnText(12) = 1 Then
                ' 48 is the exclamation-icon style of the message box. It is used for every
                ' warning in this class.
                supSMsgBox("A verba está vinculada ao Cálculo Salário Retroativo e não pode ser excluída.", 48)
                Exit Sub
            End If
            ' The WHERE clause matches six values: matrícula, contract, verba, amount,
            ' retification flag and integration sequence. Every table row that shares all six is
            ' deleted, not only the row shown. Val reads digits up to the first character that is
            ' not numeric, so Val("123abc") gives 123 and Val("") gives 0.
            glbSQL = "DELETE FROM " & glfNomeTabela & " WHERE"
            glbSQL = glbSQL & " CdMatricula = " & Val(trgDataControl.get_ColumnText(1))
            glbSQL = glbSQL & " AND SqContrato = " & Val(trgDataControl.get_ColumnText(2))
            glbSQL = glbSQL & " AND cdVerba = " & Val(trgDataControl.get_ColumnText(5))
            glbSQL = glbSQL & " AND vlMovimento = " & supConverteNumeroFormatoAmericano((trgDataControl.get_ColumnText(7)))
            ' inRetificacao is a text column, so its value goes inside double quotes (Chr(34))
            ' after passing through supDuplicaAspas.
            glbSQL = glbSQL & " AND inRetificacao = " & Chr(34) & supDuplicaAspas(trgDataControl.get_ColumnText(8)) & Chr(34)
            glbSQL = glbSQL & " AND sqIntegracao = " & Val(trgDataControl.get_ColumnText(9))

            ' With snfCriarIncluir the statement is executed without returning rows. A False
            ' result ends the handler before the grid is reloaded.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snfCriarIncluir, glbPlataforma) Then
                Exit Sub
            End If

            ' The grid is reloaded so that the deleted row disappears. A 0 result ends the handler
            ' here as well.
            If Not MontaGridDatacontrol() Then
                Exit Sub
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds trgDataControl from the whole work table, ordered by matrícula, contract and
    ''' sequence. Returns -1 (VB True) when rows were loaded and 0 when the query fails or the table
    ''' is empty. Callers test it with Not: Not -1 is 0, so they carry on, and Not 0 is -1, so they
    ''' stop.
    ''' </summary>
    Public Function MontaGridDatacontrol() As Short

        MontaGridDatacontrol = -1

        ' Any error in the steps below moves on to the next line instead of raising. For example,
        ' closing a recordset that was never opened does not abort the reload.
        On Error Resume Next

        snfDataControl.Close()

        trgDataControl.Clear()

        glbSQL = "Select * from " & glfNomeTabela

        glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato,sequencia"

        ' The hourglass cursor is shown only while the query runs and is restored right after it.
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snfExecutarSelect, glbPlataforma, snfDataControl) Then
            MontaGridDatacontrol = 0
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' On an empty table the grid stays cleared, the recordset is closed and 0 is returned,
        ' after a warning.
        If snfDataControl.EOF Then
            supSMsgBox("Não há dados a serem consultados.", 48)
            snfDataControl.Close()
            MontaGridDatacontrol = 0
            Exit Function
        End If

        ' The recordset is bound to the grid and repainted. DoEvents6 then lets pending window
        ' messages run so the grid draws before control returns.
        trgDataControl.Recordset = snfDataControl

        trgDataControl.Refresh(0)

        DoEvents6()

    End Function
    ''' <summary>
    ''' Keeps the cursor of trgMovimento on a usable column. The key column depends on the mode: in
    ''' Matricula mode a row is keyed by its verba (element 7, column 5), otherwise by its matrícula
    ''' (element 1, column 1).
    ''' </summary>
    Public Sub trgMovimento_Click()
        Try
            If optRendimentos.Value = True Then
                ' In Rendimentos mode, a row without a verba goes back to column 5, and its value
                ' (element 11) is blanked. Column 13 can be edited only on the first row, so later
                ' rows are moved from it to column 5.
                If Val(Me.glfMovimento(7, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 5
                    Me.glfMovimento(11, trgMovimento.RowIndex) = ""
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                    Exit Sub
                ElseIf trgMovimento.RowIndex > 1 And trgMovimento.ColumnIndex = 13 Then
                    trgMovimento.ColumnIndex = 5
                End If
            End If
            ' In Valor mode only column 6 can take the cursor, and none of the checks below run.
            If optValor.Value = True Then
                If trgMovimento.ColumnIndex <> 6 Then
                    trgMovimento.ColumnIndex = 6
                End If
                Exit Sub
            End If
            If optMatricula.Value = True Then
                If Val(Me.glfMovimento(7, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 5
                    Exit Sub
                End If
            Else
                If Val(Me.glfMovimento(1, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If
            ' Columns 6 and 9 are never left as the current column. The cursor is sent back to
            ' column 5 or to the key column of the mode.
            Select Case trgMovimento.ColumnIndex

                Case 6
                    trgMovimento.ColumnIndex = 5

                Case 9
                    If optMatricula.Value = True Then
                        trgMovimento.ColumnIndex = 5
                    Else
                        trgMovimento.ColumnIndex = 1
                    End If

                ' Column 12 opens the legal-act form. A row whose element 16 equals 1 does
                ' nothing. If element 16 is not numeric, CShort throws and the Catch reports the
                ' error.
                Case 12
                    If CShort(Me.glfMovimento(16, trgMovimento.RowIndex)) = 1 Then
                        Exit Sub
                    Else
                        If optMatricula.Value = True Then
                            If Val(glfMovimento(7, trgMovimento.RowIndex)) = 0 Then
                                trgMovimento.ColumnIndex = 5
                                Exit Sub
                            End If
                        Else
                            If Val(glfMovimento(1, trgMovimento.RowIndex)) = 0 Then
                                trgMovimento.ColumnIndex = 1
                                Exit Sub
                            End If
                        End If
                    End If
                    ' The form opens only once the row has a contract (element 2 greater than 0).
                    If Val(glfMovimento(2, trgMovimento.RowIndex)) > 0 Then
                        ' The matrícula is stored with the mask "######-#". The hyphen is removed
                        ' by joining everything except the last two characters with the last
                        ' character, so "12345-6" (length 7) becomes "12345" & "6" and then
                        ' 123456.
                        If InStr(glfMovimento(1, trgMovimento.RowIndex), "-") Then
                            glfCdMatricula = CInt(Mid(glfMovimento(1, trgMovimento.RowIndex), 1, Len6(glfMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(glfMovimento(1, trgMovimento.RowIndex), Len6(Me.glfMovimento(1, trgMovimento.RowIndex)), 1))
                        Else
                            glfCdMatricula = CInt(glfMovimento(1, trgMovimento.RowIndex))
                        End If
                        ' These globals, with transaction type 15 and effectiveness type 0, are
                        ' set before the legal-act form is opened.
                        GlbCdMatriculaAtoL = glfCdMatricula
                        GlbSqContratoAtoL = CShort(glfMovimento(2, trgMovimento.RowIndex))
                        GlbcdTipoMovimentoAto = 15
                        GlbcdTipoEfetividade = 0
                        ' glbItemSelect is built as "MC@ @start@end@verba". Start is day 01 of the
                        ' month typed in mskDtMov. End adds one month and subtracts one day,
                        ' giving the last day of that same month. The verba comes from the row in
                        ' Matricula mode and from mskcdVerba otherwise.
                        glbItemSelect = "MC@" & " "
                        glbItemSelect &= "@" & Format6("01/" + Me.mskDtMov.FormattedText, "dd/mm/yyyy", 0, 0)
                        glbItemSelect = glbItemSelect & "@" & DateAdd6("d", -1, DateAdd6("m", 1, "01/" + Me.mskDtMov.FormattedText))
                        If optMatricula.Value = True Then
                            glbItemSelect = glbItemSelect & "@" & glfMovimento(7, trgMovimento.RowIndex).ToString
                        Else
                            glbItemSelect = glbItemSelect & "@" & CStr(Val(mskcdVerba.Text))
                        End If
                        glbDocumentoLegal.ChamaMovimento = 1
                        glbDocumentoLegal.InModulo = "MC"
                        ' The legal-act form is created as modal. Permissions are read for the
                        ' button bar menu, the form is shown, and a TAB is then sent to move to
                        ' the next cell.
                        Dim ctlAtoLegal As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                        supLePermissoesFuncao(sbbButtonBar.Menu)
                        supAbreFormModal(CType(ctlAtoLegal, SULibrary.SUControlador), "", True)
                        SendKeys("{TAB}", False)
                    End If
                ' For any other column, the cursor goes back to the key column of the mode while
                ' the row has no key.
                Case Else
                    If optMatricula.Value = True Then
                        If Val(Me.glfMovimento(7, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 5
                        End If
                    Else
                        If Val(Me.glfMovimento(1, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 1
                        End If
                    End If
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Handles the lookup button inside a trgMovimento cell. The button is ignored in Valor mode
    ''' when chkGera or chkSubstitui is checked.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()

        Try

            If optValor.Value And (chkGera.Value Or chkSubstitui.Value) Then
                Exit Sub
            End If

            'Não permite alterar ou excluir movimento originado de OS enviada via Impor XML
            If glfMovimento(15, trgMovimento.RowIndex) = "Sim" Or glfMovimento(15, trgMovimento.RowIndex) = "Mov" Then
                Exit Sub
            End If

            ' The lookups below use the connection string of the company database.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Select Case trgMovimento.ColumnIndex
                Case 1
                    'Referente a matrícula
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Call Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")
                    glbItemSelect = glbCdMatricula

                    If glbItemSelect <> "" Then
                        ' A non-empty dtRescisao only triggers a warning. The selected employee is
                        ' still written into the row below.
                        If Not BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtRescisao") = "" Then
                            supSMsgBox("Funcionário demitido.", 48)
                            trgMovimento.Refresh(0)
                        End If

                        'Não pode duas verbas de férias no mesmo período em cada para a mesma matrícula, no mesmo PA(Mês)
                        If optVerba.Value = True Then
                            If cboTpCalculo.Text = "Férias" Then
                                ' For vacations in Verba mode, a second vacation period in the
                                ' same month for the same acquisition period blocks the selection.
                                If funDoisPeriodosVerbas(glbCdMatricula, glbSqContrato) = True Then
                                    supSMsgBox("Existe outro período de programação de Férias dentro do mesmo mês para o mesmo Período aquisitivo, manutenção não permitida.", 48)
                                    trgMovimento.Refresh(0)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    If glbCdMatricula <> "" Then
                        'Verificar a utilização de mto descanso
                        'Verifica o mesmo mês
                        glbSQL = ""
                        ' Looks in MovimentoVariavel for a record with the same employee,
                        ' calculation type, verba and habilitation sequence. Its competence must
                        ' fall inside the month typed in mskDtMov and it must have accumulated
                        ' months (RRA). The dates use the # mm/dd/yyyy # literal syntax. Any match
                        ' blocks the selection.
                        glbSQL = "Select * from MovimentoVariavel where cdMatricula = " & Val(glbCdMatricula) & " and sqContrato = " & Val(CStr(glbSqContrato))
                        glbSQL = glbSQL & " and TpCalculo = " & glfTpCalculo
                        glbSQL = glbSQL & " and Cdverba = " & Val(mskcdVerba.Text)
                        glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
                        glbSQL = glbSQL + " and dtCompetencia Between #" + Format6("01/" + mskDtMov.FormattedText,
                                "mm/dd/yyyy", 0, 0) + "# And #" + Format6(DateAdd6("d", -1,
                                        DateAdd6("m", 1, "01/" + mskDtMov.FormattedText)),
                                "mm/dd/yyyy", 0, 0) + "#"
                        glbSQL += " and nrMesesAcumulados > 0"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                SULibrary.TipoRecordset.snfExecutarSelect, glbPlataforma, snfVerificaVerba) Then
                            Exit Sub
                        End If
                        If Not snfVerificaVerba.EOF Then
                            supSMsgBox("Verba já informada na opção Rendimentos Recebidos Acumuladamente (RRA).", 48)
                            Exit Sub
                        Else
                            snfVerificaVerba.Close()
                        End If
                    End If
                    ' Val("") is 0, so glfCdMatricula becomes 0 when no matrícula was chosen.
                    ' ColumnChange tests this value before its dismissal and leave checks.
                    glfCdMatricula = Val(glbCdMatricula)
                    ' The row is written only if a matrícula came back and GlbDarExitSub was left
                    ' empty. The mask turns 123456 into "12345-6", and contract and name go into
                    ' elements 2 and 3.
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        trgMovimento.Text = Format6(glbCdMatricula, "######-#", 0, 0)
                        Me.glfMovimento(1, trgMovimento.RowIndex) = Format6(glbCdMatricula, "######-#", 0, 0)
                        Me.glfMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        Me.glfMovimento(3, trgMovimento.RowIndex) = glbnmFuncionario
                        SendKeys("{TAB}", False)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        ' glbItemSelect is reset so that a later handler does not read this
                        ' selection again.
                        glbItemSelect = Null6
                    End If
                    Exit Sub
                ' Lists the contracts of the row's matrícula, removing the hyphen the same way as
                ' the Click handler. The chosen contract is written to element 2 and to the cell
                ' unless GlbDarExitSub was set.
                Case 2
                    'referente a contrato
                    If InStr(glfMovimento(1, trgMovimento.RowIndex), "-") Then
                        glbCdMatricula = Mid(glfMovimento(1, trgMovimento.RowIndex), 1, Len6(glfMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(glfMovimento(1, trgMovimento.RowIndex), Len6(Me.glfMovimento(1, trgMovimento.RowIndex)), 1)
                    Else
                        glbCdMatricula = glfMovimento(1, trgMovimento.RowIndex)
                    End If
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    Call Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)
                    glfCdMatricula = Val(glbCdMatricula)
                    glbItemSelect = glbCdMatricula
                    If GlbDarExitSub = "" Then
                        glfMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        trgMovimento.Text = CStr(glbSqContrato)
                        SendKeys("{TAB}", False)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        glbItemSelect = Null6
                    End If
                    Exit Sub
                ' The chosen verba is written only to the cell text here. It does not go into
                ' glfMovimento.
                Case 5
                    ConsultaTabela("VerbaMovimento", "")
                    If glbItemSelect <> "" Then
                        trgMovimento.Text = glbItemSelect
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                    End If
            End Select
            ' Columns without a lookup fall through to this repaint.
            trgMovimento.Refresh(0)
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Runs when the current column of trgMovimento changes. It fills default values and checks the
    ''' employee's dismissal and leave status.
    ''' </summary>
    Public Sub trgMovimento_ColumnChange()

        Try


            ' Entering column 2 with a matrícula but no contract sets the contract to "1". Without
            ' a matrícula, the cursor goes back to column 1.
            If trgMovimento.ColumnIndex = 2 Then
                If (glfMovimento(1, trgMovimento.RowIndex) & "") <> "" Then
                    If (glfMovimento(2, trgMovimento.RowIndex) & "") = "" Then
                        glfMovimento(2, trgMovimento.RowIndex) = "1"
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        Exit Sub
                    End If
                Else
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If
            ' Column 12 is skipped by sending a TAB, and none of the checks below run.
            If trgMovimento.ColumnIndex = 12 Then
                SendKeys("{TAB}", False)
                Exit Sub
            End If
            If trgMovimento.ColumnIndex = 8 Or trgMovimento.ColumnIndex = 9 Then
                trgMovimento.Refresh(trgMovimento.RowIndex)
            End If
            ' An empty value in column 7 takes a default. It is "0" in Matricula mode; otherwise
            ' it is txtValor when that is positive ("150" gives 150, "0" or "-5" gives "0").
            If trgMovimento.ColumnIndex = 7 Then
                If trgMovimento.get_ColumnText(7) = "" Then
                    If optMatricula.Value = True Then
                        Me.glfMovimento(11, trgMovimento.RowIndex) = "0"
                    Else
                        If txtValor.Text <> "" And Val(txtValor.Text) > 0 Then
                            Me.glfMovimento(11, trgMovimento.RowIndex) = txtValor.Text
                        Else
                            Me.glfMovimento(11, trgMovimento.RowIndex) = "0"
                        End If
                    End If
                    trgMovimento.Text = CStr(glfMovimento(11, trgMovimento.RowIndex))
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                End If
            End If
            ' The dismissal check runs only after a matrícula was chosen and the row has a name.
            ' It uses the global glbSqContrato, not the row's element 2. The row's cells 1–3 are
            ' cleared only while column 1 is visible.
            If glfCdMatricula <> 0 Then
                If Me.glfMovimento(3, trgMovimento.RowIndex) & "" <> "" Then
                    If Not BuscaInformacaoFuncionario(CStr(glfCdMatricula), CStr(glbSqContrato),
                            "dtRescisao") = "" Then
                        If trgMovimento.get_ColumnVisible(1) = True Then
                            supSMsgBox("Funcionário demitido.", 48)
                            Me.glfMovimento(1, trgMovimento.RowIndex) = ""
                            Me.glfMovimento(2, trgMovimento.RowIndex) = ""
                            Me.glfMovimento(3, trgMovimento.RowIndex) = ""
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                        End If
                    End If
                    ' On column 2, a VerificaFuncAfastamento result of 0 is treated as the
                    ' employee being on leave for glbDtRef. This only triggers a warning.
                    If Me.glfMovimento(3, trgMovimento.RowIndex) & "" <> "" And trgMovimento.ColumnIndex = 2 Then
                        'Verificar se o funcionário está afastado
                        If VerificaFuncAfastamento(CStr(glfCdMatricula), CStr(glbSqContrato), glbDtRef, glbDtRef) = 0 Then
                            supSMsgBox("Funcionário afastado.", 48)
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                        End If
                    End If
                End If
            End If
            ' An empty retification flag is filled from cboInRetificacao outside Matricula mode.
            ' ListIndex 1 gives "C", 2 gives "D", 3 gives "I" and any other index gives "".
            If trgMovimento.ColumnIndex = 8 Then
                If trgMovimento.get_ColumnText(8) = "" Then
                    If optMatricula.Value = True Then
                        Me.glfMovimento(9, trgMovimento.RowIndex) = ""
                    Else
                        Select Case Me.cboInRetificacao.ListIndex
                            Case 1
                                Me.glfMovimento(9, trgMovimento.RowIndex) = "C"
                            Case 2
                                Me.glfMovimento(9, trgMovimento.RowIndex) = "D"
                            Case 3
                                Me.glfMovimento(9, trgMovimento.RowIndex) = "I"
                            Case Else
                                Me.glfMovimento(9, trgMovimento.RowIndex) = ""
                        End Select
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                End If
            End If
            ' When legal acts are not used, column 12 sends the cursor back to column 1.
            If trgMovimento.ColumnIndex = 12 And Not glfUtilizaAtoLegal Then
                trgMovimento.ColumnIndex = 1
            End If
            ' Column 13 can be edited only on the first row, which matches the redirect in the
            ' Click handler.
            If trgMovimento.RowIndex > 1 Then
                trgMovimento.Column(13).Editable = False
            Else
                trgMovimento.Column(13).Editable = True
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Supplies each cell of the unbound grid from glfMovimento(element, Row). Grid columns map to
    ''' elements as follows: 4 to 14, 5 to 7, 6 to 8 (trimmed), 7 to 11, 8 to 9, 9 to 5, 10 to 10
    ''' and 11 to 15. Columns 1–3 map to the same element numbers.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgMovimento.Fetch

        Try


            ' An empty verba element is set to 0 in the array itself. Every later Val test on
            ' element 7 then sees a number.
            If IsEmpty6(glfMovimento(7, Row)) Then
                glfMovimento(7, Row) = 0
            End If

            Select Case Col

                Case 1
                    value = Me.glfMovimento(1, Row)

                Case 2
                    value = Me.glfMovimento(2, Row)

                Case 3
                    value = Me.glfMovimento(3, Row)

                Case 4
                    value = Me.glfMovimento(14, Row)

                ' A verba of 0 is shown as a blank cell rather than "0".
                Case 5
                    If Val(Me.glfMovimento(7, Row)) = 0 Then
                        value = ""
                    Else
                        value = glfMovimento(7, Row)
                    End If

                Case 6
                    value = Trim(Me.glfMovimento(8, Row))

                Case 7
                    value = Me.glfMovimento(11, Row)

                Case 8
                    value = Me.glfMovimento(9, Row)

                Case 9
                    value = Me.glfMovimento(5, Row)

                Case 10
                    value = Me.glfMovimento(10, Row)

                Case 11
                    value = glfMovimento(15, Row)

                ' Column 12 shows a single space, not an empty string, once the row has its key
                ' and legal acts are in use. The key is element 4 in Matricula mode and element 1
                ' otherwise.
                Case 12
                    If optMatricula.Value = True Then
                        If Val(Me.glfMovimento(4, Row)) = 0 Then
                            value = ""
                        Else
                            If glfUtilizaAtoLegal <> 0 Then
                                value = " "
                            Else
                                value = ""
                            End If
                        End If
                    Else
                        If Val(Me.glfMovimento(1, Row)) = 0 Then
                            value = ""
                        Else
                            If glfUtilizaAtoLegal <> 0 Then
                                value = " "
                            Else
                                value = ""
                            End If
                        End If
                    End If

                Case 13
                    ' A null element 13 is shown as 0.
                    value = If(IsNull(Me.glfMovimento(13, Row)), 0, Me.glfMovimento(13, Row))


            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
