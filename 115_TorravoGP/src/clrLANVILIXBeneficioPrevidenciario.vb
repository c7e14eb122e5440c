' Keeps the list of leave-reason codes stored in LANVILIX_BENEFICIO_PREVIDENCIARIO, editing it
' through an in-memory array that backs the grid trgMotivoAfast. subMontaGrid fills locArrayMotivo
' from that table joined to MOTIVOAFASTAMENTO and then appends one blank row. The grid pulls each
' cell through the Fetch handler, with grid row N reading array slot N. Cell edits are checked and
' written into the array, and row insert and delete reshape it. Grava replaces the whole table
' with the array's nonzero codes inside one transaction, and after each save, delete or clear the
' grid is rebuilt from the database.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUGRID
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary

Public Class clrLANVILIXBeneficioPrevidenciario
    Inherits SUControlador

    ''' <summary>
    ''' One grid row: the leave-reason code and its description. A code of 0 marks a row with
    ''' nothing chosen, which Fetch shows blank and Grava skips.
    ''' </summary>
    Friend Structure typVerba
        Dim cdAfastamento As Integer
        Dim dsAfastamento As String
    End Structure

    ''' <summary>
    ''' Backing store for the grid, used 1-based: slot 0 is never shown or saved, so after each
    ''' rebuild or resize UBound6 equals the grid row count.
    ''' </summary>
    Private locArrayMotivo() As typVerba

    Public WithEvents trgMotivoAfast As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting later slots down one and trimming the last. E.g.
    ''' with 4 rows and row 2 selected, slots 3 and 4 move to 2 and 3, the array shrinks to upper
    ''' bound 3 and the grid gets 3 rows.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim itemp As Short

        ' Row index 0 would be the unused slot, so nothing is removed when no row is selected.
        If trgMotivoAfast.RowIndex > 0 Then

            'Joga cada elemento do array uma posição acima
            '-------------------------------------------------------------------------------
            For itemp = trgMotivoAfast.RowIndex + 1 To trgMotivoAfast.Rows
                locArrayMotivo(itemp - 1) = locArrayMotivo(itemp)
            Next

            'Dimensiona o array para o tamanho do array - 1 (última posição do array)
            '-------------------------------------------------------------------------------
            ReDim Preserve locArrayMotivo(VB6ArrayMethods.UBound6(locArrayMotivo, 1) - 1)
            ' Deleting the only row leaves just slot 0; InserirLinha adds back one empty row so
            ' the grid does not end up with zero rows.
            If VB6ArrayMethods.UBound6(locArrayMotivo, 1) = 0 Then
                'Dimensiona para o tamanho = 1, carrega a primeira linha com valores default
                'e atualiza o grid (Exibe apenas line default)
                InserirLinha()
            Else
                trgMotivoAfast.Rows = VB6ArrayMethods.UBound6(locArrayMotivo, 1)
                trgMotivoAfast.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the stored codes with their descriptions, sets the button states and adds an empty
    ''' row for typing a new code. If the query fails, the grid is left empty and only the mouse
    ''' pointer is reset.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim rs As DAORecordset

        Try

            trgMotivoAfast.Clear()
            ReDim locArrayMotivo(0)
            trgMotivoAfast.Rows = 0
            trgMotivoAfast.Refresh(0)
            If Not supCreateRecordset("SELECT tbp.cd_Beneficio, ma.dsAfastamento
                    FROM LANVILIX_BENEFICIO_PREVIDENCIARIO tbp, MOTIVOAFASTAMENTO ma
                    WHERE tbp.cd_Beneficio = ma.cdAfastamento",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taOpenForwardOnly, glbPlataforma, rs) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
            ReDim locArrayMotivo(0)
            trgMotivoAfast.Rows = 0
            trgMotivoAfast.Refresh(0)
            Do While Not rs.EOF
                ' Each record is appended one slot past the current upper bound, so the first
                ' record lands in slot 1.
                ReDim Preserve locArrayMotivo(VB6ArrayMethods.UBound6(locArrayMotivo, 1) + 1)
                locArrayMotivo(VB6ArrayMethods.UBound6(locArrayMotivo, 1)).cdAfastamento = rs("cd_Beneficio").Value
                locArrayMotivo(VB6ArrayMethods.UBound6(locArrayMotivo, 1)).dsAfastamento = rs("dsAfastamento").Value
                rs.MoveNext()
            Loop

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            ' An upper bound of 0 here means the table had no rows, so there is nothing to delete.
            If VB6ArrayMethods.UBound6(locArrayMotivo, 1) = 0 Then sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            ' The trailing blank row is added after the button checks so it does not count as
            ' stored data.
            InserirLinha()

        Finally
            ' rs stays Nothing if the recordset was never created.
            If rs IsNot Nothing Then
                rs.Close()
            End If
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)

            Call subMontaGrid()

            trgMotivoAfast.Editable = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row of the table, not just the selected one, after confirmation and
    ''' authorization, then reloads the now-empty grid.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then

                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Try
                        supBeginTrans()
                        If Not supCreateRecordset("DELETE FROM LANVILIX_BENEFICIO_PREVIDENCIARIO",
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taExecute, glbPlataforma) Then
                            ' On a failed delete the transaction is rolled back and the grid is
                            ' left as it was; the Finally block still resets the pointer.
                            supRollback()
                            Exit Sub
                        End If
                        supCommitTrans()
                    Catch e As Exception
                        supRollback()
                        Throw
                    End Try
                    Call subMontaGrid()
                    Call supVoltaCampo(trgMotivoAfast)
                    ' Puts the cursor on the last row, which after a rebuild is the blank entry
                    ' row.
                    trgMotivoAfast.RowIndex = trgMotivoAfast.Rows
                    trgMotivoAfast.ColumnIndex = 1

                End If
            End If

        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves by replacing the table contents: deletes all rows and inserts one row per array slot
    ''' with a nonzero code, all in one transaction, then reloads the grid.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim itemp As Short

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try
                supBeginTrans()
                If Not supCreateRecordset("DELETE from LANVILIX_BENEFICIO_PREVIDENCIARIO",
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taExecute, glbPlataforma) Then Exit Sub
                For itemp = 1 To VB6ArrayMethods.UBound6(locArrayMotivo, 1)
                    ' Skips empty rows such as the trailing blank one, whose code is still 0.
                    If Val(locArrayMotivo(itemp).cdAfastamento) <> 0 Then
                        If Not supCreateRecordset($"INSERT INTO LANVILIX_BENEFICIO_PREVIDENCIARIO
                                VALUES ({Val(locArrayMotivo(itemp).cdAfastamento)})",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taExecute, glbPlataforma) Then Exit Sub

                    End If
                Next
                supCommitTrans()
            Catch e As Exception
                Call supRollback()
                Throw
            End Try
            Call subMontaGrid()
            Call supVoltaCampo(trgMotivoAfast)
            trgMotivoAfast.RowIndex = trgMotivoAfast.Rows
            trgMotivoAfast.ColumnIndex = 1
        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Discards unsaved grid edits by reloading from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Call subMontaGrid()
            Call supVoltaCampo(trgMotivoAfast)
            trgMotivoAfast.RowIndex = trgMotivoAfast.Rows
            trgMotivoAfast.ColumnIndex = 1
        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup dialog for column 1, passing its settings through the glb globals.
    ''' A chosen code comes back in glbItemSelect and is written into the current cell.
    ''' </summary>
    Public Sub trgMotivoAfast_ButtonClick()

        Try

            glbNomeDatabase = ""
            If trgMotivoAfast.ColumnIndex = 1 Then
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta de Motivo de Afastamento"
                glbNomeTabela = "MotivoAfastamento"
                glbCampo = "CdAfastamento @dsAfastamento"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "10 30"
                glbRetorno = "CdAfastamento"

                glbSQL = "SELECT CdAfastamento, DsAfastamento FROM MOTIVOAFASTAMENTO"
            End If

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                supTGItemSelect(trgMotivoAfast)
                Call SendKeys("{TAB}", False)
                ' Clears the selection so a later lookup where nothing is chosen is not mistaken
                ' for this one.
                glbItemSelect = CType(VB6VariantMethods.Null6, VB6Variant)
            End If
        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is ignored; ExcluiLinha works on the grid's current RowIndex.
    ''' </summary>
    Public Sub trgMotivoAfast_RowDelete(ByVal Row As Integer)

        Try
            Call ExcluiLinha()
        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies each cell from the array, with grid row N reading slot N. A code of 0 leaves Value
    ''' unchanged, so the cell shows nothing.
    ''' </summary>
    Public Sub trgMotivoAfast_Fetch(ByRef Row As Integer,
                                 ByRef col As Short,
                                 ByRef Value As String) Handles trgMotivoAfast.Fetch

        Try

            Select Case col
                Case 1
                    If locArrayMotivo(Row).cdAfastamento <> 0 Then
                        Value = Trim(CStr(locArrayMotivo(Row).cdAfastamento))
                    End If
                Case 2
                    Value = Trim(locArrayMotivo(Row).dsAfastamento)
            End Select
        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one default slot (code 0, no description) at the end and grows the grid to match.
    ''' </summary>
    Private Sub InserirLinha()
        ReDim Preserve locArrayMotivo(VB6ArrayMethods.UBound6(locArrayMotivo, 1) + 1)
        trgMotivoAfast.Rows = VB6ArrayMethods.UBound6(locArrayMotivo, 1)
        trgMotivoAfast.Refresh(0)
    End Sub

    ''' <summary>
    ''' New rows are added at the end, whatever Row is passed.
    ''' </summary>
    Public Sub trgMotivoAfast_RowInsert(ByVal Row As Integer)

        Try
            Call InserirLinha()
        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Checks a code typed in column 1. It is rejected with Cancel if another row already holds it
    ''' or if MOTIVOAFASTAMENTO has no such code; otherwise its description is copied into the array
    ''' from that table.
    ''' </summary>
    Public Sub trgMotivoAfast_CellValidate(ByRef Row As Integer,
                                        ByRef col As Short,
                                        ByRef Value As String,
                                        ByRef Cancel As Boolean) Handles trgMotivoAfast.CellValidate
        Dim itemp As Short
        Dim rs As DAORecordset

        Try

            If Not supValidaCampo(trgMotivoAfast) Then Exit Sub

            Select Case col
                Case 1
                    If Value <> "" Then
                        For itemp = 1 To VB6ArrayMethods.UBound6(locArrayMotivo, 1)
                            ' Value is a string compared with an Integer field, relying on Option
                            ' Strict Off conversion. The edited row itself is excluded, so
                            ' re-entering its own code is accepted.
                            If locArrayMotivo(itemp).cdAfastamento = Value And itemp <> Row Then
                                Call supSMsgBox("Motivo de Afastamento já informado.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    ' The code is stored before the lookup, and the description query reads it
                    ' back from the array.
                    locArrayMotivo(Row).cdAfastamento = Value

                    If Not supCreateRecordset($"SELECT dsAfastamento FROM MOTIVOAFASTAMENTO WHERE cdAfastamento = {locArrayMotivo(Row).cdAfastamento}",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

                    If rs.EOF Then
                        Call supSMsgBox("Motivo de Afastamento não cadastrado.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    locArrayMotivo(Row).dsAfastamento = rs("dsAfastamento").Value

                    trgMotivoAfast.Refresh(0)


            End Select

            Call trgMotivoAfast.Refresh(0)

        Catch e As Exception
            Call supTrataErro(Err, vbNullString)
        Finally
            ' rs is Nothing when validation exits before the lookup, e.g. for a duplicate code.
            If rs IsNot Nothing Then
                rs.Close()
            End If
        End Try

    End Sub


End Class
