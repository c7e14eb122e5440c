' Edits the list of verba codes stored in the SigfisVerbas table through a grid backed by an
' in-memory array. Form_Load empties the array, then Leitura fills it with one element per stored
' code plus its looked-up description. The grid reads cell text through TgrBase_Fetch and writes
' edits through TgrBase_CellValidate. Rows are added or removed by resizing the array and setting
' the grid row count to its upper bound, so grid row n is element n and element 0 is never shown.
' Grava replaces the whole table in one transaction and closes the form.
Imports VBLibrary.VBRUN
Imports SUControls
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports Torravo.GP.modComum
Imports VBLibrary
Imports VBLibrary.VB6ErrorMethods

Public Class clrSigfisVerbas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Used from index 1: campo1 holds the code as typed and campo2 its description. Fetch also
    ''' reads campo3 and campo4, but nothing here sets them.
    ''' </summary>
    Private glfTabelaBase() As typQualquer
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents tgrBase As ISUGrid

    ''' <summary>
    ''' Deletes every stored row and reinserts the array in grid order, all in one transaction, so a
    ''' failed insert rolls back and the previous contents remain.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim xI As Integer

        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Try
                supBeginTrans()

                If Not supCreateRecordset("DELETE FROM SigfisVerbas", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If

                For xI = 1 To VB6ArrayMethods.UBound6(glfTabelaBase, 1)
                    ' The first blank code ends the loop, so the trailing blank entry row is not
                    ' inserted, and neither is any row after a blank one.
                    If glfTabelaBase(xI).campo1 = "" Then Exit For
                    ' Val turns the typed text into a number, so "0012" is stored as 12.
                    If Not supCreateRecordset($"INSERT INTO SigfisVerbas (CdVerba)
                            VALUES ({Val(glfTabelaBase(xI).campo1)})", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next xI

                supLogAtualizacao(sbbButtonBar.Menu, "ALT VERBASTEPE")
                supCommitTrans()
            Catch exTrans As Exception
                supRollback()
                Throw
            End Try

            ' Reached only after the commit succeeds.
            sbbButtonBar.Buttons("Grava").Enabled = False
            supFechaForm()

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Clears without reloading from the table. Inicializacao_de_Campos leaves the upper bound at
    ''' 0, so this test always passes and one blank row is offered for entry.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Inicializacao_de_Campos()

            If VB6ArrayMethods.UBound6(glfTabelaBase, 1) = 0 Then
                IncluiNovaLinha()
                supTGPosicionaUltimaLinha(tgrBase)
            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the current grid row by shifting later elements down one place and shrinking the
    ''' array. For example, with rows 1 to 3, deleting row 2 copies element 3 into 2, and the bound
    ''' drops to 2. The loop ends at tgrBase.Rows, which is kept equal to the array's upper bound.
    ''' </summary>
    Private Sub Excluilinha()

        Dim xI As Integer

        If tgrBase.RowIndex > 0 Then
            For xI = tgrBase.RowIndex + 1 To tgrBase.Rows
                glfTabelaBase(xI - 1).campo1 = glfTabelaBase(xI).campo1
                glfTabelaBase(xI - 1).campo2 = glfTabelaBase(xI).campo2
            Next xI

            ReDim Preserve glfTabelaBase(VB6ArrayMethods.UBound6(glfTabelaBase, 1) - 1)
            ' If the only row was deleted, a blank one is added so the grid is never empty.
            ' IncluiNovaLinha already sets Rows and refreshes, which is why the method returns
            ' here.
            If VB6ArrayMethods.UBound6(glfTabelaBase, 1) = 0 Then
                IncluiNovaLinha()
                Exit Sub
            End If
            tgrBase.Rows = VB6ArrayMethods.UBound6(glfTabelaBase, 1)
            tgrBase.Refresh(0)
        End If

    End Sub

    '********************************************************************************
    'Form_Load -> Carrega o Formuláro Principal                                      *
    '********************************************************************************
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)

            ' Column 1 gets a help button for the code lookup done in TgrBase_ButtonClick.
            tgrBase.Column(1).HelpButton = True

            LimpaFormNovo(Form)

            'Inicializacao de Variaveis de acordo com o Flag
            Inicializacao_de_Campos()

            'Captura dados e exibe em tela
            Leitura()

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Grows the array by one empty element and matches the grid row count to the new upper bound.
    ''' </summary>
    Private Sub IncluiNovaLinha()


        ReDim Preserve glfTabelaBase(VB6ArrayMethods.UBound6(glfTabelaBase, 1) + 1)

        tgrBase.Rows = VB6ArrayMethods.UBound6(glfTabelaBase, 1)
        tgrBase.Refresh(0)

    End Sub

    Private Sub Inicializacao_de_Campos()

        ' Element 0 remains only as a placeholder, so the bound is 0 and the grid shows no rows.
        ReDim glfTabelaBase(0)

        tgrBase.Rows = 0
        tgrBase.Refresh(0)

    End Sub

    ''' <summary>
    ''' Appends each stored code in ascending order and looks up its description with Procuraverba.
    ''' An empty table gives one blank row. Exceptions are not caught here and go to the caller's
    ''' handler.
    ''' </summary>
    Private Sub Leitura()

        Dim xRegistro As DAORecordset = Nothing

        Try

            If Not supCreateRecordset("SELECT * FROM SigfisVerbas ORDER BY cdVerba ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, xRegistro) Then
                Exit Sub
            End If

            If Not xRegistro.EOF Then
                While Not xRegistro.EOF
                    ReDim Preserve glfTabelaBase(VB6ArrayMethods.UBound6(glfTabelaBase, 1) + 1)

                    glfTabelaBase(VB6ArrayMethods.UBound6(glfTabelaBase, 1)).campo1 = xRegistro![cdVerba].Value
                    glfTabelaBase(VB6ArrayMethods.UBound6(glfTabelaBase, 1)).campo2 = modComum.Procuraverba(xRegistro![cdVerba].Value, " ")
                    tgrBase.Rows = VB6ArrayMethods.UBound6(glfTabelaBase, 1)
                    ' Moves the current row to the element just appended.
                    tgrBase.RowIndex = VB6ArrayMethods.UBound6(glfTabelaBase, 1)

                    xRegistro.MoveNext()
                End While

                tgrBase.Rows = VB6ArrayMethods.UBound6(glfTabelaBase, 1)

                tgrBase.Refresh(0)

                supTGPosicionaUltimaLinha(tgrBase)
            Else
                IncluiNovaLinha()
                supTGPosicionaUltimaLinha(tgrBase)
            End If

        Finally
            ' Closes the recordset on every exit path, including errors.
            If Not xRegistro Is Nothing Then
                xRegistro.Close()
            End If
        End Try

    End Sub

    Public Sub TgrBase_Click()

        Try

            ' Column 2 only shows the derived description, so a click there moves focus to the
            ' code column.
            If tgrBase.ColumnIndex = 2 Then tgrBase.ColumnIndex = 1

        Catch ex As Exception

            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The lookup reads these global values. It lists only verbas with tpCategoria 'P', and the
    ''' cdVerba column is returned into the current cell.
    ''' </summary>
    Public Sub TgrBase_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Consulta de Verba"
            glbNomeTabela = "Verba"
            glbTamanhoColunas = "7 47"
            glbCampo = "[cdVerba][dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba,dsVerba FROM Verba  Where tpCategoria = 'P' ORDER BY cdVerba"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)
            supTGItemSelect(tgrBase)

            SendKeys("{TAB}", False)
            ' Clears the selection so that a later lookup does not reuse it.
            glbItemSelect = VB6VariantMethods.Null6
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub


    Public Sub TgrBase_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrBase.Fetch

        Try

            Select Case col
                Case 1
                    ' Row indexes the array directly, which relies on grid rows being numbered
                    ' from 1.
                    Value = glfTabelaBase(Row).campo1
                Case 2
                    Value = glfTabelaBase(Row).campo2
                Case 3
                    Value = glfTabelaBase(Row).campo3
                Case 4
                    Value = glfTabelaBase(Row).campo4
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub TgrBase_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub TgrBase_RowDelete(ByVal Row As Integer)

        Try

            Excluilinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


    ''' <summary>
    ''' Only column 1 is checked. A blank code on any row but the last deletes that row. A blank
    ''' code on the last row is kept as the entry row.
    ''' </summary>
    Public Sub TgrBase_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBase.CellValidate

        Dim xI As Integer

        Try

            If Not supValidaCampo(tgrBase) Then Exit Sub

            Select Case col
                Case 1
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfTabelaBase, 1) Then
                            Cancel = False
                            Excluilinha()
                            Exit Sub
                        End If
                    Else
                        For xI = 1 To VB6ArrayMethods.UBound6(glfTabelaBase, 1)
                            ' The duplicate check is numeric, so "7" and "07" count as the same
                            ' code. The row being edited is skipped.
                            If Val(glfTabelaBase(xI).campo1) = Val(Value) And xI <> Row Then
                                supSMsgBox("Verba já informada!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        glfTabelaBase(Row).campo2 = modComum.Procuraverba(Val(Value), " ")
                        ' An empty description means the code is not registered, so the edit is
                        ' cancelled.
                        If glfTabelaBase(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                        tgrBase.Refresh(0)

                    End If
                    ' Stores the text as typed. Grava converts it with Val when saving.
                    glfTabelaBase(Row).campo1 = Value
            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
