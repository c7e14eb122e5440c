' Lets the user choose Afastamento or Falta, loads the matching codes into an in-memory array
' shown through a virtual grid, and lets each row be marked Sim or Não for the
' inPerdeValeTransporte flag. Leaving the combo runs CarregaGrid, which fills LocLotacao2 from the
' database. The grid reads cells through trgLotacao_Fetch, and edits pass through
' trgLotacao_CellValidate, which writes them back into the same array. sbbButtonBar_Grava walks
' that array and issues one UPDATE per marked row inside a single transaction. Limpa_Form resets
' the combo, the buttons and the array together.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Public Class clrAfastamentoFalta
    Inherits SUControlador

    ''' <summary>
    ''' Opened by CarregaGrid for the load query and closed when the loop ends.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset
    ''' <summary>
    ''' Backing store for the grid. Element 0 is kept blank, so grid row numbers are array indices.
    ''' campo1 holds the Sim/Não text, campo2 the code, campo3 the interval sequence (Afastamento
    ''' only) and campo4 the description.
    ''' </summary>
    Private LocLotacao2() As typQualquer
    ''' <summary>
    ''' Loop counter held as a field and shared by several methods; each loop sets it again before
    ''' use.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Form_Paint, so Limpa_Form runs once when the form
    ''' is first drawn.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox

    Public WithEvents trgLotacao As SUControls.ISUGrid

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub CarregaGrid()

        Dim locSQL As String

        ' ListIndex 0 is the blank entry added in Form_Load, 1 is Afastamento and 2 is Falta, so a
        ' blank choice loads nothing.
        If cboTipoCalculo.ListIndex = 0 Then

            Exit Sub

        End If

        If cboTipoCalculo.ListIndex = 1 Then

            ' Returns one row per interval of each motive. Ordering by description and then
            ' sqIntervalo keeps the intervals of one code adjacent, which the description check
            ' below relies on.
            locSQL = "Select MotivoAfastamento.cdAfastamento,MotivoAfastamento.dsAfastamento, MotivoAfastamentoIntervalo.inPerdeValeTransporte, sqIntervalo "
            locSQL = locSQL & " from MotivoAfastamento,MotivoAfastamentoIntervalo"
            locSQL = locSQL & " WHERE MotivoAfastamento.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"
            locSQL = locSQL & " order by dsAfastamento,sqIntervalo"

        Else

            locSQL = "Select * from Ausencia"
            locSQL = locSQL & " order by dsAusencia"

        End If

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordSet, glbPlataforma, snpWk) Then
            Exit Sub
        End If

        ReDim LocLotacao2(0)
        Me.trgLotacao.Clear()
        If cboTipoCalculo.ListIndex = 1 Then
            ' Column 3 shows sqIntervalo, which only the Afastamento query returns.
            Me.trgLotacao.ColumnVisible(3) = True
        Else
            Me.trgLotacao.ColumnVisible(3) = False
        End If
        Me.trgLotacao.Refresh(0)

        ' Sized to RecordCount, so records fill indices 1 to RecordCount and index 0 stays blank.
        ' For example, 5 records give an upper bound of 5, which later becomes the grid's row
        ' count.
        ReDim LocLotacao2(snpWk.RecordCount)

        For locContador = 1 To snpWk.RecordCount

            If cboTipoCalculo.ListIndex = 1 Then
                If snpWk("inPerdeValeTransporte").Value = "S" Then
                    LocLotacao2(locContador).campo1 = "Sim"
                Else
                    LocLotacao2(locContador).campo1 = "Não"
                End If
                LocLotacao2(locContador).campo2 = snpWk("cdAfastamento").Value
                LocLotacao2(locContador).campo3 = VB.Trim(snpWk("sqIntervalo").Value)
                ' Writes the description only on the first row of each code. If code 7 has
                ' intervals 1 and 2, the first row shows the text and the second stays blank. For
                ' row 1 the comparison is made against the blank element 0.
                If LocLotacao2(locContador).campo2 <> LocLotacao2(locContador - 1).campo2 Then
                    LocLotacao2(locContador).campo4 = VB.Trim(snpWk("dsAfastamento").Value)
                End If
            Else
                If snpWk("inPerdeValeTransporte").Value = "S" Then
                    LocLotacao2(locContador).campo1 = "Sim"
                Else
                    LocLotacao2(locContador).campo1 = "Não"
                End If
                ' Falta rows have no interval, so campo3 stays empty.
                LocLotacao2(locContador).campo2 = snpWk("CdAusencia").Value
                LocLotacao2(locContador).campo4 = VB.Trim(snpWk("dsAusencia").Value)
            End If

            snpWk.MoveNext()

        Next

        Me.trgLotacao.Rows = VB6ArrayMethods.UBound6(LocLotacao2, 1)
        Me.trgLotacao.Refresh(0)
        snpWk.Close()

        ' After a load, Grava is enabled according to supPermiteGravacao for this form.
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

    End Sub

    Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' Pressing F2 sends F4, which opens the drop-down list of a Windows combo box.
            If KeyCode = System.Windows.Forms.Keys.F2 Then

                modRotinas.SendKeys("{F4}", False)

            End If

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub cboTipoCalculo_Leave()

        Try

            ' The grid is reloaded only when the combo passes validation and has a value.
            If supValidaCampo(Me.cboTipoCalculo) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(Me.cboTipoCalculo) = False Then
                Exit Sub
            End If

            Call CarregaGrid()

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Paint()

        Try

            If locPrimeiraVez = True Then
                Call Limpa_Form()
                locPrimeiraVez = False
            End If

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' Resets the form without touching Cancel, so the unload continues.
            Call Limpa_Form()

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim locSQL As String

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Authorization is checked before the transaction begins, so a refusal leaves the
            ' database untouched and only restores the cursor.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            For locContador = 1 To VB6ArrayMethods.UBound6(LocLotacao2, 1)

                ' Rows whose Sim/Não cell is blank are skipped. Only the first letter is tested,
                ' so both "Sim" and "S" write S, and any other non-blank text writes N.
                If VB.Trim(VB.Mid(VB.UCase(LocLotacao2(locContador).campo1), 1, 1)) = "" Then
                    GoTo Proximo_Codigo
                Else

                    If cboTipoCalculo.ListIndex = 1 Then

                        locSQL = "UPDATE MotivoAfastamentoIntervalo SET "
                        If VB.Trim(VB.Mid(VB.UCase(LocLotacao2(locContador).campo1), 1, 1)) = "S" Then
                            locSQL = locSQL & "inPerdeValeTransporte = """ & supDuplicaAspas("S") & """"
                        Else
                            locSQL = locSQL & "inPerdeValeTransporte = """ & supDuplicaAspas("N") & """"
                        End If
                        ' Codes go through Val and are embedded as numbers. For example, "12"
                        ' gives "WHERE CdAfastamento = 12". Adding sqIntervalo makes each interval
                        ' row update only its own record.
                        locSQL = locSQL & " WHERE CdAfastamento = " & VB.Val(LocLotacao2(locContador).campo2)
                        locSQL = locSQL & " AND sqIntervalo = " & VB.Val(LocLotacao2(locContador).campo3)

                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' One log entry is written for each updated Afastamento row, named by its
                        ' code.
                        If supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT  PERDA VT- Afastamento:" & VB.Val(LocLotacao2(locContador).campo2)) Then
                        End If

                    Else

                        locSQL = "UPDATE Ausencia SET "
                        If VB.Trim(VB.Mid(VB.UCase(LocLotacao2(locContador).campo1), 1, 1)) = "S" Then
                            locSQL = locSQL & "inPerdeValeTransporte = """ & supDuplicaAspas("S") & """"
                        Else
                            locSQL = locSQL & "inPerdeValeTransporte = """ & supDuplicaAspas("N") & """"
                        End If
                        ' Falta rows are keyed by code alone.
                        locSQL = locSQL & " WHERE CdAusencia = " & VB.Val(LocLotacao2(locContador).campo2)

                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' One log entry is written for each updated Falta row.
                        supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT  PERDA VT- Falta:" & VB.Val(LocLotacao2(locContador).campo2))

                    End If

                End If

Proximo_Codigo:

            Next

            ' Commits only after the loop has updated every marked row.
            supCommitTrans()


        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' Runs whether the save succeeded or failed, so the grid is cleared and a type must be
            ' chosen again.
            supLimpaForm(Me.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Both buttons stay off until CarregaGrid enables Grava again.
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()
            Call supVoltaCampo(cboTipoCalculo)

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Me.cboTipoCalculo.Clear()
            ' The blank first item makes ListIndex 0 mean "no selection", which CarregaGrid and
            ' Limpa_Form rely on.
            Me.cboTipoCalculo.AddItem(" ", -1)
            Me.cboTipoCalculo.AddItem("Afastamento", -1)
            Me.cboTipoCalculo.AddItem("Falta", -1)
            Me.trgLotacao.Column(1).HelpButton = True

            ' Starts with only the blank element, so the grid shows no rows.
            ReDim LocLotacao2(0)

            locPrimeiraVez = True

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Private Sub Limpa_Form()

        Try

            ' Selecting the blank item hides the type until the user picks one again.
            Me.cboTipoCalculo.ListIndex = 0

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            ReDim LocLotacao2(0)

            ' After the ReDim the upper bound is 0, so the grid is set to zero rows.
            Me.trgLotacao.Rows = VB6ArrayMethods.UBound6(LocLotacao2, 1)
            Me.trgLotacao.ColumnVisible(3) = False
            Me.trgLotacao.Refresh(0)

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgLotacao_CellChange()

        Try

            supTGCellChange(Me.trgLotacao)

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub TrgLotacao_click()

        Try

            ' Every click moves the focus to the Sim/Não column.
            Me.trgLotacao.ColumnIndex = 1

            Select Case Me.trgLotacao.ColumnIndex

                Case 2, 3, 4
                    If LocLotacao2(Me.trgLotacao.RowIndex).campo1 = "" Then
                        Me.trgLotacao.ColumnIndex = 1
                        Exit Sub
                    End If

            End Select

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLotacao.Fetch

        Try

            ' The virtual grid asks for cells one at a time. Row is used directly as the array
            ' index, matching the 1-based filling in CarregaGrid.
            Select Case Col

                Case 1
                    Value = LocLotacao2(Row).campo1
                Case 2
                    Value = LocLotacao2(Row).campo2
                Case 3
                    Value = LocLotacao2(Row).campo3
                Case 4
                    Value = LocLotacao2(Row).campo4

            End Select

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgLotacao_Enter()

        Try

            ' Entering the grid places the cursor on the first data row.
            Me.trgLotacao.RowIndex = 1
            supTGGotFocus(Me.trgLotacao)

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate

        Try

            If supValidaCampo(Me.trgLotacao) = False Then
                Exit Sub
            End If

            Select Case Col

                Case 1 'Opcao

                    ' A blank value is accepted unchanged on any row except the last. On the last
                    ' row it falls through and fails the S/N check.
                    If Value = "" AndAlso Row < VB6ArrayMethods.UBound6(LocLotacao2, 1) Then
                        Cancel = False
                        Exit Sub
                    End If

                    ' Uppercasing lets a lowercase "s" or "n" pass. The stored text is then
                    ' replaced by "Sim" or "Não", because each loop below includes Row itself.
                    Value = VB.UCase(Value)

                    If VB.Mid(VB.Trim(Value), 1, 1) <> "S" And VB.Mid(VB.Trim(Value), 1, 1) <> "N" Then
                        supSMsgBox("Seleção inválida.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    LocLotacao2(Row).campo1 = Value

                    Select Case VB.Mid(VB.Trim(Value), 1, 1)

                        Case "S"
                            ' Sim spreads forward from Row to the end, while Não spreads backward
                            ' from row 1 to Row, and both touch only rows with the same code. For
                            ' code 7 on rows 3 to 5, S on row 4 marks rows 4 and 5, and N on row 4
                            ' marks rows 3 and 4.
                            For locContador = Row To VB6ArrayMethods.UBound6(LocLotacao2, 1)
                                If LocLotacao2(locContador).campo2 = LocLotacao2(Row).campo2 Then
                                    LocLotacao2(locContador).campo1 = "Sim"
                                End If
                            Next
                        Case "N"
                            For locContador = 1 To Row
                                If LocLotacao2(locContador).campo2 = LocLotacao2(Row).campo2 Then
                                    LocLotacao2(locContador).campo1 = "Não"
                                End If
                            Next

                    End Select

                    ' Only the current row is redrawn here.
                    Me.trgLotacao.Refresh(Me.trgLotacao.RowIndex)

            End Select

        Catch Exception As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
