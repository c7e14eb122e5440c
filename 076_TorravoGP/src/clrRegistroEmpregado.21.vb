' Builds and drives the editable trgMolestia grid of date periods, each optionally linked to a
' legal-act movement, and holds the form's unload cleanup. CriaGradeMolestia creates
' glfGridModestia and its columns, so it must run before any grid event handler here. The handlers
' share the glfGridModestia.Dados cursor, and each one first moves it to trgMolestia.RowIndex
' before reading or writing fields. A picked date travels from the calendar through the global
' glbdtCalendario into the active cell and the Dados field. Validation rejects overlapping
' periods, and IDs of deleted saved rows are collected in MolestiaGrave.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRegistroEmpregado

    Inherits SULibrary.SUControlador


#Region " GRID Molestia "

    ''' <summary>
    ''' Rebuilds the grid from scratch: the control is cleared and a new clsGridData replaces the
    ''' old one, so no earlier column definitions or event state carry over.
    ''' </summary>
    Private Sub CriaGradeMolestia()

        trgMolestia.Clear()

        glfGridModestia = New SULibrary.clsGridData

        With glfGridModestia
            .Grid = trgMolestia
            .PermiteInserirRegistros = True
            ' Deletion is also gated at run time: DepoisExcluir turns this flag off after each
            ' delete, and trgMolestia_RowDelete turns it back on.
            .PermiteExcluirRegistros = True
            .ExcluirLinhaVaziaAoSair = True
            .Editavel = True


            ' CObj makes the ExitMode assignment a late-bound call, resolved at run time, and it
            ' is only made in the desktop environment.
            If (supAmbienteDesktop()) Then
                CObj(trgMolestia).ExitMode = SUControls.SUGridSelectionExitMode.sugemExitOnAnySelection
            End If

            'campo data da alteração
            .AdicionaColuna("DATALCT", SULibrary.enuGridColumnType.coluData, "Data Referência")
            ' DATALCT is never typed by the user; for new rows (ID = 0) the code fills it with
            ' glbDtRef when a start date is picked or validated.
            With .ColunaPorNome("DATALCT")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = True
                .Tamanho = 15
                .Mascara = "MM/YYYY"
                .TipoColuna = SULibrary.enuGridColumnType.coluData
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            End With

            'campo data inicio
            .AdicionaColuna("DATAINI", SULibrary.enuGridColumnType.coluData, "Data Início")
            ' The lookup button on DATAINI opens the calendar through glfGridModestia_ButtonClick.
            With .ColunaPorNome("DATAINI")
                .Editavel = True
                .ExibirBotaoConsulta = True
                .Obrigatorio = True
                .Tamanho = 15
                .Mascara = "DD/MM/YYYY"
                .TipoColuna = SULibrary.enuGridColumnType.coluData
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            End With

            'campo data fim
            .AdicionaColuna("DATAFIM", SULibrary.enuGridColumnType.coluData, "Data Fim")
            ' DATAFIM is optional; a blank end is treated as open-ended, that is 30/12/2099, in
            ' the overlap checks.
            With .ColunaPorNome("DATAFIM")
                .Editavel = True
                .ExibirBotaoConsulta = True
                .Obrigatorio = False
                .Tamanho = 15
                .Mascara = "DD/MM/YYYY"
                .TipoColuna = SULibrary.enuGridColumnType.coluData
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            End With

            ' The button picks a legal-act movement whose ID is stored in ID_MOV_ATO_LEGAL;
            ' validation of this column then overwrites the cell with the year read from the
            ' database.
            .AdicionaColuna("ANODOCTOLEGAL", SULibrary.enuGridColumnType.coluNumerico, "Ano Ato Legal")
            With .ColunaPorNome("ANODOCTOLEGAL")
                .Editavel = True
                .ExibirBotaoConsulta = True
                .Obrigatorio = False
                .Tamanho = 12
                .Mascara = "####"
                .TipoColuna = SULibrary.enuGridColumnType.coluNumerico
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            End With

            ' This and the next three visible columns are read-only and are filled only by the
            ' lookup in the ANODOCTOLEGAL branch of CellValidate.
            .AdicionaColuna("NRDOCTOLEGAL", SULibrary.enuGridColumnType.coluTexto, "Nro Docto")
            With .ColunaPorNome("NRDOCTOLEGAL")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 12
                .TipoColuna = SULibrary.enuGridColumnType.coluTexto
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            End With

            .AdicionaColuna("INICIOVIGENCIA", SULibrary.enuGridColumnType.coluTexto, "Vigência")
            With .ColunaPorNome("INICIOVIGENCIA")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 15
                .Mascara = "DD/MM/YYYY"
                .TipoColuna = SULibrary.enuGridColumnType.coluTexto
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignCenter
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            End With

            .AdicionaColuna("DSTPMOVATO", SULibrary.enuGridColumnType.coluTexto, "Tipo Movimento")
            With .ColunaPorNome("DSTPMOVATO")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 28
                .TipoColuna = SULibrary.enuGridColumnType.coluTexto
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignLeft
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignLeft
            End With

            .AdicionaColuna("DSTPDOCTOLEGAL", SULibrary.enuGridColumnType.coluTexto, "Tipo Documento")
            With .ColunaPorNome("DSTPDOCTOLEGAL")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 28
                .TipoColuna = SULibrary.enuGridColumnType.coluTexto
                .AlinhamentoTitulo = SUControls.SUGridAlignment.sugrdAlignLeft
                .AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignLeft
            End With

            ' ID is 0 for rows not yet saved; DATALCT stamping and the delete confirmation both
            ' branch on that value.
            .AdicionaColuna("ID", SULibrary.enuGridColumnType.coluNumerico, "ID")
            With .ColunaPorNome("ID")
                .Editavel = False
                .Visivel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .TipoColuna = SULibrary.enuGridColumnType.coluNumerico
            End With

            ' ID_MOV_ATO_LEGAL is the key of the MovimentoAtoLegal query; 0 means no act is
            ' linked.
            .AdicionaColuna("ID_MOV_ATO_LEGAL", SULibrary.enuGridColumnType.coluNumerico, "ID_MOV_ATO_LEGAL")
            With .ColunaPorNome("ID_MOV_ATO_LEGAL")
                .Editavel = False
                .Visivel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .TipoColuna = SULibrary.enuGridColumnType.coluNumerico
            End With

            .AdicionaColuna("CDTPMOVTOLEGAL", SULibrary.enuGridColumnType.coluNumerico, "CDTPMOVTOLEGAL")
            With .ColunaPorNome("CDTPMOVTOLEGAL")
                .Editavel = False
                .Visivel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .TipoColuna = SULibrary.enuGridColumnType.coluNumerico
            End With

            .AdicionaColuna("CDTPDOCTOLEGAL", SULibrary.enuGridColumnType.coluNumerico, "CDTPDOCTOLEGAL")
            With .ColunaPorNome("CDTPDOCTOLEGAL")
                .Editavel = False
                .Visivel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .TipoColuna = SULibrary.enuGridColumnType.coluNumerico
            End With

            .AdicionaColuna("SQMOVIMENTO", SULibrary.enuGridColumnType.coluNumerico, "SQMOVIMENTO")
            With .ColunaPorNome("SQMOVIMENTO")
                .Editavel = False
                .Visivel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .TipoColuna = SULibrary.enuGridColumnType.coluNumerico
            End With

            ' MontaGrid is called only after every column is added, and the rows are then emptied
            ' by InicializaGridMolestia.
            .MontaGrid()
            InicializaGridMolestia()
            trgMolestia.Enabled = True
            trgMolestia.Editable = True
        End With

    End Sub

    ''' <summary>
    ''' Empties the grid rows and, with them, the list of deleted IDs kept in MolestiaGrave, so
    ''' deletions recorded earlier are discarded together with the rows.
    ''' </summary>
    Private Sub InicializaGridMolestia()

        With glfGridModestia

            .Dados.DeleteAll()
            trgMolestia.Enabled = True
            trgMolestia.Editable = True

            MolestiaGrave.Clear()
            .Atualiza()
        End With

    End Sub

    ''' <summary>
    ''' Each completed delete closes the permission again, so the next deletion goes back through
    ''' trgMolestia_RowDelete, which decides whether to reopen it.
    ''' </summary>
    Public Sub glfGridModestia_DepoisExcluir(ByVal Row As Integer) Handles glfGridModestia.DepoisExcluir
        Try

            With glfGridModestia
                .PermiteExcluirRegistros = False
            End With

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the lookup buttons: a calendar for the two date columns and a legal-act picker for
    ''' ANODOCTOLEGAL; the result is written to both the active cell and the Dados field.
    ''' </summary>
    Public Sub glfGridModestia_ButtonClick(ByVal ColumnName As String) Handles glfGridModestia.ClickButton
        Try

            glfGridModestia.Dados.Index = trgMolestia.RowIndex

            Select Case ColumnName
                Case "DATAINI"

                    ' Stamps the reference date on a new row only when a start date already exists
                    ' in it.
                    If Trim(glfGridModestia.Dados.Fields("DATAINI").AsString) <> "" Then
                        If glfGridModestia.Dados.Fields("ID").AsInteger = 0 Then
                            glfGridModestia.Dados.Fields("DATALCT").AsDate = glbDtRef
                        End If
                    End If

                    ' Seeds the calendar with the current cell date, or with glbDtRef when the
                    ' cell is empty.
                    glbdtCalendario = Format6(glfGridModestia.Dados.Fields("DATAINI").AsString, "dd/mm/yyyy", 0, 0)
                    If glbdtCalendario = "" Then glbdtCalendario = glbDtRef

                    ' Places the calendar near the active cell by offsetting the cell rectangle
                    ' from the form position.
                    If supAmbienteDesktop() Then
                        glbTopCalendario = Me.Form.Top + CObj(trgMolestia).CellRectTop - 520
                        glbLeftCalendario = Me.Form.Left + CObj(trgMolestia).CellRectLeft - 1950
                    End If

                    ' The modal calendar leaves its choice in glbdtCalendario, which is read back
                    ' right after it closes.
                    frmCalendario.Show(vbModal, Nothing)
                    ' Only a valid date is written; otherwise the cell keeps its old value.
                    If IsDate6(glbdtCalendario) Then
                        Call glfGridModestia.PreencheCelulaAtiva(glbdtCalendario)

                        trgMolestia.Refresh(trgMolestia.RowIndex)

                        ' The field is also set as a Date, so the stored value is typed and not
                        ' only the cell text.
                        glfGridModestia.Dados.Fields("DATAINI").AsDate = CDate(glbdtCalendario)
                    End If

                Case "DATAFIM"
                    ' Unlike DATAINI there is no glbDtRef default, so an empty end date opens the
                    ' calendar with no date.
                    glbdtCalendario = Format6(glfGridModestia.Dados.Fields("DATAFIM").AsString, "dd/mm/yyyy", 0, 0)


                    If supAmbienteDesktop() Then
                        glbTopCalendario = Me.Form.Top + CObj(trgMolestia).CellRectTop - 520
                        glbLeftCalendario = Me.Form.Left + CObj(trgMolestia).CellRectLeft - 1950
                    End If

                    frmCalendario.Show(vbModal, Nothing)
                    If IsDate6(glbdtCalendario) Then
                        Call glfGridModestia.PreencheCelulaAtiva(glbdtCalendario)

                        trgMolestia.Refresh(trgMolestia.RowIndex)

                        glfGridModestia.Dados.Fields("DATAFIM").AsDate = CDate(glbdtCalendario)
                    End If
                Case "ANODOCTOLEGAL"
                    ' The picker's result is fetched through supRetiraRetorno; Val turns an empty
                    ' or non-numeric return into 0, which means no act is linked.
                    Call cmdAtoLegal_Click(6)

                    glfGridModestia.Dados.Fields("ID_MOV_ATO_LEGAL").AsInteger = CInt(Val(supRetiraRetorno()))
                    ' The cell briefly shows the movement ID; validation of ANODOCTOLEGAL looks up
                    ' the act by ID_MOV_ATO_LEGAL and replaces it with the real year.
                    Call glfGridModestia.PreencheCelulaAtiva(CStr(Val(supRetiraRetorno())))

            End Select

            Call glfGridModestia.AtualizaLinha(trgMolestia.RowIndex)
            ' The Tab key press moves the cursor off the edited cell, as the user would.
            Call SendKeys("{Tab}", True)

        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Validates an edited cell; setting Cancel rejects the edit. value is passed ByVal, so
    ''' reformatting it here does not change the stored cell.
    ''' </summary>
    Public Sub glfGridModestia_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal value As String, ByRef Cancel As Boolean) Handles glfGridModestia.ValidateCell
        Dim interfereNoPeriodo As Boolean
        Dim MyDataInicioGrid As Date
        Dim MyDataFimGrid As Date
        Dim MyDataInicialComp As Date
        Dim MyDataFinalComp As Date
        Dim strSQL As String = ""
        Dim objds As New SULibrary.clsContainer
        Try

            ' The overlap loops below move the Dados cursor, so the later AtualizaLinha calls rely
            ' on trgMolestia.RowIndex and not on the cursor.
            glfGridModestia.Dados.Index = trgMolestia.RowIndex

            Select Case ColumnName
                Case "DATAINI"

                    ' Normalises the typed text: for example "1/2/1990" becomes "121990" and
                    ' "01021990" becomes "01/02/1990".
                    value = Replace(value, "/", "")

                    value = Format6(value, "00/00/0000", 0, 0)

                    ' Dates are compared as yyyymmdd numbers: 01/02/1990 gives 19900201, which
                    ' lies between 19000101 and 25171231 and passes.
                    If Format6(value, "yyyymmdd", 0, 0) < 19000101 Then
                        Call supSMsgBox("Data inicial não pode ser menor que 01/01/1900 (" & value & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Format6(value, "yyyymmdd", 0, 0) > 25171231 Then
                        Call supSMsgBox("Data inicial não pode ser maior que 31/12/2517 (" & value & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If glfGridModestia.Dados.Fields("ID").AsInteger = 0 Then
                        glfGridModestia.Dados.Fields("DATALCT").AsDate = glbDtRef
                    End If


                    ' verifica se já existe moviemntação no período

                    MyDataInicialComp = CDate(value)

                    ' MyDataFinalComp is assigned here, but only MyDataInicialComp enters the
                    ' overlap test in this branch.
                    MyDataFinalComp = CDate("30/12/2099")
                    If Trim(CType(glfGridModestia.Dados.Fields("DATAFIM").Value, String)) <> "" Then
                        MyDataFinalComp = glfGridModestia.Dados.Fields("DATAFIM").AsDate
                    End If

                    interfereNoPeriodo = False

                    ' Scans every row and stops at the first conflict; rows with an empty start
                    ' date are ignored.
                    glfGridModestia.Dados.MoveFirst()
                    Do While Not (glfGridModestia.Dados.EOF) And (interfereNoPeriodo = False)

                        ' The row being edited is skipped so it is not compared with its own old
                        ' dates.
                        If glfGridModestia.Dados.Index <> trgMolestia.RowIndex Then
                            If Trim(CType(glfGridModestia.Dados.Fields("DATAINI").Value, String)) <> "" Then
                                MyDataInicioGrid = glfGridModestia.Dados.Fields("DATAINI").AsDate

                                ' An empty or invalid end date on another row counts as running
                                ' until 30/12/2099.
                                If IsDate6((glfGridModestia.Dados.Fields("DATAFIM").AsString)) Then
                                    MyDataFimGrid = glfGridModestia.Dados.Fields("DATAFIM").AsDate
                                Else
                                    MyDataFimGrid = CDate("30/12/2099")
                                End If

                                ' Only the new start is tested for lying inside another row's
                                ' period, ends included: with a row from 01/01/2020 to 30/06/2020,
                                ' a start of 15/03/2020 conflicts and 01/07/2020 does not.
                                interfereNoPeriodo = (Format6(MyDataInicialComp, "yyyymmdd", 0, 0) >= Format6(MyDataInicioGrid, "yyyymmdd", 0, 0) And Format6(MyDataInicialComp, "yyyymmdd", 0, 0) <= Format6(MyDataFimGrid, "yyyymmdd", 0, 0))

                            End If
                        End If

                        glfGridModestia.Dados.MoveNext()
                    Loop

                    If interfereNoPeriodo Then
                        Call supSMsgBox("Período informado está conflitando com outro período já informado!", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If


                Case "DATAFIM"

                    ' An empty end is accepted without range checks and means the period is still
                    ' open.
                    If Trim(value) <> "" Then
                        value = Replace(value, "/", "")
                        value = Format6(value, "00/00/0000", 0, 0)

                        If Format6(value, "yyyymmdd", 0, 0) < 19000101 Then
                            Call supSMsgBox("Data Final não pode ser menor que 01/01/1900 (" & value & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' The end must not come before the row's own start; the same day is
                        ' allowed.
                        If Format6(value, "yyyymmdd", 0, 0) < Format6(glfGridModestia.Dados.Fields("DATAINI").AsDate, "yyyymmdd", 0, 0) Then
                            Call supSMsgBox("Data Final não pode ser menor que Data Inicial.", vbExclamation)
                            Cancel = True
                            Exit Sub

                        End If

                        If Format6(value, "yyyymmdd", 0, 0) > 25171231 Then
                            Call supSMsgBox("Data Final não pode ser maior que 31/12/2517 (" & value & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' verifica se já existe moviemntação no período

                    MyDataInicialComp = glfGridModestia.Dados.Fields("DATAINI").AsDate

                    ' A blank end is treated as 30/12/2099, so an open period overlaps every later
                    ' period.
                    MyDataFinalComp = CDate("30/12/2099")
                    If Trim(value) <> "" Then
                        MyDataFinalComp = CDate(value)
                    End If


                    interfereNoPeriodo = False

                    glfGridModestia.Dados.MoveFirst()
                    ' Same scan as for DATAINI, but it tests the whole period of this row against
                    ' each other row.
                    Do While Not (glfGridModestia.Dados.EOF) And (interfereNoPeriodo = False)
                        If glfGridModestia.Dados.Index <> trgMolestia.RowIndex Then
                            If Trim(CType(glfGridModestia.Dados.Fields("DATAINI").Value, String)) <> "" Then
                                MyDataInicioGrid = glfGridModestia.Dados.Fields("DATAINI").AsDate

                                If Trim(CType(glfGridModestia.Dados.Fields("DATAFIM").Value, String)) <> "" Then
                                    MyDataFimGrid = glfGridModestia.Dados.Fields("DATAFIM").AsDate
                                Else
                                    MyDataFimGrid = CDate("30/12/2099")
                                End If

                                ' Two periods overlap when each starts no later than the other
                                ' ends: 01/01/2020–31/03/2020 against 01/03/2020–open gives
                                ' 20200101 <= 20991230 and 20200331 >= 20200301, so a conflict.
                                interfereNoPeriodo = (Format6(MyDataInicialComp, "yyyymmdd", 0, 0) <= Format6(MyDataFimGrid, "yyyymmdd", 0, 0) And Format6(MyDataFinalComp, "yyyymmdd", 0, 0) >= Format6(MyDataInicioGrid, "yyyymmdd", 0, 0))

                            End If
                        End If
                        glfGridModestia.Dados.MoveNext()
                    Loop

                    If interfereNoPeriodo Then
                        Call supSMsgBox("Período informado está conflitando com outro período já informado!", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If


                Case "ANODOCTOLEGAL"
                    ' A 0 typed in the year column unlinks the act; every other value leaves
                    ' ID_MOV_ATO_LEGAL unchanged, so the lookup below uses the stored ID and not
                    ' the typed year.
                    If value = "0" Then
                        glfGridModestia.Dados.Fields("ID_MOV_ATO_LEGAL").AsInteger = 0
                    End If

                    ' Clears every act column before the lookup, so an unlinked row or a failed
                    ' lookup leaves no old act data behind.
                    glfGridModestia.Dados.Fields("ANODOCTOLEGAL").AsString = ""
                    glfGridModestia.Dados.Fields("NRDOCTOLEGAL").AsString = ""
                    glfGridModestia.Dados.Fields("INICIOVIGENCIA").AsString = ""
                    glfGridModestia.Dados.Fields("DSTPMOVATO").AsString = ""
                    glfGridModestia.Dados.Fields("DSTPDOCTOLEGAL").AsString = ""
                    glfGridModestia.Dados.Fields("CDTPMOVTOLEGAL").AsString = ""
                    glfGridModestia.Dados.Fields("CDTPDOCTOLEGAL").AsString = ""
                    glfGridModestia.Dados.Fields("SQMOVIMENTO").AsString = ""

                    If glfGridModestia.Dados.Fields("ID_MOV_ATO_LEGAL").AsInteger <> 0 Then

                        ' The movement ID is an integer converted with CStr, so only digits and an
                        ' optional minus sign enter the SQL text; the LEFT JOINs keep the movement
                        ' even when its document type or movement type has no matching row.
                        strSQL = "SELECT C.DtAnoDocumentoLegal ANODOCTOLEGAL, 
                                         C.nrDocumentoLegal NRDOCTOLEGAL,
                                         C.DtInicioValidade INICIOVIGENCIA, 
                                         E.DsTipoMovimentoAto DSTPMOVATO, 
                                         D.DsTipoDocumentoLegal DSTPDOCTOLEGAL, 
                                         C.cdTipoMovimentoAto CDTPMOVTOLEGAL, 
                                         D.cdTipoDocumentoLegal CDTPDOCTOLEGAL, 
                                         C.SqMovimento SQMOVIMENTO 
                                    FROM MovimentoAtoLegal C 
                                       LEFT JOIN TipoDocumentoLegal D ON D.CdTipoDocumentoLegal = C.CdTipoDocumentoLegal 
                                       LEFT JOIN AtoTipoMovimento E   ON E.cdTipoMovimentoAto   = C.cdTipoMovimentoAto 
                                   WHERE C.ID = " & CStr(glfGridModestia.Dados.Fields("ID_MOV_ATO_LEGAL").AsInteger)

                        ' When the query fails the handler returns without setting Cancel and
                        ' skips the final row refresh.
                        If Not objds.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then Exit Sub

                        ' An unknown ID rejects the edit after refreshing the row, which shows the
                        ' cleared act columns.
                        If objds.EOF Then
                            supSMsgBox("Movimento Ato Legal não encontrado.", vbExclamation)
                            glfGridModestia.AtualizaLinha(trgMolestia.RowIndex)
                            Cancel = True
                            Exit Sub
                        Else
                            glfGridModestia.Dados.Fields("ANODOCTOLEGAL").AsInteger = objds.Fields("ANODOCTOLEGAL").AsInteger
                            glfGridModestia.Dados.Fields("NRDOCTOLEGAL").AsString = objds.Fields("NRDOCTOLEGAL").AsString
                            ' Vigência is set only when the database returns a value, so a null
                            ' start of validity leaves the column empty.
                            If objds.Fields("INICIOVIGENCIA").AsString <> "" Then
                                glfGridModestia.Dados.Fields("INICIOVIGENCIA").AsDate = objds.Fields("INICIOVIGENCIA").AsDate
                            End If
                            glfGridModestia.Dados.Fields("DSTPMOVATO").AsString = objds.Fields("DSTPMOVATO").AsString
                            glfGridModestia.Dados.Fields("DSTPDOCTOLEGAL").AsString = objds.Fields("DSTPDOCTOLEGAL").AsString
                            glfGridModestia.Dados.Fields("CDTPMOVTOLEGAL").AsString = objds.Fields("CDTPMOVTOLEGAL").AsString
                            glfGridModestia.Dados.Fields("CDTPDOCTOLEGAL").AsString = objds.Fields("CDTPDOCTOLEGAL").AsString
                            glfGridModestia.Dados.Fields("SQMOVIMENTO").AsString = objds.Fields("SQMOVIMENTO").AsString

                        End If

                    End If

            End Select

            ' Redraws the current row from Dados; the early Exit Sub paths above never reach it.
            Call glfGridModestia.AtualizaLinha(trgMolestia.RowIndex)

        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Decides whether the grid may delete the current row: unsaved rows (ID = 0) may be deleted at
    ''' once, while saved rows need the user's confirmation.
    ''' </summary>
    Public Sub trgMolestia_RowDelete(ByVal Row As Integer)
        Try

            glfGridModestia.Dados.Index = trgMolestia.RowIndex

            If (glfGridModestia.Dados.Fields("ID").AsInteger) <> 0 Then

                ' When the user declines, the permission flag is left as it is.
                If supConfirmaExclusao() Then
                    glfGridModestia.PermiteExcluirRegistros = True

                    ' Only positive IDs are recorded for deletion in MolestiaGrave; rows with
                    ' other non-zero IDs are allowed to go without being recorded.
                    If glfGridModestia.Dados.Fields("ID").AsInteger > 0 Then
                        MolestiaGrave.AddIDExcluido(glfGridModestia.Dados.Fields("ID").AsInteger)
                    End If
                End If
            Else
                glfGridModestia.PermiteExcluirRegistros = True
            End If
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Tears down the form: ExcluiMatriculaInclusao(True) runs first, then the child forms are
    ''' unloaded, the employee selection is finalised, the recordsets are closed and the integration
    ''' objects are released.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Any error during teardown jumps to trata, whose Resume Next goes on with the statement
        ' after the one that failed, so each later cleanup step is still attempted.
        On Error GoTo trata

        Call ExcluiMatriculaInclusao(True)

        Call Unload6(frmCadastraAtoLegal)
        Call Unload6(frmAtoLegal)

        Call SelecaoFuncionario.Finalize()

        Call FecharRecordSet(snpFuncionario)
        Call FecharRecordSet(snpPessoa)
        Call FecharRecordSet(snpFuncionarioPadrao)
        Call FecharRecordSet(snpEmpresa)
        Call FecharRecordSet(glbSnapShot)

        glfObjEDUSoftIntegracao = Nothing
        glfExameToxicologicoBLL = Nothing
trata:
        Resume Next

    End Sub

#End Region

End Class
