' Maintains the tpEnviado code of each conc_concurso row whose cdTipoConcurso is 0, through a
' two-column grid backed by locArrayConcurso. subMontaGrid loads cdNroAno and tpEnviado into the
' array, reading Null as 0. trgConcurso_Fetch serves cell text from the array, and
' trgConcurso_CellValidate writes edits back. sbbButtonBar_Grava clears tpEnviado on those rows
' and then writes each array entry, turning 0 back into Null, all in one transaction.
' sbbButtonBar_Exclui sets every such tpEnviado to 0 and reloads; the grid shows that the same as
' a Null.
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

Public Class clrTCESigConcurso
	Inherits SULibrary.SUControlador
	
    ''' <summary>
    ''' cdNroAno identifies the row when saving; tpEnviado 0 stands for a Null column both on load
    ''' and on save.
    ''' </summary>
    Friend Structure typConcurso
        Dim cdNroAno As Double
        Dim tpEnviado As Short
    End Structure
	
	''' <summary>
	''' Index 0 is unused; entries 1 to UBound6 match grid rows 1 to Rows.
	''' </summary>
	Dim locArrayConcurso() As typConcurso
	
    Public Sub Form_Load()
        Try
            Call supCentralizaForm(form)

            Screen6.MousePointer = vbHourglass
            Call ajustaPropriedadesPadrao(form)

            Call subMontaGrid()
            Screen6.MousePointer = vbDefault

            ' Editing starts on the first data row in the tpEnviado column.
            trgConcurso.RowIndex = 1
            trgConcurso.ColumnIndex = 2

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub subMontaGrid()
        Dim RecordConcurso As DAORecordset

        Try
            trgConcurso.Clear()

            ' Cleared before the query so that a failed query leaves an empty grid.
            ReDim locArrayConcurso(0)
            trgConcurso.Rows = 0
            trgConcurso.Refresh(0)

            If Not supCreateRecordset("SELECT cdNroAno,tpEnviado FROM conc_concurso WHERE cdTipoConcurso = 0", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RecordConcurso) Then
                Exit Sub
            End If

            ReDim locArrayConcurso(0)
            trgConcurso.Rows = 0
            trgConcurso.Refresh(0)

            Do Until RecordConcurso.EOF

                ReDim Preserve locArrayConcurso(UBound6(locArrayConcurso, 1) + 1)
                locArrayConcurso(UBound6(locArrayConcurso, 1)).cdNroAno = RecordConcurso("cdNroAno").Value
                ' Null becomes 0 so the Short field can hold it.
                locArrayConcurso(UBound6(locArrayConcurso, 1)).tpEnviado = If(IsNull(RecordConcurso("tpEnviado").Value), 0, RecordConcurso("tpEnviado").Value)
                RecordConcurso.MoveNext()
            Loop

            ' Delete is enabled only with permission and when at least one row was loaded.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(form, False, False)
            If UBound6(locArrayConcurso, 1) = 0 Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)

            Call InserirLinha()

        Finally
            ' Runs on every exit, the early one included, and closes the recordset only when one
            ' was returned.
            If RecordConcurso Is Nothing = False Then
                RecordConcurso.Close()
            End If
        End Try
    End Sub
	
    Private Sub InserirLinha()

        ' Keeps the same bound and every entry, then makes the grid's row count equal the number
        ' of loaded entries.
        ReDim Preserve locArrayConcurso(UBound6(locArrayConcurso, 1))

        trgConcurso.Rows = UBound6(locArrayConcurso, 1)
        trgConcurso.Refresh(0)
		
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Try
            ' Asks for confirmation, then checks authorization before touching the table.
            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    Exit Sub
                End If

                ' The inner handler rolls back and rethrows, so the outer handler reports the
                ' error and the Finally restores the pointer.
                Try
                    Call supBeginTrans()

                    If Not supCreateRecordset("UPDATE conc_concurso SET tpEnviado = 0 WHERE cdTipoConcurso = 0",
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, SULibrary.modSUSQL.glbPlataforma) Then
                        Call supRollback()
                        Exit Sub
                    End If

                    sbbButtonBar.Buttons("Grava").Enabled = False

                    Call supCommitTrans()
                Catch ex As Exception
                    Call supRollback()
                    Throw
                End Try

                ' The reload and the focus reset happen only after a successful commit.
                Call subMontaGrid()

                Call supVoltaCampo(trgConcurso)
                trgConcurso.ColumnIndex = 1
                trgConcurso.RowIndex = 1
            End If

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
	
	Public Sub sbbButtonBar_Grava()
		Dim LinhaGrid As Short
		
        Try
            Screen6.MousePointer = vbHourglass

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            Try
                Call supBeginTrans()

                ' Clearing first means any matching row that has no entry in the array ends up
                ' with Null.
                If Not supCreateRecordset("UPDATE conc_concurso SET tpEnviado = Null WHERE cdTipoConcurso = 0", _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                For LinhaGrid = 1 To UBound6(locArrayConcurso, 1)
                    ' The {0} placeholder gets "Null" for 0 and the number otherwise, and cdNroAno
                    ' is appended after formatting; tpEnviado 2 with cdNroAno 15 gives "SET
                    ' tpEnviado = 2 ... AND cdNroAno = 15".
                    If Not supCreateRecordset(String.Format("UPDATE conc_concurso
                            SET tpEnviado = {0}
                            WHERE cdTipoConcurso = 0
                                AND cdNroAno = ",
                                        If(Val(locArrayConcurso(LinhaGrid).tpEnviado) = 0, "Null", Val(locArrayConcurso(LinhaGrid).tpEnviado))) & CStr(Val(locArrayConcurso(LinhaGrid).cdNroAno)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                Next

                Call supCommitTrans()
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try

            ' Reached only when every update succeeded and was committed; the early exits leave
            ' Save enabled.
            sbbButtonBar.Buttons("Grava").Enabled = False

            Call supVoltaCampo(trgConcurso)
            trgConcurso.ColumnIndex = 2
            trgConcurso.RowIndex = 1

            Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = vbDefault
        End Try
	End Sub
	
	Public Sub sbbButtonBar_Limpa()
        Try
            'Limpa a tela
            Call subMontaGrid()

            trgConcurso.RowIndex = 1

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
		
	End Sub
	
	Public Sub trgConcurso_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgConcurso.Fetch
        Try
            Select Case col
                Case 1
                    ' The Double is converted to text implicitly before trimming.
                    Value = Trim(locArrayConcurso(Row).cdNroAno)
                Case 2
                    Value = Trim(CStr(locArrayConcurso(Row).tpEnviado))
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
		
	End Sub
	
	''' <summary>
	''' The Row argument is not used; only the grid row count is re-synced with the array.
	''' </summary>
	Public Sub trgConcurso_RowInsert(ByVal Row As Integer)
        Try
            Call InserirLinha()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
		
	End Sub
	
	Public Sub trgConcurso_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgConcurso.CellValidate
        Try
            If Not supValidaCampo(trgConcurso) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    ' The text is converted implicitly to Double; non-numeric text throws, is
                    ' reported, and leaves the entry unchanged, and Save is not re-enabled by this
                    ' column.
                    locArrayConcurso(Row).cdNroAno = Value

                Case 2
                    If Trim(Value) = "" Then
                        locArrayConcurso(Row).tpEnviado = 0
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                    Else
                        ' CShort throws on text outside the Short range, which is reported through
                        ' supTrataErro.
                        locArrayConcurso(Row).tpEnviado = CShort(Value)
                        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(form, False, False)
                    End If
            End Select

            trgConcurso.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
		
	End Sub
	
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
	Public WithEvents trgConcurso As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
End Class
