' Lets the user set a one-letter flag for each salary structure and level in a grid, and keeps the
' choices in glbParametroCampo.dsNiveisFaixaSalarial as an "@"-separated string. Form_Load fills
' the array LocNiveis in one of two ways: from a database join of structures and levels, or by
' parsing that string. The grid reads its rows through trgnNiveis_Fetch. Edits in column 3 pass
' through trgnNiveis_CellValidate into the array, and Grava turns the array back into the string
' before closing. Cancel closes without writing, so only Grava changes the string.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports System.Data.OleDb
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas

Friend Class frmParametrizacaoFaixa
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' campo1 holds the structure's code-description, campo2 the level's code-description, and
    ''' campo3 the flag; index 0 stays unused, so UBound equals the number of entries.
    ''' </summary>
    Private LocNiveis() As typQualquer 'guarda temporário
    Private locContador As Short

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cmdCancela_Click()

        On Error GoTo Trata_Erro

        VB6Methods.Unload6(Me)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Writes three tokens per entry, each cut to three characters, and saves an empty flag as "N";
    ''' e.g. campo1 "005-Operacional", campo2 "002-Junior", campo3 "" give "005@002@N@". The cuts
    ''' rely on campo1 and campo2 starting with the three-digit codes that Form_Load builds.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        glbParametroCampo.dsNiveisFaixaSalarial = ""
        ' This loop declares its own counter, so the field locContador is not touched here.
        For locContador As Short = 1 To UBound(LocNiveis)

            glbParametroCampo.dsNiveisFaixaSalarial = glbParametroCampo.dsNiveisFaixaSalarial & Mid(LocNiveis(locContador).campo1, 1, 3) & "@" & Mid(LocNiveis(locContador).campo2, 1, 3) & "@"

            glbParametroCampo.dsNiveisFaixaSalarial = glbParametroCampo.dsNiveisFaixaSalarial & If(Mid(LocNiveis(locContador).campo3, 1, 3) = "", "N", Mid(LocNiveis(locContador).campo3, 1, 3)) & "@"
        Next

        VB6Methods.Unload6(Me)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Clears only the flags and keeps the list of structures and levels; nothing is stored until
    ''' Grava runs.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa



        On Error GoTo Trata_Erro

        For locContador = 1 To UBound(LocNiveis)
            LocNiveis(locContador).campo3 = ""
        Next

        trgnNiveis.Refresh(0)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    Private Sub Form_Load() Handles MyBase.Load

        On Error GoTo Trata_Erro

        ' Slot 0 is left empty and entries are appended after it, so an empty source leaves zero
        ' grid rows.
        ReDim LocNiveis(0)
        ' An empty string means nothing has been saved yet, so every structure/level pair in the
        ' database is listed with no flag; otherwise only the saved pairs are rebuilt.
        If Trim(glbParametroCampo.dsNiveisFaixaSalarial) = "" Then

            glbSQL = "Select dsEstruturaSalarial,SalarioEstruturaNivel.* from SalarioEstrutura, SalarioEstruturaNivel"
            glbSQL = glbSQL & " where SalarioEstrutura.cdEstruturaSalarial = SalarioEstruturaNivel.cdEstruturaSalarial"
            glbSQL = glbSQL & " order by SalarioEstruturaNivel.cdEstruturaSalarial,cdNivelSalarial"
            ' If the query fails, the sub exits before the grid's row count is set.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suOpenSnapshot, glbPlataforma) Then Exit Sub
            glbParametro = ""
            Do Until glbSnapShot.EOF()
                ReDim Preserve LocNiveis(0 To UBound(LocNiveis) + 1)

                ' The "000" format pads codes to three digits, e.g. 5 becomes "005-...", which is
                ' exactly the width that Grava cuts.
                LocNiveis(UBound(LocNiveis)).campo1 = VB6Methods.Format6(glbSnapShot("cdEstruturaSalarial").Value, "000", 0, 0) & "-" & glbSnapShot("dsEstruturaSalarial").Value
                LocNiveis(UBound(LocNiveis)).campo2 = VB6Methods.Format6(glbSnapShot("cdNivelSalarial").Value, "000", 0, 0) & "-" & glbSnapShot("dsNivelSalarial").Value

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

        Else
            glbItemSelect = glbParametroCampo.dsNiveisFaixaSalarial

            ' Each pass reads three tokens from glbItemSelect in the order Grava wrote them, and
            ' the loop ends when glbItemSelect is empty, so the saved string must hold complete
            ' triples.
            Do
                'UPGRADE_WARNING: preserve foi atualizado para versão preserve da matriz LocNiveis. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="043BAF53-2955-474D-82EB-AE845EBF491E"'
                ReDim Preserve LocNiveis(0 To UBound(LocNiveis) + 1)

                LocNiveis(UBound(LocNiveis)).campo1 = supRetiraRetorno()
                ' The stored code gets its structure description appended, so the row looks the
                ' same as one built from the database.
                LocNiveis(UBound(LocNiveis)).campo1 = LocNiveis(UBound(LocNiveis)).campo1 & "-" & BuscaDescricao("SalarioEstrutura", LocNiveis(UBound(LocNiveis)).campo1, "cdEstruturaSalarial", "dsEstruturaSalarial", "")

                LocNiveis(UBound(LocNiveis)).campo2 = supRetiraRetorno()

                glbSQL = "select * from SalarioEstruturaNivel"
                glbSQL = glbSQL & " where cdEstruturaSalarial =" & Val(Mid(LocNiveis(UBound(LocNiveis)).campo1, 1, 3))
                glbSQL = glbSQL & "   and cdNivelSalarial =" & Val(LocNiveis(UBound(LocNiveis)).campo2)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.suOpenSnapshot, glbPlataforma) Then Exit Sub

                ' If the level is no longer found, campo2 keeps only its code.
                If glbSnapShot.EOF = False Then LocNiveis(UBound(LocNiveis)).campo2 = LocNiveis(UBound(LocNiveis)).campo2 & "-" & glbSnapShot("dsNivelSalarial").Value
                glbSnapShot.Close()

                LocNiveis(UBound(LocNiveis)).campo3 = supRetiraRetorno()

                ' "N" is the placeholder Grava writes for "no flag", so it is turned back into an
                ' empty value.
                If LocNiveis(UBound(LocNiveis)).campo3 = "N" Then LocNiveis(UBound(LocNiveis)).campo3 = ""
            Loop Until glbItemSelect = ""

        End If


        ' Because entries start at index 1, UBound is the row count, and Fetch uses Row directly
        ' as the array index.
        trgnNiveis.Rows = UBound(LocNiveis)
        trgnNiveis.Refresh(0)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' ---------------------------------------------------------------------------------------------
        ' Finalidade : Tratar os outros eventos do ButtonBar
        ' Parametros : parEvento - Evento gerado pelo Control
        ' Retorno    : Nenhum
        ' ---------------------------------------------------------------------------------------------

        On Error GoTo Trata_Erro

        Select Case parEvento

            Case "Cancela"
                Call cmdCancela_Click()

        End Select

        Exit Sub

Trata_Erro:
        ' Unlike the other handlers, this one shows the translated error in a message box instead
        ' of calling supTrataErro.
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)


    End Sub

    Private Sub trgnNiveis_CellChange() Handles trgnNiveis.CellChange

        On Error GoTo Trata_Erro

        supTGCellChange(trgnNiveis)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Columns 1 to 4 map to campo1 to campo4 of the entry at index Row; columns 1 and 3 are
    ''' trimmed.
    ''' </summary>
    Private Sub trgnNiveis_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef value As String) Handles trgnNiveis.Fetch

        On Error GoTo Trata_Erro

        Select Case col

            Case 1
                value = Trim(LocNiveis(Row).campo1)

            Case 2
                value = LocNiveis(Row).campo2

            Case 3
                value = Trim(LocNiveis(Row).campo3)

            Case 4
                value = LocNiveis(Row).campo4

        End Select

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub trgnNiveis_Enter() Handles trgnNiveis.Enter


        On Error GoTo Trata_Erro

        supTGGotFocus(trgnNiveis)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)


    End Sub
    Private Sub trgnNiveis_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgnNiveis.KeyDown

        On Error GoTo Trata_Erro

        Dim locCellState As SUControls.SUGridRowStateCell

        ' Key handling is delegated to supTGKeyDown, and none of the actions it returns needs
        ' extra work on this form.
        Select Case supTGKeyDown(trgnNiveis, KeyCode, Shift)

            Case VK_ONCELLDELETEROW

            Case VK_UP_A_ROW

            Case VK_DOWN_A_ROW

        End Select

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    Private Sub trgnNiveis_KeyPress(ByRef KeyAscii As Short) Handles trgnNiveis.KeyPress

        On Error GoTo Trata_Erro

        supTGKeyPress(trgnNiveis, KeyAscii)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Only column 3 is checked, ignoring case: "A" becomes "S", "N" becomes a blank, and anything
    ''' other than "S" or blank is refused with a message, the cursor sent to the start of the cell
    ''' and Cancel set. E.g. typing "a" stores "S", while "x" is refused.
    ''' </summary>
    Private Sub trgnNiveis_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgnNiveis.CellValidate


        On Error GoTo Trata_Erro

        Select Case col

            Case 3
                If UCase(Trim(value)) = "A" Then value = "S"
                If UCase(Trim(value)) = "N" Then value = " "

                If UCase(Trim(value)) <> "N" And UCase(Trim(value)) <> "S" And UCase(Trim(value)) <> "" Then
                    supSMsgBox("Opção inválida.", vbExclamation + vbOKOnly)
                    SendKeys("{HOME}", False)
                    Cancel = True
                    Exit Sub
                End If

                LocNiveis(Row).campo3 = UCase(value)

            Case Else
        End Select

        trgnNiveis.RefreshRow = 0

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

End Class
