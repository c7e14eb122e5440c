' Edits and saves the four lists of verbas kept in the SicapVerbas table. Each list lives in a
' typQualquer array read from index 1 up to its first entry with an empty campo1. On save, every
' filled entry is checked for an operation of + or - and a value kind of M or I. Then, if
' authorized, one transaction empties the table and inserts each entry under a list code of 9, 10,
' 11 or 12. Clearing the form resets the fields, adds a blank line and moves focus to the salary
' grid's last row.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports SUGrid = SUControls.SUGrid
Imports SUGridColumns = SUControls.SUGridColumns
Imports GPCriticas = GP.Comum.modGPCriticas
Imports SUControls
Imports SULibrary
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSicapVerbas
    Inherits frmBase

    ' Objetos para a conexao com tabelas Access
    Dim snpInstalacao As VBLibrary.DAORecordset
    Dim snpEmpresa As VBLibrary.DAORecordset
    Dim snpWk As VBLibrary.DAORecordset

    ''' <summary>
    ''' In each entry, campo1 becomes CdVerba through Val, campo3 becomes InOperacao and campo4
    ''' becomes InValor after UCase, as the inserts below show.
    ''' </summary>
    Private locSalario() As typQualquer
    Private locEncargos() As typQualquer
    Private locContribuicao() As typQualquer
    Private locbaseCalculo() As typQualquer
    Private LocBasePatronal() As typQualquer
    Private LocVlDevServPens() As typQualquer
    Private LocVlDifContrib() As typQualquer

    ''' <summary>
    ''' Form-level counter used by every validation loop and insert loop in the save handler, so
    ''' those loops cannot be nested.
    ''' </summary>
    Private x As Short
    Private LocControle As String

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Validates all four lists before writing anything, so the table is touched only when every
    ''' filled entry passes.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro
        TestaFlagVerbasEspeciais()

        picTabs.Tab = 0
        ' A grid holding one row with a blank column 2 counts as empty; the salary list must have
        ' entries, while the other three may be empty.
        If (tgrSalario.Rows = 1) And (tgrSalario.ColumnText(2) = "") Then
            supSMsgBox("Verbas devem ser Informadas!", vbExclamation + vbOKOnly)
            picTabs.Tab = 0
            supVoltaCampo(tgrSalario)
            Exit Sub
        End If
        ' Walks the entries until the first empty campo1. For example, an entry with campo3 "*"
        ' stops here, and campo4 "m" passes because it is upper-cased before the test.
        For x = 1 To VB6ArrayMethods.UBound6(locSalario, 1)
            If locSalario(x).campo1 = "" Then Exit For
            If (locSalario(x).campo3 = "+") Or (locSalario(x).campo3 = "-") Then
            Else
                supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                ' Selects grid row x and column 3 to match array entry x, which assumes the array
                ' and the grid rows line up.
                tgrSalario.RowIndex = x
                tgrSalario.ColumnIndex = 3
                picTabs.Tab = 0
                supVoltaCampo(tgrSalario)
                Exit Sub
            End If
            If UCase(locSalario(x).campo4) = "M" Or UCase(locSalario(x).campo4) = "I" Then
            Else
                supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                tgrSalario.RowIndex = x
                tgrSalario.ColumnIndex = 4
                picTabs.Tab = 0
                supVoltaCampo(tgrSalario)
                Exit Sub
            End If
        Next

        ' The empty Then branch skips checking when the charges grid is empty; otherwise each
        ' entry is held to the same +/- and M/I rules.
        If (TgrEncargos.Rows = 1) And (TgrEncargos.ColumnText(2) = "") Then
        Else
            For x = 1 To VB6ArrayMethods.UBound6(locEncargos, 1)
                If locEncargos(x).campo1 = "" Then Exit For
                If (locEncargos(x).campo3 = "+") Or (locEncargos(x).campo3 = "-") Then
                Else
                    supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                    TgrEncargos.RowIndex = x
                    TgrEncargos.ColumnIndex = 3
                    picTabs.Tab = 1
                    supVoltaCampo(TgrEncargos)
                    Exit Sub
                End If
                If UCase(locEncargos(x).campo4) = "M" Or UCase(locEncargos(x).campo4) = "I" Then
                Else
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                    TgrEncargos.RowIndex = x
                    TgrEncargos.ColumnIndex = 4
                    picTabs.Tab = 1
                    supVoltaCampo(TgrEncargos)
                    Exit Sub
                End If
            Next
        End If

        ' Same optional check for the contribution list, sending focus to tab 2 on failure.
        If (tgrContribuicao.Rows = 1) And (tgrContribuicao.ColumnText(2) = "") Then
        Else
            For x = 1 To VB6ArrayMethods.UBound6(locContribuicao, 1)
                If locContribuicao(x).campo1 = "" Then Exit For
                If (locContribuicao(x).campo3 = "+") Or (locContribuicao(x).campo3 = "-") Then
                Else
                    supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                    tgrContribuicao.RowIndex = x
                    tgrContribuicao.ColumnIndex = 3
                    picTabs.Tab = 2
                    supVoltaCampo(tgrContribuicao)
                    Exit Sub
                End If
                If UCase(locContribuicao(x).campo4) = "M" Or UCase(locContribuicao(x).campo4) = "I" Then
                Else
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                    tgrContribuicao.RowIndex = x
                    tgrContribuicao.ColumnIndex = 4
                    picTabs.Tab = 2
                    supVoltaCampo(tgrContribuicao)
                    Exit Sub
                End If
            Next
        End If

        ' Same optional check for the calculation-base list, sending focus to tab 3 on failure.
        If (tgrBaseCalculo.Rows = 1) And (tgrBaseCalculo.ColumnText(2) = "") Then
        Else
            For x = 1 To VB6ArrayMethods.UBound6(locbaseCalculo, 1)
                If locbaseCalculo(x).campo1 = "" Then Exit For
                If (locbaseCalculo(x).campo3 = "+") Or (locbaseCalculo(x).campo3 = "-") Then
                Else
                    supSMsgBox("Indique a operação(+/-).", vbExclamation + vbOKOnly)
                    tgrBaseCalculo.RowIndex = x
                    tgrBaseCalculo.ColumnIndex = 3
                    picTabs.Tab = 3
                    supVoltaCampo(tgrBaseCalculo)
                    Exit Sub
                End If
                If UCase(locbaseCalculo(x).campo4) = "M" Or UCase(locbaseCalculo(x).campo4) = "I" Then
                Else
                    supSMsgBox("Indique se valor integral ou mensal.", vbExclamation + vbOKOnly)
                    tgrBaseCalculo.RowIndex = x
                    tgrBaseCalculo.ColumnIndex = 4
                    picTabs.Tab = 3
                    supVoltaCampo(tgrBaseCalculo)
                    Exit Sub
                End If
            Next
        End If

        ' Authorization is checked only after validation, so a user without rights still sees the
        ' field messages first.
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The DELETE and all inserts share one transaction, so a failed insert can undo the
        ' emptied table.
        supBeginTrans()
        ' No WHERE clause: rows of all four list codes are removed and rewritten from the arrays.
        glbSQL = "DELETE from SicapVerbas"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then GoTo Trata_Erro

        For x = 1 To VB6ArrayMethods.UBound6(locSalario, 1)
            If locSalario(x).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO SicapVerbas ("
            glbSQL &= "cdTipo, "
            glbSQL &= "CdVerba, "
            glbSQL &= "InOperacao, "
            glbSQL &= "InValor) VALUES ("
            ' List code 9 marks salary entries. For example, campo1 "015", campo3 "+" and campo4
            ' "m" build VALUES (9, 15, "+", "M").
            glbSQL &= "9, "
            glbSQL &= Val(locSalario(x).campo1) & ", "
            ' Text values are wrapped in double quotes after passing through supDuplicaAspas.
            glbSQL &= """" & supDuplicaAspas(locSalario(x).campo3) & """, "
            glbSQL &= """" & supDuplicaAspas(UCase(locSalario(x).campo4)) & """)"

            ' On a failed insert the transaction is rolled back and control jumps to Monta_Array,
            ' which still disables Grava and closes the form.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo Monta_Array
            End If
        Next

        For x = 1 To VB6ArrayMethods.UBound6(locEncargos, 1)
            If locEncargos(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO SicapVerbas ("
            glbSQL &= "cdTipo, "
            glbSQL &= "CdVerba, "
            glbSQL &= "InOperacao, "
            glbSQL &= "InValor) VALUES ("
            ' List code 10 marks charge entries; otherwise the same statement shape as the salary
            ' loop.
            glbSQL &= "10, "
            glbSQL &= Val(locEncargos(x).campo1) & ", "
            glbSQL &= """" & supDuplicaAspas(locEncargos(x).campo3) & """, "
            glbSQL &= """" & supDuplicaAspas(UCase(locEncargos(x).campo4)) & """)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo Monta_Array
            End If
        Next

        For x = 1 To VB6ArrayMethods.UBound6(locContribuicao, 1)
            If locContribuicao(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO SicapVerbas ("
            glbSQL &= "cdTipo, "
            glbSQL &= "CdVerba, "
            glbSQL &= "InOperacao, "
            glbSQL &= "InValor) VALUES ("
            ' List code 11 marks contribution entries.
            glbSQL &= "11, "
            glbSQL &= Val(locContribuicao(x).campo1) & ", "
            glbSQL &= """" & supDuplicaAspas(locContribuicao(x).campo3) & """, "
            glbSQL &= """" & supDuplicaAspas(UCase(locContribuicao(x).campo4)) & """)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo Monta_Array
            End If
        Next

        For x = 1 To VB6ArrayMethods.UBound6(locbaseCalculo, 1)
            If locbaseCalculo(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO SicapVerbas ("
            glbSQL &= "cdTipo, "
            glbSQL &= "CdVerba, "
            glbSQL &= "InOperacao, "
            glbSQL &= "InValor) VALUES ("
            ' List code 12 marks calculation-base entries.
            glbSQL &= "12, "
            glbSQL &= Val(locbaseCalculo(x).campo1) & ", "
            glbSQL &= """" & supDuplicaAspas(locbaseCalculo(x).campo3) & """, "
            glbSQL &= """" & supDuplicaAspas(UCase(locbaseCalculo(x).campo4)) & """)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo Monta_Array
            End If
        Next

        ' The change is logged and committed only after all four insert loops finish without
        ' failure.
        supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASTCESP")
        supCommitTrans()

' Reached both after a commit and after a rollback; in either case the form closes.
Monta_Array:
        sbbButtonBar.ButtonEnabled("Grava") = False
        supFechaForm()
        Exit Sub

Trata_Erro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the form, and anything else leaves the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select
' Target of the On Error at the top of the handler; errors raised during validation end up here.
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the form to its starting state and keeps Grava off until something changes.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Inicializacao_de_Campos()
            sbbButtonBar.ButtonEnabled("Grava") = False
            picTabs.Tab = 0
            ' A new line is added after the fields are reset, and the cursor is placed on the
            ' salary grid's last row, the first list to fill.
            IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrSalario)
        Catch ex As Exception
            ' Passes the VB Err object to supTrataErro rather than the caught exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
