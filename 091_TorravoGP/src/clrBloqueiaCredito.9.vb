' Runs a credit-block screen with three modes chosen by option buttons: one employee by matricula,
' a selection over a date range, and direct entry of blocks. The option click handlers switch
' which frames, checkboxes and grids are usable, and ReabreArquivo loads data for the active mode
' and then locks the criteria controls. A work-database table named by locNomeTabela holds block
' rows keyed by matricula, contract, competence and block start. TabelaTempCria creates it,
' MontaGridDatacontrol shows it in trgDataControl, trgDataControl_RowDelete deletes from it, and
' TabelaTempDestroi drops it. The trgMovimento grid edits the LocMovimento array, where the first
' index is the field and the second is the row.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls.SUShared
Imports VBLibrary

Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador

    '+++VERSÃO:(2) 04/05/2022 09:20  - INÍCIO), 

    Public WithEvents optBloqueio As SUControls.ISUOptionButton

    '------------------------------------------------------------------------
    'Objetivo  : Valida o campo matricula
    'Parâmetros: Entrada  - Sem Parâmetros
    'Retorno   : Saída - Sem Retorno de consistência
    'Chamadas  :
    ' Histórico : 16/01/2002
    '------------------------------------------------------------------------
    Public Sub optMatricula_Leave()

        Try


            ' If focus is moving straight to the selection option, the matricula option is not
            ' validated, so the user can switch modes without a validation prompt on the mode
            ' being left.
            If Form.ActiveControl6 Is optSeleciona Then Exit Sub

            supValidaCampo(optMatricula)

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            ' Event handlers here send caught errors to supTrataErro through the VB Err object
            ' rather than rethrowing, so the form stays open after a failure.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------------
    'Objetivo  : Carrega grid de Quando inclusão por seleção de Empresa
    'Parâmetros: Entrada  - Sem Parâmetros
    'Retorno   : Saída - Sem Retorno de consistência
    'Chamadas  :
    ' Histórico : 18/01/2002
    '------------------------------------------------------------------------
    Public Sub optSeleciona_Click()

        Try


            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The selection mode is the only mode that enables the generate and replace checkboxes
            ' and the toolbar's "Seleciona" button; optBloqueio_Click disables them again.
            fraGera.Enabled = True
            chkgera.Enabled = True
            chkSubstitui.Enabled = True
            sbbButtonBar.Buttons("Seleciona").Enabled = True

            ' The selection mode works in the trgDataControl grid with only the "De" frame
            ' enabled, and focus moves to the start date field mskDtDe.
            FraMatricula.Visible = False
            fraDados.Visible = True
            frmDe.Enabled = True
            frmPara.Enabled = False
            trgDataControl.Visible = True

            Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(mskDtDe)

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------------
    'Objetivo  : Valida o campo Seleção
    'Parâmetros: Entrada  - Sem Parâmetros
    'Retorno   : Saída - Sem Retorno de consistência
    'Chamadas  :
    ' Histórico : 16/01/2002
    '------------------------------------------------------------------------
    Public Sub optSeleciona_Leave()

        Try


            ' This mirrors optMatricula_Leave: leaving the selection option for the matricula
            ' option skips validation.
            If Form.ActiveControl6 Is optMatricula Then Exit Sub

            supValidaCampo(optSeleciona)

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optBloqueio_Click()

        Try


            ' DoEvents runs before the hourglass is shown and again at the end, so pending paint
            ' and click messages are handled around the rebuild of the grid.
            VB6Methods.DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Block-entry mode reverses the selection setup: the generation options and
            ' "Seleciona" are disabled, and only the "Para" frame, the competence field and its
            ' lookup button are enabled.
            fraGera.Enabled = False
            chkgera.Enabled = False
            chkSubstitui.Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False

            FraMatricula.Visible = False
            fraDados.Visible = True
            frmDe.Enabled = False
            frmPara.Enabled = True

            mskdtCompetencia.Enabled = True
            CmdBotaoConsultaEspecificaData_000.Enabled = True
            trgMovimento.Visible = True

            ' Columns 1 to 3 hold matricula, contract and name, and they are shown as text because
            ' the matricula carries a hyphen from the "######-#" format.
            trgMovimento.ColumnVisible(1) = True
            trgMovimento.ColumnVisible(2) = True
            trgMovimento.ColumnVisible(3) = True

            trgMovimento.ColumnStyle(1) = 34 ' texto
            trgMovimento.ColumnStyle(2) = 34 ' texto

            ' The competence field holds month and year only, so "01/" is prefixed to test it as a
            ' full date; column 4 gets the date style only when that test passes.
            If IsDate6("01/" & mskdtCompetencia.FormattedText) Then
                trgMovimento.ColumnStyle(4) = 8226 'data
            Else
                trgMovimento.ColumnStyle(4) = 34 'texto
            End If

            ' After the form is cleared, the second upper bound of LocMovimento is 0 when only row
            ' 0 exists, so at least one editable row is always added before the cursor moves to
            ' the last row.
            Call Limpa_form()
            If VB6ArrayMethods.UBound6(LocMovimento, 2) <= 0 Then
                Call IncluiNovaLinha()
            End If
            Call supTGPosicionaUltimaLinha(trgMovimento)

            trgMovimento.ColumnIndex = 1
            Screen6.MousePointer = MousePointerConstants.vbDefault

            VB6Methods.DoEvents6()

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------------
    'Objetivo  : Valida o Campo Tipo de Processo
    'Parâmetros: Entrada  - Sem Parâmetros
    'Retorno   : Saída - Sem Retorno de consistência
    'Chamadas  :
    ' Histórico : 18/01/2002
    '------------------------------------------------------------------------
    Public Sub optBloqueio_Leave()

        Try


            supValidaCampo(optBloqueio)

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------------
    'Objetivo  : Reabre o arquivo depois de uma gravação
    'Parâmetros: Entrada  - Sem Parâmetros
    'Retorno   : Saída - Sem Retorno de consistência
    'Chamadas  : Sub supCriaForm
    ' Histórico : 16/01/2002
    '           : 30/01/2002 - Ao selecionar uma matrícula e executar uma sessão nova
    '                          quando eternar na sessão antiga o sistema fecha
    '------------------------------------------------------------------------
    Private Sub ReabreArquivo()

        'Chama relacao de creditos
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' locExisteSalario is reset before each load so a value left from an earlier load does not
        ' carry over.
        chkgera.Enabled = False
        chkSubstitui.Enabled = False
        locExisteSalario = False
        If optMatricula.Value Then

            ' Matricula mode loads only the chosen employee through FuncionarioEspecifico.
            Call FuncionarioEspecifico()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        ElseIf optSeleciona.Value Then
            If supAmbienteDesktop() Then
                ' On the desktop a "processing" panel is shown during the load of all employees;
                ' in other environments the panel is not touched.
                pnlAviso.Caption = "Aguarde... Processando "
                pnlAviso.Visible = True
            End If
            ' LocMantemFormAberto stays True only while FuncionarioGeralTabela runs. The cancel
            ' button and locCancelaProcesso are reset afterwards so the next run starts
            ' uncancelled.
            LocMantemFormAberto = True
            VB6Methods.DoEvents6()
            FuncionarioGeralTabela()
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
            End If
            cmdCancelaProcesso.Visible = False
            locCancelaProcesso = False
            LocMantemFormAberto = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' When an item was picked during the load, the method returns here. The hourglass has
            ' already been cleared, but the criteria controls below are not disabled in this case.
            If glbItemSelect <> "" Then

                'pra não abrir o form de seleção de contrato
                Exit Sub
            End If
        Else

            ' Block-entry mode repeats the competence check from optBloqueio_Click, because the
            ' column style can change after the field has been edited.
            If IsDate6("01/" & mskdtCompetencia.FormattedText) Then
                trgMovimento.ColumnStyle(4) = 8226 'data
            Else
                trgMovimento.ColumnStyle(4) = 34 'texto
            End If

            ' Both arrays are resized to 20 fields (0 to 19) by one row (index 0), so
            ' IncluiNovaLinha starts from an empty grid. Field 15 is the row status tested in
            ' trgMovimento_ButtonClick.
            ReDim LocMovimento(19, 0)

            ReDim ArrayAnterior(19, 0)

            Call IncluiNovaLinha()
            ' Saving is allowed only when supPermiteGravacao approves it for this form.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            If VB6ArrayMethods.UBound6(LocMovimento, 2) > 0 Then

                Call supTGPosicionaUltimaLinha(trgMovimento)

            End If
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
        sbbButtonBar.Buttons("Seleciona").Enabled = False

        ' Once data is loaded, every mode option and criteria field is disabled so the loaded rows
        ' cannot be mixed with new criteria.
        optMatricula.Enabled = False
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False

        optSeleciona.Enabled = False
        optBloqueio.Enabled = False

        frmDe.Enabled = False
        frmPara.Enabled = False


        mskdtCompetencia.Enabled = False
        CmdBotaoConsultaEspecificaData_000.Enabled = False

        mskDtInicio.Enabled = False
        mskDtFim.Enabled = False
        msknrOcorrencia.Enabled = False
        txtDsMotivo_000.Enabled = False


        Call VB6Methods.DoEvents6()
        Screen6.MousePointer = MousePointerConstants.vbDefault

        '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
    End Sub

    '//----------------------------------------------------------------------------------------------------------
    '// Descrição : função para criar a tabela temporária
    '//----------------------------------------------------------------------------------------------------------
    '//  Entrada    : 
    '//  Alterações : 
    '//----------------------------------------------------------------------------------------------------------
    Private Function TabelaTempCria() As Short

        ' The result is a Short, so True is stored as -1. The caller gets -1 on success and False
        ' (0) on failure.
        TabelaTempCria = True

        On Error GoTo TabelaTempCria_Error

        '+++VERSÃO:(2) 04/05/2022 09:20  - INÍCIO), 
        glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
        '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        glbSQL += "cdMatricula long NOT NULL ,"
        ' The four NOT NULL key columns (cdMatricula, sqContrato, DtCompetencia, dtInicioBloqueio)
        ' are the same columns used in the primary key below and in the delete filter of
        ' trgDataControl_RowDelete.
        glbSQL += "sqContrato SMALLINT NOT NULL ,"
        glbSQL += "nmFuncionario varchar(50) NOT NULL, "
        glbSQL += "DtCompetencia DATETIME Not Null,"
        glbSQL += "dtInicioBloqueio  DATETIME Not Null,"
        glbSQL += "dtFimBloqueio DATETIME, "
        glbSQL += "nrDias  SMALLINT, "
        glbSQL += "DtEnvio DATETIME, "
        glbSQL += "DsMotivo VARCHAR(200),"
        glbSQL += "inBloqueado varchar(3), "
        glbSQL += "inCancelado varchar(3), "
        glbSQL += "dsCor varchar(3) "

        '+++VERSÃO:(1) 04/14/2020 08:03  - INÍCIO), 
        '+++VERSÃO:(2) 04/05/2022 09:20  - INÍCIO), 
        glbSQL += ")"
        ' If the CREATE fails, control jumps to the error label, which returns False.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo TabelaTempCria_Error
        End If
        ' The primary key is added in a second statement after the table exists. If only this step
        ' fails, the method returns False, but the table stays in place.
        glbSQL = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
        glbSQL += " CONSTRAINT PK_" & locNomeTabela & " PRIMARY KEY CLUSTERED"
        glbSQL += "(cdMatricula, sqContrato, DtCompetencia, dtInicioBloqueio)"
        If Not supCreateRecordset(glbSQL, 640, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            TabelaTempCria = False
        End If

        Exit Function

TabelaTempCria_Error:

        TabelaTempCria = False

        '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
        '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Resume Next

    End Function

    '//----------------------------------------------------------------
    '// Objetivo    : Destroi a tabela temporária
    '//----------------------------------------------------------------
    '// Parâmetro   : 
    '//----------------------------------------------------------------
    Private Sub TabelaTempDestroi()


        ' The results of both DROP statements are ignored, so a table that is already gone does
        ' not stop the cleanup.
        glbSQL = "Drop Table " & locNomeTabela
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If
        ' The second table is dropped only when a name has been set for it.
        If Not String.IsNullOrWhiteSpace(LocNomeTabela2) Then
            glbSQL = "Drop Table " & LocNomeTabela2
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

        End If
        Exit Sub

    End Sub

    '//----------------------------------------------------------------------------------------------------------
    '// Objetivo    : Consistir célula no evento de leave da grid
    '//----------------------------------------------------------------------------------------------------------
    '// Parâmetro   : Não apliva
    '//----------------------------------------------------------------------------------------------------------
    Public Sub trgDataControl_CellChange()


        Try

            supTGCellChange(trgDataControl)

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '//----------------------------------------------------------------------------------------------------------
    '// Objetivo    : Atribuir foco na grid
    '//----------------------------------------------------------------------------------------------------------
    '// Parâmetro   : Não apliva
    '//----------------------------------------------------------------------------------------------------------
    Public Sub trgDataControl_Enter()


        Try

            supTGGotFocus(trgDataControl)

            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgDataControl_RowDelete(ByVal Row As Integer)


        Try

            ' A row is deleted from the table only when it has a matricula, a contract made of
            ' digits, and valid dates in the competence (4) and block start (5) columns. Rows
            ' without these return without running SQL.
            If Trim(trgDataControl.ColumnText(1)) = "" Then
                Exit Sub
            End If
            ' The grid shows the matricula with a hyphen, so it is reduced to digits before going
            ' into the WHERE clause; for example, "123456-7" becomes "1234567".
            Dim cdMatriculaLinha As String = SomenteDigitos(trgDataControl.ColumnText(1))
            Dim sqContratoLinha As String = SomenteDigitos(trgDataControl.ColumnText(2))
            If cdMatriculaLinha = "" Or sqContratoLinha = "" Then
                Exit Sub
            End If
            If Not IsDate6(trgDataControl.ColumnText(4)) Or Not IsDate6(trgDataControl.ColumnText(5)) Then
                Exit Sub
            End If
            VB6Methods.DoEvents6()
            glbSQL = "DELETE FROM " & locNomeTabela & " WHERE"
            glbSQL += " CdMatricula = " & cdMatriculaLinha
            glbSQL += " AND SqContrato = " & sqContratoLinha
            ' Dates are written as mm/dd/yyyy inside # delimiters, so the day and month are in the
            ' order that this SQL date syntax expects, whatever the regional format of the grid
            ' text.
            glbSQL += " AND DtCompetencia = " & "#" & VB6Methods.Format6(trgDataControl.ColumnText(4), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL += " AND dtInicioBloqueio = " & "#" & VB6Methods.Format6(trgDataControl.ColumnText(5), "mm/dd/yyyy", 0, 0) & "#"
            ' The block end date is added to the filter only when the row has one, because
            ' dtFimBloqueio can be NULL.
            If IsDate6(trgDataControl.ColumnText(6)) Then
                glbSQL += " AND dtFimBloqueio = " & "#" & VB6Methods.Format6(trgDataControl.ColumnText(6), "mm/dd/yyyy", 0, 0) & "#"
            End If

            '+++VERSÃO:(1) 04/14/2020 08:03  - INÍCIO), 
            '+++VERSÃO:(2) 04/05/2022 09:20  - INÍCIO), 
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If
            ' After the delete, the grid is rebuilt from the table so that it matches what is
            ' stored.
            If Not MontaGridDatacontrol() Then
            End If

            '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the characters 0 to 9 from the text form of the value. For example, "00123-4"
    ''' gives "001234", and Nothing or a value with no digits gives "".
    ''' </summary>
    Private Function SomenteDigitos(ByVal texto As Object) As String
        Dim resultado As New System.Text.StringBuilder()
        For Each c As Char In Convert.ToString(texto)
            If c >= "0"c AndAlso c <= "9"c Then
                resultado.Append(c)
            End If
        Next
        Return resultado.ToString()
    End Function

    '===========================================================================================
    Public Function MontaGridDatacontrol() As Short

        '+++VERSÃO:(1) 04/14/2020 08:03  - INÍCIO), 
        '+++VERSÃO:(2) 04/05/2022 09:20  - INÍCIO), 

        MontaGridDatacontrol = True
        ' Resume Next lets Close succeed even when snpDataControl has not been opened yet. It also
        ' means that a failed query moves on to the EOF check below.
        On Error Resume Next
        'destroi o datacontrol se ja estive criado
        snpDataControl.Close()
        trgDataControl.Clear()
        glbSQL = "Select * from " & locNomeTabela
        ' Rows are ordered by matricula and contract, with the newest competence first, and then
        ' by block start date within each competence.
        glbSQL += " ORDER BY cdMatricula,sqContrato,DtCompetencia DESC, dtInicioBloqueio"

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDataControl) Then
            MontaGridDatacontrol = False
        End If


        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' An empty table shows a warning, closes the recordset and returns False, and the grid
        ' stays cleared.
        If snpDataControl.EOF Then
            supSMsgBox("Não há dados a serem consultados.", MsgBoxStyle.Exclamation)
            snpDataControl.Close()
            MontaGridDatacontrol = False
            Exit Function
        End If
        ' The open dynaset recordset is bound to the grid and stays open until the next rebuild
        ' closes it.
        trgDataControl.Recordset = snpDataControl
        trgDataControl.Refresh(0)
        Call VB6Methods.DoEvents6()

        '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
        '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Exit Function

    End Function

    Public Sub trgMovimento_Click()


        '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
        '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 

        Try
            ' This keeps the cursor out of later columns until the row's key data exist, because
            ' the buttons and validations there need them.
            Select Case trgMovimento.ColumnIndex

                ' Columns 5 to 8 need a valid competence date in field 4. Without one, the cursor
                ' goes to column 4 in matricula mode, or to column 1 in the other modes, where the
                ' matricula is entered first.
                Case 5, 6, 7, 8
                    If Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                        If optMatricula.Value Then
                            trgMovimento.ColumnIndex = 4
                        Else
                            trgMovimento.ColumnIndex = 1
                        End If
                        Exit Sub
                    End If

                Case Else

                    ' In matricula mode the employee is already known, so only the competence is
                    ' checked. In the other modes an empty or zero matricula (for example "" or
                    ' "0") sends the cursor back to column 1.
                    If optMatricula.Value Then
                        If Not IsDate6(LocMovimento(4, trgMovimento.RowIndex)) Then
                            trgMovimento.ColumnIndex = 4
                        End If
                    Else
                        If LocMovimento(1, trgMovimento.RowIndex) = "" _
                                Or Val(LocMovimento(1, trgMovimento.RowIndex)) = 0 Then

                            trgMovimento.ColumnIndex = 1
                        End If
                    End If

            End Select

            '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The lookup buttons do nothing while selection mode is set to generate or replace, or when
    ''' the row status (field 15) is "Sim" or "Mov". This keeps rows that are already saved or moved
    ''' from being edited.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()

        '+++VERSÃO:(1) 04/14/2020 08:03  - INÍCIO), 
        '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 

        Try
            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 

            If optSeleciona.Value And (chkgera.Value Or chkSubstitui.Value) Then Exit Sub
            If LocMovimento(15, trgMovimento.RowIndex) = "Sim" Or LocMovimento(15, trgMovimento.RowIndex) = "Mov" Then
                Exit Sub
            End If

            ' The lookup dialogs use the company database connection, so the connect string is
            ' copied to glbConnect before either one opens.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Select Case trgMovimento.ColumnIndex
                Case 1 'código matricula
                    ' The lookup globals are cleared before the matricula dialog opens. A dialog
                    ' that returns without a choice leaves glbCdMatricula empty, and a cancel sets
                    ' GlbDarExitSub, so nothing is written to the row in those cases.
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")
                    glbItemSelect = glbCdMatricula
                    '+++VERSÃO:(1) 04/14/2020 08:03  - INÍCIO), 
                    '+++VERSÃO:(2) 04/05/2022 09:20  - INÍCIO), 
                    If glbItemSelect <> "" Then
                        ' A selected employee who has a termination date is rejected with a
                        ' warning, and the grid is refreshed to discard the edit.
                        If BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "dtRescisao") <> "" Then
                            supSMsgBox("Funcionário demitido.", MsgBoxStyle.Exclamation)
                            trgMovimento.Refresh(0)
                            Exit Sub
                        End If
                    End If

                    '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
                    LocCdMatricula = Val(glbCdMatricula)
                    'Seleciona o contrato
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then

                        ' Matricula, contract and name are written to fields 1 to 3 of the current
                        ' row. The matricula is formatted with a hyphen before the last digit, so
                        ' "1234567" becomes "123456-7".
                        trgMovimento.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                        LocMovimento(1, trgMovimento.RowIndex) = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                        LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        LocMovimento(3, trgMovimento.RowIndex) = glbnmFuncionario

                        ' The contract number is typed into the grid followed by TAB, so the
                        ' grid's own entry and validation handling runs for column 2.
                        Call SendKeys(glbSqContrato & "{TAB}", False)
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        ' glbItemSelect is cleared after use so the selection is not read again by
                        ' ReabreArquivo or later lookups.
                        glbItemSelect = VB6VariantMethods.Null6

                    End If

                Case 2 'cdcontrato
                    ' The hyphen is removed from the stored matricula by joining all but the last
                    ' two characters with the last one. For example, "123456-7" (length 8) becomes
                    ' "123456" plus "7", giving "1234567".
                    If InStr(LocMovimento(1, trgMovimento.RowIndex), "-") Then
                        glbCdMatricula = Mid(LocMovimento(1, trgMovimento.RowIndex), 1, VB6Methods.Len6(LocMovimento(1, trgMovimento.RowIndex)) - 2) & Mid(LocMovimento(1, trgMovimento.RowIndex), VB6Methods.Len6(LocMovimento(1, trgMovimento.RowIndex)), 1)
                    Else
                        glbCdMatricula = LocMovimento(1, trgMovimento.RowIndex)
                    End If


                    glbSqContrato = 0
                    GlbDarExitSub = ""

                    ' The contracts dialog lists the contracts of glbCdMatricula, and the chosen
                    ' number comes back in glbSqContrato. The row is updated only when the dialog
                    ' was not cancelled through GlbDarExitSub.
                    Objeto_Relacionar_Contratos_Da_Matrícula(Form)
                    LocCdMatricula = Val(glbCdMatricula)
                    glbItemSelect = glbCdMatricula
                    If GlbDarExitSub = "" Then
                        LocMovimento(2, trgMovimento.RowIndex) = glbSqContrato
                        trgMovimento.Text = glbSqContrato
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If

            End Select

            '+++VERSÃO:(1) 04/14/2020 08:03  - FIM), 
            '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '+++VERSÃO:(2) 04/05/2022 09:20  - FIM), 
End Class
