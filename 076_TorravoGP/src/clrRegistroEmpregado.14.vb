' Handles the grid of judicial and administrative process rows (start month, end month and IRRF,
' INSS and FGTS process numbers) on the employee registration screen, plus the lookup button for
' the job function field. Each grid row is a record in glfProcessoJudicial: Fetch reads cells from
' it, CellValidate checks typed values and writes them back, and ButtonClick fills cells through a
' calendar dialog or an eSocial process lookup. Every handler that reads or writes a field first
' sets glfProcessoJudicial.Index to the grid row, because FieldByName works on the current record.
' Dialogs and lookups exchange data through shared glb* globals, so these must be set before the
' dialog opens and read right after it closes.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    'REGITRO S-2200



    Public Sub trgProcessoJudicial_ButtonClick()
        Try

            Dim parTipoProc As Short
            Dim dt As Date
            ' Columns 1 and 2 hold the start and end months and use the calendar; columns 3 to 5
            ' hold the IRRF, INSS and FGTS process numbers and use the eSocial process lookup.
            Select Case trgProcessoJudicial.ColumnIndex
                Case 1, 2
                    glfProcessoJudicial.Index = trgProcessoJudicial.RowIndex
                    If trgProcessoJudicial.ColumnIndex = 1 Then
                        dt = glfProcessoJudicial.FieldByName("DT_INICIO").AsDate
                    Else
                        dt = glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate
                    End If
                    ' The calendar opens on the stored date, or on today when the field still
                    ' holds the zero date of an empty record.
                    glbdtCalendario = If(dt <> VB6Support.DoubleToDate6(0), dt, Now)

                    If supAmbienteDesktop() Then
                        ' On the desktop the calendar is placed 3200 units below the grid's top
                        ' edge, aligned with its left edge; elsewhere its default position is
                        ' kept.
                        glbTopCalendario = Form.Top + CObj(trgProcessoJudicial).Top + 3200
                        glbLeftCalendario = Form.Left + CObj(trgProcessoJudicial).Left
                    End If
                    ' Shown modally (style 1), so the code below runs only after the user picks a
                    ' date or closes the dialog, leaving the result in glbdtCalendario.
                    GPForms.frmCalendario.Show(1, Nothing)

                    If IsDate6(glbdtCalendario) Then
                        If trgProcessoJudicial.ColumnIndex = 1 Then
                            ' Formatting to dd/mm/yyyy and converting back keeps only the date
                            ' part of the chosen value, while the cell itself shows just month and
                            ' year.
                            glfProcessoJudicial.FieldByName("DT_INICIO").AsDate = CDate(Format6(glbdtCalendario, "dd/mm/yyyy"))
                        Else
                            glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate = CDate(Format6(glbdtCalendario, "dd/mm/yyyy"))
                        End If
                        trgProcessoJudicial.Text = Format6(glbdtCalendario, "mm/yyyy")
                        trgProcessoJudicial.Refresh(trgProcessoJudicial.RowIndex)
                    Else
                        ' No valid date came back, so the record keeps its date and focus returns
                        ' to the grid.
                        supVoltaCampo(trgProcessoJudicial)
                    End If

                Case 3, 4, 5

                    '------------------------------------------------------------------
                    'Correção Atividade 13777 - 05/09/2017
                    '------------------------------------------------------------------
                    parTipoProc = OBJeSocialValida.RetornaCampoID("tpProc")
                    ' The ID of item "2" of the tpProc lookup field is passed to the lookup in
                    ' glbParametro, with glbParametro1 cleared so no value from an earlier lookup
                    ' stays in effect.
                    Dim parProcID As Short = OBJeSocialValida.RetornaCampoItemID(parTipoProc, "2")
                    glbParametro1 = ""
                    glbParametro = parProcID

                    ' The IRRF and INSS columns filter the lookup with item 1 of field 141000 and
                    ' the FGTS column with item 7.
                    If trgProcessoJudicial.ColumnIndex = 3 Or trgProcessoJudicial.ColumnIndex = 4 Then
                        glbParametroIndMatProc = OBJeSocialValida.RetornaCampoItemID(141000, 1)
                    ElseIf trgProcessoJudicial.ColumnIndex = 5 Then
                        glbParametroIndMatProc = OBJeSocialValida.RetornaCampoItemID(141000, 7)
                    Else
                        glbParametroIndMatProc = "0"
                    End If
                    ConsultaTabela_eSocial("ProcessoAdmJud", "")
                    ' An empty glbItemSelect means the lookup was closed without choosing;
                    ' otherwise the chosen number goes into the cell, focus tabs on (which runs
                    ' CellValidate for the cell) and the selection is reset to Null.
                    If glbItemSelect <> "" Then
                        supRetiraRetorno()
                        supTGItemSelect(trgProcessoJudicial)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select

        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgProcessoJudicial_RowDelete(ByVal Row As Integer)
        Try
            ' The record is deleted only while the grid's current RowIndex is above 0; Row picks
            ' which record goes.
            If trgProcessoJudicial.RowIndex > 0 Then
                glfProcessoJudicial.Index = Row
                glfProcessoJudicial.Delete()

                ' The grid row count is resynced with the record count and redrawn from the top.
                trgProcessoJudicial.Rows = glfProcessoJudicial.Count
                trgProcessoJudicial.Refresh(0)

                ' When the last record is gone a new blank line is added, so the grid still offers
                ' a row to type into.
                If glfProcessoJudicial.Count = 0 Then IncluiNovaLinhatrgProcessoJudicial()
            End If

        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid calls this for each visible cell and shows whatever is left in value; with no
    ''' records every cell stays as passed in.
    ''' </summary>
    Public Sub trgProcessoJudicial_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles trgProcessoJudicial.Fetch
        Try
            If glfProcessoJudicial.Count > 0 Then
                glfProcessoJudicial.Index = Row

                Select Case Col
                    Case 1
                        ' Stored dates are full dates but the grid shows only mm/yyyy, for example
                        ' 15/03/2020 appears as 03/2020.
                        value = Format6(glfProcessoJudicial.FieldByName("DT_INICIO").AsString, "mm/yyyy")
                    Case 2
                        value = Format6(glfProcessoJudicial.FieldByName("DT_TERMINO").AsString, "mm/yyyy")
                    Case 3
                        value = glfProcessoJudicial.FieldByName("NR_PROCESSO_IRRF").AsString
                    Case 4
                        value = glfProcessoJudicial.FieldByName("NR_PROCESSO_INSS").AsString
                    Case 5
                        value = glfProcessoJudicial.FieldByName("NR_PROCESSO_FGTS").AsString
                End Select
            End If
        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgProcessoJudicial_Enter()
        Try
            supValidaCampo(trgProcessoJudicial)
        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgProcessoJudicial_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhatrgProcessoJudicial()

        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when another row already uses the same process number for the given tax type
    ''' and its dates clash with the range parDataInicio to pardataFim (YYYYMM numbers). A clash is
    ''' a start month inside the range, or an end month equal to the new start. Example: editing row
    ''' 2 with 202001 to 202006 clashes with a row holding the same number that starts 202003, or
    ''' one that ends 202001. The row being edited is skipped by comparing parLinha with the
    ''' container Index. An empty grid gives False.
    ''' </summary>
    Private Function funVerificaIntervalo(ByVal parDataInicio As Object, ByVal pardataFim As Object, ByVal parProcesso As Object, ByVal parLinha As Object, ByVal parTipoProcesso As Object) As Boolean
        Dim locMove As New SULibrary.clsContainer

        ' The scan walks locMove's own cursor with MoveFirst and MoveNext rather than setting
        ' glfProcessoJudicial.Index, whose current record the caller goes on to write.
        locMove.LoadFromContainer(glfProcessoJudicial, "", False)
        funVerificaIntervalo = False

        locMove.MoveFirst()

        ' The three loops differ only in which process number column they match: anything other
        ' than "INSS" or "IRRF" is checked against the FGTS column.
        If parTipoProcesso = "INSS" Then
            While Not locMove.EOF
                If (parDataInicio <= CDbl(Format6(locMove.Fields("DT_INICIO").AsString, "YYYYMM")) And _
                    pardataFim >= CDbl(Format6(locMove.Fields("DT_INICIO").AsString, "YYYYMM")) _
                    And parProcesso = locMove.FieldByName("NR_PROCESSO_INSS").AsString And _
                    parLinha <> locMove.Index) _
                    Or _
                    (parDataInicio = CDbl(Format6(locMove.Fields("DT_TERMINO").AsString, "YYYYMM")) _
                    And parProcesso = locMove.FieldByName("NR_PROCESSO_INSS").AsString And _
                    parLinha <> locMove.Index) Then
                    funVerificaIntervalo = True
                    Exit While
                End If
                locMove.MoveNext()
            End While
        ElseIf parTipoProcesso = "IRRF" Then
            While Not locMove.EOF
                If (parDataInicio <= CDbl(Format6(locMove.Fields("DT_INICIO").AsString, "YYYYMM")) And _
                    pardataFim >= CDbl(Format6(locMove.Fields("DT_INICIO").AsString, "YYYYMM")) _
                    And parProcesso = locMove.FieldByName("NR_PROCESSO_IRRF").AsString And _
                    parLinha <> locMove.Index) _
                    Or _
                    (parDataInicio = CDbl(Format6(locMove.Fields("DT_TERMINO").AsString, "YYYYMM")) _
                    And parProcesso = locMove.FieldByName("NR_PROCESSO_IRRF").AsString And _
                    parLinha <> locMove.Index) Then
                    funVerificaIntervalo = True
                    Exit While
                End If
                locMove.MoveNext()
            End While
        Else
            While Not locMove.EOF
                If (parDataInicio <= CDbl(Format6(locMove.Fields("DT_INICIO").AsString, "YYYYMM")) And _
                    pardataFim >= CDbl(Format6(locMove.Fields("DT_INICIO").AsString, "YYYYMM")) _
                    And parProcesso = locMove.FieldByName("NR_PROCESSO_FGTS").AsString And _
                    parLinha <> locMove.Index) _
                    Or _
                    (parDataInicio = CDbl(Format6(locMove.Fields("DT_TERMINO").AsString, "YYYYMM")) _
                    And parProcesso = locMove.FieldByName("NR_PROCESSO_FGTS").AsString And _
                    parLinha <> locMove.Index) Then
                    funVerificaIntervalo = True
                    Exit While
                End If
                locMove.MoveNext()
            End While
        End If
    End Function

    'eSocial
    Public Sub trgProcessoJudicial_RowChange() Handles trgProcessoJudicial.RowChange
        Try

            ' Each row change sets locValidaIRRF back to True.
            locValidaIRRF = True


        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks one edited cell before the grid accepts it; setting Cancel to True rejects the value
    ''' and keeps the cell in edit. Valid values are written to the current record here, so the
    ''' record changes only after every check has passed.
    ''' </summary>
    Public Sub trgProcessoJudicial_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgProcessoJudicial.CellValidate
        Try
            Dim dtFim As Date
            Dim parBooRecIncTrab As Boolean

            ' Order matters: supValidaCampo must pass, there must be records, and a Tag of "1"
            ' skips exactly one validation (the Tag is reset) before the record is positioned on
            ' Row.
            If Not supValidaCampo(trgProcessoJudicial) Then Exit Sub

            If glfProcessoJudicial.Count <= 0 Then Exit Sub
            If trgProcessoJudicial.Tag = "1" Then
                trgProcessoJudicial.Tag = "0" 'nao apresentar msg nas colunas auxiliares
                Exit Sub
            End If

            glfProcessoJudicial.Index = Row

            Select Case Col
                Case 1
                    If value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Builds the first day of the typed month: "3/2020" is 6 characters and is
                    ' used as is, but a 5-character entry such as "32020" becomes "032020"; in
                    ' both cases the first two characters give the month and the last four the
                    ' year.
                    dtFim = CDate6("01" & "/" & Left(If(Len6(value) <= 5, "0" & value, value), 2) & "/" & Right(value, 4))
                    value = Replace(value, "/", "")
                    ' Slashes are removed and the value reformatted as 00/0000, so "032020" is
                    ' written back to the cell as "03/2020".
                    value = Format6(value, "00/0000")
                    ' The month as a YYYYMM number, for example 202003, must not be before 175301,
                    ' January 1753.
                    If CDbl(Format6(value, "YYYYMM")) < 175301 Then 'Menor data IRS
                        supSMsgBox("Início não pode ser menor que 01/1753 (" & value & ").", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    ' The end date is checked only when one exists, meaning after the zero date
                    ' 12/30/1899; a blank end never blocks a start.
                    If glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate > #12/30/1899# And dtFim > glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate Then
                        supSMsgBox("Data de Início não pode ser maior que data de Término.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Despite its name, dtFim holds the start month here.
                    glfProcessoJudicial.FieldByName("DT_INICIO").AsDate = dtFim
                Case 2
                    If value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    dtFim = CDate6("01" & "/" & Left(If(Len6(value) <= 5, "0" & value, value), 2) & "/" & Right(value, 4))
                    value = Replace(value, "/", "")
                    value = Format6(value, "00/0000")
                    If CDbl(Format6(value, "YYYYMM")) < 175301 Then 'Menor data IRS
                        supSMsgBox("Início não pode ser menor que 01/1753 (" & value & ").", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Unlike column 1, this compares with the start date even when the start is
                    ' blank, since a zero date is earlier than any valid month.
                    If dtFim < glfProcessoJudicial.FieldByName("DT_INICIO").AsDate Then
                        supSMsgBox("Data de Término não pode ser menor que data de Início.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate = dtFim
                Case 3

                    ' Clearing the cell clears both the process number and its ID, and skips the
                    ' lookup and clash checks.
                    If value = "" Then
                        glfProcessoJudicial.SaveIndex()
                        parBooRecIncTrab = False
                        glfProcessoJudicial.LoadIndex()

                        glfProcessoJudicial.FieldByName("NR_PROCESSO_IRRF").AsString = ""
                        glfProcessoJudicial.FieldByName("ID_PROCESSO_IRRF").AsString = ""
                        Exit Sub
                    Else
                        ' locID is reset before funValidaNrProcesso, and whatever value it holds
                        ' afterwards is saved as the process ID with the number.
                        locID = 0

                        If Not funValidaNrProcesso(value, locID) Then
                            supSMsgBox("Processo informado não localizado.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Overlap is checked with this record's stored start and end months
                        ' against other rows using the same IRRF number.
                        If funVerificaIntervalo(Format6(glfProcessoJudicial.FieldByName("DT_INICIO").AsDate, "YYYYMM"), Format6(glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate, "YYYYMM"), value, Row, "IRRF") Then
                            Cancel = True
                            supSMsgBox("Já existe movimento nessa data.", 48)
                            Exit Sub
                        End If

                        glfProcessoJudicial.FieldByName("NR_PROCESSO_IRRF").AsString = value
                        glfProcessoJudicial.FieldByName("ID_PROCESSO_IRRF").AsString = locID
                        Exit Sub
                    End If


                Case 4

                    ' glfValidaColProcesso stays False unless a non-empty INSS number is found by
                    ' funValidaNrProcesso.
                    glfValidaColProcesso = False

                    If value = "" Then

                        glfProcessoJudicial.FieldByName("NR_PROCESSO_INSS").AsString = ""
                        glfProcessoJudicial.FieldByName("ID_PROCESSO_INSS").AsString = ""

                        Exit Sub
                    Else
                        locID = 0

                        If Not funValidaNrProcesso(value, locID) Then
                            supSMsgBox("Processo informado não localizado.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        glfValidaColProcesso = True

                        If funVerificaIntervalo(Format6(glfProcessoJudicial.FieldByName("DT_INICIO").AsDate, "YYYYMM"), Format6(glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate, "YYYYMM"), value, Row, "INSS") Then
                            Cancel = True
                            supSMsgBox("Já existe movimento nessa data.", 48)
                            Exit Sub
                        End If
                        glfProcessoJudicial.FieldByName("NR_PROCESSO_INSS").AsString = value
                        glfProcessoJudicial.FieldByName("ID_PROCESSO_INSS").AsString = locID

                    End If
                Case 5
                    If value = "" Then
                        glfProcessoJudicial.FieldByName("NR_PROCESSO_FGTS").AsString = ""
                        glfProcessoJudicial.FieldByName("ID_PROCESSO_FGTS").AsString = ""
                        Exit Sub
                    Else
                        parBooRecIncTrab = False

                        ' Here locID is not reset before funValidaNrProcesso, so it may still hold
                        ' the value of an earlier lookup when the call starts.
                        If Not funValidaNrProcesso(value, locID) Then
                            supSMsgBox("Processo informado não localizado.", 48)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Same clash check as columns 3 and 4, run on the FGTS column.
                        If funVerificaIntervalo(Format6(glfProcessoJudicial.FieldByName("DT_INICIO").AsDate, "YYYYMM"), Format6(glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate, "YYYYMM"), value, Row, "FGTS") Then
                            Cancel = True
                            supSMsgBox("Já existe movimento nessa data.", 48)
                            Exit Sub
                        End If

                        glfProcessoJudicial.FieldByName("NR_PROCESSO_FGTS").AsString = value
                        glfProcessoJudicial.FieldByName("ID_PROCESSO_FGTS").AsString = locID
                    End If

            End Select

            ' Reached only by columns 1, 2 and a valid column 4, since the other branches leave
            ' through Exit Sub.
            If parBooRecIncTrab Then
                supSMsgBox("Deve ser informado o Processo Judicial para isenção de INSS ou IRRF ou FGTS.", 48)
                Cancel = True
            End If

        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the shared lookup globals (title, table, columns, headers and return field) and opens
    ''' the generic lookup to choose a function of the job typed in mskCdCargo.
    ''' </summary>
    Public Sub txtcdFuncaoCargo_ButtonClick()
        Try
            glbTituloConsulta = "Função"
            glbNomeTabela = "CargoFuncao"
            glbCampo = "[cdFuncao] [dsFuncao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFuncao"

            ' Lists functions of the job that have no deactivation date or are deactivated on or
            ' after glbDtRef. Val turns an empty or non-numeric job code into 0. The reference
            ' date is written as a #mm/dd/yyyy# literal, for example #03/31/2020#.
            glbSQL = $"SELECT * 
                         FROM CargoFuncao 
                        WHERE cdCargo = {Val(mskCdCargo.Text)}
                          AND (
                                 dtDesativacao    IS NULL 
                                 OR dtDesativacao >= #{Format6(glbDtRef, "mm/dd/yyyy")}#
                              )"

            glbNomeDatabase = ""

            ' The query runs on the company database through its ODBC connection string.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' When a function was chosen its code fills the field, focus goes back to it, and a
            ' Tab moves on so the field's own validation can run.
            If glbItemSelect <> "" Then
                txtcdFuncaoCargo.Text = glbItemSelect
                supVoltaCampo(txtcdFuncaoCargo)
                SendKeys("{TAB}", False)
            End If

        Catch e As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
