' Edits, in a grid, the link from each TipoCargo or SituacaoContrato row to a code of the matching
' TORSATEC table. The mode is fixed from glbItemSelect at Form_Load: "1" for TipoCargo and "2" for
' SituacaoContrato. Leitura loads the TORSATEC codes as the grid's column-3 value list and fills
' locArray with one entry per source row plus its stored link. The grid reads and edits that array
' through its Fetch and CellValidate events. Grava and Exclui both empty the whole link table
' inside a transaction, Grava then reinserts from locArray, and both end by reloading through
' Leitura.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class clrTORSATECTipoCargoTC

    Inherits SULibrary.SUControlador

    Private locCdMatricula As String = ""
    Private locLen As Short
    ''' <summary>
    ''' One entry per grid row. campo1 holds the source code, campo2 its description and campo3 the
    ''' linked TORSATEC code as text. Slot 0 is allocated but Leitura never fills it, so grid row N
    ''' reads entry N.
    ''' </summary>
    Private locArray() As typQualquer
    ''' <summary>
    ''' Mode taken from glbItemSelect in Form_Load: "1" works on TORSATECTipoCargoTC and "2" on
    ''' TORSATECSituacaoFuncionalTC. Every SQL branch in the class tests it.
    ''' </summary>
    Private locChama As String = ""


    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgVinculo As SUControls.ISUGrid

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Asks for confirmation and checks the Exclui right. It then deletes every row of the current
    ''' mode's link table in one transaction, rolling back if the statement fails, and reloads the
    ''' grid so rows show their default link.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro
        If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) = vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            If locChama = "1" Then
                glbSQL = "DELETE from " & _
                          "TORSATECTipoCargoTC"
            ElseIf locChama = "2" Then
                glbSQL = "DELETE from " & _
                          "TORSATECSituacaoFuncionalTC"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_UPDATE, glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If
            Leitura()
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        ' supVerificaErro chooses the path: the first result retries the failing statement with
        ' Resume, and the second clears the form.
        Select Case supVerificaErro(Err)
            Case RETORNA_PARA_TRATAMENTO_INICIAL : Resume
            Case RETORNA_PARA_TRATAMENTO_FINAL : supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the whole link table instead of updating rows. It deletes all rows, then inserts
    ''' one per locArray entry, all inside one transaction that is committed only after the last
    ''' insert.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locIndice As Short
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Trata_Erro
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()
        If locChama = "1" Then
            glbSQL = "DELETE from " & _
                      "TORSATECTipoCargoTC"
        ElseIf locChama = "2" Then
            glbSQL = "DELETE from " & _
                      "TORSATECSituacaoFuncionalTC"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_UPDATE, glbPlataforma) Then
            GoTo Trata_Erro
        End If
        For locIndice = 0 To UBound6(locArray, 1)
            glbSQL = ""
            ' Mode "1" skips entries whose campo3 is blank, so unlinked rows are not stored. Mode
            ' "2" only needs a code in campo1, and Val turns a blank campo3 into 0, so campo3 ""
            ' is stored as 0 and " 7" as 7.
            If locChama = "1" And Trim(locArray(locIndice).campo3) <> "" Then
                glbSQL = "INSERT into " & _
                "TORSATECTipoCargoTC (cdTpCargo,cdTpCargoTC) "
                glbSQL = glbSQL & "Values (" & _
                locArray(locIndice).campo1 & "," & _
                CStr(Val(locArray(locIndice).campo3)) & ")"
            ElseIf locChama = "2" And locArray(locIndice).campo1 <> "" Then
                glbSQL = "INSERT into " & _
                "TORSATECSituacaoFuncionalTC (CdSituacaoContrato,cdSituacaoFuncional) "
                glbSQL = glbSQL & "Values (" & _
                locArray(locIndice).campo1 & "," & _
                CStr(Val(locArray(locIndice).campo3)) & ")"
            End If

            ' Entries that matched neither branch leave glbSQL empty and are passed over without a
            ' statement.
            If glbSQL <> "" Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_UPDATE, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
            End If
        Next
        ' The commit comes only after every insert succeeded. Limpa then reloads the grid from the
        ' database, so it shows what was actually stored.
        supCommitTrans()
        sbbButtonBar_Limpa()
        Exit Sub

Trata_Erro:
        ' Same dispatch as in Exclui, but here the final result only restores the mouse pointer.
        Select Case supVerificaErro(Err)
            Case RETORNA_PARA_TRATAMENTO_INICIAL : Resume
            Case RETORNA_PARA_TRATAMENTO_FINAL : Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' glbItemSelect must hold "1" or "2" before the form loads. It fixes the mode, title and
    ''' queries for the life of the form.
    ''' </summary>
    Public Sub Form_Load()
        Try
            locChama = glbItemSelect
            If locChama = "1" Then
                Me.Form.Text = "Tipo Cargo - Tipo Cargo"
            ElseIf locChama = "2" Then
                Me.Form.Text = "Tipo Situação do Contrato - Situação Funcional"
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me.Form)
            ' Column 3 becomes a text box backed by the value list that Leitura fills with
            ' TORSATEC codes.
            trgVinculo.VListColumn = 3
            trgVinculo.VListStyle = SUControls.ISUGridStyles.giGridTextBox
            Leitura()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds everything the grid shows. It first builds the value list of TORSATEC codes for
    ''' column 3, then builds locArray from the source table, running one extra query per source row
    ''' to find its stored link.
    ''' </summary>
    Private Sub Leitura()
        Dim locRS As DAORecordset
        Dim locRS2 As DAORecordset
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        If locChama = "1" Then
            glbSQL = "Select * from TORSATECTipoCargo order by cdTpCargo"
        ElseIf locChama = "2" Then
            glbSQL = " Select cdSituacaoFuncional, dsSituacaoFuncional from TORSATECSituacaoFuncional order by cdSituacaoFuncional"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_READONLY, glbPlataforma, locRS) Then
            Exit Sub
        End If

        Dim locIndice As Short
        locIndice = 0
        ' List entries start at index 1. VListData holds the bare code and VListText the code plus
        ' description. In mode "2" the text pads to two digits, so code 5 gives data "5" and text
        ' "05-" followed by its description.
        Do Until locRS.EOF
            locIndice = locIndice + 1
            If locChama = "1" Then
                trgVinculo.VListData(locIndice) = Format6(locRS("cdTpCargo").Value, "###", 0, 0)
                trgVinculo.VListText(locIndice) = Format6(locRS("cdTpCargo").Value, "###", 0, 0) & "-" & locRS("dsTpCargo").Value
            ElseIf locChama = "2" Then
                trgVinculo.VListData(locIndice) = Format6(locRS("cdSituacaoFuncional").Value, "##", 0, 0)
                trgVinculo.VListText(locIndice) = Format6(locRS("cdSituacaoFuncional").Value, "0#", 0, 0) & "-" & locRS("dsSituacaoFuncional").Value
            End If
            locRS.MoveNext()
        Loop
        locRS.Close()
        ' Resetting to a single slot drops the old rows. Each loop below grows the array by one
        ' before writing, so the first source row lands in slot 1.
        ReDim locArray(0)
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        If locChama = "1" Then
            glbSQL = "Select * from TipoCargo order by cdTipoCargo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_READONLY, glbPlataforma, locRS) Then
                Exit Sub
            End If
            Do Until locRS.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRS("cdTipoCargo").Value
                locArray(UBound6(locArray, 1)).campo2 = locRS("dsTipoCargo").Value
                ' A TipoCargo row with no match in TORSATECTipoCargoTC gets a blank campo3.
                ' Otherwise the first matching row's cdTpCargoTC is shown.
                glbSQL = "Select * from TORSATECTipoCargoTC" & _
                    " Where cdTpCargo = " & locRS("cdTipoCargo").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_READONLY, glbPlataforma, locRS2) Then
                    Exit Sub
                End If
                If locRS2.EOF Then
                    locArray(UBound6(locArray, 1)).campo3 = ""
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRS2("cdTpCargoTC").Value, "###", 0, 0)
                End If
                locRS2.Close()
                locRS.MoveNext()
            Loop
            locRS.Close()
        ElseIf locChama = "2" Then
            glbSQL = "Select * from SituacaoContrato order by cdSituacaoContrato"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_READONLY, glbPlataforma, locRS) Then
                Exit Sub
            End If

            Do Until locRS.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).campo1 = locRS("cdSituacaoContrato").Value
                locArray(UBound6(locArray, 1)).campo2 = locRS("dsSituacaoContrato").Value

                ' Looks up the stored link for this contract situation. A found row supplies
                ' campo3 directly, while no row falls through to the code-0 default below.
                glbSQL = "Select * from TORSATECSituacaoFuncionalTC" & _
                    " Where CdSituacaoContrato = " & locRS("cdSituacaoContrato").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_READONLY, glbPlataforma, locRS2) Then
                    Exit Sub
                End If

                If locRS2.EOF Then
                    ' With no link stored, the row defaults to audit code 0, but only if code 0
                    ' exists in TORSATECSituacaoFuncional. Otherwise the cell stays blank.
                    glbSQL = " Select cdSituacaoFuncional, dsSituacaoFuncional from TORSATECSituacaoFuncional WHERE cdSituacaoFuncional = 0 "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBRECORDSET_READONLY, glbPlataforma, locRS2) Then
                        Exit Sub
                    End If
                    If locRS2.EOF = False Then
                        locArray(UBound6(locArray, 1)).campo3 = Format6(locRS2("cdSituacaoFuncional").Value, "###", 0, 0)
                    ElseIf locRS2.EOF = True Then
                        locArray(UBound6(locArray, 1)).campo3 = ""
                    Else
                        locArray(UBound6(locArray, 1)).campo3 = Format6(locRS2("cdSituacaoFuncional").Value, "###", 0, 0)
                    End If
                Else
                    locArray(UBound6(locArray, 1)).campo3 = Format6(locRS2("cdSituacaoFuncional").Value, "###", 0, 0)
                End If
                locRS2.Close()
                locRS.MoveNext()
            Loop
            locRS.Close()
        End If
        ' The row count equals the upper bound because slot 0 is unused. For example, three source
        ' rows give bounds 0 to 3 and Rows = 3.
        trgVinculo.Rows = UBound6(locArray, 1)
        trgVinculo.Refresh(0)
    End Sub

    ''' <summary>
    ''' Both buttons are switched off first. Leitura then enables them again from the form's
    ''' permissions and reloads the grid.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Leitura()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#Region "Eventos do Controle trgVinculo"

    ''' <summary>
    ''' The grid calls this once per cell. Row indexes locArray directly: column 1 is the trimmed
    ''' source code, 2 its description and 3 the linked code.
    ''' </summary>
    Public Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            Select Case Col
                Case 1
                    Value = Trim(locArray(Row).campo1)
                Case 2
                    Value = locArray(Row).campo2
                Case 3
                    Value = locArray(Row).campo3
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the shared field validation on the grid when focus leaves it.
    ''' </summary>
    Public Sub trgVinculo_Leave()
        Try
            supValidaCampo(trgVinculo)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The edited value goes to campo3 of the row's entry without checking Col. It stays only in
    ''' memory until Grava writes it.
    ''' </summary>
    Public Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            locArray(Row).campo3 = Value
            trgVinculo.Refresh(0)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
