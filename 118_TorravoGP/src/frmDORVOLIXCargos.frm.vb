' Edits, per job position, the DORVOLIX settings (scale, staffing type, position type and a
' political-position flag). Form_Load builds the grid's value lists and calls Leitura, which fills
' the shared cargos list that the grid reads through its Fetch event. CellValidate and RowDelete
' change that list in memory and set locControleAbandona. Grava turns the list into DELETE, INSERT
' and UPDATE statements inside one transaction. Exclui removes every DORVOLIXCargos row, then
' clears and reloads the form.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class frmDORVOLIXCargos

    ''' <summary>
    ''' One row per position, read from CARGO joined to DORVOLIXCargos. Saving treats cdCargoDorvoLix = 0 as
    ''' a position with no DORVOLIXCargos row yet.
    ''' </summary>
    Private Class DORVOLIXCargo
        Inherits Global.GP.Dominio.DominioBase
        Public Property cdCargo As Integer
        Public Property cdCargoDorvoLix As Integer
        Public Property dsCargo As String
        ''' <summary>
        ''' tpQuadro, CdEscala and tpCargo use 0 for "not set": Fetch shows 0 as a blank cell, and
        ''' Grava uses all three being 0 to decide whether to delete or skip a row.
        ''' </summary>
        Public Property tpQuadro As Integer
        Public Property CdEscala As Integer
        Public Property tpCargo As Integer
        Public Property inCargoPolitico As Boolean
    End Class

    ''' <summary>
    ''' Rows for the staffing-type value list in grid column 4. supEnumeraSQL fills them from the
    ''' columns of the same names in its query.
    ''' </summary>
    Private Class DORVOLIXTipoQuadro
        Property TpQuadro As Integer
        Property dsQuadro As String
    End Class

    ''' <summary>
    ''' Rows for the scale value list in grid column 3.
    ''' </summary>
    Private Class Escala
        Property cdEscala As Integer
        Property dsEscala As String
    End Class


    ''' <summary>
    ''' Backs the grid row for row: grid row N is cargos(N - 1). Leitura replaces the list,
    ''' Limpa_form empties it, and the grid events change its items.
    ''' </summary>
    Private cargos As List(Of DORVOLIXCargo)
    ''' <summary>
    ''' Set to True by cell edits and row deletes, and back to 0 by Limpa_form and Exclui. Limpa and
    ''' Form_QueryUnload check it to decide whether pending edits exist.
    ''' </summary>
    Private locControleAbandona As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' With no pending edits flagged, Grava is turned off as the form unloads.
            If locControleAbandona = 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Try

            ' Asks first, because the DELETE below has no WHERE clause and removes the settings of
            ' every position.
            If supFMsgBox("Confirma a exclusão de TODOS os registros?", MB_YESNO + MB_ICONQUESTION, 0) <> IDYES Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            supBeginTrans()

            funExecutaSQLEx("DELETE from DORVOLIXCargos", 512, glbDatabaseEmpresaODBC)

            supCommitTrans()

            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = False
            ' Limpa_form resets the flags and the grid, and Leitura then reloads the positions,
            ' which now all come back without DORVOLIXCargos data.
            Limpa_form()
            Leitura()
            locControleAbandona = 0

        Catch ex As Exception
            ' Rolls back only if a transaction is actually open, so an error raised before
            ' supBeginTrans does not trigger a rollback.
            If glbInTransacao Then supRollback()
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supPermiteGravacao(Me, False, True) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Positions that have a DORVOLIXCargos row but whose three codes are now all 0, for
            ' example after RowDelete. If cdCargo 7 and 12 qualify, the statement below becomes
            ' DELETE ... WHERE cdCargo IN (7,12).
            Dim cargosEditados = cargos.Where(Function(cargo) cargo.cdCargoDorvoLix > 0 And cargo.CdEscala = 0 And cargo.tpQuadro = 0 And cargo.tpCargo = 0).ToList()
            ' Positions with no DORVOLIXCargos row where at least one code was set. Rows still all
            ' zero are skipped and not inserted.
            Dim cargosInseridos = cargos.Where(Function(cargo) cargo.cdCargoDorvoLix = 0 And (cargo.CdEscala > 0 OrElse cargo.tpQuadro > 0 OrElse cargo.tpCargo > 0)).ToList()
            ' Existing rows marked Excluido by DominioBase tracking and not already in the delete
            ' group. Each one gets an UPDATE with its current values.
            Dim cargosExcluidos = cargos.Where(Function(cargo) cargo.cdCargoDorvoLix > 0 And cargo.EstadoDaEntidade = Global.GP.Dominio.DominioBase.EstadoEntidade.Excluido AndAlso Not cargosEditados.Exists(Function(excluido) excluido Is cargo)).ToList()

            supBeginTrans()

            If cargosEditados.Count > 0 Then
                ' Skipped when the list is empty, because String.Join would give "IN ()".
                funExecutaSQLEx(String.Format("DELETE FROM DORVOLIXCargos WHERE cdCargo IN ({0})", String.Join(",", cargosEditados.Select(Function(x) x.cdCargo))), 512, glbDatabaseEmpresaODBC)
            End If

            For Each cargo In cargosInseridos
                funExecutaSQLEx($"
INSERT INTO DORVOLIXCargos (cdCargo, cdEscala, tpQuadro, inCargoPolitico, tpCargo) 
VALUES (
    {cargo.cdCargo},
    {cargo.CdEscala},
    {cargo.tpQuadro},
    {Convert.ToInt32(cargo.inCargoPolitico)},
    {cargo.tpCargo}
)", 512, glbDatabaseEmpresaODBC)
            Next

            For Each cargo In cargosExcluidos
                funExecutaSQLEx($"
UPDATE DORVOLIXCargos SET 
    cdEscala = {cargo.CdEscala},
    tpQuadro = {cargo.tpQuadro},
    inCargoPolitico = {Convert.ToInt32(cargo.inCargoPolitico)},
    tpCargo = {cargo.tpCargo}
WHERE cdCargo = {cargo.cdCargo}", 512, glbDatabaseEmpresaODBC)
            Next

            supCommitTrans()

            sbbButtonBar.ButtonEnabled("Grava") = False
            ' After the commit the form is cleared through the shared helper rather than reloaded.
            supLimpaForm(Me)

        Catch ex As Exception
            If glbInTransacao Then supRollback()
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' The user is asked to confirm only when Grava is on and edits are flagged. Otherwise
            ' the form is cleared and reloaded directly.
            If sbbButtonBar.ButtonEnabled("Grava") And locControleAbandona = True Then
                If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", MB_YESNO + MB_ICONQUESTION, 0) = IDYES Then
                    Call Limpa_form()
                    Call Leitura()
                End If
            Else
                Call Limpa_form()
                Call Leitura()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The value lists must exist before Leitura sets the row count, because the grid shows
            ' codes through them.
            CarregarColunasGrid()
            Call Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub CarregarColunasGrid()

        'Simnao
        tgrnrCampo.VListColumn = 6
        tgrnrCampo.VListStyle = 17

        tgrnrCampo.VListData(1) = True
        tgrnrCampo.VListText(1) = "Sim"

        tgrnrCampo.VListData(2) = False
        tgrnrCampo.VListText(2) = "Não"

        'TpCargo
        tgrnrCampo.VListColumn = 5
        tgrnrCampo.VListStyle = 17

        ' Code "0" maps to empty text, matching the blank that Fetch shows for a tpCargo of 0.
        tgrnrCampo.VListData(1) = "0"
        tgrnrCampo.VListText(1) = String.Empty

        tgrnrCampo.VListData(2) = "1"
        tgrnrCampo.VListText(2) = "01 - Professor"

        tgrnrCampo.VListData(3) = "2"
        tgrnrCampo.VListText(3) = "02 - Cargo privativo de profissionais de saúde, com profissão regulamentada"

        tgrnrCampo.VListData(4) = "99"
        tgrnrCampo.VListText(4) = "99 - Não se aplica"

        'TpQuadro
        Dim tiposQuadro = supEnumeraSQL(Of DORVOLIXTipoQuadro)("SELECT TpQuadro, dsQuadro FROM DORVOLIXTipoQuadro ORDER BY tpQuadro", 512, glbDatabaseEmpresaODBC).ToList()

        tgrnrCampo.VListColumn = 4
        tgrnrCampo.VListStyle = 17

        Dim linha As Integer = 1
        For Each tipoQuadro As DORVOLIXTipoQuadro In tiposQuadro
            tgrnrCampo.VListData(linha) = tipoQuadro.TpQuadro
            tgrnrCampo.VListText(linha) = Format6(Format6(tipoQuadro.TpQuadro, "#0", 0, 0), "@@", 0, 0) & " - " & tipoQuadro.dsQuadro
            linha += 1
        Next

        'Escala
        Dim escalas = supEnumeraSQL(Of Escala)("SELECT cdEscala, dsEscala FROM escala ORDER BY cdEscala", 512, glbDatabaseEmpresaODBC).ToList()

        tgrnrCampo.VListColumn = 3
        tgrnrCampo.VListStyle = 17

        linha = 1
        For Each escalaItem In escalas
            tgrnrCampo.VListData(linha) = escalaItem.cdEscala
            tgrnrCampo.VListText(linha) = Format6(Format6(escalaItem.cdEscala, "#0", 0, 0), "@@", 0, 0) & " - " & escalaItem.dsEscala
            linha += 1
        Next


        'Deixa o grid vazio inicialmente
        tgrnrCampo.Clear()
    End Sub

    Private Sub Leitura()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The LEFT JOIN keeps positions that have no DORVOLIXCargos row. B.cdCargo is aliased
            ' to cdCargoDorvoLix so Grava can tell linked positions from new ones.
            Dim query As String = "
SELECT
    A.cdCargo,
    A.dsCargo,
    B.cdCargo AS cdCargoDorvoLix,
    B.tpQuadro,
    B.CdEscala,
    B.tpCargo,
    B.inCargoPolitico
FROM CARGO A
    LEFT JOIN DORVOLIXCargos B ON B.cdCargo = A.cdCargo
ORDER BY A.dsCargo"

            cargos = (supEnumeraSQL(Of DORVOLIXCargo)(query, 512, glbDatabaseEmpresaODBC)).ToList()
            cargos.SetarParaNaoModificado(False)

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

        'Render o grid
        tgrnrCampo.Rows = cargos.Count
        tgrnrCampo.RowIndex = 1
        ' The cursor starts on row 1, at the first column the helper reports as editable.
        tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)
        tgrnrCampo.Refresh(0)


    End Sub

    Private Sub Limpa_form()

        Try

            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False

            locControleAbandona = 0

            ' Only the in-memory list is emptied. The database is not touched.
            cargos.Clear()
            tgrnrCampo.Clear()
            tgrnrCampo.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange

        Try

            ' Only columns 1 and 2 set a help topic. The other columns keep the last value set.
            Select Case tgrnrCampo.ColumnIndex
                Case 1 : tgrnrCampo.HelpContextID = 243005
                Case 2 : tgrnrCampo.HelpContextID = 243006
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            ' Row is 1-based and the list is 0-based.
            Dim cargo = cargos(Row - 1)


            Select Case col
                Case 1 : Value = cargo.cdCargo
                Case 2 : Value = cargo.dsCargo
                Case 3
                    Value = String.Empty
                    If cargo.CdEscala > 0 Then
                        Value = cargo.CdEscala
                    End If
                Case 4
                    Value = String.Empty
                    If cargo.tpQuadro > 0 Then
                        Value = cargo.tpQuadro
                    End If
                Case 5
                    Value = String.Empty
                    If cargo.tpCargo > 0 Then
                        Value = cargo.tpCargo
                    End If
                ' The Boolean is converted to text and then matched against the True/False entries
                ' of column 6's value list.
                Case 6 : Value = cargo.inCargoPolitico
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete

        Try

            ' A deleted grid row is not removed from the list. Its three codes are reset to 0 and
            ' inCargoPolitico is kept, so on save a linked position goes into the delete group and
            ' an unlinked one is skipped.
            Dim cargo = cargos(Row - 1)
            cargo.tpCargo = 0
            cargo.CdEscala = 0
            cargo.tpQuadro = 0
            tgrnrCampo.Refresh(0)
            locControleAbandona = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try
            Dim cargo = cargos(Row - 1)
            Select Case col
                ' Val gives 0 for empty or non-numeric text, so a cleared cell stores 0, the "not
                ' set" value.
                Case 3 : cargo.CdEscala = Val(Value)
                Case 4 : cargo.tpQuadro = Val(Value)
                Case 5 : cargo.tpCargo = Val(Value)
                ' The cell text is converted to Boolean from the value chosen in column 6's list.
                Case 6 : cargo.inCargoPolitico = Value
            End Select

            ' Grava is enabled whenever the form's save rules allow it, and Exclui only when
            ' positions are loaded.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            If cargos.Count > 0 Then sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

            locControleAbandona = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
