' Maintains the mapping from each employment link (VinculoEmpregaticio) to a PELDEVEX legal-regime
' code and a commission code, stored in PELDEVEXDeParaRegimeJuridico. Leitura loads every link
' with its current mapping into locArray. The unbound grid trgVinculoGP reads its cells from that
' array through trgVinculoGP_Fetch, and trgVinculoGP_CellValidate writes edits back into it. Grava
' rewrites the whole mapping table from locArray in one transaction, Exclui empties the table, and
' Limpa reloads to drop unsaved edits. Form_Load fills the grid's drop-down lists before the first
' Leitura.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6ArrayMethods


Public Class clrDeParaRegimePELDEVEX
	Inherits SULibrary.SUControlador
	
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgVinculoGP As SUControls.ISUGrid

    ''' <summary>
    ''' One grid row per link: campo1 is the "code - description" text of the link (column 1),
    ''' campo2 the regime text "code - description" (column 2), campo3 the commission value (column
    ''' 3), and Campo4 the bare link code that Grava saves as CdVinculoGP.
    ''' </summary>
    Private Structure typQualquer
        Dim campo1 As String
        Dim campo2 As String
        Dim campo3 As String
        Dim Campo4 As String
    End Structure
    ''' <summary>
    ''' Index 0 is never used, so rows 1..UBound line up with grid rows 1..Rows and Fetch and
    ''' CellValidate index the array by grid row directly.
    ''' </summary>
    Private locArray() As typQualquer
	
	Public Sub sbbButtonBar_Exclui()
		
        Try

            ' The question is asked before the authorization check, so a No answer leaves before
            ' anything else runs.
            If supFMsgBox("Confirma a exclusão ?", 36, 0) = MsgBoxResult.No Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' There is no WHERE clause, so every mapping row is removed, not just the selected
            ' grid row.
            Dim sql As String = "DELETE FROM PELDEVEXDeParaRegimeJuridico"

            SULibrary.modSUSQL.supBeginTrans()

            Try

                ' A False return rolls back and leaves without a message; an exception rolls back
                ' below and is rethrown to the outer handler, which reports it through
                ' supTrataErro.
                If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpExecute, glbPlataforma) Then
                    supRollBack()
                    Exit Sub
                End If

                supCommitTrans()

            Catch ex As Exception
                supRollBack()
                Throw
            End Try

            trgVinculoGP.Clear()
            trgVinculoGP.Refresh(0)
            ' Leitura rebuilds locArray from the now empty table, so every row shows only its
            ' link, with blank regime and commission.
            Leitura()

            ' Leitura enables Grava according to permissions; it is switched off again here until
            ' the user edits a cell.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
		
    End Sub
	
	Public Sub sbbButtonBar_Grava()
		
        Try

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            SULibrary.modSUSQL.supBeginTrans()

            ' Saving is a full rewrite: the delete and every insert share one transaction, so a
            ' failing insert also undoes the delete and the previous mapping survives.
            Dim sql As String = "DELETE FROM PELDEVEXDeParaRegimeJuridico"

            Try

                If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpExecute, glbPlataforma) Then
                    supRollBack()
                    Exit Sub
                End If

                ' Starts at 1 because slot 0 of locArray is unused.
                For I As Short = 1 To UBound6(locArray, 1)
                    ' Rows missing either a regime or a commission are skipped, and since the
                    ' table was just emptied, any earlier mapping for them is lost.
                    If Trim(locArray(I).campo3) <> "" And Trim(locArray(I).campo2) <> "" Then
                        sql = "INSERT into PELDEVEXDeParaRegimeJuridico (cdRegimeJuridicoPELDEVEX,CdVinculoGP,CdComissaoPELDEVEX) "
                        ' The regime code is parsed from the first two characters of campo2's
                        ' "code - description" text: "12 - X" gives "12" and 12, while "5 - X"
                        ' gives "5 " and Val returns 5. The link code comes from Campo4 and the
                        ' commission from campo3.
                        sql = sql & "Values (" & CLng(Val(Mid(locArray(I).campo2, 1, 2))) & "," & CLng(Val(locArray(I).Campo4)) & "," & CLng(Val(locArray(I).campo3)) & ")"
                        If Not supCreateRecordset(sql, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpExecute, glbPlataforma) Then
                            supRollBack()
                            Exit Sub
                        End If
                    End If
                Next I

                supCommitTrans()

            Catch ex As Exception
                supRollBack()
                Throw
            End Try

            ' Reload so the grid shows what the database now holds.
            Leitura()

            sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
		
    End Sub
    Public Sub sbbButtonBar_Limpa()

        Try

            ' Only Yes discards; the grid is cleared and Limpa_form reloads locArray from the
            ' database.
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", 36, 0) = MsgBoxResult.Yes Then

                trgVinculoGP.Clear()
                Limpa_form()

                sbbButtonBar.Buttons.Item("Grava").Enabled = False

            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)

            Dim CtReg As Short

            CtReg = 0

            ' If this query fails, Exit Sub leaves before the drop-down lists are built and before
            ' Leitura runs, so the grid stays empty.
            If Not supCreateRecordset("SELECT * FROM PELDEVEXRegimeJuridico ORDER BY cdRegimePELDEVEX", False, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              SULibrary.TipoRecordset.tpSnapshot, _
                                              glbPlataforma, _
                                              snpWork) Then Exit Sub

            Try
                ReDim locArray(0)
                If Not snpWork.EOF Then
                    ' Column 2's drop-down is filled from PELDEVEXRegimeJuridico, with entries
                    ' numbered from 1.
                    trgVinculoGP.VListColumn = 2
                    trgVinculoGP.VListStyle = 17

                    ' CtReg numbers the entries 1, 2, … in code order. VListData holds the bare
                    ' code and VListText the "code - description" form, which is the same format
                    ' Leitura stores in campo2 and Grava parses.
                    Do While Not snpWork.EOF
                        CtReg = CtReg + 1
                        trgVinculoGP.VListData(CtReg) = CStr(snpWork("cdRegimePELDEVEX").Value)
                        trgVinculoGP.VListText(CtReg) = CStr(snpWork("cdRegimePELDEVEX").Value & " - " & snpWork("dsRegimePELDEVEX").Value)
                        snpWork.MoveNext()
                    Loop
                End If
            Finally
                ' Closes the snapshot even if filling the grid list throws.
                snpWork.Close()
            End Try
            ' Column 3 gets a fixed three-entry list rather than database values.
            trgVinculoGP.VListColumn = 3
            trgVinculoGP.VListStyle = 17
            trgVinculoGP.VListData(1) = "1"
            trgVinculoGP.VListText(1) = "1 - Com Vínculo"
            trgVinculoGP.VListData(2) = "2"
            trgVinculoGP.VListText(2) = "2 - Sem Vínculo"
            trgVinculoGP.VListData(3) = "3"
            trgVinculoGP.VListText(3) = "9 - Não Possui Cargo Comissionado"
            ' Leitura ends by pointing VListColumn back at column 2.
            Leitura()

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub Leitura()

        Dim rsVinculoGp As VBLibrary.DAORecordset
        Dim rsDeParaRegimeJuridicoPELDEVEX As VBLibrary.DAORecordset
        Dim rsRegimeJuridicoPELDEVEX As VBLibrary.DAORecordset

        'Controlhe de bottonbar
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        If Not supCreateRecordset("SELECT * FROM VinculoEmpregaticio ORDER BY cdvinculoEmpregaticio", False, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              SULibrary.TipoRecordset.tpSnapshot, _
                                              glbPlataforma, _
                                              rsVinculoGp) Then Exit Sub

        ' Reset to the single unused slot; each link is then appended with ReDim Preserve, so the
        ' n-th link lands at index n.
        ReDim locArray(0)
        If Not rsVinculoGp.EOF Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Do While Not rsVinculoGp.EOF
                ReDim Preserve locArray(UBound6(locArray, 1) + 1)
                locArray(UBound6(locArray, 1)).Campo4 = CStr(rsVinculoGp("cdVinculoEmpregaticio").Value)
                locArray(UBound6(locArray, 1)).campo1 = rsVinculoGp("cdVinculoEmpregaticio").Value & " - " & rsVinculoGp("DsVinculoEmpregaticio").Value

                ' Only the first mapping row found for a link is read. With no mapping, campo2 is
                ' set empty and campo3 keeps the empty value from the ReDim.
                If Not supCreateRecordset("SELECT * FROM PELDEVEXDeParaRegimeJuridico WHERE cdVinculoGP = " & rsVinculoGp("cdVinculoEmpregaticio").Value, False, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          SULibrary.TipoRecordset.tpSnapshot, _
                                          glbPlataforma, _
                                          rsDeParaRegimeJuridicoPELDEVEX) Then
                    ' A failed mapping query is treated like a missing mapping, and the row is
                    ' shown blank.
                    locArray(UBound6(locArray, 1)).campo2 = ""
                Else
                    Try
                        If Not rsDeParaRegimeJuridicoPELDEVEX.EOF Then
                            ' A failing lookup ends Leitura at once; the Finally below still
                            ' closes the mapping recordset, and the grid's row count is not
                            ' updated.
                            If Not supCreateRecordset("SELECT * FROM PELDEVEXRegimeJuridico WHERE cdRegimePELDEVEX = " & rsDeParaRegimeJuridicoPELDEVEX("cdRegimeJuridicoPELDEVEX").Value, False, _
                                                      glbDataBaseEmpresa, _
                                                      glbDatabaseEmpresaODBC, _
                                                      SULibrary.TipoRecordset.tpSnapshot, _
                                                      glbPlataforma, _
                                                      rsRegimeJuridicoPELDEVEX) Then Exit Sub
                            ' If the saved regime code is missing from PELDEVEXRegimeJuridico, campo2
                            ' stays empty while campo3 is filled, so the next save drops this
                            ' pairing.
                            If Not rsRegimeJuridicoPELDEVEX.EOF Then
                                locArray(UBound6(locArray, 1)).campo2 = rsRegimeJuridicoPELDEVEX("cdRegimePELDEVEX").Value & " - " & rsRegimeJuridicoPELDEVEX("dsRegimePELDEVEX").Value
                            End If
                            locArray(UBound6(locArray, 1)).campo3 = CStr(rsDeParaRegimeJuridicoPELDEVEX("CdComissaoPELDEVEX").Value)
                        Else
                            locArray(UBound6(locArray, 1)).campo2 = ""
                        End If
                    Finally
                        rsDeParaRegimeJuridicoPELDEVEX.Close()
                    End Try
                End If
                rsVinculoGp.MoveNext()
            Loop
            ' The row count equals the number of links, because slot 0 is unused.
            trgVinculoGP.Rows = UBound6(locArray, 1)
            trgVinculoGP.Refresh(0)
            trgVinculoGP.RowIndex = 1
            ' Leaves the drop-down bound to column 2, although Form_Load set column 3 last.
            trgVinculoGP.VListColumn = 2
            trgVinculoGP.VListStyle = 17
        End If

    End Sub

    Private Sub Limpa_form()


        Try

            ' Errors from Leitura are caught and reported here; Leitura has no handler of its own.
            Leitura()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Public Sub trgVinculoGP_Click()

        Try


            ' Both buttons are enabled whatever Leitura decided from permissions; Exclui and Grava
            ' repeat the check with supVerificaAutorizacao before acting.
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True

            ' Moves the cursor to the regime column, the first editable one.
            trgVinculoGP.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    Public Sub trgVinculoGP_ColumnChange()

    End Sub


    ''' <summary>
    ''' The grid asks for each cell on demand, and Row indexes locArray directly. Any column other
    ''' than 1 to 3 leaves Value unchanged.
    ''' </summary>
    Public Sub trgVinculoGP_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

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
            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Any keystroke in the grid counts as an edit and enables saving.
    ''' </summary>
    Public Sub trgVinculoGP_keyPress(ByRef KeyAscii As Short)

        Try

            sbbButtonBar.Buttons.Item("Grava").Enabled = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub trgVinculoGP_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            ' When supValidaCampo rejects the cell, the handler leaves without setting Cancel and
            ' without storing Value.
            If Not supValidaCampo(trgVinculoGP) Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    If (Value = "") Then
                        ' An empty regime is accepted only when the commission is already set, and
                        ' then campo2 keeps its old value instead of being cleared.
                        If locArray(Row).campo3 <> "" Then Exit Select
                        supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
                        ' Cancel keeps the cell in edit mode, and HOME puts the caret back at its
                        ' start.
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    Else
                        locArray(Row).campo2 = Value
                    End If

                ' Once a commission is set, column 3 can never be emptied again.
                Case 3
                    If (Value <> "") Then
                        locArray(Row).campo3 = Value
                    Else
                        supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
            End Select

            ' Repaints the grid so the stored value appears.
            trgVinculoGP.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Hands the form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
