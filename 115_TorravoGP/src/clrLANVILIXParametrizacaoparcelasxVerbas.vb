' Maintains, for each validity month, which pay items (verbas) belong to each installment
' (parcela) and with which sign they count, using LANVILIX_PARCELA and LANVILIX_PARCELA_VERBA.
' Loading a month fills locArrayParcela, the one in-memory copy that both virtual grids read
' through their Fetch handlers. Selecting a parcela row shows that parcela's verbas. Verba-grid
' edits are validated and written straight into the array. Nothing reaches the database until
' Grava, which replaces each loaded parcela's links in one transaction; Exclui removes them for
' all loaded parcelas. The arrays keep element 0 unused, so a grid's row count equals the array's
' upper bound.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports SUControls
Imports VBLibrary

Imports SUGRID = SULibrary.modSUGRID
Imports SUSQL = SULibrary.modSUSQL
Imports SULIB = SULibrary.modSULIB


Public Class clrLANVILIXParametrizacaoparcelasxVerbas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One LANVILIX_PARCELA row as shown in the parcela grid. Categoria holds the label built by
    ''' the query (1 Provento, 2 Desconto, anything else Formadora), while cdCategoria keeps the raw
    ''' code that validation compares. verbas holds the parcela's links, with element 0 unused.
    ''' </summary>
    Friend Structure typParcela
        Dim pkID As Integer
        Dim Codigo As Short
        Dim titulo As String
        Dim Descricao As String
        Dim Categoria As String
        Dim cdCategoria As Short
        Dim verbas() As typVerba
    End Structure

    ''' <summary>
    ''' One link from a parcela to a pay item. Operacao is 1 for "+" and -1 for "-". A blank row
    ''' added by InserirLinhaVerba has verba 0 and Operacao 0. cdCategoria is filled from
    ''' Verba.sqCategoria only when loaded by buscaVerbasParcela.
    ''' </summary>
    Friend Structure typVerba
        Dim verba As Integer
        Dim Descricao As String
        Dim Operacao As Short
        Dim cdCategoria As Short
    End Structure

    ''' <summary>
    ''' Parcelas of the month on screen. Index 0 is a placeholder that carries its own empty verbas
    ''' array, so code sizing the verba grid from trgParcelas.RowIndex always finds an array.
    ''' Entries 1..UBound match parcela grid rows 1..Rows.
    ''' </summary>
    Dim locArrayParcela() As typParcela

    Public WithEvents trgParcelas As ISUGrid
    ''' <summary>
    ''' Columns: 1 is the verba code, 2 the description, 3 the operation picked from the +/- list
    ''' set up in subAlimentaComboBox.
    ''' </summary>
    Public WithEvents trgVerba As ISUGrid
    Public WithEvents txtInicioValidade As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Checks whether the screen may open before any setup. On refusal, the form is shrunk to zero
    ''' size on desktop and a queued Ctrl+F4 keystroke closes it. Otherwise it prepares the
    ''' operation list, locks the parcela grid (this screen never writes LANVILIX_PARCELA, it only
    ''' reads it) and builds the grids for whatever month the field holds.
    ''' </summary>
    Public Sub Form_Load()

        Try
            If Not funValidaAbrirTela() Then
                If SULIB.supAmbienteDesktop() Then
                    Form.Width = 0
                    Form.Height = 0
                End If
                SendKeys("^{F4}", False)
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

    ''' <summary>
    ''' Turns column 3 of the verba grid into a value list. The cell stores "1" or "-1" while
    ''' showing "+" or "-". CellValidate copies that stored text into Operacao.
    ''' </summary>
    Private Sub subAlimentaComboBox()
        trgVerba.VListColumn = 3
        trgVerba.VListStyle = 17
        trgVerba.VListData(1) = "1"
        trgVerba.VListText(1) = "+"
        trgVerba.VListData(2) = "-1"
        trgVerba.VListText(2) = "-"
    End Sub

    ''' <summary>
    ''' Returns True only when glbCdEmpresa is absent from LANVILIX_EMPRESA_AGRUPADA and
    ''' LANVILIX_PARCELA has at least one row. A recordset that cannot be opened also yields False,
    ''' with no message shown here. Each recordset is closed in Finally, including on the early
    ''' exits.
    ''' </summary>
    Private Function funValidaAbrirTela() As Boolean

        Dim RecLANVILIX As VBLibrary.DAORecordset

        If Not SUSQL.supCreateRecordset("SELECT * FROM LANVILIX_EMPRESA_AGRUPADA", 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, _
                RecLANVILIX) Then
            funValidaAbrirTela = False
            Exit Function
        End If

        With RecLANVILIX
            Try
                Do While Not .EOF
                    ' A match means the logged company is listed in the grouping table, so opening
                    ' is refused.
                    If RecLANVILIX!CD_EMPRESA.Value = glbCdEmpresa Then
                        VB6Methods.MsgBox6("Esta aplicação só pode ser executada na empresa agrupadora.", vbExclamation, Nothing)
                        funValidaAbrirTela = False
                        Exit Function
                    End If

                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With

        ' Reuses the same recordset variable. TOP 1 is enough because only whether the table is
        ' empty matters.
        If Not SUSQL.supCreateRecordset("SELECT TOP 1 * from LANVILIX_PARCELA", 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, _
                RecLANVILIX) Then
            funValidaAbrirTela = False
            Exit Function
        End If

        Try
            If RecLANVILIX.EOF Then
                VB6Methods.MsgBox6("Não há parcelas cadastradas para executar esta aplicação.", vbExclamation, Nothing)
                funValidaAbrirTela = False
                Exit Function
            End If
        Finally
            RecLANVILIX.Close()
        End Try
        funValidaAbrirTela = True

    End Function

    ''' <summary>
    ''' Rebuilds locArrayParcela from the database for the month in txtInicioValidade, then resizes
    ''' both grids. The array and parcela grid are reset first, so an empty month field leaves zero
    ''' parcelas. Each parcela's verbas are read by a separate query, so loading N parcelas runs N+1
    ''' queries.
    ''' </summary>
    Private Sub subMontaGridParcela()

        Dim RecLANVILIXParcela As VBLibrary.DAORecordset

        Call trgParcelas.Clear()

        ReDim locArrayParcela(0)

        ' Gives the placeholder its own one-element verbas array. Without it, sizing the verba
        ' grid for row index 0 would read an unallocated array.
        ReDim locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).verbas(0)

        trgParcelas.Rows = 0
        trgParcelas.Refresh(0)

        ' Re-enabled on every rebuild, then switched off again below when the month has no
        ' parcelas.
        trgVerba.Editable = True


        ' The mask holds month and year only. The query prefixes day 01 and reformats to
        ' mm/dd/yyyy between # delimiters, so it matches parcelas whose validity starts on the
        ' first of that month.
        If txtInicioValidade.Text <> "" Then

            If Not SUSQL.supCreateRecordset("SELECT *, " & _
                  "(CASE WHEN cd_Categoria=1 THEN 'Provento' ELSE " & _
                  " (CASE WHEN cd_Categoria=2 THEN 'Desconto' ELSE 'Formadora' END) END) as categoria " & _
                  " FROM LANVILIX_PARCELA " & _
                  " WHERE dt_Inicio_Validade = #" & VB6Methods.Format6("01/" & txtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & _
                  "Order by PKID", 0, _
                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, _
                  RecLANVILIXParcela) Then
                Exit Sub
            End If

            With RecLANVILIXParcela
                Try
                    Do While Not .EOF
                        ReDim Preserve locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1) + 1)

                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).pkID = !pkID.Value
                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).Codigo = !CD_PARCELA.Value
                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).titulo = !DS_TITULO.Value
                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).Descricao = !ds_Descricao.Value
                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).Categoria = !Categoria.Value

                        ' Loads the parcela's links now, so switching parcela rows later needs no
                        ' database access.
                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).verbas = buscaVerbasParcela(!pkID.Value)
                        locArrayParcela(VB6ArrayMethods.UBound6(locArrayParcela, 1)).cdCategoria = !CD_CATEGORIA.Value

                        .MoveNext()
                    Loop
                Finally
                    .Close()
                End Try

            End With

        End If

        ' Button state first follows the user's permissions, then is overridden below when nothing
        ' was loaded.
        sbbButtonBar.Buttons("Grava").Enabled = SULIB.supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = SULIB.supPermiteExclusao(Form, False, False)

        ' With zero parcelas there is nothing to save or delete. InserirLinhaVerba(False) only
        ' sizes the verba grid from the current row's array, adding no row, so the grid shows zero
        ' rows and stays locked.
        If VB6ArrayMethods.UBound6(locArrayParcela, 1) = 0 Then
            trgVerba.Editable = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            Call InserirLinhaVerba(False)
        End If

        Call InserirLinhaParcela()


    End Sub

    ''' <summary>
    ''' Returns one parcela's links, joined to Verba for description and category, as an array whose
    ''' element 0 is unused. With no links, the result holds only that element. If the query cannot
    ''' be opened, the function exits before any Return, so the caller receives Nothing.
    ''' </summary>
    Private Function buscaVerbasParcela(ByVal pkID As Short) As typVerba()
        Dim locVerbas() As typVerba
        Dim RecLANVILIXVerba As VBLibrary.DAORecordset

        ReDim locVerbas(0)

        If Not SUSQL.supCreateRecordset("SELECT tpv.*, v.dsVerba, v.sqCategoria from LANVILIX_PARCELA_VERBA tpv, Verba v " &
              "WHERE v.cdVerba = tpv.cd_Verba and tpv.fk_Parcela = " & pkID, 0, _
              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
              SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, _
              RecLANVILIXVerba) Then
            Exit Function
        End If

        With RecLANVILIXVerba
            Try
                Do While Not .EOF
                    ' Alimenta o Array com as Verbas de cada Parcela
                    ReDim Preserve locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1) + 1)
                    locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).verba = !cd_Verba.Value
                    locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).Descricao = !DsVerba.Value
                    locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).Operacao = !in_Operacao.Value
                    locVerbas(VB6ArrayMethods.UBound6(locVerbas, 1)).cdCategoria = !sqCategoria.Value

                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With
        Return locVerbas
    End Function

    ''' <summary>
    ''' Shows the verbas of the parcela at trgParcelas.RowIndex. When novaLinha is True, it first
    ''' appends a blank entry (verba 0, operation 0), which Fetch renders as an empty row. Example:
    ''' a parcela with 2 links and novaLinha True grows to UBound 3, so the grid gets 3 rows.
    ''' </summary>
    Private Sub InserirLinhaVerba(ByVal novaLinha As Boolean)

        If novaLinha Then
            ReDim Preserve locArrayParcela(trgParcelas.RowIndex).verbas(VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1) + 1)
        End If

        trgVerba.Clear()

        trgVerba.Rows = VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1)
        trgVerba.Refresh(0)

    End Sub

    ''' <summary>
    ''' Derives a verba's sign from the parcela category and the verba category, and locks column 3
    ''' when the sign is forced. Desconto parcela (2): Provento verba (1) gets -1, Desconto verba
    ''' (2) gets +1. Provento parcela (1): Provento gets +1, Desconto gets -1. Any other pair,
    ''' including Formadora (3), keeps the current sign and unlocks column 3 for manual choice. The
    ''' lock covers the whole column, so it reflects the most recently validated row.
    ''' </summary>
    Private Sub subValidaOperacao(ByVal Row As Short, _
                                  ByVal Categoria As Short)

        If locArrayParcela(trgParcelas.RowIndex).cdCategoria = 2 Then

            If Categoria = 1 Then
                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = -1
                trgVerba.Column(3).Editable = False
                Exit Sub
            End If

            If Categoria = 2 Then
                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = 1
                trgVerba.Column(3).Editable = False
                Exit Sub
            End If

            trgVerba.Column(3).Editable = True
            Exit Sub

        End If

        If locArrayParcela(trgParcelas.RowIndex).cdCategoria = 1 Then

            If Categoria = 1 Then
                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = 1
                trgVerba.Column(3).Editable = False
                Exit Sub
            End If

            If Categoria = 2 Then
                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = -1
                trgVerba.Column(3).Editable = False
                Exit Sub
            End If

            trgVerba.Column(3).Editable = True
            Exit Sub

        End If

        trgVerba.Column(3).Editable = True

    End Sub

    ''' <summary>
    ''' Sizes the parcela grid to the loaded parcelas. trgParcelas_Fetch supplies the cell contents.
    ''' </summary>
    Private Sub InserirLinhaParcela()
        trgParcelas.Rows = VB6ArrayMethods.UBound6(locArrayParcela, 1)
        trgParcelas.Refresh(0)
    End Sub

    ''' <summary>
    ''' After confirmation and authorization, deletes the verba links of all loaded parcelas in one
    ''' transaction; the parcela rows themselves stay in LANVILIX_PARCELA. A failed delete rolls
    ''' back and returns without reloading. An exception rolls back and is rethrown to the outer
    ''' handler.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If SULIB.supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            If Not SULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            SUSQL.supBeginTrans()

            Try
                Dim locContador As Short
                For locContador = 1 To VB6ArrayMethods.UBound6(locArrayParcela, 1)

                    If Not SUSQL.supCreateRecordset("DELETE FROM LANVILIX_PARCELA_VERBA WHERE fk_Parcela = " & locArrayParcela(locContador).pkID, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            SULibrary.TipoRecordset.sqlRdOpenDynamic, SUSQL.glbPlataforma) Then
                        SUSQL.supRollback()
                        Exit Sub
                    End If

                Next

                SUSQL.supCommitTrans()
            Catch
                SUSQL.supRollback()
                Throw
            End Try


            ' The reload shows the now empty links. Limpa then clears the month field and proposes
            ' the latest month.
            Call subMontaGridParcela()
            Call sbbButtonBar_Limpa()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the links of every loaded parcela by deleting and reinserting them in one transaction,
    ''' so the stored links are replaced by the array's contents. Any failure, for any parcela,
    ''' rolls back the changes of all parcelas.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim locContLinha As Short
        Dim locContVerba As Short
        Dim RecLANVILIXParcela As VBLibrary.DAORecordset

        Try

            If Not SULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            SUSQL.supBeginTrans()

            Try
                For locContLinha = 1 To VB6ArrayMethods.UBound6(locArrayParcela, 1)

                    ' Confirms the parcela code still exists before touching its links. A missing
                    ' one cancels the whole save and clears the screen.
                    If Not SUSQL.supCreateRecordset("SELECT * FROM LANVILIX_PARCELA WHERE cd_Parcela = " & locArrayParcela(locContLinha).Codigo, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, _
                              RecLANVILIXParcela) Then
                        SUSQL.supRollback()
                        Exit Sub
                    End If

                    With RecLANVILIXParcela
                        Try
                            If .EOF Then
                                VB6Methods.MsgBox6("Parcela " & locArrayParcela(locContLinha).titulo & " não cadastrada.", _
                                       vbExclamation, Nothing)
                                SUSQL.supRollback()
                                Call sbbButtonBar_Limpa()
                                Exit Sub
                            End If
                        Finally
                            .Close()
                        End Try
                    End With

                    ' Old links are removed by pkID and rewritten below. Because this runs inside
                    ' the transaction, a later failure restores them.
                    If Not SUSQL.supCreateRecordset("DELETE FROM LANVILIX_PARCELA_VERBA WHERE fk_Parcela = " & locArrayParcela(locContLinha).pkID, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            SULibrary.TipoRecordset.sqlRdOpenDynamic, SUSQL.glbPlataforma) Then
                        SUSQL.supRollback()
                        Exit Sub
                    End If

                    ' Inserts entries 1..UBound, skipping element 0. Val(Codigo) used as a
                    ' condition is true for any nonzero parcela code. The INSERT names no columns,
                    ' so its values follow the table's column order: company, parcela pkID, verba
                    ' code, operation.
                    For locContVerba = 1 To VB6ArrayMethods.UBound6(locArrayParcela(locContLinha).verbas, 1)
                        If Val(locArrayParcela(locContLinha).Codigo) Then
                            If Not SUSQL.supCreateRecordset("INSERT INTO LANVILIX_PARCELA_VERBA " & _
                                " VALUES (" & glbCdEmpresa & _
                                " , " & Val(locArrayParcela(locContLinha).pkID) & _
                                " , " & Val(locArrayParcela(locContLinha).verbas(locContVerba).verba) & _
                               " , " & locArrayParcela(locContLinha).verbas(locContVerba).Operacao & ")", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  SULibrary.TipoRecordset.sqlRdOpenDynamic, SUSQL.glbPlataforma) Then
                                SUSQL.supRollback()
                                Exit Sub
                            End If
                        End If
                    Next
                Next

                SUSQL.supCommitTrans()
            Catch e As Exception
                SUSQL.supRollback()
                Throw
            End Try

            ' Reloads from the database so the grids show what was committed.
            Call subMontaGridParcela()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the screen, then proposes the latest validity month found in LANVILIX_PARCELA. The field
    ''' is cleared first so subMontaGridParcela rebuilds both grids empty.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Dim RecLANVILIX As VBLibrary.DAORecordset

        Try

            ' Clearing the field before rebuilding makes subMontaGridParcela skip its query and
            ' empty both grids.
            Call txtInicioValidade.Clear()
            Call subMontaGridParcela()

            If Not SUSQL.supCreateRecordset("SELECT TOP 1 dt_inicio_validade FROM LANVILIX_PARCELA ORDER BY dt_inicio_validade DESC", 0, _
                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, _
                    RecLANVILIX) Then
                Exit Sub
            End If

            With RecLANVILIX
                Try
                    ' An empty table leaves the field blank, so the grids stay empty.
                    If Not .EOF Then
                        txtInicioValidade.Text = VB6Methods.Format6(RecLANVILIX!dt_inicio_validade.Value, "MM/YYYY", 0, 0)
                    End If
                Finally
                    .Close()
                End Try
            End With

            ' Puts focus back on the month field.
            Call supVoltaCampo(txtInicioValidade)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup dialog, configured through the glb* globals. It lists CD_VERBA_PARA
    ''' codes mapped in LANVILIX_VERBA_EMPRESA for the selected month, limited to categories 1 to 3.
    ''' A chosen value is written into the current cell and TAB moves focus on. glbItemSelect is
    ''' then reset so a later lookup does not reuse the old choice.
    ''' </summary>
    Public Sub trgVerba_ButtonClick()
        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Consulta Verbas"
            glbNomeTabela = "LANVILIX_VERBA_EMPRESA"
            glbCampo = "CD_VERBA_PARA @dsVerba @dsCategoria"
            glbNomeColunas = "[Código] [Descrição] [Categoria]"
            glbTamanhoColunas = "10 50 15"
            glbRetorno = "CD_VERBA_PARA"
            glbSQL = "SELECT tve.CD_VERBA_PARA, v.dsVerba, (case when sqCategoria=1 then 'Provento' else "
            glbSQL += "(case when v.sqCategoria=2 then 'Desconto' else 'Formadora' end) end) as dsCategoria "
            glbSQL += " FROM LANVILIX_VERBA_EMPRESA tve, Verba v "
            glbSQL += " WHERE v.cdVerba = tve.CD_VERBA_PARA and tve.dt_Competencia = #"
            glbSQL += VB6Methods.Format6("01/" & txtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
            glbSQL += " AND v.sqCategoria in (1, 2, 3) "

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Call SUGRID.supTGItemSelect(trgVerba)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the current verba row by shifting later entries down one slot and shrinking the
    ''' array. Example: with rows 1..3 and row 2 deleted, entry 3 moves to slot 2 and UBound becomes
    ''' 2. Deleting the only row leaves one blank row in place of an empty grid.
    ''' </summary>
    Public Sub trgVerba_RowDelete(ByVal Row As Integer)
        Try

            Dim locContLinha As Short

            If trgVerba.RowIndex > 0 Then

                For locContLinha = trgVerba.RowIndex + 1 To trgVerba.Rows
                    locArrayParcela(trgParcelas.RowIndex).verbas(locContLinha - 1) = locArrayParcela(trgParcelas.RowIndex).verbas(locContLinha)
                Next

                ReDim Preserve locArrayParcela(trgParcelas.RowIndex).verbas(VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1) - 1)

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

    ''' <summary>
    ''' Supplies verba grid cells from the selected parcela's array, with Row used directly as the
    ''' array index. A code of 0, or an operation other than 1 or -1, is left blank; this is how a
    ''' freshly inserted row appears empty.
    ''' </summary>
    Public Sub trgVerba_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerba.Fetch

        Try

            Select Case col
                Case 1
                    If Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).verba) <> "0" Then
                        Value = Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).verba)
                    End If

                Case 2
                    Value = Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).Descricao)

                Case 3
                    If Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao) = "-1" Or _
                       Trim(locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao) = "1" Then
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

    ''' <summary>
    ''' Entering an empty verba grid creates a first blank row, so the user can type at once.
    ''' </summary>
    Public Sub trgVerba_Enter()
        Try

            If trgVerba.Rows = 0 Then
                Call InserirLinhaVerba(True)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a pay item code only when all of these hold. It is not already in this installment.
    ''' It exists in Verba. It is mapped in LANVILIX_VERBA_EMPRESA for the selected month. Its category
    ''' fits the installment.
    ''' </summary>
    Public Sub trgVerba_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerba.CellValidate

        Dim locContLinha As Short
        Dim locContVerba As Short
        Dim RecLANVILIXVerba As VBLibrary.DAORecordset

        Try

            If Not SULIB.supValidaCampo(trgVerba) Then Exit Sub

            Select Case col
                Case 1
                    If Value <> "" Then

                        ' The duplicate check skips the row being edited, so re-entering a row's
                        ' own code passes.
                        For locContLinha = 1 To VB6ArrayMethods.UBound6(locArrayParcela(trgParcelas.RowIndex).verbas, 1)
                            If locArrayParcela(trgParcelas.RowIndex).verbas(locContLinha).verba = Value And locContLinha <> Row Then
                                SULIB.supSMsgBox("Verba já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' CInt raises an exception on non-numeric text. The exception reaches
                        ' supTrataErro, and Cancel is not set.
                        If Not SUSQL.supCreateRecordset("SELECT v.dsVerba FROM Verba v " & _
                                  "WHERE v.cdVerba = " & CInt(Value), 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, RecLANVILIXVerba) Then
                            Exit Sub
                        End If

                        With RecLANVILIXVerba
                            Try
                                If .EOF Then
                                    SULIB.supSMsgBox("Verba não cadastrada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                        ' Category and description come from the Verba row of cd_Verba_De, the
                        ' source of the mapping whose cd_Verba_para is the typed code, and only
                        ' for the month in txtInicioValidade.
                        If Not SUSQL.supCreateRecordset("SELECT v.dsVerba, v.sqCategoria FROM LANVILIX_VERBA_EMPRESA tve, Verba v " & _
                              " WHERE v.cdVerba = tve.cd_Verba_De AND tve.cd_Verba_para = " & CInt(Value) & _
                              " AND v.sqCategoria in (1, 2, 3) AND tve.dt_Competencia = #" & VB6Methods.Format6("01/" & txtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, RecLANVILIXVerba) Then
                            Exit Sub
                        End If

                        With RecLANVILIXVerba
                            Try
                                If .EOF Then
                                    SULIB.supSMsgBox("Verba não parametrizada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' Outside Formadora parcelas, a non-Formadora verba may belong to
                                ' only one parcela of the loaded month. Formadora verbas (3) may
                                ' repeat across parcelas.
                                If locArrayParcela(trgParcelas.RowIndex).cdCategoria <> 3 Then
                                    If RecLANVILIXVerba!sqCategoria.Value <> 3 Then
                                        For locContLinha = 1 To VB6ArrayMethods.UBound6(locArrayParcela, 1)
                                            If locContLinha <> trgParcelas.RowIndex Then
                                                For locContVerba = 1 To VB6ArrayMethods.UBound6(locArrayParcela(locContLinha).verbas, 1)
                                                    If locArrayParcela(locContLinha).verbas(locContVerba).verba = Value Then
                                                        SULIB.supSMsgBox("Verba já está parametrizada em outra parcela.", _
                                                                         vbExclamation)
                                                        Cancel = True
                                                        Exit Sub
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If

                                ' A Formadora parcela accepts only Formadora verbas.
                                If locArrayParcela(trgParcelas.RowIndex).cdCategoria = 3 Then
                                    If RecLANVILIXVerba!sqCategoria.Value <> 3 Then
                                        SULIB.supSMsgBox("A Verba informada não pode ser parametrizada para esta parcela.", _
                                                         vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If

                                ' Sets the sign and the column 3 lock before storing the code and
                                ' the description.
                                Call subValidaOperacao(Val(Row), RecLANVILIXVerba!sqCategoria.Value)

                                locArrayParcela(trgParcelas.RowIndex).verbas(Row).verba = Value
                                locArrayParcela(trgParcelas.RowIndex).verbas(Row).Descricao = RecLANVILIXVerba!DsVerba.Value

                            Finally
                                .Close()
                            End Try
                        End With

                        trgVerba.Refresh(0)

                    End If

                ' The list cell supplies "1" or "-1", which Option Strict Off converts implicitly
                ' to Short.
                Case 3

                    locArrayParcela(trgParcelas.RowIndex).verbas(Row).Operacao = Value

            End Select

            trgVerba.Refresh(0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the month when the field loses focus, and reloads the grids only when parcelas
    ''' exist for that month. An unparseable month, or one with no parcelas, shows a message and
    ''' returns focus to the field, leaving the earlier grid contents in place.
    ''' </summary>
    Public Sub txtInicioValidade_Leave()
        Dim RecLANVILIX As VBLibrary.DAORecordset

        Try

            If Not SULIB.supValidaCampo(txtInicioValidade) Then Exit Sub

            If Not SULIB.supCampoPreenchido(txtInicioValidade) Then
                Exit Sub
            End If

            If txtInicioValidade.Text <> "" Then
                ' The mask holds month and year only, so day 01 is prefixed to test it as a full
                ' date.
                If Not VB6Methods.IsDate6("01/" & txtInicioValidade.FormattedText) Then
                    SULIB.supSMsgBox("Data inválida " & txtInicioValidade.FormattedText & ".", vbExclamation)
                    supVoltaCampo(txtInicioValidade)
                    Exit Sub
                End If

            Else
                SULIB.supSMsgBox("Informe a Data.", vbExclamation)
                supVoltaCampo(txtInicioValidade)
                Exit Sub
            End If

            If Not SUSQL.supCreateRecordset("SELECT * FROM LANVILIX_PARCELA WHERE dt_Inicio_Validade = #" & _
                                            VB6Methods.Format6("01/" & txtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            SULibrary.TipoRecordset.sqlRdOpenForwardOnly, SUSQL.glbPlataforma, RecLANVILIX) Then
                Exit Sub
            End If


            With RecLANVILIX
                Try
                    If .EOF Then
                        VB6Methods.MsgBox6("Não há parcelas cadastradas para esta data.", vbExclamation, Nothing)
                        Call supVoltaCampo(txtInicioValidade)
                        Exit Sub
                    End If
                Finally
                    .Close()
                End Try
            End With

            Call subMontaGridParcela()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup over the distinct validity dates. The returned date is reformatted to mmyyyy digits
    ''' for the mask. TAB then moves focus out of the field, which runs txtInicioValidade_Leave to
    ''' validate the month and load the grids.
    ''' </summary>
    Public Sub txtInicioValidade_ButtonClick()
        Try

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
                txtInicioValidade.Text = VB6Methods.Format6(supRetiraRetorno(), "mmyyyy", 0, 0)
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the newly selected parcela's verbas without adding a row.
    ''' </summary>
    Public Sub trgParcelas_RowChange()
        Try

            Call InserirLinhaVerba(False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row indexes locArrayParcela directly. The code column is left blank when the code is 0.
    ''' </summary>
    Public Sub trgParcelas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgParcelas.Fetch
        Try

            Select Case col
                Case 1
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

    ''' <summary>
    ''' Only resyncs the row count with the array and adds no parcela entry, so the grid keeps one
    ''' row per loaded parcela.
    ''' </summary>
    Public Sub trgParcelas_RowInsert(ByVal Row As Integer)

        Try

            Call InserirLinhaParcela()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
