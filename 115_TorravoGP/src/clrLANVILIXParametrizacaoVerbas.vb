' Lets the user pick a validity month, then loads that month's installments (LANVILIX_PARCELA)
' and, for each one, the pay items (Verba) linked to it with a +1 or -1 operation. All state is
' kept in locArrayParcela, which the two grids read on demand through their Fetch handlers. Slot 0
' of every array is a placeholder, so grid row N maps to array index N and the upper bound is the
' row count. subMontaGridParcela rebuilds the whole array whenever the month changes, after saving
' or deleting, and on clearing. Saving replaces each loaded installment's pay item links inside
' one transaction, and deleting removes those links.
Imports VBLibrary
Imports SULibrary

Public Class clrLANVILIXParametrizacaoVerbas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One installment loaded for the chosen month; cdCategoria 1 and 2 are named Provento and
    ''' Desconto by the load query, and any other value is named Formadora.
    ''' </summary>
    Friend Structure typParcela
        Implements ICloneable

        Dim pkID As Integer
        Dim Codigo As Short
        Dim titulo As String
        Dim Descricao As String
        Dim Categoria As String
        Dim cdCategoria As Short
        ''' <summary>
        ''' Slot 0 is an unused placeholder; slots 1..n back the rows of trgVerba.
        ''' </summary>
        Dim verbas() As typVerba

        ''' <summary>
        ''' Assigning Me copies every field, but verbas is an array reference, so it is then
        ''' replaced by the result of CloneArray6.
        ''' </summary>
        Function Clone() As typParcela

            With Me

                Clone = Me

                Clone.verbas = VB6Support.CloneArray6(.verbas, False)

            End With

        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone

            Return Clone()

        End Function

    End Structure
    ''' <summary>
    ''' One pay item linked to an installment; Operacao is 1 or -1 once set and 0 for a new, empty
    ''' slot, and cdCategoria is the pay item's sqCategoria.
    ''' </summary>
    Friend Structure typVerba
        Dim verba As Short
        Dim Descricao As String
        Dim Operacao As Short
        Dim cdCategoria As Short
    End Structure

    ''' <summary>
    ''' Slot 0 is a placeholder and slots 1..UBound hold the loaded installments; trgParcelas row N
    ''' reads index N, and trgVerba reads the verbas of the slot at trgParcelas.RowIndex.
    ''' </summary>
    Private locArrayParcela() As typParcela

    Public WithEvents trgParcelas As SUControls.ISUGrid
    Public WithEvents trgVerba As SUControls.ISUGrid
    Public WithEvents txtInicioValidade As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub Form_Load()

        Try

            ' When opening is refused, the form is shrunk on the desktop and Alt+F4 is sent to
            ' close it before anything is loaded.
            If Not funValidaAbrirTela() Then

                If supAmbienteDesktop Then
                    Form.Width = 0
                    Form.Height = 0
                End If
                Call SendKeys("%{F4}", False)
                Exit Sub

            End If

            Call ajustaPropriedadesPadrao(Form)

            Call subAlimentaComboBox()

            trgParcelas.Editable = False

            Call subMontaGridParcela()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub subAlimentaComboBox()

        ' Column 3 of the pay item grid becomes a list whose stored values 1 and -1 match
        ' typVerba.Operacao and are shown as + and -.
        trgVerba.VListColumn = 3
        trgVerba.VListStyle = 17
        trgVerba.VListData(1) = "1"
        trgVerba.VListText(1) = "+"
        trgVerba.VListData(2) = "-1"
        trgVerba.VListText(2) = "-"

    End Sub

    ''' <summary>
    ''' Opening is refused when the current company is listed in LANVILIX_EMPRESA_AGRUPADA, which
    ''' leaves only the grouping company. It is also refused when no installment exists at all.
    ''' Returns False on any recordset failure.
    ''' </summary>
    Private Function funValidaAbrirTela() As Boolean

        Dim rsEmpresa As DAORecordset

        Try

            funValidaAbrirTela = False

            ' The same recordset variable is reused for the second query, and the Finally block
            ' closes whichever one it holds last.
            If Not supCreateRecordset("SELECT * FROM LANVILIX_EMPRESA_AGRUPADA", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.SUSnapShot, glbPlataforma, rsEmpresa) Then

                Exit Function

            End If

            While Not rsEmpresa.EOF

                If rsEmpresa("CD_EMPRESA").Value = glbCdEmpresa Then

                    supSMsgBox("Esta aplicação só pode ser executada na empresa agrupadora.", 48)
                    Exit Function

                End If

                rsEmpresa.MoveNext()

            End While

            ' Only the existence of any installment matters here, so TOP(1) is enough.
            If Not supCreateRecordset("SELECT TOP(1) * FROM LANVILIX_PARCELA", 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.SUSnapShot, glbPlataforma, rsEmpresa) Then

                Exit Function

            End If

            If rsEmpresa.EOF Then

                supSMsgBox("Não há parcelas cadastradas para executar esta aplicação.", 48)
                Exit Function

            Else

                funValidaAbrirTela = True

            End If

        Finally

            If Not rsEmpresa Is Nothing Then
                rsEmpresa.Close()
            End If

        End Try

    End Function

    Private Sub subMontaGridParcela()

        Dim rsParcela As DAORecordset

        Try

            trgParcelas.Clear()

            ' Resets the array to only the placeholder, whose own verbas also holds one
            ' placeholder slot, so an empty month still leaves valid indexes for the Fetch
            ' handlers.
            ReDim locArrayParcela(0)

            ReDim locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).verbas(0)

            trgParcelas.Rows = 0

            trgParcelas.Refresh(0)

            trgVerba.Editable = True

            ' With no month entered nothing is loaded, which is how clearing the date leaves both
            ' grids empty.
            If Me.txtInicioValidade.Text <> "" Then

                ' The mask supplies only month and year; prefixing 01/ gives the first day of that
                ' month, which is rewritten month-first inside # date delimiters, so a mask of
                ' 03/2024 parsed day-first becomes #03/01/2024#.
                If Not supCreateRecordset(String.Format("SELECT *,
                        (CASE WHEN cd_Categoria=1 THEN 'Provento' ELSE (CASE WHEN cd_Categoria=2 THEN 'Desconto' ELSE 'Formadora' END) END) AS categoria
                        FROM LANVILIX_PARCELA
                        WHERE dt_Inicio_Validade = #{0}#
                        ORDER BY PKID", VB6Methods.Format6(String.Format("01/{0}", Me.txtInicioValidade.FormattedText), "mm/dd/yyyy", 0, 0)), 0, _
                                                       glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                       TipoRecordset.SUSnapShot, glbPlataforma, rsParcela) Then

                    Exit Sub

                End If

                While Not rsParcela.EOF

                    ' Grows the array by one and fills the new last slot, so installments land at
                    ' indexes 1..n in PKID order.
                    ReDim Preserve locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1) + 1)

                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).pkID = rsParcela("pkID").Value
                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).Codigo = rsParcela("CD_PARCELA").Value
                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).titulo = rsParcela("DS_TITULO").Value
                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).Descricao = rsParcela("ds_Descricao").Value
                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).Categoria = rsParcela("Categoria").Value
                    ' Each installment runs its own query to load its pay items.
                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).verbas = buscaVerbasParcela(rsParcela("pkID").Value)
                    locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).cdCategoria = rsParcela("CD_CATEGORIA").Value

                    rsParcela.MoveNext()

                End While

                rsParcela.Close()

            End If

            ' Permissions are applied first; with no installment loaded, the check below turns
            ' both buttons off again.
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            ' An upper bound of 0 means only the placeholder exists, so nothing can be edited,
            ' saved or deleted.
            If VB6ArrayMethods.UBound6(locArrayParcela, 1) = 0 Then

                trgVerba.Editable = False

                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
                Me.sbbButtonBar.Buttons("Grava").Enabled = False

                ' Resizes the pay item grid from the selected slot; the placeholder's verbas has
                ' upper bound 0, so it shows no rows.
                Call InserirLinhaVerba(False)

            End If

            Call InserirLinhaParcela()

        Finally

            If Not rsParcela Is Nothing Then
                rsParcela.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns an array whose slot 0 is a placeholder and whose slots 1..n are the linked pay
    ''' items, joined to Verba for description and category.
    ''' </summary>
    Private Function buscaVerbasParcela(ByVal pkID As Short) As typVerba()

        Dim rsVerba As DAORecordset
        Dim arrVerba(0) As typVerba

        Try

            If Not supCreateRecordset(String.Format("SELECT tpv.*, v.dsVerba, v.sqCategoria
                    FROM LANVILIX_PARCELA_VERBA tpv, Verba v
                    WHERE v.cdVerba = tpv.cd_Verba AND tpv.fk_Parcela = {0}", pkID), 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.SUSnapShot, glbPlataforma, rsVerba) Then

                ' On a failed query the function exits without assigning, so the caller receives
                ' Nothing instead of a placeholder array.
                Exit Function

            End If

            While Not rsVerba.EOF

                ReDim Preserve arrVerba(VB6ArrayMethods.UBound6(arrVerba, 1) + 1)

                arrVerba(VB6ArrayMethods.UBound6(arrVerba, 1)).verba = rsVerba("cd_Verba").Value
                arrVerba(VB6ArrayMethods.UBound6(arrVerba, 1)).Descricao = rsVerba("DsVerba").Value
                arrVerba(VB6ArrayMethods.UBound6(arrVerba, 1)).Operacao = rsVerba("in_Operacao").Value
                arrVerba(VB6ArrayMethods.UBound6(arrVerba, 1)).cdCategoria = rsVerba("sqCategoria").Value

                rsVerba.MoveNext()

            End While

            buscaVerbasParcela = arrVerba

        Finally

            If Not rsVerba Is Nothing Then
                rsVerba.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' With novaLinha the selected installment gets one more empty slot; either way, trgVerba's row
    ''' count is set to the slot count minus the placeholder.
    ''' </summary>
    Private Sub InserirLinhaVerba(ByVal novaLinha As Boolean)

        If novaLinha Then

            ReDim Preserve locArrayParcela(trgParcelas.RowIndex).verbas(VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1) + 1)

        End If

        trgVerba.Rows = VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1)
        trgVerba.Refresh(0)

    End Sub

    ''' <summary>
    ''' Fixes the + or - operation of pay item Row from its category and the installment's category,
    ''' and locks column 3 when the sign is forced. For example, a Desconto installment (2) with a
    ''' Provento pay item (1) gets -1, while in a Provento installment the same item gets +1. Any
    ''' other pair leaves the column editable and the value unchanged. Editability is set for the
    ''' whole column, not per row.
    ''' </summary>
    Private Sub subValidaOperacao(ByVal Row As Short, ByVal Categoria As Short)

        If locArrayParcela(trgParcelas.RowIndex).cdCategoria = 2 Then

            If Categoria = 1 Then

                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = -1

                trgVerba.Column(3).Editable = False

            Else

                If Categoria = 2 Then

                    locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = 1

                    trgVerba.Column(3).Editable = False

                Else

                    trgVerba.Column(3).Editable = True

                End If

            End If

        ElseIf locArrayParcela(trgParcelas.RowIndex).cdCategoria = 1 Then

            If Categoria = 1 Then

                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = 1

                trgVerba.Column(3).Editable = False

            Else

                If Categoria = 2 Then

                    locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = -1

                    trgVerba.Column(3).Editable = False

                Else

                    trgVerba.Column(3).Editable = True

                End If

            End If

        Else

            trgVerba.Column(3).Editable = True

        End If

    End Sub

    Private Sub InserirLinhaParcela()

        trgParcelas.Rows = VB6ArrayMethods.UBound6(locArrayParcela, 1)
        trgParcelas.Refresh(0)

    End Sub

    Public Sub sbbButtonBar_Exclui()

        Try

            ' 36 asks a Yes/No question, and 6 is the Yes answer.
            If supFMsgBox("Confirma a exclusão?", 36, 0) = 6 Then

                If supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then

                    Try

                        supBeginTrans()

                        ' Only the pay item links of every loaded installment are deleted; the
                        ' LANVILIX_PARCELA rows themselves are kept.
                        For i As Short = 1 To VB6ArrayMethods.UBound6(locArrayParcela, 1)

                            If Not supCreateRecordset(String.Format("DELETE FROM LANVILIX_PARCELA_VERBA
                                WHERE fk_Parcela = {0}", locArrayParcela(i).pkID), 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.SUUpdate, glbPlataforma) Then

                                ' A failed delete undoes the links already removed, so the month
                                ' is cleared either fully or not at all.
                                supRollback()
                                Exit Sub

                            End If

                        Next

                        supCommitTrans()

                    Catch ex As Exception

                        ' The transaction is rolled back before rethrowing, and the outer handler
                        ' then reports the error.
                        supRollback()

                        Throw

                    End Try

                    ' Reloads the now link-free installments, then clears the month, which
                    ' rebuilds the grids empty.
                    Call subMontaGridParcela()
                    Call sbbButtonBar_Limpa()

                End If

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim rsParcela As DAORecordset
        Dim i, j As Short

        Try

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Without authorization the cursor is restored and nothing is written.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then

                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            Try

                supBeginTrans()

                For i = 1 To VB6ArrayMethods.UBound6(locArrayParcela, 1)

                    ' Each installment must still exist by code; a missing one rolls back
                    ' everything done so far and clears the form.
                    If Not supCreateRecordset(String.Format("SELECT *
                            FROM LANVILIX_PARCELA
                            WHERE cd_Parcela = {0}", locArrayParcela(i).Codigo), 0, _
                                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                           TipoRecordset.SUSnapShot, glbPlataforma, rsParcela) Then

                        supRollback()
                        Exit Sub

                    End If

                    If rsParcela.EOF Then

                        supSMsgBox("Parcela " & locArrayParcela(i).titulo & " não cadastrada.", 48)
                        supRollback()

                        sbbButtonBar_Limpa()

                        Exit Sub

                    Else

                        ' Links are replaced rather than merged: all of the installment's rows are
                        ' deleted, then slots 1..n of its verbas are inserted again.
                        If Not supCreateRecordset(String.Format("DELETE FROM LANVILIX_PARCELA_VERBA
                            WHERE fk_Parcela = {0}", locArrayParcela(i).pkID), 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.SUUpdate, glbPlataforma) Then

                            supRollback()
                            Exit Sub

                        Else

                            For j = 1 To VB6ArrayMethods.UBound6(locArrayParcela(i).verbas, 1)

                                ' The code is a Short, so the test is true for any nonzero code;
                                ' installments with code 0 keep their links deleted and get none
                                ' inserted.
                                If Val(locArrayParcela(i).Codigo) Then

                                    If Not supCreateRecordset(String.Format("INSERT INTO LANVILIX_PARCELA_VERBA(CD_EMPRESA, FK_PARCELA, CD_VERBA, IN_OPERACAO)
                                    VALUES (
                                        {0},
                                        {1},
                                        {2},
                                        {3})", glbCdEmpresa, Val(locArrayParcela(i).pkID), Val(locArrayParcela(i).verbas(j).verba), _
                                    locArrayParcela(i).verbas(j).Operacao), 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.SUUpdate, glbPlataforma) Then

                                        supRollback()
                                        Exit Sub

                                    End If

                                End If

                            Next

                        End If

                    End If

                Next

                supCommitTrans()

            Catch ex As Exception

                supRollback()

                Throw

            End Try

            ' Rebuilds from the database so the grids show what was committed before the form is
            ' cleared.
            Call subMontaGridParcela()
            Call supLimpaForm(Nothing)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Clearing the month first makes subMontaGridParcela load nothing and disable both
            ' buttons.
            txtInicioValidade.Clear()

            Call subMontaGridParcela()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVerba_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Runs the shared lookup on the Verba table; a chosen item is written into the current
            ' grid cell, and TAB then moves focus out of it.
            glbParametro = "Descrição"
            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then

                Call supTGItemSelect(Me.trgVerba)
                Call SendKeys("{TAB}", False)
                ' Reset to Null so a later check of glbItemSelect does not see this selection
                ' again.
                glbItemSelect = VB6VariantMethods.Null6

            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Works from trgVerba.RowIndex, not from the Row argument. The slots after the current one are
    ''' shifted left by one and the array is shortened by one. For example, with slots 1..3,
    ''' deleting row 2 copies slot 3 into slot 2 and redims to 2.
    ''' </summary>
    Public Sub trgVerba_RowDelete(ByVal Row As Integer)

        Dim i As Short

        Try

            If trgVerba.RowIndex > 0 Then

                For i = trgVerba.RowIndex + 1 To trgVerba.Rows

                    locArrayParcela(trgParcelas.RowIndex).verbas(i - 1) = locArrayParcela(trgParcelas.RowIndex).verbas(i)

                Next

                ReDim Preserve locArrayParcela(trgParcelas.RowIndex).verbas(VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1) - 1)

                ' When the last real slot is removed, an empty slot is added at once so the grid
                ' keeps one editable row.
                If VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1) = 0 Then

                    Call trgVerba_RowInsert(-1)

                Else

                    trgVerba.Rows = VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1)
                    trgVerba.Refresh(0)

                End If

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVerba_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerba.Fetch

        Try

            Select Case col
                Case 1
                    ' Zero values of an unset slot are shown as blank cells, not as 0.
                    If Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).verba) <> "0" Then
                        Value = Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).verba)
                    End If
                Case 2
                    Value = Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).Descricao)
                Case 3
                    If Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao) <> "0" Then
                        Value = Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao)
                    End If
            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVerba_RowInsert(ByVal Row As Integer)

        Try

            Call InserirLinhaVerba(True)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgVerba_Enter()

        Try

            ' Entering an empty pay item grid creates its first editable slot.
            If trgVerba.Rows = 0 Then

                Call InserirLinhaVerba(True)

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks on a new pay item code, in this order: not already in this installment; exists in
    ''' Verba; is mapped in LANVILIX_VERBA_EMPRESA with category 1, 2 or 3. Any failure sets Cancel
    ''' and keeps the old cell value.
    ''' </summary>
    Public Sub trgVerba_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerba.CellValidate

        Dim rsValida As DAORecordset

        Try

            ' Shared field validation runs first; if it fails, the value is left unprocessed
            ' without Cancel being set.
            If Not supValidaCampo(Me.trgVerba) Then
                Exit Sub
            End If

            Select Case col

                Case 1

                    If Value <> "" Then

                        For i As Short = 1 To VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1)

                            ' Row is skipped so that retyping a slot's own code is not reported as
                            ' a duplicate.
                            If locArrayParcela(trgParcelas.RowIndex).verbas(i).verba = CDbl(Value) And Not i = Row Then

                                supSMsgBox("Verba já informada.", 48)

                                Cancel = True

                                Exit Sub

                            End If

                        Next

                        ' The recordset variable is reused for both queries, and only the last one
                        ' is closed in Finally.
                        If Not supCreateRecordset(String.Format("SELECT v.dsVerba
                                FROM Verba v
                                WHERE v.cdVerba = {0}", CDbl(Value)), 0, _
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.SUSnapShot, glbPlataforma, rsValida) Then

                            Exit Sub

                        End If

                        If rsValida.EOF Then

                            supSMsgBox("Verba não cadastrada.", 48)

                            Cancel = True

                            Exit Sub

                        End If

                        If Not supCreateRecordset(String.Format("SELECT v.dsVerba, v.sqCategoria
                                FROM LANVILIX_VERBA_EMPRESA tve, Verba v
                                WHERE v.cdVerba = tve.cd_Verba_De
                                    AND tve.cd_Verba_De = {0}
                                    AND v.sqCategoria in (1, 2, 3)", CDbl(Value)), 0, _
                                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                  TipoRecordset.SUSnapShot, glbPlataforma, rsValida) Then

                            Exit Sub

                        End If

                        If rsValida.EOF Then

                            supSMsgBox("Verba não parametrizada.", 48)

                            Cancel = True

                            Exit Sub

                        End If

                        ' For installments not in category 3, a pay item whose category is also
                        ' not 3 may belong to only one installment of the loaded month. Category 3
                        ' pay items may repeat across installments. A category 3 installment
                        ' accepts only category 3 pay items.
                        If locArrayParcela(trgParcelas.RowIndex).cdCategoria <> 3 Then

                            If rsValida("sqCategoria").Value <> 3 Then

                                For i As Short = 1 To VB6ArrayMethods.UBound6(locArrayParcela, 1)
                                    If Not i = trgParcelas.RowIndex Then
                                        For j As Short = 1 To VB6ArrayMethods.UBound6(locArrayParcela(i).verbas, 1)

                                            If locArrayParcela(i).verbas(j).verba = CDbl(Value) Then
                                                supSMsgBox("Verba já está parametrizada em outra parcela.", 48)
                                                Cancel = True
                                                Exit Sub
                                            End If

                                        Next j
                                    End If
                                Next i
                            End If

                        ElseIf rsValida("sqCategoria").Value <> 3 Then

                            supSMsgBox("A Verba informada não pode ser parametrizada para esta parcela.", 48)
                            Cancel = True
                            Exit Sub

                        End If

                        ' The operation is fixed before the code is stored, so a Provento or
                        ' Desconto pay item gets its forced sign at once.
                        Call subValidaOperacao(Val(Row), rsValida("sqCategoria").Value)

                        locArrayParcela(trgParcelas.RowIndex).verbas(Row).verba = CShort(Value)
                        locArrayParcela(trgParcelas.RowIndex).verbas(Row).Descricao = rsValida("DsVerba").Value

                        Call trgVerba.Refresh(0)

                    End If

                Case 3

                    ' The list value is "1" or "-1", so the stored operation is the sign itself.
                    locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = CShort(Value)

            End Select

            Call trgVerba.Refresh(0)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        Finally

            If Not rsValida Is Nothing Then
                rsValida.Close()
            End If

        End Try

    End Sub

    Public Sub txtInicioValidade_Leave()

        Dim rsParcela As DAORecordset

        Try

            ' The field must be valid and filled, and the month must form a real date with 01/ in
            ' front, before anything is queried.
            If Not supValidaCampo(Me.txtInicioValidade) Then

                Exit Sub

            End If

            If Not supCampoPreenchido(Me.txtInicioValidade) Then

                Exit Sub

            End If

            If Me.txtInicioValidade.Text <> "" Then

                If Not VB6Methods.IsDate6(String.Format("01/{0}", Me.txtInicioValidade.FormattedText)) Then

                    supSMsgBox(String.Format("Data inválida {0}.", Me.txtInicioValidade.FormattedText), 48)
                    supVoltaCampo(Me.txtInicioValidade)

                    Exit Sub

                End If

            Else

                supSMsgBox("Informe a Data.", 48)
                supVoltaCampo(Me.txtInicioValidade)

                Exit Sub

            End If

            ' This checks only for existence; when installments exist, subMontaGridParcela runs
            ' its own query to load them.
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM LANVILIX_PARCELA
                    WHERE dt_Inicio_Validade = #{0}#", VB6Methods.Format6(String.Format("01/{0}", Me.txtInicioValidade.FormattedText), "mm/dd/yyyy", 0, 0)), 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.SUSnapShot, glbPlataforma, rsParcela) Then

                Exit Sub

            End If

            If rsParcela.EOF Then

                ' The grids are left unchanged when the month has no installments.
                supSMsgBox("Não há parcelas cadastradas para esta data.", 48)

            Else

                Call subMontaGridParcela()

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtInicioValidade_ButtonClick()

        Try

            ' These globals configure the shared lookup for the distinct validity dates stored in
            ' LANVILIX_PARCELA.
            glbTituloConsulta = "Início de Validade"
            glbNomeTabela = "LANVILIX_PARCELA"
            glbCampo = "DT_INICIO_VALIDADE"
            glbNomeColunas = "[Início de Validade]"
            glbTamanhoColunas = "16"
            glbRetorno = "DT_INICIO_VALIDADE"
            glbSQL = "SELECT distinct DT_INICIO_VALIDADE FROM LANVILIX_PARCELA"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' The chosen date is reduced to month and year to fit the mask, and TAB then moves
                ' focus out so the leave validation loads that month.
                Me.txtInicioValidade.Text = VB6Methods.Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgParcelas_RowChange() Handles trgParcelas.RowChange

        Try

            ' The pay item grid reads the verbas of the slot at trgParcelas.RowIndex, so its row
            ' count is refreshed for the newly selected installment.
            Call InserirLinhaVerba(False)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgParcelas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgParcelas.Fetch

        Try

            Select Case col

                Case 1

                    ' Row is used directly as the array index, which holds because slot 0 is the
                    ' placeholder; code 0 is shown blank.
                    If Trim(locArrayParcela(Row).Codigo) <> "0" Then

                        Value = Trim(locArrayParcela(Row).Codigo)

                    End If

                Case 2

                    Value = Trim(locArrayParcela(Row).titulo)

                Case 3

                    Value = Trim(locArrayParcela(Row).Descricao)

                Case 4

                    Value = Trim(locArrayParcela(Row).Categoria)

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgParcelas_RowInsert(ByVal Row As Integer)

        Try

            ' Only the row count is refreshed from the array; no installment slot is added, so the
            ' grid cannot gain rows here.
            Call InserirLinhaParcela()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
