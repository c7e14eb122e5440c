' Edits and saves a mapping for each termination type read from TipoDesligamento: a DORVOLIX
' termination reason, a DORVOLIX termination type, a death flag and a movement type. Leitura fills
' the dropdown lists of grid columns 3 to 6. It then builds locArray with one entry per
' termination type, starting at index 1. The virtual grid reads that array through Fetch and
' writes edits back through CellValidate. Saving rebuilds DORVOLIXMotivoDesligamentoTC and then
' upserts movement types into the De-Para table inside one transaction, while deleting empties
' both tables. locControleAbandona marks unsaved edits and decides whether clearing the form asks
' for confirmation.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls.SUGridVListItem

Partial Public Class frmDORVOLIXTipoDesligamento
    Inherits frmBase



    Dim LocCdMatricula As String
    Dim locLen As Short
    ''' <summary>
    ''' Rows that back the grid. Index 0 is created empty by Leitura and never filled, so the array
    ''' index equals the grid row. campo1 and campo2 hold the termination code and description;
    ''' campo3 to campo6 hold the reason code, DORVOLIX type code, "S"/"N" death flag and movement
    ''' type code.
    ''' </summary>
    Dim locArray() As typQualquer
    ''' <summary>
    ''' Holds 0 while nothing is pending and -1 after a cell edit or row clear; Limpa and
    ''' QueryUnload test it to decide what to do.
    ''' </summary>
    Dim locControleAbandona As Short
    Dim locVolta As Short
    ''' <summary>
    ''' Used by Leitura for its successive queries, each closed before the next is opened into it.
    ''' </summary>
    Dim snpWork As VBLibrary.DAORecordset
    ''' <summary>
    ''' Holds one termination type's saved mapping inside Leitura's outer loop.
    ''' </summary>
    Dim snpwk1 As VBLibrary.DAORecordset

    ''' <summary>
    ''' Form-level counter used as the 1-based list position when Leitura and
    ''' CarregaComboTipoMovimento fill the dropdown lists.
    ''' </summary>
    Dim i As Short
    Dim locOnPoint As Boolean
    ''' <summary>
    ''' Set when CellValidate receives a value different from the one already stored for that cell.
    ''' </summary>
    Dim locConteudoAlterado As Boolean


    ''' <summary>
    ''' Grava is disabled on unload only when no edits are pending; with pending edits its state is
    ''' left as it is.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every saved mapping from both DORVOLIXMotivoDesligamentoTC and the De-Para table,
    ''' not just the selected row. Authorization is checked only after the user confirms, and the
    ''' mouse pointer is restored if it is refused.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro

        If supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Call supBeginTrans()

            ' The delete has no filter, so every mapping row is removed regardless of the grid
            ' selection.
            glbSQL = "DELETE from DORVOLIXMotivoDesligamentoTC"

            If Not funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
            Else
                ' Runs inside the open transaction and before the commit, so the De-Para delete is
                ' committed together with the mapping delete.
                DeletaDeParaTipoMovimento()

                Call supCommitTrans()

                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonEnabled("Grava") = False
                ' After the commit, the buttons and pending flag are reset and the data is
                ' reloaded, so the grid shows every type with empty mappings.
                Call Limpa_form()
                Call Leitura()
                locControleAbandona = 0
            End If
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' supVerificaErro decides the recovery: 1 reruns the failed statement through Resume, and
        ' 2 clears the form through supLimpaForm.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Empties the De-Para table behind the movement-type column; if the statement fails, it only
    ''' restores the mouse pointer.
    ''' </summary>
    Private Sub DeletaDeParaTipoMovimento()
        If Not funExecutaSQLEx("delete from DORVOLIX_Tipo_Movimento_Desligamento_DePara", 512, glbDatabaseEmpresaODBC) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Saves by replacing the whole mapping table. Every row of DORVOLIXMotivoDesligamentoTC is
    ''' deleted, and one row is inserted for each entry that has a termination code. Movement types
    ''' then go through InsereAlteraDeParaTipoMovimento, and a single commit covers everything.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim i As Short
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()

        glbSQL = "DELETE from DORVOLIXMotivoDesligamentoTC"
        If Not funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            GoTo TrataErro
        End If
        ' The loop starts at 0, but index 0 has an empty campo1, so the test below skips it.
        For i = 0 To UBound6(locArray, 1)
            If Trim(locArray(i).campo1) <> "" Then
                glbSQL = "INSERT into DORVOLIXMotivoDesligamentoTC (CdDesligamento,cdMotivoDesligamento,cdTipoDesligamento,inMorte) "
                ' Empty reason or type cells become 0 through Val. Example: campo1 "3", campo3
                ' "12", campo4 "" and campo5 "S" produce "Values (3,12,0,-1)".
                glbSQL = glbSQL & "Values (" & locArray(i).campo1 & "," & Val(locArray(i).campo3) & "," & Val(locArray(i).campo4) & ","

                ' The death flag is stored as -1 for "S" and as 0 for anything else, including an
                ' empty cell.
                If locArray(i).campo5 = "S" Then
                    glbSQL = glbSQL & "-1)"
                Else
                    glbSQL = glbSQL & "0)"
                End If
                ' The insert is run through the recordset helper rather than funExecutaSQLEx; a
                ' failure jumps to the error handler.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                    GoTo TrataErro
                End If
            End If
        Next

        InsereAlteraDeParaTipoMovimento()

        Call supCommitTrans()
        sbbButtonBar.ButtonEnabled("Grava") = False
        DoEvents6()

        ' After a save, the grid selection moves up one row unless it is already on the first row.
        If trgVinculo.RowIndex > 1 Then
            trgVinculo.RowIndex -= 1
        End If

        locControleAbandona = 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Upserts each row's movement type into the De-Para table, keyed by the GP termination code,
    ''' using a probe select to choose between UPDATE and INSERT. It runs inside Grava's open
    ''' transaction, and Finally always closes the last probe recordset and restores the pointer.
    ''' </summary>
    Private Sub InsereAlteraDeParaTipoMovimento()
        Dim i As Short
        Dim auxSQL As String
        Dim rsAux As VBLibrary.DAORecordset
        Try
            For i = 1 To UBound6(locArray, 1)
                Dim cdTipoDesligamentoGP As Integer = CInt(Val(locArray(i).campo1))
                ' Val turns text into a number and CInt fixes it as Integer. Example: campo1 "3"
                ' and campo6 "5" with no existing row for 3 take the INSERT branch and write (3,
                ' 5); the next save takes the UPDATE branch for the same row.
                Dim cdTipoDesligamentoDORVOLIX As Integer = CInt(Val(locArray(i).campo6))
                If Not IsNullOrZero(cdTipoDesligamentoGP) And Not IsNull(cdTipoDesligamentoDORVOLIX) Then
                    auxSQL = ("select 1 from DORVOLIX_Tipo_Movimento_Desligamento_DePara where cdtipodesligamentogp = " & cdTipoDesligamentoGP)
                    funCreateRecordsetEx(auxSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rsAux)
                    If Not rsAux.EOF Then
                        auxSQL = "Update DORVOLIX_Tipo_Movimento_Desligamento_DePara set cdtipodesligamentotcsc = " & cdTipoDesligamentoDORVOLIX & " where cdtipodesligamentogp = " & cdTipoDesligamentoGP
                    Else
                        auxSQL = "insert into DORVOLIX_Tipo_Movimento_Desligamento_DePara (cdtipodesligamentogp, cdtipodesligamentotcsc) values (" & cdTipoDesligamentoGP & ", " & cdTipoDesligamentoDORVOLIX & ")"
                    End If
                    ' A failed statement ends the loop early, and the Finally block still runs.
                    If Not funExecutaSQLEx(auxSQL, 512, glbDatabaseEmpresaODBC) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            Next
        Finally
            If Not IsNothing(rsAux) Then rsAux.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from the database, asking first only when Grava is enabled and edits are pending. If
    ''' the user declines, focus returns to the grid's last field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            'Ver se possui alguma alteração para gravar, para cancelar ou não.
            If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = -1 Then
                If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                    Call Limpa_form()
                    Call Leitura()
                Else
                    'Voltar para o último campo.
                    Call supVoltaCampo(trgVinculo)
                End If
            Else
                Call Limpa_form()
                Call Leitura()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Configures the list columns and then loads the data, because the lists must be set up before
    ''' Leitura fills them.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            ' Columns 3 to 6 all get the same list style; later loaders fill each list after
            ' selecting its column through VListColumn.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17

            trgVinculo.VListColumn = 4
            trgVinculo.VListStyle = 17

            trgVinculo.VListColumn = 5
            trgVinculo.VListStyle = 17

            trgVinculo.VListColumn = 6
            trgVinculo.VListStyle = 17

            Call Leitura()


            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    ''' <summary>
    ''' Fills the column 3 reason list, the column 4 type list, the column 5 Yes/No list and the
    ''' column 6 movement list. It then rebuilds locArray from TipoDesligamento with each type's
    ''' saved mapping and sizes the grid to the array. A failed query exits early and leaves the
    ''' later steps undone.
    ''' </summary>
    Private Sub Leitura()
        glbSQL = "Select cdMotivoDesligamento, dsMotivoDesligamento from DORVOLIXMotivoDesligamento order by cdMotivoDesligamento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then Exit Sub

        trgVinculo.VListColumn = 3

        i = 1
        Do Until snpWork.EOF
            ' Data holds the code and text holds "code-description"; for example, code 12 gives
            ' data "12" and text "12-" followed by the description. List positions start at 1.
            trgVinculo.VListData(i) = Format6(snpWork("cdMotivoDesligamento").Value, "###", 0, 0)
            trgVinculo.VListText(i) = Format6(snpWork("cdMotivoDesligamento").Value, "###", 0, 0) & "-" & snpWork("dsMotivoDesligamento").Value
            snpWork.MoveNext()
            i += 1
        Loop

        snpWork.Close()

        glbSQL = "Select CdTipoDesligamento, dsTipoDesligamento from DORVOLIXTipoDesligamento order by cdTipoDesligamento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then Exit Sub

        trgVinculo.VListColumn = 4

        i = 1
        Do Until snpWork.EOF
            trgVinculo.VListData(i) = Format6(snpWork("CdTipoDesligamento").Value, "###", 0, 0)
            trgVinculo.VListText(i) = Format6(snpWork("CdTipoDesligamento").Value, "###", 0, 0) & "-" & snpWork("dsTipoDesligamento").Value
            snpWork.MoveNext()
            i += 1
        Loop

        snpWork.Close()

        ''Lista para seleção
        trgVinculo.VListColumn = 5
        ' Fixed choices for the death flag; the data values "S" and "N" match what Grava tests.
        trgVinculo.VListData(1) = "S"
        trgVinculo.VListText(1) = "Sim"
        trgVinculo.VListData(2) = "N"
        trgVinculo.VListText(2) = "Não"

        CarregaComboTipoMovimento()

        ''Trago os motivos e tipos descricao corretos para a cdMotivoDesligamento cdligacao

        ReDim locArray(0)

        ' Buttons are reset by permission before loading, and Exclui is evaluated again whenever a
        ' saved mapping is found.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        glbSQL = "Select cdDesligamento,DsDesligamento  from TipoDesligamento order by cdDesligamento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        Do Until snpWork.EOF
            ' Appends one element per termination type; every write below targets this new last
            ' element through UBound6.
            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = snpWork("cdDesligamento").Value
            locArray(UBound6(locArray, 1)).campo2 = snpWork("DsDesligamento").Value

            'aqui vou trazer os campos que existirem para cada cdDesligamento setado
            glbSQL = "Select cdDesligamento, cdMotivoDesligamento, cdTipoDesligamento, inMorte from DORVOLIXMotivoDesligamentoTC Where cdDesligamento = " & snpWork("cdDesligamento").Value
            ' When the query fails or finds no saved mapping, columns 3 to 5 stay blank for this
            ' type.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpwk1) Then
                locArray(UBound6(locArray, 1)).campo3 = ""
                locArray(UBound6(locArray, 1)).campo4 = ""
                locArray(UBound6(locArray, 1)).campo5 = ""
            Else
                If snpwk1.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                    locArray(UBound6(locArray, 1)).campo4 = ""
                    locArray(UBound6(locArray, 1)).campo5 = ""
                Else
                    sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

                    ' A stored code of zero or less is not assigned, so that cell stays blank.
                    If snpwk1("cdMotivoDesligamento").Value > 0 Then
                        locArray(UBound6(locArray, 1)).campo3 = Format6(snpwk1("cdMotivoDesligamento").Value, "###", 0, 0)
                    End If

                    If snpwk1("CdTipoDesligamento").Value > 0 Then
                        locArray(UBound6(locArray, 1)).campo4 = Format6(snpwk1("CdTipoDesligamento").Value, "###", 0, 0)
                    End If

                    ' inMorte is tested for truth, so -1 as written by Grava shows "S" and 0 shows
                    ' "N".
                    If snpwk1("inMorte").Value Then
                        locArray(UBound6(locArray, 1)).campo5 = "S"
                    Else
                        locArray(UBound6(locArray, 1)).campo5 = "N"
                    End If
                    ' The movement type is loaded only when this type already has a row in
                    ' DORVOLIXMotivoDesligamentoTC; a De-Para row on its own is not shown.
                    CarregarColunaTipoMovimento(snpWork("cdDesligamento").Value)
                End If
            End If
            snpwk1.Close()
            snpWork.MoveNext()
        Loop

        snpWork.Close()

        ' The grid row count equals the upper index, which is the number of types because index 0
        ' is unused.
        trgVinculo.Rows = UBound6(locArray, 1)
        trgVinculo.Tag = Trim(Str6(trgVinculo.RowIndex))
        trgVinculo.RowIndex = 1
        trgVinculo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgVinculo)
        Call trgVinculo.Refresh(0)
    End Sub


    ''' <summary>
    ''' Fills column 6's list from DORVOLIXTipoMovimentacaoDesligamento starting at position 1; for
    ''' example, code 5 gives data "5" and text "5-" plus the description. It shares the form-level
    ''' counter i.
    ''' </summary>
    Private Sub CarregaComboTipoMovimento()
        Dim rsComboTipoMov As VBLibrary.DAORecordset
        Try
            If Not supCreateRecordset("select codigo, descricao from DORVOLIXTipoMovimentacaoDesligamento order by codigo", 0, _
                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rsComboTipoMov) Then Exit Sub
            trgVinculo.VListColumn = 6

            i = 1
            Do Until rsComboTipoMov.EOF
                trgVinculo.VListData(i) = Format6(rsComboTipoMov("codigo").Value, "##", 0, 0)
                trgVinculo.VListText(i) = Format6(rsComboTipoMov("codigo").Value, "##", 0, 0) & "-" & rsComboTipoMov("descricao").Value
                rsComboTipoMov.MoveNext()
                i += 1
            Loop
        Finally
            If Not IsNothing(rsComboTipoMov) Then rsComboTipoMov.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reads the saved movement type for one GP termination code and stores it in the last locArray
    ''' element. It must therefore be called right after that element is appended. A code of zero or
    ''' less leaves campo6 untouched, and a missing De-Para row sets it to "".
    ''' </summary>
    Private Sub CarregarColunaTipoMovimento(cdDesligamentoGP As Integer)
        Dim rsTipoMovimento As VBLibrary.DAORecordset
        Try
            funCreateRecordsetEx("select cdTipoDesligamentoGP, cdTipoDesligamentoDORVOLIX from DORVOLIX_Tipo_Movimento_Desligamento_DePara where cdTipoDesligamentoGP = " & cdDesligamentoGP, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rsTipoMovimento)
            If Not rsTipoMovimento.EOF Then
                If rsTipoMovimento("cdTipoDesligamentoDORVOLIX").Value > 0 Then
                    locArray(UBound6(locArray, 1)).campo6 = Format6(rsTipoMovimento("cdTipoDesligamentoDORVOLIX").Value, "##", 0, 0)
                End If

            Else
                locArray(UBound6(locArray, 1)).campo6 = ""
            End If
        Finally
            If Not IsNothing(rsTipoMovimento) Then rsTipoMovimento.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Only resets the buttons and the pending flag; the data is reloaded separately by Leitura.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            locControleAbandona = 0
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1 and 2 show the code and description from TipoDesligamento, so a click on them is
    ''' moved to column 3.
    ''' </summary>
    Private Sub trgVinculo_click() Handles trgVinculo.Click
        Try
            If trgVinculo.ColumnIndex = 1 Or trgVinculo.ColumnIndex = 2 Then
                trgVinculo.ColumnIndex = 3
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange
        Try
            Select Case trgVinculo.ColumnIndex
                Case 1 'Codigo
                    ' Only the code and description columns set a help context id; other columns
                    ' keep whichever id was set last.
                    trgVinculo.HelpContextID = 314110
                Case 2 'Descricao
                    trgVinculo.HelpContextID = 314120
            End Select
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the mapping fields. The row stays because it comes from TipoDesligamento, and
    ''' the next save writes it with zeros. The pending flag is set whatever the user answers.
    ''' </summary>
    Private Sub trgVinculo_RowDelete(ByVal Row As Integer) Handles trgVinculo.RowDelete
        Try
            If supFMsgBox("Deseja apagar as informações da linha?", vbQuestion + vbYesNo, 0) = vbYes Then
                locArray(trgVinculo.RowIndex).campo3 = ""
                locArray(trgVinculo.RowIndex).campo4 = ""
                locArray(trgVinculo.RowIndex).campo5 = ""
                locArray(trgVinculo.RowIndex).campo6 = ""
            End If
            Call trgVinculo.Refresh(0)
            locControleAbandona = -1
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual-grid callback in which the grid asks for each cell's text; Row indexes locArray
    ''' directly.
    ''' </summary>
    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)

                Case 2
                    Value = locArray(Row).campo2

                Case 3
                    Value = locArray(Row).campo3

                Case 4
                    Value = locArray(Row).campo4

                Case 5
                    Value = locArray(Row).campo5

                Case 6
                    Value = locArray(Row).campo6
            End Select
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Try
            ' On leaving the grid, focus returns to the last field when supTGLostFocus reports 1,
            ' and the current field is then validated.
            If supTGLostFocus(trgVinculo) = 1 Then
                Call supVoltaCampo(trgVinculo)
            End If
            supValidaCampo(trgVinculo)
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Stores an edited cell from columns 3 to 6 into locArray and marks the form as changed. Each
    ''' case re-enables Grava by permission and enables Exclui only when DORVOLIXRelacaoTipo has at
    ''' least one row. If supValidaCampo fails, the value is not stored.
    ''' </summary>
    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            If Not supValidaCampo(trgVinculo) Then Exit Sub

            locOnPoint = False

            Select Case col
                Case 3


                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    ' Probe query whose result is read below through glbSnapShot, since no target
                    ' recordset is passed to the helper.
                    glbSQL = "Select top 1 cdRelacao from DORVOLIXRelacaoTipo "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    End If

                    If Not glbSnapShot.EOF() Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If


                    ' Comparing before assigning lets locConteudoAlterado record a real change
                    ' rather than every validation.
                    If locArray(Row).campo3 <> Value Then
                        locConteudoAlterado = True
                    End If
                    locArray(Row).campo3 = Value

                    locControleAbandona = -1

                Case 4
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 cdRelacao from DORVOLIXRelacaoTipo "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    End If

                    If Not glbSnapShot.EOF() Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If

                    If locArray(Row).campo4 <> Value Then
                        locConteudoAlterado = True
                    End If
                    locArray(Row).campo4 = Value
                    locControleAbandona = -1

                Case 5

                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 cdRelacao from DORVOLIXRelacaoTipo "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    End If

                    If Not glbSnapShot.EOF() Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If

                    If locArray(Row).campo5 <> Value Then
                        locConteudoAlterado = True
                    End If
                    locArray(Row).campo5 = Value
                    locControleAbandona = -1

                Case 6
                    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

                    glbSQL = "Select top 1 cdRelacao from DORVOLIXRelacaoTipo "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                    End If

                    If Not glbSnapShot.EOF() Then
                        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                    End If

                    If locArray(Row).campo6 <> Value Then
                        locConteudoAlterado = True
                    End If
                    locArray(Row).campo6 = Value
                    locControleAbandona = -1
            End Select

            trgVinculo.RefreshRow = 0
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Shows a tooltip only for column 6, taking the text from that column's list at position Row.
    ''' </summary>
    Private Sub trgVinculo_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgVinculo.FetchToolTip
        Try
            If Col = 6 Then
                trgVinculo.VListColumn = Col
                Value = trgVinculo.VListText(Row)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


End Class
