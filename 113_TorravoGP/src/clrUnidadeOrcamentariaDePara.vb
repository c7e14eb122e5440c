' Maintains a mapping between each row of the LOCAL table and a resource-source type code through
' a virtual grid, storing it in SOLLERIO_UnidadeOrcamentaria_GP. Leitura loads every LOCAL row
' into locUnidadeOrcamentaria together with its currently mapped code. The grid pulls cell values
' from that array through Fetch, and CellValidate writes edits back to its third field.
' subLoadVListGrid fills the drop-down list for column 3 from SOLLERIO_TipoFonteRecurso_GP. Grava
' rebuilds the whole mapping table in one transaction and Exclui empties it, and both then call
' Limpa_form, which reloads the array from the database.
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrUnidadeOrcamentariaDePara
    Inherits SUControlador

    ''' <summary>
    ''' Holds one entry per LOCAL record, filled from index 1 up, while index 0 stays empty so grid
    ''' row numbers index it directly. campo1 holds cdlocal, campo2 dsLocal and campo3 the mapped
    ''' cdTipoFonteRecurso as text.
    ''' </summary>
    Private locUnidadeOrcamentaria() As typQualquer

    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgUnidadeOrcamentariaDePara As ISUGrid

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Rebuilds the column-3 list on each activation, so it reflects the current contents of
    ''' SOLLERIO_TipoFonteRecurso_GP.
    ''' </summary>
    Public Sub Form_Activate()
        Try
            Call subLoadVListGrid

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            ' Confirmation is asked before the authorization check, so a declined prompt changes
            ' nothing.
            If supFMsgBox("Confirma a exclusão ?", 36, 0) = vbYes Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                supBeginTrans()

                ' With no WHERE clause, every mapping row is removed, not just the selected one.
                ' On failure the transaction is rolled back and the array is reloaded.
                If Not supCreateRecordset("DELETE from SOLLERIO_UnidadeOrcamentaria_GP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_READ_WRITE, glbPlataforma) Then
                    supRollback()

                    Call Leitura
                End If
                supCommitTrans()

                ' Reloads from the database so the grid and the button states show the emptied
                ' table.
                Call Limpa_form
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim vsSQL As String
        Dim locInd As Short


        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' The table is cleared and refilled from the array inside the same transaction, so a
            ' row whose code was blanked in the grid is simply not reinserted.
            vsSQL = "DELETE from SOLLERIO_UnidadeOrcamentaria_GP"
            If Not supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_READ_WRITE, glbPlataforma) Then
                Exit Sub
            End If

            For locInd = 1 To VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1)
                ' Only non-empty codes made solely of digits and dots are saved. The Like pattern
                ' matches any text holding another character, and Not rejects those, so '12' is
                ' inserted while '' and '12a' are skipped.
                If Trim(locUnidadeOrcamentaria(locInd).campo3) <> "" AndAlso Not Trim(locUnidadeOrcamentaria(locInd).campo3) Like "*[!0-9.]*" Then
                    vsSQL = "INSERT into SOLLERIO_UnidadeOrcamentaria_GP (cdUnidadeOrcamentariaGP, cdTipoFonteRecurso) "
                    ' Both values are concatenated without quotes, so they reach the database as
                    ' numeric literals.
                    vsSQL = vsSQL & "Values (" & locUnidadeOrcamentaria(locInd).campo1 & "," & locUnidadeOrcamentaria(locInd).campo3 & ")"
                    If Not supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_READ_WRITE, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
            Next locInd

            supCommitTrans()

            ' Reloading after the commit redraws the grid from what was actually stored.
            Call Limpa_form

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the drop-down for grid column 3, starting at entry 1. Entry 1 is blank so a row can be
    ''' left without a source. Each following entry stores the code as data and shows 'code -
    ''' description', so three source types give four entries.
    ''' </summary>
    Private Sub subLoadVListGrid()

        Dim vsSQL As String
        Dim vlSnapShot As DAORecordset
        Dim locInd As Short

        vsSQL = "select * from SOLLERIO_TipoFonteRecurso_GP"
        ' Resetting the count discards the entries of a previous load before refilling.
        trgUnidadeOrcamentariaDePara.VListCount = 0
        ' Comparing Not of the result to 0 makes this branch run when the query succeeds.
        If (Not supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_SNAPSHOT_READ_ONLY, glbPlataforma, vlSnapShot)) = 0 Then

            If vlSnapShot.RecordCount > 0 Then
                locInd = 0
                locInd = locInd + 1
                trgUnidadeOrcamentariaDePara.VListData(locInd) = ""
                trgUnidadeOrcamentariaDePara.VListText(locInd) = ""
                vlSnapShot.MoveFirst()

                While Not vlSnapShot.EOF
                    locInd = locInd + 1
                    trgUnidadeOrcamentariaDePara.VListData(locInd) = vlSnapShot("cdTipoFonteRecurso").Value
                    trgUnidadeOrcamentariaDePara.VListText(locInd) = vlSnapShot("cdTipoFonteRecurso").Value & " - " & vlSnapShot("dsTipoFonteRecurso").Value
                    vlSnapShot.MoveNext()
                End While
            End If
        End If
    End Sub

    Public Sub Form_Load()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(CType(Form, VB6Form))

            ' Attaches the list built by subLoadVListGrid to the third column, which holds the
            ' mapped code.
            trgUnidadeOrcamentariaDePara.VListColumn = 3
            trgUnidadeOrcamentariaDePara.VListStyle = 17

            Call subLoadVListGrid
            Call Limpa_form
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the array from LOCAL, looking up each location's mapping with a separate query, then
    ''' resizes and redraws the grid. Exclui is turned on only when at least one location has a
    ''' mapping row, while Grava follows supPermiteGravacao.
    ''' </summary>
    Private Sub Leitura()
        Dim vsSQL As String
        Dim vlSnapShot As DAORecordset
        Dim locPermiteGrava As Short

        vsSQL = "select * from LOCAL"

        locPermiteGrava = 0

        sbbButtonBar.Buttons("Exclui").Enabled = False

        If (Not supCreateRecordset(vsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_SNAPSHOT_READ_ONLY, glbPlataforma, vlSnapShot)) = 0 Then

            ' Shrinks the array to the unused slot 0, so each reload starts from an empty list.
            ReDim locUnidadeOrcamentaria(0)

            If vlSnapShot.RecordCount > 0 Then

                vlSnapShot.MoveFirst()
                While Not vlSnapShot.EOF
                    ReDim Preserve locUnidadeOrcamentaria(VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1) + 1)
                    locUnidadeOrcamentaria(VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1)).campo1 = vlSnapShot("cdlocal").Value
                    locUnidadeOrcamentaria(VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1)).campo2 = vlSnapShot("dsLocal").Value

                    ' This lookup passes no recordset argument, and its result is read from the
                    ' shared glbSnapShot below, which is closed before the next location.
                    If Not supCreateRecordset("Select * from SOLLERIO_UnidadeOrcamentaria_GP Where cdUnidadeOrcamentariaGP = " & vlSnapShot("cdlocal").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_SNAPSHOT_READ_ONLY, glbPlataforma) Then
                        ' Leaving here skips the grid refresh and the button settings below.
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        ' A location without a mapping row keeps campo3 empty.
                        locUnidadeOrcamentaria(VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1)).campo3 = Trim(TrataNulo(glbSnapShot("cdTipoFonteRecurso").Value, "S"))
                    End If

                    If glbSnapShot.RecordCount > 0 Then
                        locPermiteGrava = 1
                    End If

                    glbSnapShot.Close()

                    vlSnapShot.MoveNext()
                End While

            End If

            If locPermiteGrava = 1 Then
                sbbButtonBar.Buttons("Exclui").Enabled = True
            End If

            trgUnidadeOrcamentariaDePara.Clear()
            ' The row count equals the upper bound because slot 0 is not shown. For example, five
            ' locations give a bound of 5 and five grid rows.
            trgUnidadeOrcamentariaDePara.Rows = VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1)
            trgUnidadeOrcamentariaDePara.Refresh(0)
            trgUnidadeOrcamentariaDePara.RowIndex = 1

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If

    End Sub

    Private Sub Limpa_form()
        Try
            ' Grava is disabled first and is re-enabled only by Leitura when its LOCAL query
            ' succeeds.
            sbbButtonBar.Buttons("Grava").Enabled = False

            Call Leitura

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgUnidadeOrcamentariaDePara_Click()
        Dim locNumReg As Integer
        Dim locInd As Integer

        Try
            locNumReg = trgUnidadeOrcamentariaDePara.RowIndex

            locInd = VB6ArrayMethods.UBound6(locUnidadeOrcamentaria, 1) - 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Row is used directly as the array index, which works because
    ''' grid rows start at 1, like the filled slots.
    ''' </summary>
    Public Sub trgUnidadeOrcamentariaDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgUnidadeOrcamentariaDePara.Fetch
        Try
            Select Case col
                Case 1
                    Value = locUnidadeOrcamentaria(Row).campo1
                Case 2
                    Value = locUnidadeOrcamentaria(Row).campo2
                Case 3
                    Value = locUnidadeOrcamentaria(Row).campo3
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgUnidadeOrcamentariaDePara_Leave()
        Try
            ' Validates the grid's current edit when focus leaves it.
            Call supValidaCampo(trgUnidadeOrcamentariaDePara)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgUnidadeOrcamentariaDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgUnidadeOrcamentariaDePara.CellValidate
        Try
            ' The edited value is stored in campo3 whichever column raised the event, and Grava
            ' later reads and filters it. Refresh redraws only this row.
            locUnidadeOrcamentaria(Row).campo3 = Value
            trgUnidadeOrcamentariaDePara.Refresh(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
