' Keeps the editing grids of the fixed-movement screen consistent and routes their cells to
' lookup, calendar, legal-document and observation dialogs. Each trgMovimento row lives in the
' LocMovimento array, indexed as (column, row), and the grid events read and write that array.
' Shared globals such as glbItemSelect, glbCdMatricula, glbSqContrato and GlbDarExitSub carry
' results from the lookup dialogs back to the handlers. Two radio options change the rules:
' optMatricula means a row must have a verba code in column 4, and otherwise it must have a
' matricula in column 1. The trgDataControl grid deletes its rows straight from the work database
' and then reloads.
Imports SULibrary
Imports SULibrary.Enumeracoes
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrMovimentoFixo
      Inherits SUControlador


    ''' <summary>
    ''' Deletes the selected trgDataControl row from locNomeTabela and reloads the grid. It does
    ''' nothing when column 15 reads "Sim". The key fields come from the grid's current row text,
    ''' not from the Row argument.
    ''' </summary>
    Public Sub trgDataControl_RowDelete(ByVal Row As Integer)
        Try

            If trgDataControl.ColumnText(15) <> "Sim" Then

                glbSQL = "DELETE FROM " & locNomeTabela & " WHERE"
                ' Removes the check-digit hyphen so the matricula becomes a number, for example
                ' "123456-7" gives 1234567.
                glbSQL = glbSQL & " CdMatricula = " & Val(Replace(trgDataControl.ColumnText(1), "-", ""))
                glbSQL = glbSQL & " AND SqContrato = " & Val(trgDataControl.ColumnText(2))
                glbSQL = glbSQL & " AND sequencia = " & Val(trgDataControl.ColumnText(16))
                ' Builds a #mm/dd/yyyy# date literal. Any '#' that Format6 returns is stripped
                ' first so the delimiters stay balanced.
                glbSQL = glbSQL & " AND dtInicioMovto = #" & Replace(Format6(trgDataControl.ColumnText(7), "mm/dd/yyyy", 0, 0), "#", "") & "#"

                ' The statement runs through the recordset helper, and its True/False result is
                ' ignored.
                If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                End If

                ' The grid is rebuilt only after a delete, so the display matches the table again.
                MontaGridDatacontrol()

            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Rows whose dsCor field is "Sim" cannot be typed into. The keystroke is cancelled and a TAB
    ''' is sent, which moves the caret to the next cell.
    ''' </summary>
    Public Sub trgDataControl_KeyPress(ByRef KeyAscii As Short)
        Try

            If snpDataControl("dsCor").Value = "Sim" Then
                KeyAscii = 0
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Steers the caret and opens the row dialogs when a trgMovimento cell is clicked. Until the
    ''' row has its key value, the caret is sent back: to column 5 (verba) in matricula mode, or to
    ''' column 1 otherwise.
    ''' </summary>
    Public Sub trgMovimento_Click()
        Try

            If optMatricula.Value Then
                If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 5
                    Exit Sub
                End If
            Else
                If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If

            ' In value mode, column 7 is not edited, and the caret moves to column 8.
            If optValor.Value Then
                Select Case trgMovimento.ColumnIndex
                    Case 7
                        trgMovimento.ColumnIndex = 8
                        Exit Sub
                End Select
            End If

            Select Case trgMovimento.ColumnIndex
                Case 6
                    trgMovimento.ColumnIndex = 5

                ' After the key check, a row with a contract (column 2 > 0) opens the
                ' legal-document form modally. It opens only when columns 8 and 9 hold valid
                ' dates.
                Case 16   'Doc. Legal
                    If optMatricula.Value Then
                        If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 5
                        End If
                    Else
                        If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 1
                        End If
                    End If

                    If Val(LocMovimento(2, trgMovimento.RowIndex)) > 0 Then

                        ' Rebuilds the matricula without its hyphen by joining everything before
                        ' the last two characters with the final digit. For example, "123456-7"
                        ' gives "1234567".
                        If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") <> 0 Then
                            LoccdMatricula = Mid(LocMovimento(1, trgMovimento.RowIndex), 1, Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), Len6(LocMovimento(1, trgMovimento.RowIndex)), 1)
                        Else
                            LoccdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                        End If

                        GlbCdMatriculaAtoL = LoccdMatricula
                        GlbSqContratoAtoL = CShort(CDbl(LocMovimento(2, trgMovimento.RowIndex)))
                        GlbcdTipoMovimentoAto = 6
                        GlbcdTipoEfetividade = 0
                        ' Packs the context as "MC@ @start@end@verba" for the dialog. The verba is
                        ' column 4 in matricula mode and the mskcdVerba field otherwise.
                        glbItemSelect = "MC@ "
                        glbItemSelect = glbItemSelect & "@" & LocMovimento(8, trgMovimento.RowIndex) & "@" & LocMovimento(9, trgMovimento.RowIndex) & "@" & If(optMatricula.Value, LocMovimento(4, trgMovimento.RowIndex), Val(mskcdVerba.Text))

                        If IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And IsDate6(LocMovimento(9, trgMovimento.RowIndex)) Then
                            glbDocumentoLegal.ChamaMovimento = 1
                            glbDocumentoLegal.InModulo = "MF"

                            glbFrmMovimentoLegalIndividual = True
                            glbNmModulo = "MOFI"

                            Dim frmCadastrar As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
                            supLePermissoesFuncao(sbbButtonBar.Menu)
                            Call supAbreFormModal(frmCadastrar, "", True)

                            ' The pending events are processed before the TAB is queued, so the
                            ' key reaches the grid after the modal form closes.
                            DoEvents6()

                            SendKeys("{TAB}", False)
                        End If

                    End If
                ' glfObservacoes holds the observation text of the last row that opened this
                ' dialog. The key fields verba, matricula, contract, tpCalculo 9 and the start
                ' month/year identify that row.
                Case 22 'Observações
                    If optMatricula.Value Then
                        If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 5
                        End If
                    Else
                        If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 1
                        End If
                    End If

                    If Val(LocMovimento(2, trgMovimento.RowIndex)) > 0 Then

                        If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") <> 0 Then
                            LoccdMatricula = Mid(LocMovimento(1, trgMovimento.RowIndex), 1, Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), Len6(LocMovimento(1, trgMovimento.RowIndex)), 1)
                        Else
                            LoccdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                        End If

                        GlbCdMatriculaAtoL = LoccdMatricula
                        GlbSqContratoAtoL = CShort(CDbl(LocMovimento(2, trgMovimento.RowIndex)))
                        glbItemSelect = "MC@ "
                        glbItemSelect = glbItemSelect & "@" & LocMovimento(8, trgMovimento.RowIndex) & "@" & LocMovimento(9, trgMovimento.RowIndex) & "@" & If(optMatricula.Value, LocMovimento(4, trgMovimento.RowIndex), Val(mskcdVerba.Text))
                        glfObservacoes.FieldByName("tipoObservacao").AsString = "verba"
                        ' Same key as the cached entry: the edited text is copied back into this
                        ' row's columns 29 and 30.
                        If glfObservacoes.FieldByName("cdVerba").AsInteger = Val(LocMovimento(4, trgMovimento.RowIndex)) And _
                           glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And _
                           glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And _
                           glfObservacoes.FieldByName("tpCalculo").AsInteger = 9 And _
                            glfObservacoes.FieldByName("dtInicioMovto").AsDate = If(Format6(LocMovimento(7, trgMovimento.RowIndex), "mm/yyyy", 0, 0) = "", "00:00:00", Format6(LocMovimento(7, trgMovimento.RowIndex), "mm/yyyy", 0, 0)) Then

                            LocMovimento(29, trgMovimento.RowIndex) = glfObservacoes.FieldByName("dsObservacoes").AsString
                            LocMovimento(30, trgMovimento.RowIndex) = glfObservacoes.FieldByName("dsComplemento").AsString
                        Else
                            ' A row with no verba code in column 4 ends here, so the cache keeps
                            ' its current owner.
                            If LocMovimento(4, trgMovimento.RowIndex) & "" = "" Then
                                Exit Sub
                            Else
                                ' A cdVerba of 0 means no row has used the cache yet, so it is
                                ' simply loaded with this row's text.
                                If glfObservacoes.FieldByName("cdVerba").AsInteger = 0 Then
                                    glfObservacoes.FieldByName("dsObservacoes").AsString = LocMovimento(29, trgMovimento.RowIndex)
                                    glfObservacoes.FieldByName("dsComplemento").AsString = LocMovimento(30, trgMovimento.RowIndex)
                                Else
                                    ' The cache belongs to another row. Its text is first saved to
                                    ' that row through rowField, and then this row's text is
                                    ' loaded.
                                    LocMovimento(29, glfObservacoes.FieldByName("rowField").AsInteger) = glfObservacoes.FieldByName("dsObservacoes").AsString
                                    LocMovimento(30, glfObservacoes.FieldByName("rowField").AsInteger) = glfObservacoes.FieldByName("dsComplemento").AsString
                                    glfObservacoes.FieldByName("dsObservacoes").AsString = LocMovimento(29, trgMovimento.RowIndex)
                                    glfObservacoes.FieldByName("dsComplemento").AsString = LocMovimento(30, trgMovimento.RowIndex)
                                End If
                            End If
                        End If

                        ' Makes the cache key point at this row, so the next click can tell
                        ' whether the same row is being reopened.
                        glfObservacoes.FieldByName("rowField").AsInteger = trgMovimento.RowIndex
                        glfObservacoes.FieldByName("cdVerba").AsInteger = Val(LocMovimento(4, trgMovimento.RowIndex))
                        glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL
                        glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL
                        glfObservacoes.FieldByName("tpCalculo").AsInteger = 9
                        ' When column 7 has no valid month/year, "00:00:00" is used as the start
                        ' key.
                        glfObservacoes.FieldByName("dtInicioMovto").AsDate = If(Format6(LocMovimento(7, trgMovimento.RowIndex), "mm/yyyy", 0, 0) = "", "00:00:00", Format6(LocMovimento(7, trgMovimento.RowIndex), "mm/yyyy", 0, 0))

                        Dim frmObservacoesMov As clrObservacoesMoviment = supInicializaFormModal(Of frmObservacoesMoviment, clrObservacoesMoviment)()
                        frmObservacoesMov.ParametrosObservacoes = glfObservacoes

                        ' The form is created and given the parameters before this check, but it
                        ' is shown only when columns 8 and 9 hold valid dates.
                        If IsDate6(LocMovimento(8, trgMovimento.RowIndex)) And IsDate6(LocMovimento(9, trgMovimento.RowIndex)) Then

                            glbDocumentoLegal.ChamaMovimento = 1
                            glbDocumentoLegal.InModulo = "MF"

                            glbFrmMovimentoLegalIndividual = True
                            glbNmModulo = "MOFI"

                            supLePermissoesFuncao(sbbButtonBar.Menu)

                            supAbreFormModal(frmObservacoesMov, "", True)

                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        End If
                    End If

                Case Else
                    If optMatricula.Value Then
                        If Val(LocMovimento(4, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 5
                        End If
                    Else
                        If Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then
                            trgMovimento.ColumnIndex = 1
                        End If
                    End If

            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub




    ''' <summary>
    ''' Counts employees with nrSequenciaFaixa above zero. Assigning True to a Short stores -1, so
    ''' the result is -1 when any such employee exists and 0 otherwise, including when the query
    ''' fails.
    ''' </summary>
    Private Function TemFuncionarioComFaixa() As Short

        Dim LoctemFaixa As Short = 0

        glbSQL = "Select count(cdMatricula) as numero from Funcionario Where nrSequenciaFaixa > 0"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                If glbSnapShot("Numero").Value > 0 Then
                    LoctemFaixa = True
                End If
            End If
            ' The shared glbSnapShot is closed only when the query succeeded.
            glbSnapShot.Close()
        End If

        TemFuncionarioComFaixa = LoctemFaixa

    End Function

    ''' <summary>
    ''' Handles the cell button of trgMovimento by opening the lookup that fits the column and
    ''' putting the choice into the row. In value mode, no lookup opens while "gera" or "substitui"
    ''' is checked.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()
        Try

            If optValor.Value And (chkGera.Value = 1 Or chkSubstitui.Value = 1) Then
                Exit Sub
            End If

            ' Clears the database name and points the connection at the company database before
            ' any lookup dialog reads it.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Select Case trgMovimento.ColumnIndex
                Case 1  'Código de Matícula
                    ' These globals are cleared first. The lookup fills them, and an empty
                    ' glbCdMatricula afterwards means nothing was picked.
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")
                    glbItemSelect = glbCdMatricula
                    If glbItemSelect <> "" Then
                        ' A picked employee with a termination date is refused, and the row is
                        ' left unchanged.
                        If BuscaInformacaoFuncionario(glbCdMatricula, CStr(glbSqContrato), "dtRescisao") <> "" Then
                            Call supSMsgBox("Funcionário demitido!", vbExclamation + vbOKOnly)
                            trgMovimento.Refresh(0)
                            Exit Sub
                        End If
                    End If
                    LoccdMatricula = Val(glbCdMatricula)
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        ' Stores the matricula with its check-digit mask, for example "1234567"
                        ' becomes "123456-7". The contract and the name go into columns 2 and 3.
                        trgMovimento.Text = Format6(glbCdMatricula, "######-#", 0, 0)
                        LocMovimento(1, trgMovimento.RowIndex) = Format6(glbCdMatricula, "######-#", 0, 0)
                        LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        LocMovimento(3, trgMovimento.RowIndex) = glbnmFuncionario

                        SendKeys("{TAB}", False)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        glbItemSelect = Null6
                    End If
                    Exit Sub

                Case 2 'Contrato
                    If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") <> 0 Then
                        glbCdMatricula = Mid(LocMovimento(1, trgMovimento.RowIndex), 1, Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), Len6(LocMovimento(1, trgMovimento.RowIndex)), 1)
                    Else
                        glbCdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                    End If

                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    ' Lists the contracts of the row's matricula, which is passed without its
                    ' hyphen. The picked glbSqContrato is then typed into the cell through
                    ' SendKeys, followed by TAB.
                    Objeto_Relacionar_Contratos_Da_Matrícula(Form)

                    glbItemSelect = glbCdMatricula
                    LoccdMatricula = Val(glbCdMatricula)

                    If GlbDarExitSub = "" Then
                        SendKeys(glbSqContrato & "{TAB}", False)
                        glbItemSelect = Null6
                    End If

                    trgMovimento.Refresh(0)
                    Exit Sub

                ' After the table lookup, the code goes on to the shared block below, which writes
                ' glbItemSelect into the cell.
                Case 5 'Verbas
                    ConsultaTabela("VerbaMovimento", "")

                ' The calendar opens on the row's start date (column 8), or on the reference date
                ' when that column is empty.
                Case 7, 10, 12 'Data Início
                    If LocMovimento(8, trgMovimento.RowIndex) & "" = "" Then
                        glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                    Else
                        glbdtCalendario = LocMovimento(8, trgMovimento.RowIndex)
                    End If

                    If supAmbienteDesktop() Then
                        ' On the desktop, the calendar is placed at the right edge of the clicked
                        ' cell, 300 units above its top.
                        glbTopCalendario = CObj(Form).Top + CObj(trgMovimento).CellRectTop() - 300
                        glbLeftCalendario = CObj(Form).Left + CObj(trgMovimento).CellRectLeft() + CObj(trgMovimento).CellRectWidth()
                    End If

                    GPForms.frmCalendario.Show(1, Nothing)

                    If IsDate6(glbdtCalendario) Then
                        LocMovimento(8, trgMovimento.RowIndex) = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

                        ' When column 10 holds N > 0, the end date in column 9 is set N-1 months
                        ' after the start. For example, N = 3 gives an end two months after the
                        ' start.
                        If Val(LocMovimento(10, trgMovimento.RowIndex)) > 0 Then
                            LocMovimento(9, trgMovimento.RowIndex) = Format6(DateAdd6("m", CShort(LocMovimento(10, trgMovimento.RowIndex)) - 1, LocMovimento(8, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
                        End If

                        trgMovimento.Refresh(0)

                    End If

                Case 3  'Nome
                Case 4
                Case 6
            End Select

            ' Writes a value left in glbItemSelect into the current cell and tabs on. Columns 14
            ' and 16 are left alone, and the global is then cleared so the value is not used
            ' twice.
            If glbItemSelect <> "" Then
                Select Case trgMovimento.ColumnIndex
                    Case 14, 16
                    Case 5  'Verbas
                        trgMovimento.Text = glbItemSelect
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                    Case Else
                        trgMovimento.Text = glbItemSelect
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                End Select
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' In matricula mode, entering the grid on column 1 moves the caret to column 5. Every entry
    ''' then goes through the shared focus routine.
    ''' </summary>
    Public Sub trgMovimento_Enter()
        Try

            If trgMovimento.ColumnIndex = 1 And optMatricula.Value = True Then
                trgMovimento.ColumnIndex = 5
            End If

            supTGGotFocus(trgMovimento)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
