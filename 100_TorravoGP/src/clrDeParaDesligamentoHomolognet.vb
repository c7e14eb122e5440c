' Maintains the mapping between each termination type and a Homolognet termination motive, shown
' in a three-column grid whose third column picks a motive from a value list. Leitura loads the
' motive list into that value list and builds locArray with one row per termination type and its
' stored motive. The grid's Fetch and tooltip handlers read straight from locArray. CellValidate
' writes edits back into locArray, and Grava replaces the whole mapping table with the non-blank
' rows in one transaction. Exclui and Limpa rebuild the screen with Limpa_form followed by
' Leitura, the same order Form_Load uses.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrDeParaDesligamentoHomologNet
    Inherits SUControlador
    Private LoccdMatricula As String = ""

    Private locLen As Short
    ''' <summary>
    ''' Grid backing rows: slot 0 is a placeholder and grid row N reads locArray(N). campo1 holds
    ''' the termination code, campo2 holds "code - description", and campo3 holds the chosen motive
    ''' code or "".
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Last non-zero grid column seen by ClickOnPoint, used to restore focus after a click.
    ''' </summary>
    Private locColunaFocu As Short
    Private locColunaAnt As Short
    Private locColuna As Short
    Private locColunaF As Short
    Private Coluna As Short
    ''' <summary>
    ''' Change flag: set to -1 by CellValidate when a mapping changes, and reset to 0 by Limpa_form,
    ''' Grava and Exclui.
    ''' </summary>
    Private locControleAbandona As Short

    Public WithEvents GrdDeParaDesligamento As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Turns the row's stored motive code into its readable "code - description" text by scanning
    ''' the value list for a matching data entry. Rows with no motive get no tooltip.
    ''' </summary>
    Public Sub GrdDeParaDesligamento_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles GrdDeParaDesligamento.FetchToolTip
        Try
            If locArray(Row).campo3 <> "" Then
                Dim I As Short
                For I = 1 To GrdDeParaDesligamento.VListCount
                    If GrdDeParaDesligamento.VListData(I) = locArray(Row).campo3 Then
                        Value = GrdDeParaDesligamento.VListText(I)
                        Exit For
                    End If
                Next I
            End If

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Removes every mapping, not only the visible rows, after confirmation and an authorization
    ''' check, then reloads the screen.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro
        If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Call supBeginTrans()

            glbSQL = "DELETE from DeParaDesligamentoHomologanet"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCExecuta, _
                                                             glbPlataforma) Then
                Call supRollback()
            Else

                Call supCommitTrans()
                ' Leitura runs next and re-enables Grava when termination types exist, so only
                ' Exclui reliably stays disabled.
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled = False
                Call Limpa_form()
                Call Leitura()
                locControleAbandona = 0
            End If
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        ' supVerificaErro decides the outcome: 1 retries the failing statement, and 2 resets the
        ' form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Saves by full replacement: the table is emptied and one row is inserted per grid row that
    ''' has a motive. A blank motive therefore means no mapping is stored for that termination type.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim I As Short
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()
        glbSQL = "DELETE from DeParaDesligamentoHomologanet"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCExecuta, _
                                                                        glbPlataforma) Then
            GoTo Trata_Erro
        End If
        ' Starts at the unused slot 0, which Leitura never fills, so its blank campo3 skips it.
        For I = 0 To VB6ArrayMethods.UBound6(locArray, 1)
            If Trim(locArray(I).campo3) <> "" Then
                glbSQL = "INSERT into DeParaDesligamentoHomologanet (CdDesligamento,CdMotivoDesligamento) "
                ' The termination code goes in unquoted as a number, while the motive code is
                ' wrapped in double quotes with its own quotes doubled by supDuplicaAspas.
                glbSQL = glbSQL & "Values (" & locArray(I).campo1 & ",""" & supDuplicaAspas(locArray(I).campo3) + """)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCExecuta, _
                                                                       glbPlataforma) Then
                    GoTo Trata_Erro
                End If
            End If
        Next
        Call supCommitTrans()
        sbbButtonBar.Buttons("Grava").Enabled = False

        ' Re-reads the table after the commit so Exclui is only offered when at least one mapping
        ' was actually stored.
        glbSQL = " SELECT * FROM DeParaDesligamentoHomologanet"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                               TipoRecordset.TSCRecordset, glbPlataforma, snpWork) Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Else
            With snpWork
                If .EOF Then
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                End If
            End With
        End If
        snpWork.Close()

        VB6Methods.DoEvents6()
        ' Steps the grid cursor back one row when it is past the first row.
        If GrdDeParaDesligamento.RowIndex > 1 Then
            GrdDeParaDesligamento.RowIndex -= 1
        End If
        locControleAbandona = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Discards pending edits by reloading the grid from the database, but only after the user
    ''' confirms.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            VB6Methods.DoEvents6()

            If supFMsgBox("Deseja abandonar as alterações para retornar " & "à situação anterior?", vbQuestion + vbYesNo, 0) = vbYes Then
                Call Limpa_form()
                Call Leitura()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)

            ' Attaches the value list that Leitura fills to column 3, the motive column.
            GrdDeParaDesligamento.VListColumn = 3
            GrdDeParaDesligamento.VListStyle = 17
            Call Limpa_form()
            Call Leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Button states are set after Leitura, so permission checks here override the Grava
            ' state Leitura chose.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            Call supCentralizaForm(Form)

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Only restores the cursor; pending changes flagged in locControleAbandona are not checked on
    ''' close.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the value list and locArray from the database and positions the grid. Callers clear
    ''' state first through Limpa_form.
    ''' </summary>
    Private Sub Leitura()
        Dim rsPublicos As DAORecordset
        Dim snpAux As DAORecordset = Nothing
        Dim indice As Short

        ReDim locArray(0)

        Call GrdDeParaDesligamento.Clear()
        GrdDeParaDesligamento.Refresh(0)

        glbSQL = "Select * from MotivoDesligamentoHomologanet order by cdMotivoDesligamento"

        ' If this query fails the grid stays empty and locArray keeps UBound 0, which ClickOnPoint
        ' treats as no rows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCRecordset, _
                                               glbPlataforma, rsPublicos) Then
            Exit Sub
        End If

        ' Value-list slot 1 is a blank entry so a mapping can be cleared. Motives fill slots from
        ' 2 onward in code order.
        indice = 1
        GrdDeParaDesligamento.VListData(indice) = ""
        GrdDeParaDesligamento.VListText(indice) = ""
        indice = 2
        Do While Not rsPublicos.EOF
            ' duas colunas: a primeira armazena o código e a segunda
            ' a concatenação do código com a decisão.
            GrdDeParaDesligamento.VListData(indice) = rsPublicos("cdMotivoDesligamento").Value
            GrdDeParaDesligamento.VListText(indice) = rsPublicos("cdMotivoDesligamento").Value & " - " & rsPublicos("DscMotivoDesligamento").Value
            indice = indice + 1
            rsPublicos.MoveNext()

        Loop

        rsPublicos.Close()
        glbSQL = "Select * from TipoDesligamento  order by CdDesligamento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCRecordset, _
                                               glbPlataforma, rsPublicos) Then
            Exit Sub
        End If
        ' With no termination types there is nothing to map, so the user is warned and Grava is
        ' left as it was.
        If rsPublicos.EOF Then
            supSMsgBox("Falta informação na tabela Motivo de Desligamento para efetuar esse cadastramento.", vbOKOnly + vbExclamation)
        Else
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If
        Do While Not rsPublicos.EOF

            ' Types with a blank description get no grid row. For example, three types where one
            ' is blank give UBound 2 and a 2-row grid.
            If Trim(rsPublicos("DsDesligamento").Value) <> "" Then
                ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo1 = rsPublicos("cdDesligamento").Value
                locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo2 = rsPublicos("cdDesligamento").Value & " - " & rsPublicos("DsDesligamento").Value

                ' Looks up the stored motive for this type; a failed query or no match leaves the
                ' row unmapped.
                glbSQL = "Select * from DeParaDesligamentoHomologanet Where CdDesligamento = " & rsPublicos("cdDesligamento").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCRecordset, _
                       glbPlataforma, snpAux) Then
                    locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""
                Else
                    If snpAux.EOF Then
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = ""

                    Else
                        locArray(VB6ArrayMethods.UBound6(locArray, 1)).campo3 = snpAux("cdMotivoDesligamento").Value
                    End If
                End If
                snpAux.Close()

            End If
            rsPublicos.MoveNext()
        Loop
        rsPublicos.Close()

        ' UBound equals the row count because slot 0 is not displayed.
        GrdDeParaDesligamento.Rows = VB6ArrayMethods.UBound6(locArray, 1)
        ' Keeps the previous row position as text in Tag before the cursor is reset to row 1.
        GrdDeParaDesligamento.Tag = Trim(VB6Methods.Str6(GrdDeParaDesligamento.RowIndex))
        GrdDeParaDesligamento.RowIndex = 1
        GrdDeParaDesligamento.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(GrdDeParaDesligamento)
        GrdDeParaDesligamento.Refresh(0)

        ' --------------------------------------------------------------------------------------
        '  Posiciona na última linha caso a tecla <PgDn> tenha sido usada
        ' --------------------------------------------------------------------------------------
        supTGPosicionaUltimaLinha(GrdDeParaDesligamento)

        ' Sends a Tab keystroke, moving focus forward after the grid is positioned.
        modRotinas.SendKeys("{TAB}", False)
    End Sub

    Private Sub Limpa_form()
        Try

            ' Leaves only the placeholder slot, so UBound 0 means the grid has no rows.
            ReDim locArray(0)
            GrdDeParaDesligamento.Clear()
            locControleAbandona = 0

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub GrdDeParaDesligamento_Click()
        Try

            ' Any click sends the cursor to column 3, the only column whose edits CellValidate
            ' stores.
            GrdDeParaDesligamento.ColumnIndex = 3

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub


    Public Sub GrdDeParaDesligamento_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
        Try

            ' With no data rows there is no column to restore.
            If VB6ArrayMethods.UBound6(locArray, 1) = 0 Then
                Exit Sub
            End If

            If GrdDeParaDesligamento.ColumnIndex > 0 Then locColunaFocu = GrdDeParaDesligamento.ColumnIndex

            ' Setting the column to 0 and back re-applies the remembered column. If none was ever
            ' remembered it stays 0 and falls back to column 3.
            GrdDeParaDesligamento.ColumnIndex = 0
            GrdDeParaDesligamento.ColumnIndex = locColunaFocu

            If GrdDeParaDesligamento.ColumnIndex = 0 Then
                GrdDeParaDesligamento.ColumnIndex = 3
            End If

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from locArray. Columns other than 1 to 3 leave Value untouched.
    ''' </summary>
    Public Sub GrdDeParaDesligamento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles GrdDeParaDesligamento.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub GrdDeParaDesligamento_Leave()
        Try

            supValidaCampo(GrdDeParaDesligamento)

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Only column 3 edits are stored; other columns just trigger a refresh.
    ''' </summary>
    Public Sub GrdDeParaDesligamento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles GrdDeParaDesligamento.CellValidate
        Try

            Select Case col
                Case 3
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    ' Called without a recordset argument, so the result is read from glbSnapShot.
                    ' Exclui is enabled when any motive exists.
                    glbSQL = "Select top 1 * from MotivoDesligamentoHomologanet "
                    Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TSCRecordset, _
                                                                 glbPlataforma)
                    If Not glbSnapShot.EOF Then
                        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    End If

                    ' An unchanged value returns before marking the form dirty or refreshing the
                    ' grid.
                    If locArray(Row).campo3 = Value Then
                        Exit Sub
                    End If

                    ' Only the in-memory row changes here; nothing reaches the database until
                    ' Grava.
                    locArray(Row).campo3 = Value
                    locControleAbandona = -1

            End Select
            GrdDeParaDesligamento.Refresh(0)

            Exit Sub
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
