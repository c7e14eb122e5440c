' Maintains four lists of verba codes, each stored in its own table (SIACEVerbasPrefeito,
' SIACEVerbasVicePrefeito, SIACEVerbasSecretarios, SIACEVerbasOutrosAgentes) and edited in its own
' virtual grid on a tabbed form. Leitura loads each table joined to VERBA into a 1-based array of
' typQualquer records and appends one blank row per array. The grids then read cell text from
' those arrays through their Fetch handlers. Edits go back into the arrays through CellValidate,
' row insertion and deletion resize the arrays, and any edit made after loading enables the Grava
' button. Saving empties each table and re-inserts the array contents inside one transaction, then
' reloads everything through Leitura.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID

Public Class clrSIACEVerbas
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Shared recordset used by all four queries in Leitura; each pass closes it before the next
    ''' supCreateRecordset call reopens it.
    ''' </summary>
    Dim snpWk As VBLibrary.DAORecordset

    ''' <summary>
    ''' Per-tab row buffers behind tgrPre, tgrVic, tgrSec and tgrOut. Element 0 is never shown and
    ''' grid row n maps to element n. campo1 holds the verba code, campo2 its description, campo3
    ''' inOperacao, campo4 inTipoValor and campo5 the function text built by DescFuncao.
    ''' </summary>
    Dim locVerbasPre() As typQualquer
    Dim locVerbasVic() As typQualquer
    Dim locVerbasSec() As typQualquer
    Dim locVerbasOut() As typQualquer

    ''' <summary>
    ''' True while Leitura fills the grids, so the CellChange handlers do not enable Grava for
    ''' changes caused by the load itself.
    ''' </summary>
    Dim Lendo As Boolean

    Dim x As Short

    ''' <summary>
    ''' Applies the form defaults, clears Lendo, then fills all four grids through LimpaForm; any
    ''' error raised along the way goes to supTrataErro.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo ErrorHandler

        modGPLIB.ajustaPropriedadesPadrao(Form)

        Lendo = False

        LimpaForm()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Reloads every grid from the database, which discards unsaved edits, and returns the tab
    ''' control to its first page. Used both at load time and by the Limpa button.
    ''' </summary>
    Private Sub LimpaForm()

        Leitura()

        SSTabVerbas.Tab = 0

    End Sub


    ''' <summary>
    ''' Maps a stored inFuncao code to the text shown in column 5. Leitura passes tipo 1 and 2 for
    ''' the Pre and Vic grids, where codes 1 and 2 are valid, and tipo 3 and 4 for Sec and Out,
    ''' where codes 1 to 3 are valid. Any other code yields an empty string. Grava saves only the
    ''' leading digit, so code 3 on the Sec grid becomes "3 - Diferença de Valor" and is saved again
    ''' as 3.
    ''' </summary>
    Private Function DescFuncao(ByVal parFuncao As Object, ByVal parTipoCargo As Short) As String

        DescFuncao = ""

        If parTipoCargo = 1 Or parTipoCargo = 2 Then
            If parFuncao = 1 Then
                DescFuncao = "1 - Subsídio do Mês"
            End If
            If parFuncao = 2 Then
                DescFuncao = "2 - Diferença de Valor"
            End If
        Else
            ' For tipo values other than 1 and 2, code 2 means other payments and the difference
            ' entry moves to code 3.
            If parFuncao = 1 Then
                DescFuncao = "1 - Subsídio do Mês"
            End If
            If parFuncao = 2 Then
                DescFuncao = "2 - Outros Pagamentos"
            End If
            If parFuncao = 3 Then
                DescFuncao = "3 - Diferença de Valor"
            End If
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the four arrays and grids from their tables in a fixed order: Pre, Vic, Sec, Out.
    ''' Each array is reset to a single unused element 0 and grows by one per record, and the grid's
    ''' Rows and RowIndex follow the array's upper bound. For example, 3 records in
    ''' SIACEVerbasPrefeito give UBound 3. InsereNovaLinhaPre then raises it to 4, so tgrPre shows 4
    ''' rows and the last one is empty.
    ''' </summary>
    Private Sub Leitura()

        ReDim locVerbasPre(0)
        ReDim locVerbasVic(0)
        ReDim locVerbasSec(0)
        ReDim locVerbasOut(0)

        ' Set before the grids are cleared, so change events raised by Clear and by the refill are
        ' ignored.
        Lendo = True

        tgrPre.Clear()
        tgrVic.Clear()
        tgrSec.Clear()
        tgrOut.Clear()

        ' The join keeps only rows whose cdVerba exists in VERBA, and it supplies DsVerba for
        ' column 2.
        glbSQL = "SELECT VP.*, VE.DsVerba " & _
                 " FROM SIACEVerbasPrefeito VP, VERBA VE WHERE VE.CdVerba = VP.cdVerba"

        ' If the query cannot be opened, the load stops here. The remaining tabs are not read, and
        ' Lendo stays True until a later Leitura finishes.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not (snpWk.EOF) Then

            Do While Not snpWk.EOF

                ' The array grows first, so the new record lands at the new upper bound and
                ' element 0 stays empty.
                ReDim Preserve locVerbasPre(UBound6(locVerbasPre, 1) + 1)

                locVerbasPre(UBound6(locVerbasPre, 1)).campo1 = CStr(snpWk("cdverba").Value)
                locVerbasPre(UBound6(locVerbasPre, 1)).campo2 = CStr(snpWk("dsVerba").Value)
                locVerbasPre(UBound6(locVerbasPre, 1)).campo3 = CStr(snpWk("inOperacao").Value)
                locVerbasPre(UBound6(locVerbasPre, 1)).campo4 = CStr(snpWk("inTipoValor").Value)
                ' Tipo 1 selects the two-option mapping in DescFuncao.
                locVerbasPre(UBound6(locVerbasPre, 1)).campo5 = DescFuncao(snpWk("inFuncao").Value, 1)

                ' Rows is kept equal to the array's upper bound so that tgrPre_Fetch can index the
                ' array directly by row number.
                tgrPre.Rows = UBound6(locVerbasPre, 1)
                tgrPre.RowIndex = UBound6(locVerbasPre, 1)

                snpWk.MoveNext()

            Loop

        End If

        ' Adds a blank trailing row where the user types a new code; Grava skips it because its
        ' campo1 is empty.
        InsereNovaLinhaPre()

        tgrPre.Refresh(0)
        supTGPosicionaUltimaLinha(tgrPre)

        ' Closed before snpWk is reused for the next table.
        snpWk.Close()

        glbSQL = "SELECT VP.*, VE.DsVerba " & _
                 " FROM SIACEVerbasVicePrefeito VP, VERBA VE WHERE VE.CdVerba = VP.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not (snpWk.EOF) Then

            Do While Not snpWk.EOF

                ReDim Preserve locVerbasVic(UBound6(locVerbasVic, 1) + 1)

                locVerbasVic(UBound6(locVerbasVic, 1)).campo1 = CStr(snpWk("cdverba").Value)
                locVerbasVic(UBound6(locVerbasVic, 1)).campo2 = CStr(snpWk("dsVerba").Value)
                locVerbasVic(UBound6(locVerbasVic, 1)).campo3 = CStr(snpWk("inOperacao").Value)
                locVerbasVic(UBound6(locVerbasVic, 1)).campo4 = CStr(snpWk("inTipoValor").Value)
                ' Tipo 2 also selects the two-option mapping.
                locVerbasVic(UBound6(locVerbasVic, 1)).campo5 = DescFuncao(snpWk("inFuncao").Value, 2)

                tgrVic.Rows = UBound6(locVerbasVic, 1)
                tgrVic.RowIndex = UBound6(locVerbasVic, 1)

                snpWk.MoveNext()

            Loop

        End If

        InsereNovaLinhaVic()

        tgrVic.Refresh(0)
        supTGPosicionaUltimaLinha(tgrVic)

        snpWk.Close()

        glbSQL = "SELECT VP.*, VE.DsVerba " & _
                 " FROM SIACEVerbasSecretarios VP, VERBA VE WHERE VE.CdVerba = VP.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not (snpWk.EOF) Then

            Do While Not snpWk.EOF

                ReDim Preserve locVerbasSec(UBound6(locVerbasSec, 1) + 1)

                locVerbasSec(UBound6(locVerbasSec, 1)).campo1 = CStr(snpWk("cdverba").Value)
                locVerbasSec(UBound6(locVerbasSec, 1)).campo2 = CStr(snpWk("dsVerba").Value)
                locVerbasSec(UBound6(locVerbasSec, 1)).campo3 = CStr(snpWk("inOperacao").Value)
                locVerbasSec(UBound6(locVerbasSec, 1)).campo4 = CStr(snpWk("inTipoValor").Value)
                ' Tipo 3 selects the three-option mapping, where code 2 reads as other payments.
                locVerbasSec(UBound6(locVerbasSec, 1)).campo5 = DescFuncao(snpWk("inFuncao").Value, 3)

                tgrSec.Rows = UBound6(locVerbasSec, 1)
                tgrSec.RowIndex = UBound6(locVerbasSec, 1)

                snpWk.MoveNext()

            Loop

        End If

        InsereNovaLinhaSec()

        tgrSec.Refresh(0)
        supTGPosicionaUltimaLinha(tgrSec)

        snpWk.Close()

        glbSQL = "SELECT VP.*, VE.DsVerba " & _
                 " FROM SIACEVerbasOutrosAgentes VP, VERBA VE WHERE VE.CdVerba = VP.cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not (snpWk.EOF) Then

            Do While Not snpWk.EOF

                ReDim Preserve locVerbasOut(UBound6(locVerbasOut, 1) + 1)

                locVerbasOut(UBound6(locVerbasOut, 1)).campo1 = CStr(snpWk("cdverba").Value)
                locVerbasOut(UBound6(locVerbasOut, 1)).campo2 = CStr(snpWk("dsVerba").Value)
                locVerbasOut(UBound6(locVerbasOut, 1)).campo3 = CStr(snpWk("inOperacao").Value)
                locVerbasOut(UBound6(locVerbasOut, 1)).campo4 = CStr(snpWk("inTipoValor").Value)
                ' Tipo 4 also falls into the three-option branch of DescFuncao.
                locVerbasOut(UBound6(locVerbasOut, 1)).campo5 = DescFuncao(snpWk("inFuncao").Value, 4)

                tgrOut.Rows = UBound6(locVerbasOut, 1)
                tgrOut.RowIndex = UBound6(locVerbasOut, 1)

                snpWk.MoveNext()

            Loop

        End If

        InsereNovaLinhaOut()

        tgrOut.Refresh(0)
        supTGPosicionaUltimaLinha(tgrOut)

        snpWk.Close()

        ' Grava starts disabled after every load; only a CellChange that arrives once Lendo is
        ' False turns it back on.
        sbbButtonBar.Buttons("Grava").Enabled = False
        Lendo = False

        DoEvents6()

    End Sub

    ''' <summary>
    ''' Replaces the contents of the four tables with the grid rows. The steps run in order:
    ''' permission check, Grava disabled, authorization check, then one transaction. Inside it, each
    ''' table is emptied and every array element with a non-blank code is inserted. A failed insert
    ''' rolls back and skips the commit. On both paths the form is then cleared and Leitura reloads
    ''' from the database, so the grids show what the tables actually hold.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        Dim i As Short

        ' Disabled up front; the Leitura at the end leaves it disabled as well, so it stays off
        ' until the next edit.
        sbbButtonBar.Buttons("Grava").Enabled = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo ErrorHandler

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbPlataforma = 1 Then GoTo VBTec 'Se versao local

VBTec:

        ' One transaction spans all four delete-and-insert passes. A rollback after a failed
        ' insert in a later table therefore also covers the deletes already done on the earlier
        ' tables.
        supBeginTrans()

        ' The whole table is emptied and rebuilt from locVerbasPre, so rows deleted in the grid
        ' disappear from the table.
        glbSQL = "DELETE FROM SIACEVerbasPrefeito "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Starts at 1 because element 0 is never used. The Trim test skips the blank trailing row
        ' and any row whose code was cleared.
        For i = 1 To UBound6(locVerbasPre, 1)

            If Trim(locVerbasPre(i).campo1) <> "" Then

                glbSQL = "INSERT INTO SIACEVerbasPrefeito (cdVerba, InOperacao, inTipoValor, inFuncao) VALUES ("
                ' Val turns the code text into a number, which is why it goes into the SQL without
                ' quotes; for example "15" becomes 15.
                glbSQL = glbSQL & Val(locVerbasPre(i).campo1) & ",'"
                ' Single quotes are doubled so that inOperacao and inTipoValor stay inside their
                ' quoted SQL literals; a value O'x is written as O''x.
                glbSQL = glbSQL & Replace(locVerbasPre(i).campo3, "'", "''") & "','"
                glbSQL = glbSQL & Replace(locVerbasPre(i).campo4, "'", "''") & "',"
                ' Only the first character of the column 5 text is stored, which is the code digit
                ' DescFuncao put there; "2 - Outros Pagamentos" is saved as 2.
                glbSQL = glbSQL & Mid(locVerbasPre(i).campo5, 1, 1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    ' Undoes the work done since supBeginTrans and jumps past the commit straight
                    ' to the reload.
                    supRollback()
                    GoTo ProximoPasso
                End If

            End If

        Next i

        ' Same empty-and-rebuild pass for locVerbasVic, inside the same transaction.
        glbSQL = "DELETE FROM SIACEVerbasVicePrefeito "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        For i = 1 To UBound6(locVerbasVic, 1)

            If Trim(locVerbasVic(i).campo1) <> "" Then

                glbSQL = "INSERT INTO SIACEVerbasVicePrefeito (cdVerba, InOperacao, inTipoValor, inFuncao) VALUES ("
                glbSQL = glbSQL & Val(locVerbasVic(i).campo1) & ",'"
                glbSQL = glbSQL & Replace(locVerbasVic(i).campo3, "'", "''") & "','"
                glbSQL = glbSQL & Replace(locVerbasVic(i).campo4, "'", "''") & "',"
                glbSQL = glbSQL & Mid(locVerbasVic(i).campo5, 1, 1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    GoTo ProximoPasso
                End If

            End If

        Next i

        ' Same pass for locVerbasSec.
        glbSQL = "DELETE FROM SIACEVerbasSecretarios "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        For i = 1 To UBound6(locVerbasSec, 1)

            If Trim(locVerbasSec(i).campo1) <> "" Then

                glbSQL = "INSERT INTO SIACEVerbasSecretarios (cdVerba, InOperacao, inTipoValor, inFuncao) VALUES ("
                glbSQL = glbSQL & Val(locVerbasSec(i).campo1) & ",'"
                glbSQL = glbSQL & Replace(locVerbasSec(i).campo3, "'", "''") & "','"
                glbSQL = glbSQL & Replace(locVerbasSec(i).campo4, "'", "''") & "',"
                glbSQL = glbSQL & Mid(locVerbasSec(i).campo5, 1, 1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    GoTo ProximoPasso
                End If

            End If

        Next i

        ' Same pass for locVerbasOut, the last of the four.
        glbSQL = "DELETE FROM SIACEVerbasOutrosAgentes "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        For i = 1 To UBound6(locVerbasOut, 1)

            If Trim(locVerbasOut(i).campo1) <> "" Then

                glbSQL = "INSERT INTO SIACEVerbasOutrosAgentes (cdVerba, InOperacao, inTipoValor, inFuncao) VALUES ("
                glbSQL = glbSQL & Val(locVerbasOut(i).campo1) & ",'"
                glbSQL = glbSQL & Replace(locVerbasOut(i).campo3, "'", "''") & "','"
                glbSQL = glbSQL & Replace(locVerbasOut(i).campo4, "'", "''") & "',"
                glbSQL = glbSQL & Mid(locVerbasOut(i).campo5, 1, 1) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    GoTo ProximoPasso
                End If

            End If

        Next i

        ' Reached only when every insert in all four passes succeeded.
        supCommitTrans()

' Both the committed path and the rolled-back path end here. The form is cleared and reloaded so
' the grids match the database.
ProximoPasso:

        supLimpaForm(Form)

        Leitura()

        Exit Sub

ErrorHandler:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides what happens next: 1 retries the statement that failed, 2 clears
        ' the form, and any other result leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Appends one empty element to locVerbasPre and grows tgrPre to match, so the grid gains a
    ''' blank row at the end.
    ''' </summary>
    Private Sub InsereNovaLinhaPre()

        ReDim Preserve locVerbasPre(UBound6(locVerbasPre, 1) + 1)

        tgrPre.Rows = UBound6(locVerbasPre, 1)
        tgrPre.Refresh(0)

    End Sub

    ''' <summary>
    ''' Throws away unsaved edits by reloading all grids from the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo ErrorHandler

        LimpaForm()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Enables Grava on the first user edit in tgrPre, subject to supPermiteGravacao. Changes made
    ''' while Leitura runs are ignored.
    ''' </summary>
    Public Sub tgrPre_CellChange()

        On Error GoTo ErrorHandler

        If Lendo Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = (supPermiteGravacao(Form, False, False))

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the table lookup for the code column only. The lookup takes its title, table, columns,
    ''' widths, return field and query from the shared glb variables set here. When glbPlataforma is
    ''' 1 it uses the DAO database by name; for any other value it uses the ODBC connect string.
    ''' </summary>
    Public Sub tgrPre_ButtonClick()

        On Error GoTo ErrorHandler

        Select Case tgrPre.ColumnIndex

            Case 1
                glbTituloConsulta = "Verbas"
                glbNomeTabela = "Verba"
                glbCampo = "@[CdVerba][DsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Categoria]"
                glbTamanhoColunas = "7 30 10"
                glbRetorno = "cdVerba"
                glbSQL = "Select CdVerba, DsVerba, tpCategoria from Verba "
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Case Else
                Exit Sub

        End Select

        supConsultaTabela("", Nothing)

        ' A non-empty glbItemSelect means the user picked a code. The code is copied into the
        ' grid, Tab is sent to leave the cell, and the global is reset to Null so the next lookup
        ' starts empty.
        If glbItemSelect <> "" Then
            supTGItemSelect(tgrPre)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Ignores Row and deletes whichever row tgrPre currently has selected.
    ''' </summary>
    Public Sub tgrPre_RowDelete(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        ExcluiLinhaPre()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Virtual-grid callback: the grid asks for one cell at a time, and this returns the trimmed
    ''' field of locVerbasPre for that row. Row is used directly as the array index, which works
    ''' because Rows is kept equal to the array's upper bound.
    ''' </summary>
    Public Sub tgrPre_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrPre.Fetch

        On Error GoTo ErrorHandler

        Select Case col
            Case 1 : Value = Trim(locVerbasPre(Row).campo1)
            Case 2 : Value = Trim(locVerbasPre(Row).campo2)
            Case 3 : Value = Trim(locVerbasPre(Row).campo3)
            Case 4 : Value = Trim(locVerbasPre(Row).campo4)
            Case 5 : Value = Trim(locVerbasPre(Row).campo5)
        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Every insert request appends a blank row at the end, whatever Row the grid passes.
    ''' </summary>
    Public Sub tgrPre_RowInsert(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        InsereNovaLinhaPre()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Copies an edited cell into locVerbasPre. Column 1 has special rules. An unchanged code does
    ''' nothing. Clearing the code on any row except the last deletes that row. A new code is looked
    ''' up in Verba and is rejected with a message and Cancel when no description comes back. Column
    ''' 2 is never stored here because it always comes from the code.
    ''' </summary>
    Public Sub tgrPre_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrPre.CellValidate

        On Error GoTo ErrorHandler

        ' When supValidaCampo fails, the value is not copied into the array.
        If Not supValidaCampo(tgrPre) Then Exit Sub

        Select Case col

            Case 1
                If locVerbasPre(Row).campo1 = Value Then
                    Exit Sub
                End If
                If Value = "" Then
                    ' The last row is the blank editing row, so clearing its code stores an empty
                    ' string instead of removing the row.
                    If Row < UBound6(locVerbasPre, 1) Then
                        Cancel = False
                        ExcluiLinhaPre()
                        Exit Sub
                    End If
                Else
                    ' The description found for the new code becomes campo2, which Fetch shows in
                    ' column 2.
                    locVerbasPre(Row).campo2 = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")
                    If locVerbasPre(Row).campo2 = "" Then
                        supSMsgBox("Verba não Cadastrada!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' Stored only after the code passed the lookup, or when the code was cleared on
                ' the last row.
                locVerbasPre(Row).campo1 = Value
            Case 3 : locVerbasPre(Row).campo3 = Value
            Case 4 : locVerbasPre(Row).campo4 = Value
            Case 5 : locVerbasPre(Row).campo5 = Value
        End Select

        tgrPre.Refresh(0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Removes the selected row from locVerbasPre by shifting every later element down one place
    ''' and then shrinking the array. For example, with 4 rows and row 2 selected, element 3 moves
    ''' to 2 and element 4 moves to 3, and UBound drops to 3. Nothing happens when RowIndex is 0.
    ''' </summary>
    Private Sub ExcluiLinhaPre()

        Dim i As Short

        If tgrPre.RowIndex > 0 Then

            For i = tgrPre.RowIndex + 1 To tgrPre.Rows

                locVerbasPre(i - 1).campo1 = CStr(locVerbasPre(i).campo1)
                locVerbasPre(i - 1).campo2 = CStr(locVerbasPre(i).campo2)
                locVerbasPre(i - 1).campo3 = CStr(locVerbasPre(i).campo3)
                locVerbasPre(i - 1).campo4 = CStr(locVerbasPre(i).campo4)
                locVerbasPre(i - 1).campo5 = CStr(locVerbasPre(i).campo5)

            Next

            ReDim Preserve locVerbasPre(UBound6(locVerbasPre, 1) - 1)

            ' If the only row was removed, a blank row is appended so the grid always keeps an
            ' editing row. InsereNovaLinhaPre also resizes and refreshes the grid.
            If UBound6(locVerbasPre, 1) = 0 Then
                InsereNovaLinhaPre()
                Exit Sub
            End If

            tgrPre.Rows = UBound6(locVerbasPre, 1)
            tgrPre.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Vic counterpart of InsereNovaLinhaPre: one blank element is added at the end, and tgrVic's
    ''' row count follows it.
    ''' </summary>
    Private Sub InsereNovaLinhaVic()

        ReDim Preserve locVerbasVic(UBound6(locVerbasVic, 1) + 1)

        tgrVic.Rows = UBound6(locVerbasVic, 1)
        tgrVic.Refresh(0)

    End Sub

    ''' <summary>
    ''' Enables Grava after a user edit in tgrSec, with the same Lendo guard as the other grids.
    ''' </summary>
    Public Sub tgrSec_CellChange()

        On Error GoTo ErrorHandler

        If Lendo Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = (supPermiteGravacao(Form, False, False))

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Enables Grava after a user edit in tgrVic; edits raised during Leitura are skipped.
    ''' </summary>
    Public Sub tgrVic_CellChange()

        On Error GoTo ErrorHandler

        If Lendo Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = (supPermiteGravacao(Form, False, False))

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Code lookup for tgrVic. It sets the same glb lookup parameters as the Pre grid and reacts
    ''' only to column 1.
    ''' </summary>
    Public Sub tgrVic_ButtonClick()

        On Error GoTo ErrorHandler

        Select Case tgrVic.ColumnIndex

            Case 1
                glbTituloConsulta = "Verbas"
                glbNomeTabela = "Verba"
                glbCampo = "@[CdVerba][DsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Categoria]"
                glbTamanhoColunas = "7 30 10"
                glbRetorno = "cdVerba"
                glbSQL = "Select CdVerba, DsVerba, tpCategoria from Verba "
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Case Else
                Exit Sub

        End Select

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrVic)
            ' Tab moves the cursor out of the filled cell after the selected code is placed in
            ' tgrVic.
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the currently selected tgrVic row through ExcluiLinhaVic; the Row argument is not
    ''' used.
    ''' </summary>
    Public Sub tgrVic_RowDelete(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        ExcluiLinhaVic()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Supplies tgrVic cell text from locVerbasVic, using the row number directly as the array
    ''' index.
    ''' </summary>
    Public Sub tgrVic_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrVic.Fetch

        On Error GoTo ErrorHandler

        Select Case col
            Case 1 : Value = Trim(locVerbasVic(Row).campo1)
            Case 2 : Value = Trim(locVerbasVic(Row).campo2)
            Case 3 : Value = Trim(locVerbasVic(Row).campo3)
            Case 4 : Value = Trim(locVerbasVic(Row).campo4)
            Case 5 : Value = Trim(locVerbasVic(Row).campo5)
        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Appends a blank row to tgrVic no matter where the grid asked to insert.
    ''' </summary>
    Public Sub tgrVic_RowInsert(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        InsereNovaLinhaVic()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same validation rules as tgrPre_CellValidate, applied to locVerbasVic: unchanged codes are
    ''' ignored, a cleared code on a non-final row deletes that row, and unknown codes are refused.
    ''' </summary>
    Public Sub tgrVic_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVic.CellValidate

        On Error GoTo ErrorHandler

        If Not supValidaCampo(tgrVic) Then Exit Sub

        Select Case col

            Case 1

                If locVerbasVic(Row).campo1 = Value Then
                    Exit Sub
                End If

                If Value = "" Then
                    If Row < UBound6(locVerbasVic, 1) Then
                        Cancel = False
                        ExcluiLinhaVic()
                        Exit Sub
                    End If
                Else
                    locVerbasVic(Row).campo2 = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")
                    If locVerbasVic(Row).campo2 = "" Then
                        supSMsgBox("Verba não Cadastrada!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                locVerbasVic(Row).campo1 = Value
            Case 3 : locVerbasVic(Row).campo3 = Value
            Case 4 : locVerbasVic(Row).campo4 = Value
            Case 5 : locVerbasVic(Row).campo5 = Value
        End Select

        tgrVic.Refresh(0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Shifts the later locVerbasVic elements down over the selected row and shrinks the array by
    ''' one, adding a blank row back if none remain.
    ''' </summary>
    Private Sub ExcluiLinhaVic()

        Dim i As Short

        If tgrVic.RowIndex > 0 Then

            For i = tgrVic.RowIndex + 1 To tgrVic.Rows

                locVerbasVic(i - 1).campo1 = CStr(locVerbasVic(i).campo1)
                locVerbasVic(i - 1).campo2 = CStr(locVerbasVic(i).campo2)
                locVerbasVic(i - 1).campo3 = CStr(locVerbasVic(i).campo3)
                locVerbasVic(i - 1).campo4 = CStr(locVerbasVic(i).campo4)
                locVerbasVic(i - 1).campo5 = CStr(locVerbasVic(i).campo5)

            Next

            ReDim Preserve locVerbasVic(UBound6(locVerbasVic, 1) - 1)

            If UBound6(locVerbasVic, 1) = 0 Then
                InsereNovaLinhaVic()
                Exit Sub
            End If

            tgrVic.Rows = UBound6(locVerbasVic, 1)
            tgrVic.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Adds one blank element to locVerbasSec and matches tgrSec's row count to the new upper
    ''' bound.
    ''' </summary>
    Private Sub InsereNovaLinhaSec()

        ReDim Preserve locVerbasSec(UBound6(locVerbasSec, 1) + 1)

        tgrSec.Rows = UBound6(locVerbasSec, 1)
        tgrSec.Refresh(0)

    End Sub

    ''' <summary>
    ''' Code lookup for tgrSec; other columns return without opening it.
    ''' </summary>
    Public Sub tgrSec_ButtonClick()

        On Error GoTo ErrorHandler

        Select Case tgrSec.ColumnIndex

            Case 1
                glbTituloConsulta = "Verbas"
                glbNomeTabela = "Verba"
                glbCampo = "@[CdVerba][DsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Categoria]"
                glbTamanhoColunas = "7 30 10"
                glbRetorno = "cdVerba"
                glbSQL = "Select CdVerba, DsVerba, tpCategoria from Verba "
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Case Else
                Exit Sub

        End Select

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrSec)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the currently selected tgrSec row through ExcluiLinhaSec.
    ''' </summary>
    Public Sub tgrSec_RowDelete(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        ExcluiLinhaSec()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Supplies tgrSec cell text from locVerbasSec; column 5 shows the DescFuncao text built with
    ''' tipo 3.
    ''' </summary>
    Public Sub tgrSec_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrSec.Fetch

        On Error GoTo ErrorHandler

        Select Case col
            Case 1 : Value = Trim(locVerbasSec(Row).campo1)
            Case 2 : Value = Trim(locVerbasSec(Row).campo2)
            Case 3 : Value = Trim(locVerbasSec(Row).campo3)
            Case 4 : Value = Trim(locVerbasSec(Row).campo4)
            Case 5 : Value = Trim(locVerbasSec(Row).campo5)
        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Appends a blank row to tgrSec whatever Row is passed.
    ''' </summary>
    Public Sub tgrSec_RowInsert(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        InsereNovaLinhaSec()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Same column rules as the other grids, storing into locVerbasSec. Codes are checked against
    ''' Verba through BuscaDescricao.
    ''' </summary>
    Public Sub tgrSec_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSec.CellValidate

        On Error GoTo ErrorHandler

        If Not supValidaCampo(tgrSec) Then Exit Sub

        Select Case col

            Case 1
                If locVerbasSec(Row).campo1 = Value Then
                    Exit Sub
                End If
                If Value = "" Then
                    If Row < UBound6(locVerbasSec, 1) Then
                        Cancel = False
                        ExcluiLinhaSec()
                        Exit Sub
                    End If
                Else
                    locVerbasSec(Row).campo2 = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")
                    If locVerbasSec(Row).campo2 = "" Then
                        supSMsgBox("Verba não Cadastrada!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                locVerbasSec(Row).campo1 = Value
            Case 3 : locVerbasSec(Row).campo3 = Value
            Case 4 : locVerbasSec(Row).campo4 = Value
            Case 5 : locVerbasSec(Row).campo5 = Value
        End Select

        tgrSec.Refresh(0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Removes the selected tgrSec row by copying each later element one place down, then trims the
    ''' array. A blank row is re-added when the array would otherwise be empty.
    ''' </summary>
    Private Sub ExcluiLinhaSec()

        Dim i As Short

        If tgrSec.RowIndex > 0 Then

            For i = tgrSec.RowIndex + 1 To tgrSec.Rows

                locVerbasSec(i - 1).campo1 = CStr(locVerbasSec(i).campo1)
                locVerbasSec(i - 1).campo2 = CStr(locVerbasSec(i).campo2)
                locVerbasSec(i - 1).campo3 = CStr(locVerbasSec(i).campo3)
                locVerbasSec(i - 1).campo4 = CStr(locVerbasSec(i).campo4)
                locVerbasSec(i - 1).campo5 = CStr(locVerbasSec(i).campo5)

            Next

            ReDim Preserve locVerbasSec(UBound6(locVerbasSec, 1) - 1)

            If UBound6(locVerbasSec, 1) = 0 Then
                InsereNovaLinhaSec()
                Exit Sub
            End If

            tgrSec.Rows = UBound6(locVerbasSec, 1)
            tgrSec.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Adds one blank element to locVerbasOut and grows tgrOut to match.
    ''' </summary>
    Private Sub InsereNovaLinhaOut()

        ReDim Preserve locVerbasOut(UBound6(locVerbasOut, 1) + 1)

        tgrOut.Rows = UBound6(locVerbasOut, 1)
        tgrOut.Refresh(0)

    End Sub

    ''' <summary>
    ''' Enables Grava after a user edit in tgrOut, subject to supPermiteGravacao and the Lendo
    ''' guard.
    ''' </summary>
    Public Sub tgrOut_CellChange()

        On Error GoTo ErrorHandler

        If Lendo Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = (supPermiteGravacao(Form, False, False))

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Code lookup for tgrOut, built from the same glb parameters as the other three grids.
    ''' </summary>
    Public Sub tgrOut_ButtonClick()

        On Error GoTo ErrorHandler

        Select Case tgrOut.ColumnIndex

            Case 1
                glbTituloConsulta = "Verbas"
                glbNomeTabela = "Verba"
                glbCampo = "@[CdVerba][DsVerba][tpCategoria]"
                glbNomeColunas = "[Código] [Descrição] [Categoria]"
                glbTamanhoColunas = "7 30 10"
                glbRetorno = "cdVerba"
                glbSQL = "Select CdVerba, DsVerba, tpCategoria from Verba "
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Case Else
                Exit Sub

        End Select

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            supTGItemSelect(tgrOut)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the currently selected tgrOut row through ExcluiLinhaOut.
    ''' </summary>
    Public Sub tgrOut_RowDelete(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        ExcluiLinhaOut()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Supplies tgrOut cell text from locVerbasOut; column 5 holds the text built with tipo 4.
    ''' </summary>
    Public Sub tgrOut_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrOut.Fetch

        On Error GoTo ErrorHandler

        Select Case col
            Case 1 : Value = Trim(locVerbasOut(Row).campo1)
            Case 2 : Value = Trim(locVerbasOut(Row).campo2)
            Case 3 : Value = Trim(locVerbasOut(Row).campo3)
            Case 4 : Value = Trim(locVerbasOut(Row).campo4)
            Case 5 : Value = Trim(locVerbasOut(Row).campo5)
        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Appends a blank row to tgrOut whatever Row is passed.
    ''' </summary>
    Public Sub tgrOut_RowInsert(ByVal Row As Integer)

        On Error GoTo ErrorHandler

        InsereNovaLinhaOut()

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Stores edits into locVerbasOut using the same rules as the Pre grid. A rejected code sets
    ''' Cancel, so the cell keeps focus.
    ''' </summary>
    Public Sub tgrOut_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrOut.CellValidate

        On Error GoTo ErrorHandler

        If Not supValidaCampo(tgrOut) Then Exit Sub

        Select Case col

            Case 1
                If locVerbasOut(Row).campo1 = Value Then
                    Exit Sub
                End If
                If Value = "" Then
                    If Row < UBound6(locVerbasOut, 1) Then
                        Cancel = False
                        ExcluiLinhaOut()
                        Exit Sub
                    End If
                Else
                    locVerbasOut(Row).campo2 = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")
                    If locVerbasOut(Row).campo2 = "" Then
                        supSMsgBox("Verba não Cadastrada!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                locVerbasOut(Row).campo1 = Value
            Case 3 : locVerbasOut(Row).campo3 = Value
            Case 4 : locVerbasOut(Row).campo4 = Value
            Case 5 : locVerbasOut(Row).campo5 = Value
        End Select

        tgrOut.Refresh(0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Removes the selected tgrOut row by shifting later elements down and shrinking locVerbasOut.
    ''' When nothing remains, a blank row is restored.
    ''' </summary>
    Private Sub ExcluiLinhaOut()

        Dim i As Short

        If tgrOut.RowIndex > 0 Then

            For i = tgrOut.RowIndex + 1 To tgrOut.Rows

                locVerbasOut(i - 1).campo1 = CStr(locVerbasOut(i).campo1)
                locVerbasOut(i - 1).campo2 = CStr(locVerbasOut(i).campo2)
                locVerbasOut(i - 1).campo3 = CStr(locVerbasOut(i).campo3)
                locVerbasOut(i - 1).campo4 = CStr(locVerbasOut(i).campo4)
                locVerbasOut(i - 1).campo5 = CStr(locVerbasOut(i).campo5)

            Next

            ReDim Preserve locVerbasOut(UBound6(locVerbasOut, 1) - 1)

            If UBound6(locVerbasOut, 1) = 0 Then
                InsereNovaLinhaOut()
                Exit Sub
            End If

            tgrOut.Rows = UBound6(locVerbasOut, 1)
            tgrOut.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Only forwards the form to the SUControlador base constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Controls driven by this class. The Fetch and CellValidate events of the four grids are bound
    ''' through Handles clauses, and SSTabVerbas is only reset to its first tab by LimpaForm.
    ''' </summary>
    Public WithEvents SSTabVerbas As SUControls.ISUSSTab
    Public WithEvents tgrPre As SUControls.ISUGrid
    Public WithEvents tgrVic As SUControls.ISUGrid
    Public WithEvents tgrSec As SUControls.ISUGrid
    Public WithEvents tgrOut As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

End Class
