' Edits the inRegime and inTipoQuadro codes kept in SigfisCargos for each cargo record, through a
' grid backed by the in-memory array locArrayCargos. subMontaGrid reads every cargo row together
' with its SigfisCargos values into the array, and the grid pulls each cell's text from it through
' trgCargos_Fetch. trgCargos_CellValidate writes edited cells back into the array.
' sbbButtonBar_Grava then replaces the whole SigfisCargos table with the array's contents inside
' one transaction. sbbButtonBar_Exclui empties that table and reloads, so every cargo shows 0 for
' both codes again.
Option Strict Off
Option Explicit On 

Imports GP.Comum.modComum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VBLibrary.VBRUN.MousePointerConstants

Public Class clrTCESigCargos
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' One grid row; cdCargo holds the display text "code - description" rather than the bare code,
	''' so the numeric code is recovered with Val when saving.
	''' </summary>
	Friend Structure typCargos
		Dim cdCargo As String
		Dim inRegime As Short
		Dim inTipoQuadro As Short
    End Structure

    ''' <summary>
    ''' Slot 0 is never filled; entries 1 to UBound6 map one-to-one to grid rows 1 to Rows, which is
    ''' why the grid's row count is set to the upper bound.
    ''' </summary>
    Dim locArrayCargos() As typCargos


    ''' <summary>
    ''' Re-dimensions to the same upper bound, keeping every entry, then sets the grid row count to
    ''' that bound and redraws; with three loaded entries the bound is 3 and the grid shows 3 rows.
    ''' </summary>
    Private Sub InserirLinha()
        ReDim Preserve locArrayCargos(UBound6(locArrayCargos, 1))

        trgCargos.Rows = UBound6(locArrayCargos, 1)
        trgCargos.Refresh(0)
    End Sub

    Public Sub Form_Load()
        Try
            Screen6.MousePointer = vbHourglass
            Call ajustaPropriedadesPadrao(form)

            subMontaGrid()

            ' Editing starts on the first data row in the regime column, since column 1 holds the
            ' cargo text.
            trgCargos.RowIndex = 1
            trgCargos.ColumnIndex = 2

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subMontaGrid()

        trgCargos.Clear()

        ' Resetting before the query leaves an empty grid if the recordset cannot be opened.
        ReDim locArrayCargos(0)
        trgCargos.Rows = 0
        trgCargos.Refresh(0)

        Dim RecordTabelaItem As DAORecordset
        Dim clausulaSQL As String

        ' Each subquery falls back to 0 through ISNULL, so a cargo with no SigfisCargos row still
        ' appears, with regime and quadro both 0.
        clausulaSQL = "SELECT cdCargo, DsCargo, ISNUll((SELECT inTipoQuadro FROM SigfisCargos" _
                    & " WHERE cdCargo = cargo.cdCargo),0)" _
                    & " As inTipoQuadro, ISNUll((SELECT inRegime FROM SigfisCargos" _
                    & " Where cdCargo = cargo.cdCargo),0)" _
                    & " As inRegime FROM cargo"

        If Not supCreateRecordset(clausulaSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RecordTabelaItem) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ReDim locArrayCargos(0)

        trgCargos.Rows = 0
        trgCargos.Refresh(0)

        Do While Not RecordTabelaItem.EOF

            ' Grows the array by one and fills the new last slot; the first record lands at index
            ' 1, so slot 0 stays unused.
            ReDim Preserve locArrayCargos(UBound6(locArrayCargos, 1) + 1)
            locArrayCargos(UBound6(locArrayCargos, 1)).cdCargo = (RecordTabelaItem("cdCargo").Value & " - " & RecordTabelaItem("dsCargo").Value)
            locArrayCargos(UBound6(locArrayCargos, 1)).inRegime = RecordTabelaItem("inRegime").Value
            locArrayCargos(UBound6(locArrayCargos, 1)).inTipoQuadro = RecordTabelaItem("inTipoQuadro").Value


            RecordTabelaItem.MoveNext()


        Loop

        RecordTabelaItem.Close()

        ' Delete is enabled only with permission and when at least one record was loaded.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(form, False, False)
        If UBound6(locArrayCargos, 1) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
        End If
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)

        ' Syncs the grid row count to the number of loaded entries.
        Call InserirLinha()

    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            ' Asks for confirmation, then checks authorization; the delete of every SigfisCargos
            ' row is rolled back if the statement fails.
            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    Exit Sub
                End If
                Call supBeginTrans()

                If Not supCreateRecordset("DELETE FROM SigfisCargos", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, SULibrary.modSUSQL.glbPlataforma) Then
                    Call supRollback()
                    Exit Sub
                End If

                sbbButtonBar.Buttons("Grava").Enabled = False

                Call supCommitTrans()

                ' After the table is emptied, the reload shows 0 for every regime and quadro
                ' through the ISNULL defaults.
                Call subMontaGrid()
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' Runs even when the user declines, returning focus to the first row's first column.
            Call supVoltaCampo(trgCargos)
            trgCargos.ColumnIndex = 1
            trgCargos.RowIndex = 1
            Screen6.MousePointer = vbDefault
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim indice As Short

        Try
            Screen6.MousePointer = vbHourglass

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            Call supBeginTrans()

            ' Saving is a full replace: all SigfisCargos rows are deleted, then one row is
            ' inserted per array entry, all inside one transaction.
            If Not supCreateRecordset("DELETE from SigfisCargos", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Sub
            End If

            For indice = 1 To UBound6(locArrayCargos, 1)
                ' Val takes the leading number of the display text, so "15 - X" gives 15 and the
                ' inserted row is (15, regime, quadro).
                If Not supCreateRecordset("INSERT INTO SigfisCargos (" & "cdCargo" & ",inRegime" & ",inTipoQuadro)" _
                                    & "VALUES (" & CStr(Val(locArrayCargos(indice).cdCargo)) & "," _
                                    & CStr(Val(locArrayCargos(indice).inRegime)) & "," _
                                    & CStr(Val(locArrayCargos(indice).inTipoQuadro)) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If
            Next

            sbbButtonBar.Buttons("Grava").Enabled = False

            Call supCommitTrans()


            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = vbDefault
            Call supVoltaCampo(trgCargos)
            trgCargos.ColumnIndex = 2
            trgCargos.RowIndex = 1
            ' Save stays disabled after any attempt until a regime or quadro cell is edited again.
            sbbButtonBar.Buttons("Grava").Enabled = False
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            'Limpa a tela
            Call subMontaGrid()

            trgCargos.RowIndex = 1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row indexes the array directly, so grid rows are 1-based; column 1 is the combined text,
    ''' column 2 the regime and column 3 the quadro.
    ''' </summary>
    Public Sub trgCargos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            Select Case col
                Case 1
                    Value = Trim(locArrayCargos(Row).cdCargo)
                Case 2
                    Value = Trim(CStr(locArrayCargos(Row).inRegime))
                Case 3
                    Value = Trim(CStr(locArrayCargos(Row).inTipoQuadro))
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; only the row count is re-synced with the array, which grows
    ''' only inside subMontaGrid.
    ''' </summary>
    Public Sub trgCargos_RowInsert(ByVal Row As Integer)
        Try
            Call InserirLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgCargos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            ' Nothing is stored when the grid's field validation fails.
            If Not supValidaCampo(trgCargos) Then Exit Sub

            Select Case col
                Case 1
                    ' A blank cargo cell becomes "0", which Val later saves as code 0.
                    If Trim(Value) = "" Then
                        locArrayCargos(Row).cdCargo = "0"
                    Else
                        locArrayCargos(Row).cdCargo = Value
                    End If

                Case 2
                    If Trim(Value) = "" Then
                        locArrayCargos(Row).inRegime = 0
                        ' Editing regime or quadro re-enables Save subject to permission; editing
                        ' column 1 does not.
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                    Else
                        ' CShort throws on non-numeric or out-of-range text; the error is reported
                        ' through supTrataErro and the array entry keeps its old value.
                        locArrayCargos(Row).inRegime = CShort(Value)
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                    End If
                Case 3
                    If Trim(Value) = "" Then
                        locArrayCargos(Row).inTipoQuadro = 0
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                    Else
                        locArrayCargos(Row).inTipoQuadro = CShort(Value)
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                    End If

            End Select

            trgCargos.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents trgCargos As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

End Class
