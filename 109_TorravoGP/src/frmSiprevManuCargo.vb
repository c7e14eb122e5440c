' Maintains the link between each position type (TipoCargo) and one retirement type, stored in
' SiprevCgTpAposentadoria, through a grid whose third column picks the retirement type. Form_Load
' reads the mode from glbItemSelect and seeds that column's value list. leitura then adds the
' retirement types to the list and builds locArray with one entry per position type. The grid
' reads cells from locArray in Fetch and writes column-3 edits back in CellValidate. Grava
' replaces the whole link table in one transaction, Exclui empties it, and every SQL statement is
' built only when locChama is "1".
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants

Friend Class frmSiprevManuCargo
    Private locCdMatricula As String
    Private locLen As Short
    ''' <summary>
    ''' Grid backing store: slot 0 stays empty, and slots 1 to UBound hold campo1 = position type
    ''' code, campo2 = its description, campo3 = chosen retirement type code or blank.
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Mode copied from glbItemSelect at load; the caption and every query are set only when it is
    ''' "1".
    ''' </summary>
    Private locChama As String

    ''' <summary>
    ''' Removes every link row, not just the selected one, after confirmation and authorization,
    ''' then reloads the grid so column 3 shows blank for all position types.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo Trata_Erro

        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' The delete runs in its own transaction: a failed statement rolls back, success
            ' commits.
            supBeginTrans()

            If locChama = "1" Then
                glbSQL = "DELETE from SiprevCgTpAposentadoria"
            End If

            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_SNAPSHOT, glbPlataforma) Then
                supRollback()
            Else
                Call supCommitTrans()
            End If

            leitura()

        End If

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:

        ' Result 1 retries the failing statement via Resume; result 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Saves by wiping the link table and re-inserting one row per position type that has a
    ''' retirement type, all inside one transaction opened before the delete.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim liContador As Short

        Screen6.MousePointer = vbHourglass

        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        Call supBeginTrans()

        If locChama = "1" Then
            glbSQL = "DELETE from SiprevCgTpAposentadoria"
        End If

        ' A failed delete jumps to the handler before any insert runs.
        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_SNAPSHOT, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' Starting at slot 0 does nothing extra, since that slot's campo3 is blank and fails the
        ' filter below.
        For liContador = 0 To UBound6(locArray, 1)
            ' Blank cells and the "A" and "O" value-list entries are not stored; only retirement
            ' type codes are. Example: campo1 "12" with campo3 "3" gives INSERT ... Values (12,3).
            If Trim(locArray(liContador).campo3) <> "" And Trim(locArray(liContador).campo3) <> "A" And Trim(locArray(liContador).campo3) <> "O" Then
                If locChama = "1" Then
                    glbSQL = "INSERT into SiprevCgTpAposentadoria (cdTipoCargo,TpAposentadoria) "
                    ' CLng needs both campo1 and campo3 to be numeric; a non-numeric value raises
                    ' an error that lands in Trata_Erro.
                    glbSQL = glbSQL & "Values (" & CLng(locArray(liContador).campo1) & "," & CLng(locArray(liContador).campo3) & ")"
                End If

                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_SNAPSHOT, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
            End If
        Next

        supCommitTrans()

        ' Grava stays disabled after the commit until the grid is clicked again.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:

        ' Result 1 retries the failing statement with Resume; result 2 only restores the mouse
        ' pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Screen6.MousePointer = vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Resets by disabling the buttons and re-reading from the database through Limpa_form, which
    ''' discards unsaved grid edits.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Limpa_form()

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Private Sub Form_Load()
        Try
            locChama = glbItemSelect

            If locChama = "1" Then
                Me.Caption = "Tipo Cargo - Tipo Aposentadoria"
            End If

            Screen6.MousePointer = vbHourglass

            ajustaPropriedadesPadrao(Me)

            ' Column 3 gets a value list; entries 1 and 2 hold "A" and "O" with blank text, and
            ' leitura adds the retirement types from entry 3 on.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = 17
            trgVinculo.VListData(1) = "A"
            trgVinculo.VListText(1) = " "
            trgVinculo.VListData(2) = "O"
            trgVinculo.VListText(2) = " "


            leitura()

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Rebuilds both the column-3 value list and locArray from the database; called on load, after
    ''' Exclui and from Limpa_form.
    ''' </summary>
    Private Sub leitura()
        Dim liContador As Short
        Dim rsAdicional As DAORecordset

        Dim rsTipoAposentadoria As DAORecordset
        Dim rsTipoCargo As DAORecordset
        Dim rsCgTpAposentadoria As DAORecordset

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)

        If locChama = "1" Then
            glbSQL = "Select * from SiprevTipoAposentadoria order by cdTipoAposentadoria"
        End If

        If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_DYNASET, glbPlataforma, rsTipoAposentadoria) Then
            Exit Sub
        End If

        ' Starts at 3 so the retirement types follow the two fixed entries set in Form_Load; codes
        ' 1 and 2, for example, land at entries 3 and 4 with data "1" and "2" and text "1-" or
        ' "2-" plus the description.
        liContador = 3

        While Not rsTipoAposentadoria.EOF
            If locChama = "1" Then
                trgVinculo.VListData(liContador) = Format6(rsTipoAposentadoria![cdTipoAposentadoria].Value, "###", 0, 0)
                trgVinculo.VListText(liContador) = Format6(rsTipoAposentadoria![cdTipoAposentadoria].Value, "###", 0, 0) & "-" & rsTipoAposentadoria![dsTipoAposentadoria].Value
            End If

            liContador = liContador + 1
            rsTipoAposentadoria.MoveNext()
        End While

        rsTipoAposentadoria.Close()

        ' Resets to a single empty slot 0; each position type is appended after it, so UBound ends
        ' up equal to the number of position types.
        ReDim locArray(0)

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)

        If locChama = "1" Then
            glbSQL = "Select * from TipoCargo order by cdTipoCargo"

            If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_DYNASET, glbPlataforma, rsTipoCargo) Then
                Exit Sub
            End If

            While Not rsTipoCargo.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)

                locArray(UBound6(locArray, 1)).campo1 = rsTipoCargo![cdTipoCargo].Value
                locArray(UBound6(locArray, 1)).campo2 = rsTipoCargo![dsTipoCargo].Value

                glbSQL = "Select * from SiprevTipoAposentadoria"

                ' If the retirement-type table cannot be read or is empty, campo3 stays blank and
                ' the link lookup is skipped.
                If Not supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_DYNASET, glbPlataforma, rsCgTpAposentadoria) Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    If rsCgTpAposentadoria.EOF Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        ' Joins this position type's link row to its retirement type; only the
                        ' first match is used, formatted with the same "###" mask as the
                        ' value-list data so the cell matches a list entry.
                        glbSQL = "Select " &
                                    "SiprevCgTpAposentadoria.TpAposentadoria, " &
                                    "SiprevCgTpAposentadoria.TpAposentadoria, " &
                                    "SiprevTipoAposentadoria.dsTipoAposentadoria "
                        glbSQL = glbSQL & "from SiprevCgTpAposentadoria, SiprevTipoAposentadoria"
                        glbSQL = glbSQL & " Where cdTipoCargo = " & CLng(rsTipoCargo![cdTipoCargo].Value)
                        glbSQL = glbSQL & " And SiprevTipoAposentadoria.cdTipoAposentadoria = " & "SiprevCgTpAposentadoria.TpAposentadoria"

                        supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SU_DYNASET, glbPlataforma, rsAdicional)

                        If Not rsAdicional.EOF Then
                            locArray(UBound6(locArray, 1)).campo3 = Format6(rsAdicional![TpAposentadoria].Value, "###", 0, 0)
                        Else
                            locArray(UBound6(locArray, 1)).campo3 = ""
                        End If
                    End If
                End If

                rsCgTpAposentadoria.Close()

                rsTipoCargo.MoveNext()
            End While
            rsTipoCargo.Close()
        End If
        ' The row count equals the number of position types, because slot 0 is not counted.
        trgVinculo.Rows = UBound6(locArray, 1)
        trgVinculo.Refresh(0)


    End Sub

    Private Sub Limpa_form()
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            leitura()

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Moves to column 3, the only column whose edits are kept, and enables Grava since an edit may
    ''' follow.
    ''' </summary>
    Private Sub trgVinculo_click() Handles trgVinculo.Click
        Try
            trgVinculo.ColumnIndex = 3
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Row indexes locArray directly; column 1 is trimmed before display.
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
            End Select

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' When supTGLostFocus returns 1, focus is sent back to the grid via supVoltaCampo;
    ''' supValidaCampo runs in either case.
    ''' </summary>
    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Try
            If supTGLostFocus(trgVinculo) = 1 Then
                supVoltaCampo(trgVinculo)
            End If

            supValidaCampo(trgVinculo)

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Only column-3 edits are copied into locArray, which is what Grava reads; edits in other
    ''' columns are not kept.
    ''' </summary>
    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate
        Try
            Select Case col
                Case 3
                    locArray(Row).campo3 = Value
            End Select

            trgVinculo.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
