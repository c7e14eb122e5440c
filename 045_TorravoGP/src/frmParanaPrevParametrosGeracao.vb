' Edits the parameters for the ParanaPrev generation. These are one organ code and a
' mandatory-insurance verba kept in ParanaPrevParametros, plus a base-calculation verba and a
' pension-discount verba for each of two fund types kept in ParanaPrevVerbas.
' subLeituraParametrosExistentes, run from the Limpa handler, loads both tables into the controls
' and into glfArrayVerbas. The grid trgVerbas reads that array through its Fetch handler, and
' CellValidate writes edits back to it. Saving validates the array, then in one transaction
' inserts or updates the parameter row, deletes every ParanaPrevVerbas row, reinserts one per
' filled fund, logs and commits.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Friend Class frmParanaPrevParametrosGeracao
    Inherits frmBase

    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so the form-clearing routine runs once, on
    ''' the first repaint only.
    ''' </summary>
    Private glfInPrimeiraVez As Boolean
    ''' <summary>
    ''' Backing store for the grid. Slots 1 (LINHA_FF) and 2 (LINHA_FP) hold one fund type each.
    ''' Slot 0 is allocated but never read, because grid row numbers are used directly as array
    ''' indexes.
    ''' </summary>
    Private glfArrayVerbas() As typVerbasParanaPrev
    ''' <summary>
    ''' Grid column numbers as passed to Fetch and CellValidate. The description and fund-type
    ''' columns are display-only: the grid button handler ignores them and CellValidate has no case
    ''' for them.
    ''' </summary>
    Private Const COL_TIPOFUNDO As Short = 1
    Private Const COL_CDVERBABC As Short = 2
    Private Const COL_DSVERBABC As Short = 3
    Private Const COL_CDVERBADESCPREV As Short = 4
    Private Const COL_DSVERBADESCPREV As Short = 5

    ''' <summary>
    ''' Labels for the fund-type column. Fetch shows the FP label only for cdTipoFundo "FP" and the
    ''' FF label for any other value.
    ''' </summary>
    Private Const TIPOFUNDO_FP As String = "Fundo Previdenciário"
    Private Const TIPOFUNDO_FF As String = "Fundo Financeiro"

    ''' <summary>
    ''' Array slot and grid row of each fund type. The loader writes "FF" and "FP" into these slots,
    ''' and CellValidate compares each row only against the other one.
    ''' </summary>
    Private Const LINHA_FF As Short = 1
    Private Const LINHA_FP As Short = 2

    ''' <summary>
    ''' One fund's verbas. Codes are kept as entered text and compared through Val, so a blank code
    ''' counts as 0, meaning not informed; the ds fields hold the looked-up descriptions.
    ''' </summary>
    Friend Structure typVerbasParanaPrev
        Dim cdVerbaBC As String
        Dim dsVerbaBC As String
        Dim cdVerbaDescPrev As String
        Dim dsVerbaDescPrev As String
        Dim cdTipoFundo As String
    End Structure

    ''' <summary>
    ''' ObjectIsInitializing is true only while the designer initialization runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reloads both tables into the controls. Only the first ParanaPrevParametros row is read, and
    ''' the organ is matched by ItemData, not by its list text.
    ''' </summary>
    Private Sub subLeituraParametrosExistentes()

        Dim objParanaPrev As DAORecordset

        On Error GoTo Trata_Erro

        If Not supCreateRecordset("SELECT " & " * FROM ParanaPrevparametros", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma, objParanaPrev) Then
            Exit Sub
        End If

        ' An empty parameter table leaves the organ and insurance verba untouched, which after
        ' Limpa means blank.
        If Not objParanaPrev.EOF Then
            cboOrgao.ListIndex = funProcuraListIndex(cboOrgao, objParanaPrev("cdOrgao").Value)
            mskcdVerbaSeguroObrig.Text = objParanaPrev("cdVerbaSeguroObrig").Value
            mskcdVerbaSeguroObrig.Description = Procuraverba(mskcdVerbaSeguroObrig.Text, "")
        End If
        objParanaPrev.Close()

        ' ReDim discards earlier contents, so the array is rebuilt from the database on every
        ' load; upper bound 2 gives the two fund slots plus the unused slot 0.
        ReDim glfArrayVerbas(2)
        glfArrayVerbas(LINHA_FF).cdTipoFundo = "FF"
        glfArrayVerbas(LINHA_FP).cdTipoFundo = "FP"

        For intCont As Short = 1 To UBound(glfArrayVerbas)

            glfArrayVerbas(intCont).cdVerbaBC = ""
            glfArrayVerbas(intCont).dsVerbaBC = ""
            glfArrayVerbas(intCont).cdVerbaDescPrev = ""
            glfArrayVerbas(intCont).dsVerbaDescPrev = ""

            ' The fund code is embedded between double quotes. A fund with no stored row keeps the
            ' blank codes set just above, so it shows as not informed.
            If Not supCreateRecordset("SELECT " & " * FROM ParanaPrevVerbas where CdTipoFundo = """ & glfArrayVerbas(intCont).cdTipoFundo & """", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma, objParanaPrev) Then
                ' A failed query jumps past the grid sizing below, so the grid keeps the row count
                ' it had before.
                GoTo TRATA_FIM
            End If

            If Not objParanaPrev.EOF Then
                glfArrayVerbas(intCont).cdVerbaBC = objParanaPrev("cdVerbaBaseCalculo").Value
                glfArrayVerbas(intCont).dsVerbaBC = Procuraverba(glfArrayVerbas(intCont).cdVerbaBC, "")

                glfArrayVerbas(intCont).cdVerbaDescPrev = objParanaPrev("cdVerbaDescontoPrev").Value
                glfArrayVerbas(intCont).dsVerbaDescPrev = Procuraverba(glfArrayVerbas(intCont).cdVerbaDescPrev, "")
            End If
            objParanaPrev.Close()
        Next

        ' Carrega fim
        trgVerbas.Rows = UBound(glfArrayVerbas)
        ' Rows equals UBound, so the grid shows rows 1 and 2, matching the array slots; the
        ' current cell is then placed on the FF fund-type column.
        trgVerbas.Refresh(0)
        trgVerbas.RowIndex = LINHA_FF
        trgVerbas.ColumnIndex = COL_TIPOFUNDO

TRATA_FIM:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        ' Errors are reported, then execution resumes at TRATA_FIM so the mouse pointer is
        ' restored.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Resume TRATA_FIM

    End Sub

    ''' <summary>
    ''' Linear search of the combo's ItemData for parValor. Returns the first matching index, or -1
    ''' when none matches; -1 assigned to ListIndex leaves nothing selected. Example: a stored
    ''' cdOrgao of 14 returns the index of the item whose ItemData was set to 14 in Form_Load.
    ''' </summary>
    Function funProcuraListIndex(ByVal PCombo As VB6ComboBox, ByVal parValor As Short) As Short

        funProcuraListIndex = -1

        For intCont As Short = 0 To PCombo.ListCount - 1
            If PCombo.ItemData(intCont) = parValor Then
                funProcuraListIndex = intCont
                Exit For
            End If
        Next

    End Function

    Private Sub cboOrgao_Change() Handles cboOrgao.Change

        On Error GoTo Trata_Erro

        glbGenericas.CompletaComboBox(cboOrgao)

TRATA_FIM:
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub

    Private Sub cboOrgao_Enter() Handles cboOrgao.Enter
    End Sub

    Private Sub cboOrgao_Leave() Handles cboOrgao.Leave

        On Error GoTo Trata_Erro

        If Not (supValidaCampo(cboOrgao)) Then
            Exit Sub
        End If

        supCampoPreenchido(cboOrgao)

TRATA_FIM:
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub

    Private Sub Form_Load()

        On Error GoTo Trata_Erro

        ajustaPropriedadesPadrao(Me)

        ' The organ list is fixed in code. Each item's numeric code goes into ItemData, which is
        ' what Grava saves as cdOrgao and what funProcuraListIndex matches on.
        cboOrgao.Clear()
        cboOrgao.AddItem("10 - UEL", -1)
        cboOrgao.ItemData(cboOrgao.NewIndex) = 10
        cboOrgao.AddItem("12 - UEPG", -1)
        cboOrgao.ItemData(cboOrgao.NewIndex) = 12
        cboOrgao.AddItem("14 - UEM", -1)
        cboOrgao.ItemData(cboOrgao.NewIndex) = 14
        cboOrgao.AddItem("16 - UNICENTRO", -1)
        cboOrgao.ItemData(cboOrgao.NewIndex) = 16
        cboOrgao.AddItem("18 - UNIOESTE", -1)
        cboOrgao.ItemData(cboOrgao.NewIndex) = 18

        glfInPrimeiraVez = True

TRATA_FIM:
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub

    Private Sub Form_Paint()

        On Error GoTo Trata_Erro

        ' The flag is dropped before clearing, so later repaints do not wipe what the user has
        ' typed.
        If glfInPrimeiraVez Then
            glfInPrimeiraVez = False
            supLimpaForm(Me)
        End If

TRATA_FIM:

        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub

    Private Sub mskcdVerbaSeguroObrig_ButtonClick() Handles mskcdVerbaSeguroObrig.ButtonClick
        On Error GoTo Trata_Erro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbParametro = "Descrição"

        ' The lookup dialog leaves the chosen code in glbItemSelect; an empty value means nothing
        ' was chosen.
        Call ConsultaTabela("Verba", "")

        supVoltaCampo(mskcdVerbaSeguroObrig)
        If glbItemSelect <> "" Then
            mskcdVerbaSeguroObrig.Text = glbItemSelect
            ' Tabbing away fires the Leave handler, which validates the code and fills its
            ' description.
            modRotinas.SendKeys("{TAB}", False)
        End If

TRATA_FIM:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs only for a valid, filled field. An empty description is treated as an unknown verba and
    ''' sends focus back to the field; otherwise the grid's first cell becomes current.
    ''' </summary>
    Private Sub mskcdVerbaSeguroObrig_Leave() Handles mskcdVerbaSeguroObrig.Leave

        If supValidaCampo(mskcdVerbaSeguroObrig) Then

            If supCampoPreenchido(mskcdVerbaSeguroObrig) Then
                Try

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    mskcdVerbaSeguroObrig.Description = Procuraverba(mskcdVerbaSeguroObrig.Text, "D")

                    If Trim(mskcdVerbaSeguroObrig.Description) = "" Then
                        supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskcdVerbaSeguroObrig)
                    Else
                        trgVerbas.RowIndex = LINHA_FF
                        trgVerbas.ColumnIndex = COL_TIPOFUNDO
                    End If

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Catch ex As Exception
                    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Save. The organ and insurance verba must be filled, each fund row must have both codes or
    ''' neither, and at least one row must have both. Example: FF with base 100 and no discount
    ''' stops with a message and focus on row 1, base column. FF empty and FP with 100 and 200
    ''' passes.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro
        Dim strLOCMSG As String

        If (Not supCampoPreenchido(cboOrgao)) Then
            Exit Sub
        End If

        If (Not supNumericoPreenchido(mskcdVerbaSeguroObrig, False)) Then
            Exit Sub
        End If

        Dim flgAlgumPreenchido As Boolean = False

        For intCont As Short = 1 To UBound(glfArrayVerbas)

            ' Val of a blank string is 0, so empty cells count as not informed.
            If Val(glfArrayVerbas(intCont).cdVerbaBC) <> 0 And Val(glfArrayVerbas(intCont).cdVerbaDescPrev) <> 0 Then
                flgAlgumPreenchido = True
            End If

            If Val(glfArrayVerbas(intCont).cdVerbaBC) = 0 And Val(glfArrayVerbas(intCont).cdVerbaDescPrev) <> 0 Then

                supSMsgBox("Informe verbas de Base de Cálculo e Desconto para o Tipo de Fundo.", vbExclamation + vbOKOnly)

                trgVerbas.ColumnIndex = COL_CDVERBABC
                trgVerbas.RowIndex = intCont

                supVoltaCampo(trgVerbas)
                GoTo TRATA_FIM

            ElseIf Val(glfArrayVerbas(intCont).cdVerbaBC) <> 0 And Val(glfArrayVerbas(intCont).cdVerbaDescPrev) = 0 Then

                supSMsgBox("Informe verbas de Base de Cálculo e Desconto para o Tipo de Fundo.", vbExclamation + vbOKOnly)

                trgVerbas.ColumnIndex = COL_CDVERBABC
                trgVerbas.RowIndex = intCont

                supVoltaCampo(trgVerbas)
                GoTo TRATA_FIM

            End If

        Next

        ' Two blank rows each pass the pair check, so this separate test rejects them.
        If Not flgAlgumPreenchido Then

            supSMsgBox("Informe verbas de Base de Cálculo e Desconto, para ao menos um Tipo de Fundo.", vbExclamation + vbOKOnly)
            trgVerbas.ColumnIndex = COL_CDVERBABC
            trgVerbas.RowIndex = LINHA_FF

            supVoltaCampo(trgVerbas)
            GoTo TRATA_FIM

        End If

        ' Permission is checked after validation and before any database change.
        If Not supVerificaAutorizacao(CObj(sbbButtonBar.Menu), sbbButtonBar.ActiveButton.Name) Then
            GoTo TRATA_FIM
        End If

        ' From here on, every failed statement rolls back and leaves the form open.
        supBeginTrans()

        glbSQL = "SELECT TOP 1 cdOrgao FROM ParanaPrevParametros "

        If Not supCreateRecordset(CStr(glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma) Then
            Call supRollback()
            GoTo TRATA_FIM
        End If

        ' The result of the check is read from glbSnapShot. No row means a first save and an
        ' INSERT; otherwise an UPDATE with no WHERE, so the table is treated as a single parameter
        ' row.
        If (glbSnapShot.EOF()) Then

            ' Prefix of the log text, giving "INC ParanaPrevParametros" or "ALT
            ' ParanaPrevParametros".
            strLOCMSG = "INC "

            glbSQL = "INSERT INTO ParanaPrevParametros ("
            glbSQL = glbSQL & "CdOrgao, cdVerbaSeguroObrig "
            glbSQL = glbSQL & ") VALUES ("
            ' ListIndex must not be -1 here, which is why the filled check on cboOrgao runs first.
            glbSQL = glbSQL & CStr(cboOrgao.ItemData(cboOrgao.ListIndex)) & ", "
            glbSQL = glbSQL & CStr(Val(mskcdVerbaSeguroObrig.Text))
            glbSQL = glbSQL & ")"
        Else
            strLOCMSG = "ALT "

            glbSQL = "UPDATE ParanaPrevParametros SET "
            glbSQL = glbSQL & "cdOrgao = " & CStr(cboOrgao.ItemData(cboOrgao.ListIndex)) & ", "
            glbSQL = glbSQL & "cdVerbaSeguroObrig = " & CStr(Val(mskcdVerbaSeguroObrig.Text))
        End If

        If Not supCreateRecordset(CStr(glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
            Call supRollback()
            GoTo TRATA_FIM
        End If

        ' The fund verbas are replaced as a whole, so a fund cleared in the grid is simply not
        ' reinserted.
        glbSQL = "DELETE FROM ParanaPrevVerbas"
        If Not supCreateRecordset(CStr(glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
            Call supRollback()
            GoTo TRATA_FIM
        End If

        For intCont As Short = 1 To UBound(glfArrayVerbas)

            ' Only rows with a base verba are written, and the pair check above ensures such a row
            ' also has a discount verba. The fund code is upper-cased and quoted.
            If Val(glfArrayVerbas(intCont).cdVerbaBC) <> 0 Then
                glbSQL = "INSERT INTO ParanaPrevVerbas ("
                glbSQL = glbSQL & "cdVerbaBaseCalculo, "
                glbSQL = glbSQL & "cdVerbaDescontoPrev, "
                glbSQL = glbSQL & "cdTipoFundo"
                glbSQL = glbSQL & ") values ("
                glbSQL = glbSQL & CStr(Val(glfArrayVerbas(intCont).cdVerbaBC)) & ", "
                glbSQL = glbSQL & CStr(Val(glfArrayVerbas(intCont).cdVerbaDescPrev)) & ", "
                glbSQL = glbSQL & """" & UCase(glfArrayVerbas(intCont).cdTipoFundo) & """"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenDynaset, glbPlataforma) Then
                    Call supRollback()
                    GoTo TRATA_FIM
                End If

            End If

        Next

        If Not supLogAtualizacao(CObj(sbbButtonBar.Menu), strLOCMSG & "ParanaPrevParametros") Then
            supRollback()
            GoTo TRATA_FIM
        End If

        ' Commit comes only after the log succeeds, so the data changes and their log entry are
        ' kept or rolled back together.
        supCommitTrans()

        sbbButtonBar.ClosingMessage = False
        Call supFechaForm()

TRATA_FIM:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        ' supVerificaErro decides. Result 1 resumes at the statement that failed, 2 clears the
        ' form, and anything else just leaves; none of these paths pass through TRATA_FIM.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Resets the form to the stored state. Controls are enabled and cleared, and the grid is
    ''' emptied by shrinking the array to slot 0. Then subLeituraParametrosExistentes reloads
    ''' everything from the database and focus returns to the organ combo.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo TRATA_ERRO

        sbbButtonBar.ButtonEnabled("Grava") = True

        cboOrgao.Enabled = True
        mskcdVerbaSeguroObrig.Enabled = True

        cboOrgao.ListIndex = -1
        mskcdVerbaSeguroObrig.Clear()

        ' UBound 0 gives the grid zero rows until the reload rebuilds the array with its two fund
        ' slots.
        ReDim glfArrayVerbas(0)
        trgVerbas.Rows = UBound(glfArrayVerbas)
        trgVerbas.Refresh(0)

        subLeituraParametrosExistentes()

        supVoltaCampo(cboOrgao)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

TRATA_FIM:
        Exit Sub

TRATA_ERRO:
        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        On Error GoTo Trata_Erro

        ' The lookup applies only to the two code columns.
        If trgVerbas.ColumnIndex = COL_DSVERBABC Or trgVerbas.ColumnIndex = COL_DSVERBADESCPREV Or trgVerbas.ColumnIndex = COL_TIPOFUNDO Then
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbParametro = "Descrição"

        Call ConsultaTabela("Verba", "")

        If glbItemSelect <> "" Then

            ' The chosen code goes into the current cell and TAB leaves the cell. The shared
            ' selection is then reset so a later lookup does not reuse it.
            supTGItemSelect(trgVerbas)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

TRATA_FIM:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TRATA_ERRO:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        ' Feito para não deletar nenhuma linha, o usuário simplesmente pode nao informar o que ele não deseja.
    End Sub

    ''' <summary>
    ''' Supplies each cell's text from glfArrayVerbas, using Row directly as the array index.
    ''' </summary>
    Private Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch

        On Error GoTo Trata_Erro

        Select Case col

            Case COL_TIPOFUNDO
                If glfArrayVerbas(Row).cdTipoFundo = "FP" Then
                    Value = TIPOFUNDO_FP
                Else
                    Value = TIPOFUNDO_FF
                End If

            Case COL_CDVERBABC
                Value = glfArrayVerbas(Row).cdVerbaBC

            Case COL_DSVERBABC
                Value = glfArrayVerbas(Row).dsVerbaBC

            Case COL_CDVERBADESCPREV
                Value = glfArrayVerbas(Row).cdVerbaDescPrev

            Case COL_DSVERBADESCPREV
                Value = glfArrayVerbas(Row).dsVerbaDescPrev

        End Select

TRATA_FIM:
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave

        On Error GoTo Trata_Erro

        supValidaCampo(trgVerbas)

TRATA_FIM:
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        GoTo TRATA_FIM

    End Sub

    ''' <summary>
    ''' Validates an edited code cell and, when accepted, stores the code and its description in
    ''' glfArrayVerbas. A zero or blank code clears the cell. An unknown verba, or one already used
    ''' in any of the other three code cells, sets Cancel. Example: with FF base 100 stored, typing
    ''' 100 into the FP discount matches the FF base and is refused.
    ''' </summary>
    Private Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate

        Dim strDsVerba As String = ""

        If Not supValidaCampo(trgVerbas) Then
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case col

            Case COL_CDVERBABC

                ' Clearing a base code also clears that row's discount code and description.
                If Val(Value) = 0 Then
                    glfArrayVerbas(Row).cdVerbaBC = ""
                    glfArrayVerbas(Row).dsVerbaBC = ""
                    glfArrayVerbas(Row).cdVerbaDescPrev = ""
                    glfArrayVerbas(Row).dsVerbaDescPrev = ""
                    Exit Select
                End If

                strDsVerba = Procuraverba(Value, "")
                If strDsVerba = "" Then
                    supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
                    Cancel = True
                    Exit Select
                End If
                ' Same-row check: a fund's base and discount must differ. Codes are compared
                ' through Val, so "0100" equals "100".
                If Val(Value) = Val(glfArrayVerbas(Row).cdVerbaDescPrev) Then
                    supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                    Cancel = True
                    Exit Select
                End If

                ' Cross-row check against both codes of the other fund. Blank cells are 0 and
                ' Value is nonzero here, so empty cells never cause a match.
                If Row = LINHA_FF Then
                    If Val(Value) = Val(glfArrayVerbas(LINHA_FP).cdVerbaBC) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    ElseIf Val(Value) = Val(glfArrayVerbas(LINHA_FP).cdVerbaDescPrev) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    Else
                        glfArrayVerbas(Row).cdVerbaBC = Value
                        glfArrayVerbas(Row).dsVerbaBC = strDsVerba
                    End If

                Else
                    If Val(Value) = Val(glfArrayVerbas(LINHA_FF).cdVerbaBC) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    ElseIf Val(Value) = Val(glfArrayVerbas(LINHA_FF).cdVerbaDescPrev) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    Else
                        glfArrayVerbas(Row).cdVerbaBC = Value
                        glfArrayVerbas(Row).dsVerbaBC = strDsVerba
                    End If
                End If


            Case COL_CDVERBADESCPREV

                ' Clearing a discount leaves the base in place; Grava then reports the incomplete
                ' pair.
                If Val(Value) = 0 Then
                    glfArrayVerbas(Row).cdVerbaDescPrev = ""
                    glfArrayVerbas(Row).dsVerbaDescPrev = ""
                    Exit Select
                End If

                strDsVerba = Procuraverba(Value, "")
                If strDsVerba = "" Then
                    supSMsgBox("Verba não cadastrada.", vbExclamation + vbOKOnly)
                    Cancel = True
                    Exit Select
                End If

                If Val(Value) = Val(glfArrayVerbas(Row).cdVerbaBC) Then
                    supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                    Cancel = True
                    Exit Select
                End If

                If Row = LINHA_FF Then
                    If Val(Value) = Val(glfArrayVerbas(LINHA_FP).cdVerbaBC) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    ElseIf Val(Value) = Val(glfArrayVerbas(LINHA_FP).cdVerbaDescPrev) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    Else
                        glfArrayVerbas(Row).cdVerbaDescPrev = Value
                        glfArrayVerbas(Row).dsVerbaDescPrev = strDsVerba
                    End If

                Else
                    If Val(Value) = Val(glfArrayVerbas(LINHA_FF).cdVerbaBC) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    ElseIf Val(Value) = Val(glfArrayVerbas(LINHA_FF).cdVerbaDescPrev) Then
                        supSMsgBox("Verba já informada.", vbExclamation + vbOKOnly)
                        Cancel = True
                    Else
                        glfArrayVerbas(Row).cdVerbaDescPrev = Value
                        glfArrayVerbas(Row).dsVerbaDescPrev = strDsVerba
                    End If

                End If

        End Select

        ' Redraws the edited row in every case that reaches here, including refused and cleared
        ' cells.
        trgVerbas.RefreshRow = Row

TRATA_FIM:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Sub
    End Sub
End Class
