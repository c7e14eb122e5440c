' Edits four lists of verba codes that are stored together in the ExtContribuicaoVerbas table and
' told apart by cdTipo 9, 10, 15 and 16, using three virtual grids on three tabs. LeituraTCE loads
' each list into a typQualquer array. The grids' Fetch handlers read those arrays cell by cell,
' and their CellValidate handlers write checked edits back. sbbButtonBar_Grava checks every list,
' then deletes the whole table and reinserts every row inside one transaction. Arrays start at
' index 1, each grid's Rows is kept equal to its array's UBound, and the string LocControle picks
' the array that IncluiNovaLinha and excluilinha change, so it must name the right list before
' either is called.
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6.Tools
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN

Imports SULibrary
Imports SUControls

Public Class clrExtContribParamVerba
    Inherits SUControlador

    ''' <summary>
    ''' One recordset shared by the four reads in LeituraTCE; each read closes it before the next
    ''' query reopens it.
    ''' </summary>
    Dim snpWk As DAORecordset

    ''' <summary>
    ''' Tab captions set by Form_Load at indexes 1 to 3; index 0 stays empty.
    ''' </summary>
    Dim locTabItens() As String
    ''' <summary>
    ''' Gross remuneration list, saved with cdTipo 9. In each row, campo1 is the verba code
    ''' (CdVerba), campo2 its description from Procuraverba, campo3 the operation "+" or "-"
    ''' (InOperacao) and campo4 "M" or "I" (InValor). Index 0 is never shown, so UBound6 is the row
    ''' count and a UBound of 0 means an empty list.
    ''' </summary>
    Dim LocRemuneracao() As typQualquer
    ''' <summary>
    ''' Net remuneration list, saved with cdTipo 10, with the same row layout; it shares
    ''' tgrRemuneracao with LocRemuneracao and is shown while optRemLiquido is selected.
    ''' </summary>
    Dim LocRemuneracaoLiquida() As typQualquer
    ''' <summary>
    ''' List saved with cdTipo 15, with the same layout plus campo5, "S" or "N", read from InDecimo
    ''' and kept in the hidden column 5 of tgrPessoal.
    ''' </summary>
    Dim LocPessoal() As typQualquer
    ''' <summary>
    ''' List saved with cdTipo 16, with the same four fields as LocRemuneracao.
    ''' </summary>
    Dim LocPatronal() As typQualquer
    ''' <summary>
    ''' Holds "Remuneracao", "RemuneracaoLiquida", "Pessoal" or "Patronal". It is set by the tab
    ''' buttons, tab clicks, grid KeyDown, the option buttons and TgrRemuneracao_Fetch. Any other
    ''' value makes IncluiNovaLinha and excluilinha do nothing.
    ''' </summary>
    Dim LocControle As String = ""

    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' This one grid shows LocRemuneracao or LocRemuneracaoLiquida, depending on which option
    ''' button is selected; the other two grids each show one array.
    ''' </summary>
    Public WithEvents tgrRemuneracao As SUControls.ISUGrid
    Public WithEvents tgrPessoal As SUControls.ISUGrid
    Public WithEvents tgrPatronal As SUControls.ISUGrid
    Public WithEvents cmdN As SUControls.ISUCommandButton
    Public WithEvents cmdP As SUControls.ISUCommandButton
    Public WithEvents cmdR As SUControls.ISUCommandButton
    Public WithEvents picRemuneracao As SUControls.ISUPictureBox
    Public WithEvents picPessoal As SUControls.ISUPictureBox
    Public WithEvents picPatronal As SUControls.ISUPictureBox
    Public WithEvents optRemLiquido As SUControls.ISUOptionButton
    Public WithEvents optRemBruto As SUControls.ISUOptionButton
    Public WithEvents fraRemuneracao As SUControls.ISUFrame

    ''' <summary>
    ''' Saves the four lists. It first walks every row that has a verba code: campo3 must be "+" or
    ''' "-", and campo4 must be "M" or "I" in either case. On the first bad cell it shows a message,
    ''' puts that grid's cursor on the row and column, switches to the list's tab and returns before
    ''' any database work. Authorization is checked only after all four lists pass.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' Any error raised before the labels goes to Trata_Erro2, which reports it through
        ' supTrataErro and leaves.
        On Error GoTo Trata_Erro2

        ' Opens the remuneration tab first, so a failed check in either remuneration list is
        ' already on screen.
        Call cmdR_click()

        ' Rows with an empty campo1 are skipped here and in the inserts below, so the trailing
        ' blank entry row never blocks a save. Example: code 101 with campo3 "*" stops at column
        ' 3, while campo4 "m" passes because UCase makes it "M".
        If VB6ArrayMethods.UBound6(LocRemuneracao, 1) = 0 Then
        Else
            ' LocControle follows the list being checked, so a grid insert or delete right after a
            ' failed check acts on that list.
            LocControle = "Remuneracao"
            For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                If LocRemuneracao(x).campo1 = "" Then
                Else
                    If LocRemuneracao(x).campo3 = "+" Or LocRemuneracao(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbOKOnly + vbExclamation)
                        ' Rows is reset to this list's size before Refresh, so RowIndex x lands on
                        ' the offending row of the list being checked.
                        tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 3
                        Call cmdR_click()
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                    If UCase(LocRemuneracao(x).campo4) = "M" Or UCase(LocRemuneracao(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbOKOnly + vbExclamation)
                        tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 4
                        Call cmdR_click()
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' The net list is checked the same way and uses the same tgrRemuneracao grid for showing
        ' the bad cell.
        If VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) = 0 Then
        Else
            LocControle = "RemuneracaoLiquida"
            For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
                If LocRemuneracaoLiquida(x).campo1 = "" Then
                Else
                    If LocRemuneracaoLiquida(x).campo3 = "+" Or LocRemuneracaoLiquida(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbOKOnly + vbExclamation)
                        ' The shared grid is sized to the net list here, which may differ in
                        ' length from the gross list it was last showing.
                        tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 3
                        Call cmdR_click()
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                    If UCase(LocRemuneracaoLiquida(x).campo4) = "M" Or UCase(LocRemuneracaoLiquida(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbOKOnly + vbExclamation)
                        tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
                        tgrRemuneracao.Refresh(0)
                        tgrRemuneracao.RowIndex = x
                        tgrRemuneracao.ColumnIndex = 4
                        Call cmdR_click()
                        supVoltaCampo(tgrRemuneracao)
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Same two checks for LocPessoal; campo5 is not checked. A failure moves to tab 1 through
        ' cmdP_click.
        If VB6ArrayMethods.UBound6(LocPessoal, 1) = 0 Then
        Else
            LocControle = "Pessoal"
            For x = 1 To VB6ArrayMethods.UBound6(LocPessoal, 1)
                If LocPessoal(x).campo1 = "" Then
                Else
                    If LocPessoal(x).campo3 = "+" Or LocPessoal(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbOKOnly + vbExclamation)
                        tgrPessoal.RowIndex = x
                        tgrPessoal.ColumnIndex = 3
                        Call cmdP_click()
                        supVoltaCampo(tgrPessoal)
                        Exit Sub
                    End If
                    If UCase(LocPessoal(x).campo4) = "M" Or UCase(LocPessoal(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbOKOnly + vbExclamation)
                        tgrPessoal.RowIndex = x
                        tgrPessoal.ColumnIndex = 4
                        Call cmdP_click()
                        supVoltaCampo(tgrPessoal)
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Same two checks for LocPatronal; a failure moves to tab 2 through cmdN_click.
        If VB6ArrayMethods.UBound6(LocPatronal, 1) = 0 Then
        Else
            LocControle = "Patronal"
            For x = 1 To VB6ArrayMethods.UBound6(LocPatronal, 1)
                If LocPatronal(x).campo1 = "" Then
                Else
                    If LocPatronal(x).campo3 = "+" Or LocPatronal(x).campo3 = "-" Then
                    Else
                        supSMsgBox("Indique a operação(+/-).", vbOKOnly + vbExclamation)
                        tgrPatronal.RowIndex = x
                        tgrPatronal.ColumnIndex = 3
                        Call cmdN_click()
                        supVoltaCampo(tgrPatronal)
                        Exit Sub
                    End If
                    If UCase(LocPatronal(x).campo4) = "M" Or UCase(LocPatronal(x).campo4) = "I" Then
                    Else
                        supSMsgBox("Indique se valor integral ou mensal.", vbOKOnly + vbExclamation)
                        tgrPatronal.RowIndex = x
                        tgrPatronal.ColumnIndex = 4
                        Call cmdN_click()
                        supVoltaCampo(tgrPatronal)
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' If supVerificaAutorizacao returns false for "Grava" on this menu, the method leaves
        ' before the transaction begins.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' The delete, every insert and the log call below run between this call and supCommitTrans
        ' or supRollback.
        supBeginTrans()

        ' The table is emptied and rebuilt from the four arrays, so rows removed in the grids
        ' disappear from it and no row needs to be matched by key.
        glbSQL = "DELETE from ExtContribuicaoVerbas"

        ' If the delete fails, control goes to Trata_Erro, where supVerificaErro decides the next
        ' step.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoSnapshot, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' Rows are inserted in array order, and cdTipo marks the list so LeituraTCE can split them
        ' apart again. Example: campo1 "101", campo3 "+", campo4 "m" gives VALUES (9, 101, "+", 0,
        ' "M").
        For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracao, 1)
            If LocRemuneracao(x).campo1 = "" Then
            Else
                glbSQL = "INSERT INTO ExtContribuicaoVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InDecimo, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "9, "
                ' Val reads only the leading number of the code text, so "0101" is stored as 101.
                glbSQL = glbSQL & Val(LocRemuneracao(x).campo1) & ", "
                ' Text values pass through supDuplicaAspas and are wrapped in Chr(34), a double
                ' quote character.
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemuneracao(x).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemuneracao(x).campo4)) & Chr(34) & ")"
                ' A failed insert rolls back the transaction and jumps past the commit.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Erro_Gravacao
                End If
            End If
        Next

        ' Net remuneration rows use cdTipo 10 with the same column order.
        For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
            If LocRemuneracaoLiquida(x).campo1 = "" Then
            Else
                glbSQL = "INSERT INTO ExtContribuicaoVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InDecimo, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "10, "
                glbSQL = glbSQL & Val(LocRemuneracaoLiquida(x).campo1) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocRemuneracaoLiquida(x).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocRemuneracaoLiquida(x).campo4)) & Chr(34) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Erro_Gravacao
                End If
            End If
        Next

        ' Rows in this list use cdTipo 15. InDecimo is written as 0 here, and LeituraTCE reads 0
        ' back as "N".
        For x = 1 To VB6ArrayMethods.UBound6(LocPessoal, 1)
            If LocPessoal(x).campo1 = "" Then
            Else
                glbSQL = "INSERT INTO ExtContribuicaoVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InDecimo, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "15, "
                glbSQL = glbSQL & Val(LocPessoal(x).campo1) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPessoal(x).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPessoal(x).campo4)) & Chr(34) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Erro_Gravacao
                End If
            End If
        Next

        ' Rows in this list use cdTipo 16.
        For x = 1 To VB6ArrayMethods.UBound6(LocPatronal, 1)
            If LocPatronal(x).campo1 = "" Then
            Else
                glbSQL = "INSERT INTO ExtContribuicaoVerbas ("
                glbSQL = glbSQL & "cdTipo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "InOperacao, "
                glbSQL = glbSQL & "InDecimo, "
                glbSQL = glbSQL & "InValor) VALUES ("
                glbSQL = glbSQL & "16, "
                glbSQL = glbSQL & Val(LocPatronal(x).campo1) & ", "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocPatronal(x).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(UCase(LocPatronal(x).campo4)) & Chr(34) & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Erro_Gravacao
                End If
            End If
        Next

        ' The change is logged through supLogAtualizacao before the commit.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASFUPR")
        supCommitTrans()

' Reached both after a commit and after a rolled-back insert. In both cases Grava is disabled and
' the form is closed.
Erro_Gravacao:
        sbbButtonBar.Buttons.Item("Grava").Enabled = False

        Call supFechaForm()

        Exit Sub

' Reached only when the delete fails. A result of 1 from supVerificaErro resumes, 2 clears the
' form through supLimpaForm, and any other value leaves.
Trata_Erro:
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case Is = 1
                Resume
            Case Is = 2
                Call supLimpaForm(Me.Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Target of the On Error statement at the top of the method.
Trata_Erro2:
        Call supTrataErro(Err, Nothing)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Throws away unsaved edits and reloads the lists from the table.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            ' The arrays must be emptied first because LeituraTCE appends after the current
            ' UBound; without this step, reloaded rows would follow the old ones.
            Call Inicializacao_de_Campos()

            Call cmdR_click()

            Call LeituraTCE()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Points LocControle at LocPatronal and shows tab 2 if that tab is visible. LocControle
    ''' changes even when the tab is hidden.
    ''' </summary>
    Public Sub cmdN_click()

        'Em Bruto ou liquido-ExtPatronal

        Try

            LocControle = "Patronal"

            If picTabs.TabVisible(2) Then
                TrocaTab(picTabs, 2)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Points LocControle at LocPessoal and shows tab 1 if it is visible.
    ''' </summary>
    Public Sub cmdP_click()

        'Em Bruto ou liquido-ExtPessoal

        Try

            LocControle = "Pessoal"

            If picTabs.TabVisible(1) Then
                TrocaTab(picTabs, 1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets LocControle to "Remuneracao" even while the net list is shown. TgrRemuneracao_Fetch
    ''' resets it from the option buttons the next time the grid asks for a cell.
    ''' </summary>
    Public Sub cmdR_click()

        'Em Bruto ou liquido-ExtRemuneracao

        Try

            LocControle = "Remuneracao"

            If picTabs.TabVisible(0) Then
                TrocaTab(picTabs, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the grid's current row from the list named by LocControle. Each later row moves up
    ''' one place, and the array then shrinks by one. Example: LocPatronal with UBound 3 and
    ''' RowIndex 1 copies row 2 to 1 and row 3 to 2, ReDim Preserve cuts it to UBound 2, and the
    ''' grid gets 2 rows. The loop bound comes from the grid's Rows, which matches UBound while the
    ''' two are kept in step.
    ''' </summary>
    Private Sub excluilinha()

        If LocControle = "Remuneracao" Then
            ' A RowIndex of 0 or less means no data row is current, so nothing is removed.
            If Not tgrRemuneracao.RowIndex <= 0 Then
                For x = (tgrRemuneracao.RowIndex + 1) To tgrRemuneracao.Rows
                    LocRemuneracao(x - 1).campo1 = LocRemuneracao(x).campo1
                    LocRemuneracao(x - 1).campo2 = LocRemuneracao(x).campo2
                    LocRemuneracao(x - 1).campo3 = LocRemuneracao(x).campo3
                    LocRemuneracao(x - 1).campo4 = LocRemuneracao(x).campo4
                Next
                ReDim Preserve LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1) - 1)
                ' If the list is now empty, IncluiNovaLinha adds one blank row so the grid still
                ' has a line to type into. This works because LocControle still names this list.
                If VB6ArrayMethods.UBound6(LocRemuneracao, 1) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                    tgrRemuneracao.Refresh(0)
                End If
            End If
        End If

        ' The net list takes its row from tgrRemuneracao's cursor, the same as the gross list;
        ' only LocControle decides which array changes.
        If LocControle = "RemuneracaoLiquida" Then
            If Not tgrRemuneracao.RowIndex <= 0 Then
                For x = (tgrRemuneracao.RowIndex + 1) To tgrRemuneracao.Rows
                    LocRemuneracaoLiquida(x - 1).campo1 = LocRemuneracaoLiquida(x).campo1
                    LocRemuneracaoLiquida(x - 1).campo2 = LocRemuneracaoLiquida(x).campo2
                    LocRemuneracaoLiquida(x - 1).campo3 = LocRemuneracaoLiquida(x).campo3
                    LocRemuneracaoLiquida(x - 1).campo4 = LocRemuneracaoLiquida(x).campo4
                Next
                ReDim Preserve LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) - 1)
                If VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
                    tgrRemuneracao.Refresh(0)
                End If
            End If
        End If

        If LocControle = "Pessoal" Then
            If Not tgrPessoal.RowIndex <= 0 Then
                For x = (tgrPessoal.RowIndex + 1) To tgrPessoal.Rows
                    LocPessoal(x - 1).campo1 = LocPessoal(x).campo1
                    LocPessoal(x - 1).campo2 = LocPessoal(x).campo2
                    LocPessoal(x - 1).campo3 = LocPessoal(x).campo3
                    LocPessoal(x - 1).campo4 = LocPessoal(x).campo4
                    ' Only LocPessoal rows carry campo5, so it moves with the other fields.
                    LocPessoal(x - 1).campo5 = LocPessoal(x).campo5
                Next
                ReDim Preserve LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1) - 1)
                If VB6ArrayMethods.UBound6(LocPessoal, 1) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    tgrPessoal.Rows = VB6ArrayMethods.UBound6(LocPessoal, 1)
                    tgrPessoal.Refresh(0)
                End If
            End If
        End If

        If LocControle = "Patronal" Then
            If Not tgrPatronal.RowIndex <= 0 Then
                For x = (tgrPatronal.RowIndex + 1) To tgrPatronal.Rows
                    LocPatronal(x - 1).campo1 = LocPatronal(x).campo1
                    LocPatronal(x - 1).campo2 = LocPatronal(x).campo2
                    LocPatronal(x - 1).campo3 = LocPatronal(x).campo3
                    LocPatronal(x - 1).campo4 = LocPatronal(x).campo4
                Next
                ReDim Preserve LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1) - 1)
                If VB6ArrayMethods.UBound6(LocPatronal, 1) = 0 Then
                    Call IncluiNovaLinha()
                Else
                    tgrPatronal.Rows = VB6ArrayMethods.UBound6(LocPatronal, 1)
                    tgrPatronal.Refresh(0)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets up the form, empties every array and grid, and loads the stored lists.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)

            LimpaFormNovo(Me.Form)

            Call Inicializacao_de_Campos()

            ' The array is sized 0 to 3, and only indexes 1 to 3 get captions.
            ReDim locTabItens(3)
            locTabItens(1) = "&Remuneração"
            locTabItens(2) = "Contrib. &Pessoal"
            locTabItens(3) = "Contrib. E&ntidade"

            ' All three panels are made visible here, and picTabs_Click sets them visible again on
            ' each tab change.
            picRemuneracao.Visible = True
            picPessoal.Visible = True
            picPatronal.Visible = True

            ' Column 1 holds the verba code. Its help button raises the grid's ButtonClick
            ' handler, which opens the verba lookup.
            tgrRemuneracao.Column(1).HelpButton = True
            ' Column 5 holds campo5. It is hidden here and again in Inicializacao_de_Campos.
            tgrPessoal.ColumnVisible(5) = False
            tgrPessoal.Column(1).HelpButton = True
            tgrPatronal.Column(1).HelpButton = True

            ' Runs after Inicializacao_de_Campos, so LeituraTCE appends to empty arrays.
            Call LeituraTCE()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one blank row at the end of the list named by LocControle and grows its grid to match.
    ''' Example: UBound 2 becomes 3, the grid gets 3 rows, and row 3 is blank. Callers include the
    ''' RowInsert handlers, excluilinha when a list runs empty, the option buttons, and LeituraTCE
    ''' when a list has no stored rows.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        If LocControle = "Remuneracao" Then
            ReDim Preserve LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1) + 1)
            tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
            tgrRemuneracao.Refresh(0)
        End If
        If LocControle = "RemuneracaoLiquida" Then
            ReDim Preserve LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) + 1)
            tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
            tgrRemuneracao.Refresh(0)
        End If
        If LocControle = "Pessoal" Then
            ReDim Preserve LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1) + 1)
            tgrPessoal.Rows = VB6ArrayMethods.UBound6(LocPessoal, 1)
            tgrPessoal.Refresh(0)
        End If
        If LocControle = "Patronal" Then
            ReDim Preserve LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1) + 1)
            tgrPatronal.Rows = VB6ArrayMethods.UBound6(LocPatronal, 1)
            tgrPatronal.Refresh(0)
        End If
    End Sub
    ''' <summary>
    ''' ReDim (0) leaves each array with only the unused index 0, which the rest of the class reads
    ''' as an empty list.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        ReDim LocRemuneracao(0)
        ReDim LocRemuneracaoLiquida(0)
        tgrPessoal.ColumnVisible(5) = False
        ' The grids are cleared and set to 0 rows, so no Fetch asks for a row that the shrunken
        ' arrays no longer have.
        tgrRemuneracao.Clear()
        tgrPessoal.Clear()
        tgrPatronal.Clear()
        ' The LocControle assignments below leave it set to "Patronal" when the routine ends.
        LocControle = "Remuneracao"
        optRemLiquido.Value = False
        tgrRemuneracao.Rows = 0
        tgrRemuneracao.Refresh(0)
        LocControle = "Pessoal"
        ReDim LocPessoal(0)
        tgrPessoal.Rows = 0
        tgrPessoal.Refresh(0)
        LocControle = "Patronal"
        ReDim LocPatronal(0)
        tgrPatronal.Rows = 0
        tgrPatronal.Refresh(0)
    End Sub

    ''' <summary>
    ''' Reads the table once per cdTipo in the order 9, 10, 15, 16. Each query sits inside the
    ''' success branch of the one before it, so a failed query also skips every later list. Each
    ''' record is appended after the array's current UBound, so the arrays must be empty before this
    ''' runs.
    ''' </summary>
    Private Sub LeituraTCE()

        glbSQL = "SELECT * FROM ExtContribuicaoVerbas"
        glbSQL = glbSQL & " where cdTipo = 9 "
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoForwardOnly, glbPlataforma, snpWk) Then
        Else
            LocControle = "Remuneracao"
            ' Records arrive in cdVerba order. Example: codes 101 and 205 take UBound from 0 to 1
            ' to 2, and the extra ReDim after the loop makes it 3, a blank row for new entries.
            ' With no records nothing is added and UBound stays 0.
            If Not snpWk.EOF Then
                Do While Not snpWk.EOF
                    ReDim Preserve LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1) + 1)
                    LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1)).campo1 = snpWk("cdverba").Value
                    ' campo2 is the description that Procuraverba returns for the stored code.
                    LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
                    With LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1))
                        ' A null inOperacao becomes "+". A null InValor becomes a single space,
                        ' which sbbButtonBar_Grava refuses until the user types M or I.
                        .campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                        .campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                    End With
                    snpWk.MoveNext()
                Loop
                ReDim Preserve LocRemuneracao(VB6ArrayMethods.UBound6(LocRemuneracao, 1) + 1)
            End If
            snpWk.Close()
            glbSQL = "SELECT * FROM ExtContribuicaoVerbas"
            glbSQL = glbSQL & " where cdTipo = 10 "
            glbSQL = glbSQL & " ORDER BY cdVerba "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoForwardOnly, glbPlataforma, snpWk) Then
            Else
                LocControle = "RemuneracaoLiquida"
                If Not snpWk.EOF Then
                    Do While Not snpWk.EOF
                        ReDim Preserve LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) + 1)
                        LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)).campo1 = snpWk("cdverba").Value
                        LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
                        With LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1))
                            .campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                            .campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                        End With
                        snpWk.MoveNext()
                    Loop
                    ' The trailing blank row is added only when at least one record was read.
                    ReDim Preserve LocRemuneracaoLiquida(VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) + 1)
                End If
                snpWk.Close()
                ' The shared grid is sized from whichever option button is selected now;
                ' optRemBruto is set to True only at the end of this method.
                If optRemBruto.Value = True Then
                    tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                Else
                    tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
                End If
                tgrRemuneracao.Refresh(0)
                glbSQL = "SELECT * FROM ExtContribuicaoVerbas"
                glbSQL = glbSQL & " where cdTipo = 15 "
                glbSQL = glbSQL & " ORDER BY cdVerba "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoForwardOnly, glbPlataforma, snpWk) Then
                Else
                    LocControle = "Pessoal"
                    If Not snpWk.EOF Then
                        Do While Not snpWk.EOF
                            ReDim Preserve LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1) + 1)
                            LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1)).campo1 = snpWk("cdverba").Value
                            LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
                            With LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1))
                                .campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                .campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                ' A null InDecimo or one whose Val is 0 gives "N", and any other
                                ' number gives "S". Example: 1 gives "S" and "0" gives "N".
                                If IsNull(snpWk("InDecimo").Value) Then
                                    .campo5 = "N"
                                Else
                                    If Val(snpWk("InDecimo").Value) = 0 Then
                                        .campo5 = "N"
                                    Else
                                        .campo5 = "S"
                                    End If
                                End If
                            End With
                            ' Grid rows and cursor follow each appended record.
                            tgrPessoal.Rows = VB6ArrayMethods.UBound6(LocPessoal, 1)
                            tgrPessoal.RowIndex = VB6ArrayMethods.UBound6(LocPessoal, 1)
                            snpWk.MoveNext()
                        Loop
                        ' After the trailing blank row is added, supTGPosicionaUltimaLinha moves
                        ' the cursor to the last line.
                        ReDim Preserve LocPessoal(VB6ArrayMethods.UBound6(LocPessoal, 1) + 1)
                        tgrPessoal.Rows = VB6ArrayMethods.UBound6(LocPessoal, 1)
                        tgrPessoal.Refresh(0)
                        supTGPosicionaUltimaLinha(tgrPessoal)
                    Else
                        ' LocControle is already "Pessoal" here, so IncluiNovaLinha creates the
                        ' single blank row of an empty list.
                        Call IncluiNovaLinha()
                        supTGPosicionaUltimaLinha(tgrPessoal)
                    End If
                    snpWk.Close()
                    glbSQL = "SELECT * FROM ExtContribuicaoVerbas"
                    glbSQL = glbSQL & " where cdTipo = 16 "
                    glbSQL = glbSQL & " ORDER BY cdVerba "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbTipoForwardOnly, glbPlataforma, snpWk) Then
                    Else
                        LocControle = "Patronal"
                        If Not snpWk.EOF Then
                            Do While Not snpWk.EOF
                                ReDim Preserve LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1) + 1)
                                LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1)).campo1 = snpWk("cdverba").Value
                                LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1)).campo2 = Procuraverba(snpWk("cdverba").Value, " ")
                                With LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1))
                                    .campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                                    .campo4 = If(IsNull(snpWk("InValor").Value), " ", snpWk("InValor").Value)
                                End With
                                tgrPatronal.Rows = VB6ArrayMethods.UBound6(LocPatronal, 1)
                                tgrPatronal.RowIndex = VB6ArrayMethods.UBound6(LocPatronal, 1)
                                snpWk.MoveNext()
                            Loop
                            ReDim Preserve LocPatronal(VB6ArrayMethods.UBound6(LocPatronal, 1) + 1)
                            tgrPatronal.Rows = VB6ArrayMethods.UBound6(LocPatronal, 1)
                            tgrPatronal.Refresh(0)
                            supTGPosicionaUltimaLinha(tgrPatronal)
                        Else
                            ' LocControle is already "Patronal", so the blank row goes to
                            ' LocPatronal.
                            Call IncluiNovaLinha()
                            supTGPosicionaUltimaLinha(tgrPatronal)
                        End If
                        snpWk.Close()
                        ' Freshly loaded data leaves Grava disabled until a validated edit enables
                        ' it; the gross remuneration list is then selected.
                        sbbButtonBar.Buttons.Item("Grava").Enabled = False
                        optRemBruto.Value = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the shared grid to the gross list and points LocControle at it.
    ''' </summary>
    Public Sub optRemBruto_Click()
        Try
            fraRemuneracao.Text = "Verbas de Remuneração(Bruto)"
            LocControle = "Remuneracao"
            ' The grid is set to 0 rows, then sized to LocRemuneracao. An empty list gets one
            ' blank row through IncluiNovaLinha, which works because LocControle was set just
            ' above.
            tgrRemuneracao.Rows = 0
            If VB6ArrayMethods.UBound6(LocRemuneracao, 1) > 0 Then
                tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracao, 1)
            Else
                Call IncluiNovaLinha()
            End If
            tgrRemuneracao.Refresh(0)
            supTGPosicionaUltimaLinha(tgrRemuneracao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switches the shared grid to the net list in the same way as optRemBruto_Click, including the
    ''' blank row for an empty list.
    ''' </summary>
    Public Sub optRemLiquido_Click()
        Try
            fraRemuneracao.Text = "Verbas de Remuneração(Líquido)"
            LocControle = "RemuneracaoLiquida"
            tgrRemuneracao.Rows = 0
            If VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) > 0 Then
                tgrRemuneracao.Rows = VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
            Else
                Call IncluiNovaLinha()
            End If
            tgrRemuneracao.Refresh(0)
            supTGPosicionaUltimaLinha(tgrRemuneracao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tab 0 leaves LocControle alone, because TgrRemuneracao_Fetch sets it from the option
    ''' buttons. Tabs 1 and 2 set it, move the cursor to the last row, and give focus back to the
    ''' grid through supVoltaCampo.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            Select Case picTabs.Tab
                Case Is = 0
                    picPessoal.Visible = True
                    picPatronal.Visible = True
                    picRemuneracao.Visible = True
                    supTGPosicionaUltimaLinha(tgrRemuneracao)
                Case Is = 1
                    picPessoal.Visible = True
                    picPatronal.Visible = True
                    picRemuneracao.Visible = True
                    LocControle = "Pessoal"
                    supTGPosicionaUltimaLinha(tgrPessoal)
                    supVoltaCampo(tgrPessoal)
                Case Is = 2
                    picPessoal.Visible = True
                    picPatronal.Visible = True
                    picRemuneracao.Visible = True
                    LocControle = "Patronal"
                    supTGPosicionaUltimaLinha(tgrPatronal)
                    supVoltaCampo(tgrPatronal)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the cell change to supTGCellChange.
    ''' </summary>
    Public Sub tgrPatronal_CellChange()
        Try
            Call supTGCellChange(tgrPatronal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Column 2 holds the description that Procuraverba fills in, so a click there moves the cursor
    ''' to column 1, the code.
    ''' </summary>
    Public Sub tgrPatronal_Click()
        Try
            If tgrPatronal.ColumnIndex = 2 Then
                tgrPatronal.ColumnIndex = 1
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens ConsultaTabela for "Verba". If a choice was made, glbItemSelect is not empty:
    ''' supTGItemSelect puts it into the grid, a Tab keystroke is sent to leave the cell, and
    ''' glbItemSelect is reset to Null6 so the next lookup does not pick up the same choice. This
    ''' handler does not check which column is current.
    ''' </summary>
    Public Sub tgrPatronal_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Verba", "")

            If CBool(glbItemSelect <> "") Then
                supTGItemSelect(tgrPatronal)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrPatronal_ColumnChange()
        Try
            If tgrPatronal.ColumnIndex = 2 Then
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The virtual grid asks for one cell at a time. Row indexes LocPatronal directly, which works
    ''' because Rows equals UBound. Columns outside 1 to 4 leave Value unchanged.
    ''' </summary>
    Public Sub tgrPatronal_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPatronal.Fetch
        Try
            Select Case (Col)
                Case Is = 1
                    Value = LocPatronal(Row).campo1
                Case Is = 2
                    Value = LocPatronal(Row).campo2
                Case Is = 3
                    Value = LocPatronal(Row).campo3
                Case Is = 4
                    Value = LocPatronal(Row).campo4
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub tgrPatronal_Enter()
        Dim Coluna As Short
        Try
            Coluna = tgrPatronal.ColumnIndex
            ' Grid entry is handled by supTGGotFocus.
            Call supTGGotFocus(tgrPatronal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Any keystroke in this grid makes LocPatronal the target of IncluiNovaLinha and excluilinha.
    ''' </summary>
    Public Sub tgrPatronal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            LocControle = "Patronal"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is ignored: the new blank row always goes at the end of the list named by LocControle.
    ''' </summary>
    Public Sub tgrPatronal_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes are ignored while Grava is disabled, which is the case right after loading and after
    ''' a save. excluilinha removes the grid's current row, not Row.
    ''' </summary>
    Public Sub tgrPatronal_RowDelete(ByVal Row As Integer)

        Try

            If sbbButtonBar.Buttons.Item("Grava").Enabled = False Then
                Exit Sub
            End If

            Call excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks and stores an edited cell of LocPatronal. Setting Cancel to True keeps the user in
    ''' the cell. The save button is enabled after a stored edit once row 1 has a code.
    ''' </summary>
    Public Sub tgrPatronal_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPatronal.CellValidate
        Try

            ' When supValidaCampo returns false, the handler leaves without changing the array or
            ' Cancel.
            If Not supValidaCampo(tgrPatronal) Then
                Exit Sub
            End If

            Select Case Col

                Case Is = 1
                    ' Clearing the code on a row before the last deletes that row. On the last
                    ' row, the blank entry row, an empty code is simply not stored.
                    If Value = "" Then
                        If Not Row >= VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Duplicates are compared by Val, so "10" and "010" clash. The row being
                        ' edited is excluded, so retyping its own code is allowed.
                        For x = 1 To VB6ArrayMethods.UBound6(LocPatronal, 1)
                            If Val(LocPatronal(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' The code is stored only after Procuraverba returns a description; the
                        ' code treats an empty result as an unregistered verba.
                        LocPatronal(Row).campo2 = Procuraverba(Val(Value), " ")
                        If LocPatronal(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocPatronal(Row).campo1 = Value

                        ' A row with no operation yet gets the defaults "+" and "M"; an existing
                        ' operation and indicator are kept.
                        If LocPatronal(Row).campo3 = "" Then
                            LocPatronal(Row).campo3 = "+"
                            LocPatronal(Row).campo4 = "M"
                        End If
                        tgrPatronal.Refresh(0)
                    End If

                Case Is = 3
                    ' An empty operation on a row before the last is accepted and stored nothing.
                    ' On the last row it falls through to the check below and is refused.
                    If Value = "" Then
                        If Not Row >= VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocPatronal(Row).campo3 = Value
                    tgrPatronal.Refresh(0)

                Case Is = 4
                    If Value = "" Then
                        If Not Row >= VB6ArrayMethods.UBound6(LocPatronal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' Value is uppercased before it is checked and stored, so "i" is saved as "I".
                    Value = UCase(Value)
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocPatronal(Row).campo4 = Value
                    tgrPatronal.Refresh(0)

            End Select

            ' Only row 1 is looked at: Grava is enabled whenever row 1 has a verba code after a
            ' stored edit.
            If Not LocPatronal(1).campo1 = "" Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the cell change to supTGCellChange.
    ''' </summary>
    Public Sub tgrPessoal_CellChange()
        Try
            Call supTGCellChange(tgrPessoal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Column 2 shows the description, so a click there moves the cursor to the code column.
    ''' </summary>
    Public Sub tgrPessoal_Click()
        Try
            If tgrPessoal.ColumnIndex = 2 Then
                tgrPessoal.ColumnIndex = 1
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The lookup opens only from column 1. After a choice, a Tab keystroke is sent, and
    ''' glbItemSelect is reset to Null6 so the choice is not used again.
    ''' </summary>
    Public Sub tgrPessoal_ButtonClick()
        Try
            If tgrPessoal.ColumnIndex = 1 Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

                ConsultaTabela("Verba", "")

                If CBool(glbItemSelect <> "") Then
                    supTGItemSelect(tgrPessoal)
                    modRotinas.SendKeys("{TAB}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns nothing while the grid has no current row, since RowIndex 0 makes it exit early.
    ''' Column 5 returns campo5 even though that column is hidden.
    ''' </summary>
    Public Sub tgrPessoal_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrPessoal.Fetch
        Try
            If tgrPessoal.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case (Col)
                Case Is = 1
                    Value = LocPessoal(Row).campo1
                Case Is = 2
                    Value = LocPessoal(Row).campo2
                Case Is = 3
                    Value = LocPessoal(Row).campo3
                Case Is = 4
                    Value = LocPessoal(Row).campo4
                Case Is = 5
                    Value = LocPessoal(Row).campo5
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub tgrPessoal_Enter()
        Dim Coluna As Short
        Try
            Coluna = tgrPessoal.ColumnIndex
            ' Grid entry is handled by supTGGotFocus.
            Call supTGGotFocus(tgrPessoal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Any keystroke in this grid makes LocPessoal the target of IncluiNovaLinha and excluilinha.
    ''' </summary>
    Public Sub tgrPessoal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            LocControle = "Pessoal"

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is ignored; the blank row is appended at the end of the list named by LocControle.
    ''' </summary>
    Public Sub tgrPessoal_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Ignored while Grava is disabled; otherwise excluilinha removes the current row of the list
    ''' LocControle names.
    ''' </summary>
    Public Sub tgrPessoal_RowDelete(ByVal Row As Integer)

        Try

            If sbbButtonBar.Buttons.Item("Grava").Enabled = False Then
                Exit Sub
            End If

            Call excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks and stores an edited cell of LocPessoal. It follows the tgrPatronal rules for columns
    ''' 1, 3 and 4 and adds column 5.
    ''' </summary>
    Public Sub tgrPessoal_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPessoal.CellValidate
        Try

            If Not supValidaCampo(tgrPessoal) Then
                Exit Sub
            End If

            Select Case Col

                Case 1
                    ' An empty code deletes a row before the last. On the trailing blank row an
                    ' empty code stores nothing.
                    If Value = "" Then
                        If Not Row >= VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        ' Numeric comparison through Val, excluding the edited row: a code of "7"
                        ' clashes with an existing "07".
                        For x = 1 To VB6ArrayMethods.UBound6(LocPessoal, 1)
                            If Val(LocPessoal(x).campo1) = Val(Value) And x <> Row Then
                                supSMsgBox("Verba já informada!", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next x

                        ' Rejects a code for which Procuraverba returns an empty description.
                        LocPessoal(Row).campo2 = Procuraverba(Val(Value), " ")
                        If LocPessoal(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocPessoal(Row).campo1 = Value

                        ' Defaults "+" and "M" go only into a row that has no operation yet.
                        If LocPessoal(Row).campo3 = "" Then
                            LocPessoal(Row).campo3 = "+"
                            LocPessoal(Row).campo4 = "M"
                        End If
                        tgrPessoal.Refresh(0)
                    End If

                Case Is = 3
                    ' An empty value on a row before the last is accepted and stores nothing; on
                    ' the last row it reaches the check and is refused.
                    If Value = "" Then
                        If Not Row >= VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocPessoal(Row).campo3 = Value
                    tgrPessoal.Refresh(0)

                Case Is = 4
                    If Value = "" Then
                        If Not Row >= VB6ArrayMethods.UBound6(LocPessoal, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' Value is uppercased, so "m" is stored as "M".
                    Value = UCase(Value)
                    If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                        supSMsgBox("Indicador Valor inválido!", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocPessoal(Row).campo4 = Value
                    tgrPessoal.Refresh(0)

                ' campo5 accepts "S" or "N" in either case and is stored uppercase. An empty value
                ' is always refused here.
                Case Is = 5
                    If Not (UCase(Value) = "N" Or UCase(Value) = "S") Then
                        supSMsgBox("Indicador Décimo inválido!", vbOKOnly + vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocPessoal(Row).campo5 = UCase(Value)
                    tgrPessoal.Refresh(0)

            End Select

            ' Grava is enabled when row 1 of LocPessoal has a verba code.
            If Not LocPessoal(1).campo1 = "" Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TgrRemuneracao_CellChange()
        Try
            ' Passes the cell change to supTGCellChange.
            Call supTGCellChange(tgrRemuneracao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Uses LocControle to choose the array. When the current row has no verba code, a click in
    ''' columns 2 to 4 moves back to column 1, so operation and indicator can only follow a code.
    ''' </summary>
    Public Sub TgrRemuneracao_Click()
        Try
            If LocControle = "Remuneracao" Then
                Select Case tgrRemuneracao.ColumnIndex
                    Case 2 To 4
                        If LocRemuneracao(tgrRemuneracao.RowIndex).campo1 = "" Then
                            tgrRemuneracao.ColumnIndex = 1
                            Exit Sub
                        End If
                End Select
            Else
                Select Case tgrRemuneracao.ColumnIndex
                    Case 2 To 4
                        If LocRemuneracaoLiquida(tgrRemuneracao.RowIndex).campo1 = "" Then
                            tgrRemuneracao.ColumnIndex = 1
                            Exit Sub
                        End If
                End Select
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the verba lookup from any column. A choice is placed with supTGItemSelect, a Tab
    ''' keystroke is sent, and glbItemSelect is reset to Null6.
    ''' </summary>
    Public Sub TgrRemuneracao_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Verba", "")

            If CBool(glbItemSelect <> "") Then
                supTGItemSelect(tgrRemuneracao)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' LocControle is reset from the option buttons on every cell request. As a result, any repaint
    ''' of this grid makes the shown remuneration list the target of IncluiNovaLinha and
    ''' excluilinha.
    ''' </summary>
    Public Sub TgrRemuneracao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrRemuneracao.Fetch
        Try
            If optRemBruto.Value Then
                LocControle = "Remuneracao"
            Else
                LocControle = "RemuneracaoLiquida"
            End If

            If LocControle = "Remuneracao" Then
                Select Case (Col)
                    Case Is = 1
                        Value = LocRemuneracao(Row).campo1
                    Case Is = 2
                        Value = LocRemuneracao(Row).campo2
                    Case Is = 3
                        Value = LocRemuneracao(Row).campo3
                    Case Is = 4
                        Value = LocRemuneracao(Row).campo4
                End Select
            Else
                Select Case (Col)
                    Case Is = 1
                        Value = LocRemuneracaoLiquida(Row).campo1
                    Case Is = 2
                        Value = LocRemuneracaoLiquida(Row).campo2
                    Case Is = 3
                        Value = LocRemuneracaoLiquida(Row).campo3
                    Case Is = 4
                        Value = LocRemuneracaoLiquida(Row).campo4
                End Select
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TgrRemuneracao_Enter()
        Dim Coluna As Short
        Try
            Coluna = tgrRemuneracao.ColumnIndex
            ' Grid entry is handled by supTGGotFocus.
            Call supTGGotFocus(tgrRemuneracao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row is ignored; IncluiNovaLinha appends to whichever list LocControle names.
    ''' </summary>
    Public Sub TgrRemuneracao_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Ignored while Grava is disabled; otherwise excluilinha removes the grid's current row.
    ''' </summary>
    Public Sub TgrRemuneracao_RowDelete(ByVal Row As Integer)

        Try

            If sbbButtonBar.Buttons.Item("Grava").Enabled = False Then
                Exit Sub
            End If

            Call excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub TgrRemuneracao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrRemuneracao.CellValidate
        Try
            If Not supValidaCampo(tgrRemuneracao) Then
                Exit Sub
            End If

            If optRemBruto.Value Then


                Select Case Col

                    Case 1
                        ' On a row before the last, clearing the code removes the row through
                        ' excluilinha. This relies on LocControle naming the same list, which
                        ' TgrRemuneracao_Fetch keeps in step with the option buttons.
                        If Value = "" Then
                            If Not Row >= VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                                Cancel = False
                                Call excluilinha()
                                Exit Sub
                            End If
                        Else
                            ' A duplicate, compared numerically and skipping the edited row,
                            ' cancels the edit.
                            For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracao, 1)
                                If Val(LocRemuneracao(x).campo1) = Val(Value) And x <> Row Then
                                    supSMsgBox("Verba já informada!", vbOKOnly + vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next x

                            LocRemuneracao(Row).campo2 = Procuraverba(Val(Value), " ")
                            If LocRemuneracao(Row).campo2 = "" Then
                                supSMsgBox("Verba não cadastrada!", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            LocRemuneracao(Row).campo1 = Value

                            ' A newly coded row gets "+" and "M" only when it has no operation
                            ' yet.
                            If LocRemuneracao(Row).campo3 = "" Then
                                LocRemuneracao(Row).campo3 = "+"
                                LocRemuneracao(Row).campo4 = "M"
                            End If
                            tgrRemuneracao.Refresh(0)
                        End If

                    Case 3
                        If Value = "" Then
                            If Not Row >= VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        If Not (Value = "-" Or Value = "+") Then
                            supSMsgBox("Operação inválida!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocRemuneracao(Row).campo3 = Value
                        tgrRemuneracao.Refresh(0)

                    Case 4
                        If Value = "" Then
                            If Not Row >= VB6ArrayMethods.UBound6(LocRemuneracao, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' Stored uppercase, so "i" becomes "I".
                        Value = UCase(Value)
                        If Not (UCase(Value) = "M" Or UCase(Value) = "I") Then
                            supSMsgBox("Indicador Valor inválido!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocRemuneracao(Row).campo4 = Value
                        tgrRemuneracao.Refresh(0)

                End Select
            Else

                Select Case Col

                    ' Net list: same rules, applied to LocRemuneracaoLiquida.
                    Case 1
                        If Value = "" Then
                            If Not Row >= VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) Then
                                Cancel = False
                                Call excluilinha()
                                Exit Sub
                            End If
                        Else
                            For x = 1 To VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1)
                                If Val(LocRemuneracaoLiquida(x).campo1) = Val(Value) And x <> Row Then
                                    supSMsgBox("Verba já informada!", vbOKOnly + vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next x

                            LocRemuneracaoLiquida(Row).campo2 = Procuraverba(Val(Value), " ")
                            If LocRemuneracaoLiquida(Row).campo2 = "" Then
                                supSMsgBox("Verba não cadastrada!", vbOKOnly + vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            LocRemuneracaoLiquida(Row).campo1 = Value

                            If LocRemuneracaoLiquida(Row).campo3 = "" Then
                                LocRemuneracaoLiquida(Row).campo3 = "+"
                                LocRemuneracaoLiquida(Row).campo4 = "M"
                            End If

                            tgrRemuneracao.Refresh(0)
                        End If

                    Case 3
                        If Value = "" Then
                            If Not Row >= VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        If Not (Value = "-" Or Value = "+") Then
                            supSMsgBox("Operação inválida!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocRemuneracaoLiquida(Row).campo3 = Value
                        tgrRemuneracao.Refresh(0)

                    Case 4
                        If Value = "" Then
                            If Not Row >= VB6ArrayMethods.UBound6(LocRemuneracaoLiquida, 1) Then
                                Cancel = False
                                Exit Sub
                            End If
                        End If
                        ' Uppercased first, so the check below only needs to test "M" and "I".
                        Value = UCase(Value)
                        If Not (Value = "M" Or Value = "I") Then
                            supSMsgBox("Indicador Valor inválido!", vbOKOnly + vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        LocRemuneracaoLiquida(Row).campo4 = UCase(Value)
                        tgrRemuneracao.Refresh(0)

                End Select
            End If

            ' Grava is enabled when row 1 of the list on screen has a verba code.
            If optRemBruto.Value Then
                If Not LocRemuneracao(1).campo1 = "" Then
                    sbbButtonBar.Buttons.Item("Grava").Enabled = True
                End If
            Else
                If Not LocRemuneracaoLiquida(1).campo1 = "" Then
                    sbbButtonBar.Buttons.Item("Grava").Enabled = True
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The tab change is cancelled when ValidaTab returns false for this form and tab control.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, picTabs) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form is handed to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
