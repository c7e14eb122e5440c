' Adds each payroll row's monthly amount into running totals. It also manages a grid where the
' user enters verba codes. SomaValor1 reads the current row of snpFicha, and in one branch
' snpFuncionario. It adds or subtracts vlMensal in three places: the current level total, the
' grand total, and the LocVerbasNivel cell addressed by level, competence period, verba slot and
' calculation type. The grid is virtual: trgVerbas_Fetch reads every cell from locVerbas, and
' trgVerbas_CellValidate and the lookup button write into locVerbas. So locVerbas is the single
' state that the grid events share.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    Private Sub SomaValor1()

        ' A type P row with inRetificacao D, or a type D row with C, reduces the totals instead of
        ' increasing them. The cell's code, description and competence are written here because
        ' the Exit Sub skips the shared assignments at the end.
        If (snpFicha("TpCategoria").Value = "P" And snpFicha("inRetificacao").Value = "D") Or (snpFicha("TpCategoria").Value = "D" And snpFicha("inRetificacao").Value = "C") Then
            ' The amount is formatted to two decimals as text and turned back into a number
            ' implicitly, which Option Strict Off allows. For example, 1234.5 becomes "1,234.50"
            ' before it is subtracted.
            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu - VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
            locTotalValor = locTotalValor - VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba _
                - VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).cdverba = snpFicha("cdVerba").Value
            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).dsVerba = snpFicha("DsAbreviada").Value
            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlComplemento.Value = VB6Methods.Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0)
            Exit Sub
        End If

        ' Type F rows with inRetificacao D or C are handled by the
        ' chkSomarFormadorascomRetificacao option. This test reads snpFuncionario, not snpFicha.
        If (snpFuncionario("TpCategoria").Value = "F" And snpFuncionario("inRetificacao").Value = "D") Or (snpFuncionario("TpCategoria").Value = "F" And snpFuncionario("inRetificacao").Value = "C") Then

            ' Unchecked: the amount goes only into locTotalValorFormadora and a retification slot.
            ' The level total, the grand total and vlVerba do not change.
            If chkSomarFormadorascomRetificacao.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

                locTotalValorFormadora = locTotalValorFormadora + VB6Methods.Format6(modGPLIB.funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00", 0, 0)

                If snpFuncionario("inRetificacao").Value = "B" Then
                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba + VB6Methods.Format6(modGPLIB.funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00", 0, 0)
                ElseIf snpFuncionario("inRetificacao").Value = "C" Then

                    ' Retification C accumulates in vlRetificacao(1). Any other value, which here
                    ' means D, accumulates in vlRetificacao(2), as the Else below shows.
                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(1) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(1) + VB6Methods.Format6(modGPLIB.funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00", 0, 0)
                Else
                    LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(2) = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFuncionario("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(2) + VB6Methods.Format6(modGPLIB.funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00", 0, 0)
                End If
            Else
                ' Checked: the row counts like an ordinary amount, adding to the level total, the
                ' grand total and the cell's vlVerba.
                locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
                locTotalValor = locTotalValor + VB6Methods.Format6(modGPLIB.funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00", 0, 0)
                LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba _
                    + VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
            End If
        Else
            ' Every other row adds its amount to the level total, the grand total and the cell.
            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
            locTotalValor = locTotalValor + VB6Methods.Format6(modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2), "###,##0.00", 0, 0)
            LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlVerba _
                + modGPLIB.funFormataValor(snpFicha("vlMensal").Value, 2)
        End If
        ' On each path that reaches this point, the cell's code, abbreviated description and
        ' mm/yyyy competence are filled from snpFicha. So even a cell that only received
        ' retification values gets labelled.
        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).cdverba = snpFicha("cdVerba").Value
        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).dsVerba = snpFicha("DsAbreviada").Value
        LocVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & VB6Methods.Format6(snpFicha("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpFicha("cdVerba").Value).cdverba, snpFicha("tpCalculo").Value).vlComplemento.Value = VB6Methods.Format6(snpFicha("DtCompetencia").Value, "mm/yyyy", 0, 0)

    End Sub
    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Try
            ' Cell edits go to the shared grid routine. Any exception is reported through
            ' supTrataErro instead of leaving the event.
            supTGCellChange(trgVerbas)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Try
            ' A click on column 2 moves the cursor back to column 1, so the cursor lands on the
            ' code column instead.
            If (trgVerbas.ColumnIndex = 2) Then
                trgVerbas.ColumnIndex = 1
            End If
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Try
            ' The lookup dialog takes its parameters from the modSULIB globals. They must all be
            ' set before supConsultaTabela runs. It lists the Verba table ordered by description
            ' and returns cdVerba.
            modSULIB.glbNomeTabela = ("Verba")
            modSULIB.glbCampo = ("cdVerba dsVerba")
            modSULIB.glbNomeColunas = ("[Código] [Descrição]")
            modSULIB.glbRetorno = ("cdVerba")
            modSULIB.glbSQL = ("SELECT cdVerba,dsVerba FROM Verba ")
            modSULIB.glbSQL = modSULIB.glbSQL & (" ORDER BY dsVerba")
            modSULIB.glbNomeDatabase = ("")
            ' The lookup runs on the company database connection.
            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            modSULIB.supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen, and the grid is left as it was.
            If modSULIB.glbItemSelect <> "" Then
                modSUGRID.supTGItemSelect(trgVerbas)
                ' The TAB moves focus off the code cell. glbItemSelect is then reset to Null so
                ' the next lookup does not reuse this selection.
                modRotinas.SendKeys("{TAB}", False)
                modSULIB.glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Try
            ' When locVerbas has upper bound 0, there are no rows, so the column adjustments are
            ' skipped.
            If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then
                Exit Sub
            End If

            ' Column 3 is redirected to column 2, which keeps the cursor within the two columns
            ' that Fetch fills.
            If (trgVerbas.ColumnIndex = 3) Then
                trgVerbas.ColumnIndex = 2
            End If

            ' Columns 1 and 2 share help context 11491.
            Select Case trgVerbas.ColumnIndex
                Case 1
                    trgVerbas.HelpContextID = 11491

                Case 2
                    trgVerbas.HelpContextID = 11491
            End Select
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' The grid calls this for each cell it shows. Value is filled from locVerbas at index Row.
    ''' </summary>
    Private Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbas.Fetch
        Try
            ' A row beyond the upper bound of locVerbas leaves Value unchanged instead of raising
            ' an index error.
            If VB6ArrayMethods.UBound6(locVerbas, 1) < Row Then
                Exit Sub
            End If

            Select Case Col
                ' The code is trimmed for display. The description is shown as stored.
                Case 1 'Código da Verba.
                    Value = Trim(locVerbas(Row).campo1)

                Case 2 'Descrição da Verba.
                    Value = locVerbas(Row).campo2
            End Select
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Try
            supTGGotFocus(trgVerbas)
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Try
            ' New and deleted rows are handed to IncluiNovaLinha and excluilinha, which keep
            ' locVerbas in step with the grid.
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Try
            excluilinha()
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Checks a typed verba code before it is stored in locVerbas. Setting Cancel rejects the edit.
    ''' Jumping to EventExitSub also skips storing the code and refreshing the row.
    ''' </summary>
    Private Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Try
            ' When the generic field check fails, the handler leaves without setting Cancel.
            If modSULIB.supValidaCampo(trgVerbas) = False Then
                GoTo EventExitSub
            End If

            Dim i As Short

            Select Case Col
                Case 1 'Código.

                    ' A blank code skips the checks and keeps the row's existing description. Text
                    ' that is not a number makes CShort throw, and supTrataErro reports it.
                    If Trim(Value) <> "" Then
                        ' Code 0 clears the description without a lookup or duplicate check.
                        If CShort(Value) <> 0 Then
                            ' Rows are scanned from index 1. The row being edited is excluded, so
                            ' saving the same code again is not treated as a duplicate.
                            For i = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)
                                If locVerbas(i).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And i <> Row Then
                                    Call modSULIB.supSMsgBox("Verba já informada.", 48) : Cancel = True : GoTo EventExitSub
                                End If
                            Next


                            ' Procuraverba returns the description for the code, normalised
                            ' through CShort, so "007" is looked up as "7". An empty result means
                            ' the verba is not registered, and the edit is cancelled.
                            locVerbas(Row).campo2 = modComum.Procuraverba(CStr(CShort(Value)), "")
                            If locVerbas(Row).campo2 = "" Then
                                Call modSULIB.supSMsgBox("Verba não cadastrada.", 48) : Cancel = True : GoTo EventExitSub
                            End If
                        Else
                            locVerbas(Row).campo2 = ""
                        End If
                    End If

                    ' The code is stored exactly as typed, after the description has been
                    ' resolved.
                    locVerbas(Row).campo1 = Value
            End Select

            ' The row is refreshed so the description written to locVerbas is shown, since the
            ' grid reads its cells back through trgVerbas_Fetch.
            trgVerbas.RefreshRow = 0
EventExitSub:
        Catch ex As Exception
            supTrataErro(Err(), vbNullString)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label4 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label4_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Frees the designer components only when disposing is true. The base Dispose sits in Finally,
    ''' so it runs even if freeing a component throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
