' Maintains the mapping between leave reasons and termination types and the TCE movement codes
' kept in TCPR_TIPO_MOVIMENTACAO_SIAP, with one editable grid per movement type. Each grid is
' configured once and then filled by a LEFT JOIN that returns every source row with its current
' mapping. In that result, PossuiDepara is -1 when no mapping row exists. Editing the TCE column
' enables the save button. Saving first requires every termination type to have a code, then
' issues one INSERT, UPDATE or DELETE per row of each grid, and finally reloads both grids through
' the clear action.
Imports Torravo.GP.Rotinas
Imports SUControls
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Screen controller whose grids and button bar are wired through WithEvents, so the CellValidate
''' handlers below fire on edits in either grid.
''' </summary>
Public Class clrTCPRMotivoAfastamentoSIAP
    Inherits SUControlador

    ''' <summary>
    ''' Visible grid for leave reasons; its rows come only from subPopularGridAfastamentos, because
    ''' users cannot insert or delete rows.
    ''' </summary>
    Public WithEvents trgAfastamentos As ISUGrid
    Public WithEvents trgDesligamentos As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Data layer bound to trgAfastamentos. A new instance is created on each call to
    ''' subInicializaGridAfastamentos, so a reference taken before a re-initialisation no longer
    ''' drives the grid.
    ''' </summary>
    Private WithEvents glfGridAfastamentos As clsGridData
    Private WithEvents glfGridDesligamentos As clsGridData


    ''' <summary>
    ''' Builds both grids before filling them, because the population routines write into the data
    ''' objects the initialisers create. sbbButtonBar_Limpa then disables Grava and reloads both
    ''' grids, so the screen opens unchanged and not savable.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo TrataErr

        ajustaPropriedadesPadrao(Form)

        subInicializaGridAfastamentos()
        subInicializaGridDesligamentos()
        subPopularGridAfastamentos()
        subPopularGridDesligamentos()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar_Limpa()

        Exit Sub
TrataErr:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the leave-reason grid from scratch: it clears the control, binds a fresh data
    ''' object and declares the columns. It runs at load and again when the query returns no rows.
    ''' </summary>
    Private Sub subInicializaGridAfastamentos()
        trgAfastamentos.Clear()

        glfGridAfastamentos = New clsGridData

        ' Rows cannot be added or removed here; only existing cells are editable, and the TCE
        ' dropdown is the column the save routine reads.
        glfGridAfastamentos.ExcluirLinhaVaziaAoSair = True
        glfGridAfastamentos.Editavel = True
        glfGridAfastamentos.PermiteInserirRegistros = False
        glfGridAfastamentos.PermiteExcluirRegistros = False

        glfGridAfastamentos.Grid = trgAfastamentos

        ' Hidden ID is kept so the save routine can address the mapping row for UPDATE or DELETE.
        glfGridAfastamentos.AdicionaColuna("ID", enuGridColumnType.gdtInteiro, "ID")
        glfGridAfastamentos.ColunaPorNome("ID").Visivel = False


        glfGridAfastamentos.AdicionaColuna("cdAfastamento", enuGridColumnType.gdtInteiro, "Código")
        With glfGridAfastamentos.ColunaPorNome("cdAfastamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUGridAlignment.suAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.suAlignRight
        End With


        glfGridAfastamentos.AdicionaColuna("dsAfastamento", enuGridColumnType.gdtString, "Descrição")
        With glfGridAfastamentos.ColunaPorNome("dsAfastamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUGridAlignment.suAlignLeft
        End With

        '---------------------- TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_TCE
        glfGridAfastamentos.AdicionaColuna("CODIGO_TCE", enuGridColumnType.gdtDropDown, "Código para TCE")
        With glfGridAfastamentos.ColunaPorNome("CODIGO_TCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUGridAlignment.suAlignLeft
            .Tamanho = 20
            ' Item value 0 is the blank choice. During save, a 0 in this grid leads to a DELETE of
            ' the row's mapping instead of an insert or update.
            .AdicionaItemCombo(0, Trim("                                       "))
            .AdicionaItemCombo(999, Trim("Licença sem Vencimentos "))
            .AdicionaItemCombo(5, Trim("Disponibilidade "))
            .AdicionaItemCombo(16, Trim("Cassação de Mandato Eletivo "))
            .Editavel = True
        End With


        ' MontaGrid must follow every AdicionaColuna call, since the grid is laid out from the
        ' columns declared so far.
        glfGridAfastamentos.MontaGrid()

        glfGridAfastamentos.Atualiza()
    End Sub
    ''' <summary>
    ''' Same layout as the leave-reason grid, but bound to trgDesligamentos and offering a different
    ''' set of TCE codes.
    ''' </summary>
    Private Sub subInicializaGridDesligamentos()
        trgDesligamentos.Clear()

        glfGridDesligamentos = New clsGridData

        glfGridDesligamentos.ExcluirLinhaVaziaAoSair = True
        glfGridDesligamentos.Editavel = True
        glfGridDesligamentos.PermiteInserirRegistros = False
        glfGridDesligamentos.PermiteExcluirRegistros = False

        glfGridDesligamentos.Grid = trgDesligamentos

        glfGridDesligamentos.AdicionaColuna("ID", enuGridColumnType.gdtInteiro, "ID")
        glfGridDesligamentos.ColunaPorNome("ID").Visivel = False


        glfGridDesligamentos.AdicionaColuna("CdDesligamento", enuGridColumnType.gdtInteiro, "Código")
        With glfGridDesligamentos.ColunaPorNome("CdDesligamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 6
            .AlinhamentoTitulo = SUGridAlignment.suAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.suAlignRight
        End With


        glfGridDesligamentos.AdicionaColuna("DsDesligamento", enuGridColumnType.gdtString, "Descrição")
        With glfGridDesligamentos.ColunaPorNome("DsDesligamento")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUGridAlignment.suAlignLeft
        End With

        '---------------------- TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_TCE
        glfGridDesligamentos.AdicionaColuna("CODIGO_TCE", enuGridColumnType.gdtDropDown, "Código para TCE")
        With glfGridDesligamentos.ColunaPorNome("CODIGO_TCE")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUGridAlignment.suAlignLeft
            .Tamanho = 20
            ' Blank choice again, but here a 0 blocks the whole save: sbbButtonBar_Grava refuses
            ' to write while any termination row still holds 0.
            .AdicionaItemCombo(0, Trim("                                         "))
            .AdicionaItemCombo(4, Trim("4 - Cancelamento/Reversão de Inativação  "))
            .AdicionaItemCombo(6, Trim("6 - Falecimento                          "))
            .AdicionaItemCombo(11, Trim("11 - Exoneração                         "))
            .AdicionaItemCombo(12, Trim("12 - Demissão                           "))
            .AdicionaItemCombo(13, Trim("13 - Inativação                         "))
            .AdicionaItemCombo(14, Trim("14 - Cancelamento de Pensão             "))
            .Editavel = True
        End With

        glfGridDesligamentos.MontaGrid()

        glfGridDesligamentos.Atualiza()

    End Sub
    ''' <summary>
    ''' Reloads the leave-reason grid from the database and resets the button state. It is called at
    ''' load and after every save or clear.
    ''' </summary>
    Private Sub subPopularGridAfastamentos()

        Dim vlstrSQL As String

        ' Emptying the data first keeps a reload from stacking new rows on top of the previous
        ' ones.
        glfGridAfastamentos.Dados.DeleteAll()
        vlstrSQL = " "
        vlstrSQL = vlstrSQL + vbNewLine + " SELECT                                                                            "
        vlstrSQL = vlstrSQL + vbNewLine + "    ID                                                                             "
        vlstrSQL = vlstrSQL + vbNewLine + "  , MotivoAfastamento.cdAfastamento                                                "
        vlstrSQL = vlstrSQL + vbNewLine + "  , MotivoAfastamento.dsAfastamento                                                "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TCPR_TIPO_MOVIMENTACAO_SIAP.ID                                                 "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_TCE                                         "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TCPR_TIPO_MOVIMENTACAO_SIAP.TIPO_MOVIMENTO                                     "
        ' Without a match in the LEFT JOIN, CODIGO_TCE is NULL and coalesce turns it into -1. The
        ' save routine reads PossuiDepara = -1 as the sign to INSERT rather than UPDATE.
        vlstrSQL = vlstrSQL + vbNewLine + "  , coalesce(TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_TCE,-1) PossuiDepara               "
        vlstrSQL = vlstrSQL + vbNewLine + " FROM                                                                              "
        vlstrSQL = vlstrSQL + vbNewLine + "    MotivoAfastamento                                                              "
        vlstrSQL = vlstrSQL + vbNewLine + " LEFT JOIN                                                                         "
        vlstrSQL = vlstrSQL + vbNewLine + "    dbo.TCPR_TIPO_MOVIMENTACAO_SIAP                                                "
        ' The join requires both the source code and TIPO_MOVIMENTO = 'Afastamento', so a
        ' termination mapping with the same numeric code is not picked up for a leave reason.
        vlstrSQL = vlstrSQL + vbNewLine + "     ON (MotivoAfastamento.cdAfastamento = TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_GP   "
        vlstrSQL = vlstrSQL + vbNewLine + "         AND TCPR_TIPO_MOVIMENTACAO_SIAP.TIPO_MOVIMENTO = 'Afastamento' )          "
        vlstrSQL = vlstrSQL + vbNewLine + " WHERE 1 = 1                                                                       "


        ' Loads every leave reason, since WHERE 1 = 1 filters nothing.
        glfGridAfastamentos.Dados.LoadFromSQL(vlstrSQL, glbDatabaseEmpresaODBC, 0, False)

        ' When the query returns nothing, the grid is rebuilt and given one empty row, so the
        ' screen still shows an editable line instead of an empty grid.
        If glfGridAfastamentos.Dados.Count = 0 Then
            subInicializaGridAfastamentos()
            glfGridAfastamentos.Dados.Insert()
        End If

        glfGridAfastamentos.Atualiza()

        ' Puts the cursor on the first row after every reload.
        trgAfastamentos.RowIndex = 1

        ' Exclui is disabled on every load, consistent with row deletion being disallowed in both
        ' grids.
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub
    ''' <summary>
    ''' Termination counterpart of subPopularGridAfastamentos. It reads TIPODESLIGAMENTO and matches
    ''' mappings whose TIPO_MOVIMENTO is 'Desligamento'.
    ''' </summary>
    Private Sub subPopularGridDesligamentos()

        Dim vlstrSQL As String

        glfGridDesligamentos.Dados.DeleteAll()
        vlstrSQL = " "
        vlstrSQL = vlstrSQL + vbNewLine + " SELECT                                                                      "
        vlstrSQL = vlstrSQL + vbNewLine + "    ID                                                                       "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TD.CdDesligamento                                                        "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TD.DsDesligamento                                                        "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TCPR_TIPO_MOVIMENTACAO_SIAP.ID                                           "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_TCE                                   "
        vlstrSQL = vlstrSQL + vbNewLine + "  , TCPR_TIPO_MOVIMENTACAO_SIAP.TIPO_MOVIMENTO                               "
        vlstrSQL = vlstrSQL + vbNewLine + "  , coalesce(TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_TCE,-1) PossuiDepara         "
        vlstrSQL = vlstrSQL + vbNewLine + " FROM                                                                        "
        vlstrSQL = vlstrSQL + vbNewLine + "     TIPODESLIGAMENTO  TD                                                    "
        vlstrSQL = vlstrSQL + vbNewLine + " LEFT JOIN dbo.TCPR_TIPO_MOVIMENTACAO_SIAP                                   "
        vlstrSQL = vlstrSQL + vbNewLine + "     ON (TD.CdDesligamento = TCPR_TIPO_MOVIMENTACAO_SIAP.CODIGO_GP           "
        ' As in the leave query, the type filter sits inside the ON clause, so unmapped
        ' termination types still appear with PossuiDepara = -1.
        vlstrSQL = vlstrSQL + vbNewLine + "         AND TCPR_TIPO_MOVIMENTACAO_SIAP.TIPO_MOVIMENTO = 'Desligamento' )   "
        vlstrSQL = vlstrSQL + vbNewLine + " WHERE 1 = 1                                                      "


        glfGridDesligamentos.Dados.LoadFromSQL(vlstrSQL, glbDatabaseEmpresaODBC, 0, False)

        If glfGridDesligamentos.Dados.Count = 0 Then
            subInicializaGridDesligamentos()
            glfGridDesligamentos.Dados.Insert()
        End If

        glfGridDesligamentos.Atualiza()

        trgDesligamentos.RowIndex = 1

        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub
    ''' <summary>
    ''' Builds the INSERT for a row that has no mapping yet. For example, funMontaInsert(3, 16,
    ''' "Afastamento") yields VALUES (3, 16, 'Afastamento').
    ''' </summary>
    Private Function funMontaInsert(parCdAfastamento As Int16, parCdTCE As Int16, parTipo As String) As String

        Dim s As String = ""

        s = s + vbNewLine + " INSERT INTO TCPR_TIPO_MOVIMENTACAO_SIAP  "
        s = s + vbNewLine + " (                                        "
        s = s + vbNewLine + "     CODIGO_GP                            "
        s = s + vbNewLine + "   , CODIGO_TCE                           "
        s = s + vbNewLine + "   , TIPO_MOVIMENTO                       "
        s = s + vbNewLine + " )                                        "
        s = s + vbNewLine + " VALUES                                   "
        s = s + vbNewLine + " (                                        "
        ' Values are placed into the SQL text directly; only parTipo is wrapped in quotes, because
        ' CODIGO_GP and CODIGO_TCE are numeric.
        s = s + vbNewLine + "    " + parCdAfastamento.ToString + "              "
        s = s + vbNewLine + "  , " + parCdTCE.ToString + "                      "
        s = s + vbNewLine + "  ,'" + parTipo + "'                      "
        s = s + vbNewLine + " )                                        "

        funMontaInsert = s

    End Function
    ''' <summary>
    ''' Returns SQL for a row that already has a mapping, choosing the statement by the TCE code.
    ''' </summary>
    Private Function funMontaUpdate(parID As Int16, parCdTCE As Int16) As String

        Dim s As String = ""

        ' A TCE code of zero or below removes the mapping. For example, (7, 0) yields DELETE ...
        ' WHERE ID = 7, while (7, 16) yields UPDATE ... SET CODIGO_TCE = 16 WHERE ID = 7.
        If parCdTCE <= 0 Then
            s = s + vbNewLine + " DELETE FROM TCPR_TIPO_MOVIMENTACAO_SIAP "
            s = s + vbNewLine + " WHERE ID = " + parID.ToString + "                "
        Else

            s = s + vbNewLine + " UPDATE TCPR_TIPO_MOVIMENTACAO_SIAP      "
            s = s + vbNewLine + " SET CODIGO_TCE = " + parCdTCE.ToString + "            "
            s = s + vbNewLine + " WHERE ID = " + parID.ToString + "                "

        End If

        funMontaUpdate = s

    End Function
    ''' <summary>
    ''' Saves both grids. Nothing is written unless every termination type has a TCE code, and leave
    ''' reasons are written before termination types.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErr

        glfGridDesligamentos.Dados.MoveFirst()

        ' Validation pass over the termination grid. The first row with code 0 shows an error and
        ' leaves the routine before any statement runs, so a save is all-or-nothing with respect
        ' to this rule.
        Do While glfGridDesligamentos.Dados.EOF = False

            If glfGridDesligamentos.Dados.Fields("CODIGO_TCE").AsInteger = 0 Then
                supSMsgBox("Todos os Tipos de Desligamento devem ter seus respectivos códigos TCE", 16)
                Exit Sub
            End If

            glfGridDesligamentos.Dados.MoveNext()
        Loop


        ' Leave reasons are not held to the same rule; a 0 here is allowed and means "remove the
        ' mapping".
        glfGridAfastamentos.Dados.MoveFirst()

        Do While glfGridAfastamentos.Dados.EOF = False

            ' Case table per row. A code above 0 with PossuiDePara -1 is inserted, and a code
            ' above 0 with an existing mapping is updated. A code of 0 or below is sent to
            ' funMontaUpdate, which turns it into a DELETE by ID.
            If glfGridAfastamentos.Dados.Fields("CODIGO_TCE").AsInteger > 0 Then

                If glfGridAfastamentos.Dados.Fields("PossuiDePara").AsInteger = -1 Then

                    ' CType to Int16 raises an overflow for values above 32767. On Error then
                    ' sends control to TrataErr, so any rows after this one are not written.
                    If Not supCreateRecordset(funMontaInsert(CType(glfGridAfastamentos.Dados.Fields("cdAfastamento").AsInteger(), Int16),
                                                             CType(glfGridAfastamentos.Dados.Fields("CODIGO_TCE").AsInteger(), Int16),
                                                             "Afastamento"),
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    End If

                Else

                    If Not supCreateRecordset(funMontaUpdate(CType(glfGridAfastamentos.Dados.Fields("ID").AsInteger(), Int16),
                                                             CType(glfGridAfastamentos.Dados.Fields("CODIGO_TCE").AsInteger(), Int16)),
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    End If

                End If
            Else

                ' A code of 0 or below always reaches the DELETE branch of funMontaUpdate, using
                ' whatever the row's ID field holds.
                supCreateRecordset(funMontaUpdate(CType(glfGridAfastamentos.Dados.Fields("ID").AsInteger(), Int16),
                                                  CType(glfGridAfastamentos.Dados.Fields("CODIGO_TCE").AsInteger(), Int16)),
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

            End If

            glfGridAfastamentos.Dados.MoveNext()
        Loop

        ' Same three-way case as the leave pass, applied to the termination grid with
        ' TIPO_MOVIMENTO 'Desligamento'. At this point every row already has a nonzero code.
        glfGridDesligamentos.Dados.MoveFirst()

        Do While glfGridDesligamentos.Dados.EOF = False

            If glfGridDesligamentos.Dados.Fields("CODIGO_TCE").AsInteger > 0 Then

                If glfGridDesligamentos.Dados.Fields("PossuiDePara").AsInteger = -1 Then

                    If Not supCreateRecordset(funMontaInsert(CType(glfGridDesligamentos.Dados.Fields("CdDesligamento").AsInteger(), Int16),
                                                             CType(glfGridDesligamentos.Dados.Fields("CODIGO_TCE").AsInteger(), Int16),
                                                             "Desligamento"),
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    End If

                Else

                    If Not supCreateRecordset(funMontaUpdate(CType(glfGridDesligamentos.Dados.Fields("ID").AsInteger(), Int16),
                                                             CType(glfGridDesligamentos.Dados.Fields("CODIGO_TCE").AsInteger(), Int16)),
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    End If

                End If
            Else

                supCreateRecordset(funMontaUpdate(CType(glfGridDesligamentos.Dados.Fields("ID").AsInteger(), Int16),
                                                  CType(glfGridDesligamentos.Dados.Fields("CODIGO_TCE").AsInteger(), Int16)),
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

            End If

            glfGridDesligamentos.Dados.MoveNext()
        Loop

        ' Reloading after the save refreshes PossuiDepara. Without it, rows just inserted would
        ' still read -1 and be inserted a second time on the next save.
        sbbButtonBar_Limpa()

        Exit Sub
TrataErr:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Discards unsaved edits by reloading both grids from the database, and disables Grava until a
    ''' TCE cell changes again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo TrataErr

        sbbButtonBar.Buttons("Grava").Enabled = False

        subPopularGridAfastamentos()
        subPopularGridDesligamentos()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErr:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Enables Grava only when the cell at column index 4 receives a value different from its
    ''' current text. Whether it becomes enabled also depends on supPermiteGravacao for this form.
    ''' </summary>
    Public Sub trgAfastamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAfastamentos.CellValidate
        On Error GoTo TrataErr

        If col = 4 Then

            ' Comparing against the current text means re-selecting the same code leaves Grava in
            ' its current state.
            If Value <> trgAfastamentos.ColumnText(col) Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If

        End If

        Exit Sub
TrataErr:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Same enabling rule for the termination grid; both handlers drive the one shared Grava
    ''' button.
    ''' </summary>
    Public Sub trgDesligamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDesligamentos.CellValidate
        On Error GoTo TrataErr

        If col = 4 Then

            If Value <> trgDesligamentos.ColumnText(col) Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If

        End If

        Exit Sub
TrataErr:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Passes the hosting form to SUControlador; the Form used by ajustaPropriedadesPadrao and
    ''' supPermiteGravacao is reached through the base class.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
