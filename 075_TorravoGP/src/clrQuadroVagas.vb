' Maintains, for one job position (Cargo), a history of vacancy counts per month (competência),
' where each month can be linked to a legal-act record. The user picks or types a cargo code in
' mskCdCargo. mskCdCargo_Leave looks the cargo up, stores its ID in the clsQuadroVagas instance
' and fills the grid through CarregaGrade. After that, grid edits go through glfGrid_CellValidate
' and the button handler glfGrid_ButtonClick. Row removals only queue IDs in glfIDExcluidos. Grava
' applies the queued deletions and writes every dated row inside one transaction, and Exclui
' removes the cargo's whole history. RecalculaCampoDiferencaQtVagas keeps the DIFERENCA column in
' step whenever rows are added or removed.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Controller bound to a form through the ISUForm received in the constructor. The form's controls
''' are reached through the WithEvents fields declared at the end of the class.
''' </summary>
Public Class clrQuadroVagas
    Inherits SUControlador

    ''' <summary>
    ''' Wraps trgGrade with an in-memory row set (Dados) that backs the grid. It is created in
    ''' InicializaGrade, so it is Nothing until Form_Load has run; its events are handled by the
    ''' glfGrid_ methods below.
    ''' </summary>
    Public WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Recordset of the cargo found by mskCdCargo_Leave. It is opened and closed inside that
    ''' method.
    ''' </summary>
    Private SnpCargo As DAORecordset

    ''' <summary>
    ''' Holds the current cargo ID (ID_Cargo), set in mskCdCargo_Leave, and supplies the SQL,
    ''' validation and persistence calls used throughout. It is created in Form_Initialize.
    ''' </summary>
    Private glfQuadroVagas As clsQuadroVagas
    Public ReadOnly Property QuadroVagas() As clsQuadroVagas
        Get
            QuadroVagas = glfQuadroVagas
        End Get
    End Property
    ''' <summary>
    ''' Semicolon-terminated list of database IDs of rows the user removed, such as "12;15;".
    ''' sbbButtonBar_Grava consumes it, and InicializaForm empties it.
    ''' </summary>
    Private glfIDExcluidos As String = ""
    ''' <summary>
    ''' Creation date of the cargo in dd/mm/yyyy, taken from DtLeiCargo. glfGrid_CellValidate uses
    ''' it as the lower bound for a competência.
    ''' </summary>
    Private glfDtCriacaoCargo As String = ""
    ''' <summary>
    ''' Built once in Form_Load as "TMP" plus a six-digit timer value. It is passed to the legal-act
    ''' form inside glbItemSelect.
    ''' </summary>
    Private glfNomeTabela As String = ""

    ''' <summary>
    ''' Walks every row in grid order and sets DIFERENCA to the row's QT_VAGAS minus the QT_VAGAS of
    ''' the last counted row before it. For example, rows with 10, 14 and 11 vacancies get 4 and -3
    ''' on the second and third rows. The row whose Index is 1 only seeds the running value and
    ''' keeps its own DIFERENCA.
    ''' </summary>
    Private Sub RecalculaCampoDiferencaQtVagas()
        Dim insQtVagasAntes As Short, sinIndex As Integer
        insQtVagasAntes = 0
        ' The loop moves the cursor to EOF, so the user's current row is saved here and restored
        ' afterwards.
        sinIndex = glfGrid.Dados.Index
        glfGrid.Dados.MoveFirst()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        With glfGrid.Dados
            Do While Not glfGrid.Dados.EOF
                If .Index = 1 Then
                    insQtVagasAntes = .Fields("QT_VAGAS").AsInteger
                Else
                    ' Rows whose COMPET reads as zero, such as the blank trailing row, are
                    ' skipped. They do not change the running value either.
                    If .Fields("COMPET").AsInteger <> 0 Then
                        .Fields("DIFERENCA").AsInteger = .Fields("QT_VAGAS").AsInteger - insQtVagasAntes
                        insQtVagasAntes = .Fields("QT_VAGAS").AsInteger
                    End If
                End If
                .MoveNext()
            Loop
        End With
        ' Put the cursor back on the row that was current before the walk, then redraw the grid
        ' with the new differences.
        glfGrid.Dados.Index = sinIndex
        glfGrid.Atualiza()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Creates the model object before anything reads QuadroVagas. Form_Load calls it first for
    ''' that reason.
    ''' </summary>
    Private Sub Form_Initialize()
        Try
            glfQuadroVagas = New clsQuadroVagas
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the screen to the state for choosing a cargo: no rows, save and delete disabled, and
    ''' the code field re-enabled with "0". It runs after load, after a successful save or delete,
    ''' on Limpa, and when a cargo is not found.
    ''' </summary>
    Private Sub InicializaForm()
        glfGrid.Dados.DeleteAll()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        mskCdCargo.Enabled = True
        mskCdCargo.Text = "0"
        mskCdCargo.Description = ""
        trgGrade.Enabled = True
        ' Clearing the pending deletions here keeps IDs queued for one cargo from being applied
        ' while another cargo is loaded.
        glfIDExcluidos = ""
        glfGrid.Atualiza()
    End Sub
    ''' <summary>
    ''' Defines the grid layout. Visible columns come first; the hidden ones carry the keys needed
    ''' to save a row and to reopen its legal act. Every other method reads Dados.Fields by these
    ''' column names, so a rename must be made everywhere.
    ''' </summary>
    Private Sub InicializaGrade()
        With Me.trgGrade
            .Clear()
        End With
        glfGrid = New clsGridData
        glfGrid.Grid = Me.trgGrade
        glfGrid.PermiteInserirRegistros = True
        ' Deletion is off by default. trgGrade_RowDelete enables it only after its checks pass,
        ' and glfGrid_DepoisExcluir disables it again, so every removal has to pass through those
        ' checks.
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        Me.trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.geTab
        ' Month and year typed as MM/YYYY. The column's button opens the calendar in
        ' glfGrid_ButtonClick, and its value is checked in glfGrid_CellValidate.
        glfGrid.AdicionaColuna("COMPET", enuGridColumnType.gtDate, "Competência")
        With glfGrid.ColunaPorNome("COMPET")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 12
            .Mascara = "MM/YYYY"
            .TipoColuna = enuGridColumnType.gtDate
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geCenter
        End With
        glfGrid.AdicionaColuna("QT_VAGAS", enuGridColumnType.gtInteger, "Quantidade")
        With glfGrid.ColunaPorNome("QT_VAGAS")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.gtInteger
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geCenter
        End With
        ' Read-only. It is filled only by CarregaGrade and by RecalculaCampoDiferencaQtVagas.
        glfGrid.AdicionaColuna("DIFERENCA", enuGridColumnType.gtInteger, "Diferença")
        With glfGrid.ColunaPorNome("DIFERENCA")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.gtInteger
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geCenter
        End With
        ' The button on this column opens the legal-act form. What that form returns fills this
        ' column and the read-only columns that follow.
        glfGrid.AdicionaColuna("ANODOCTOLEGAL", enuGridColumnType.gtInteger, "Ano Ato Legal")
        With glfGrid.ColunaPorNome("ANODOCTOLEGAL")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = False
            .Tamanho = 12
            .Mascara = "####"
            .TipoColuna = enuGridColumnType.gtInteger
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geCenter
        End With
        glfGrid.AdicionaColuna("NRDOCTOLEGAL", enuGridColumnType.gtString, "Nro Docto")
        With glfGrid.ColunaPorNome("NRDOCTOLEGAL")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .TipoColuna = enuGridColumnType.gtString
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geCenter
        End With
        glfGrid.AdicionaColuna("INICIOVIGENCIA", enuGridColumnType.gtString, "Vigência")
        With glfGrid.ColunaPorNome("INICIOVIGENCIA")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 12
            .Mascara = "DD/MM/YYYY"
            .TipoColuna = enuGridColumnType.gtString
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geCenter
        End With
        glfGrid.AdicionaColuna("DSTPMOVATO", enuGridColumnType.gtString, "Tipo Movimento")
        With glfGrid.ColunaPorNome("DSTPMOVATO")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.gtString
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geLeft
        End With
        glfGrid.AdicionaColuna("DSTPDOCTOLEGAL", enuGridColumnType.gtString, "Tipo Documento")
        With glfGrid.ColunaPorNome("DSTPDOCTOLEGAL")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 30
            .TipoColuna = enuGridColumnType.gtString
            .AlinhamentoTitulo = SUControls.SUGridAlignment.geLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.geLeft
        End With
        ' Database key of the row. It is zero for rows not yet saved, and trgGrade_RowDelete uses
        ' it to decide whether a removal needs checks and confirmation.
        glfGrid.AdicionaColuna("ID", enuGridColumnType.gtInteger, "ID")
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gtInteger
        End With
        ' First day of the competência month held as a real date. Grava writes only rows where
        ' this value is set.
        glfGrid.AdicionaColuna("DT_HISTORICO", enuGridColumnType.gtString, "DT_HISTORICO")
        With glfGrid.ColunaPorNome("DT_HISTORICO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Mascara = "DD/MM/YYYY"
            .TipoColuna = enuGridColumnType.gtString
        End With
        glfGrid.AdicionaColuna("IDF_CARGO", enuGridColumnType.gtInteger, "IDF_CARGO")
        With glfGrid.ColunaPorNome("IDF_CARGO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gtInteger
        End With
        ' ID of the linked legal-act record, or 0 when none is linked. It is saved together with
        ' the row.
        glfGrid.AdicionaColuna("IDF_MOVATOLEGALTAB", enuGridColumnType.gtInteger, "IDF_MOVATOLEGALTAB")
        With glfGrid.ColunaPorNome("IDF_MOVATOLEGALTAB")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gtInteger
        End With
        glfGrid.AdicionaColuna("CDTPMOVTOLEGAL", enuGridColumnType.gtInteger, "CDTPMOVTOLEGAL")
        With glfGrid.ColunaPorNome("CDTPMOVTOLEGAL")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gtInteger
        End With
        glfGrid.AdicionaColuna("CDTPDOCTOLEGAL", enuGridColumnType.gtInteger, "CDTPDOCTOLEGAL")
        With glfGrid.ColunaPorNome("CDTPDOCTOLEGAL")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gtInteger
        End With
        glfGrid.AdicionaColuna("SQMOVIMENTO", enuGridColumnType.gtInteger, "SQMOVIMENTO")
        With glfGrid.ColunaPorNome("SQMOVIMENTO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.gtInteger
        End With
        ' Builds the grid only after all columns have been declared.
        glfGrid.MontaGrid()

        Call InicializaForm()
        trgGrade.Enabled = True
    End Sub
    ''' <summary>
    ''' The order matters. The model is created first, form defaults are applied next, then the
    ''' temporary name is built, and last the grid is built, which also resets the form through
    ''' InicializaForm.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Form_Initialize()
            Call ajustaPropriedadesPadrao(Me.Form)
            ' Timer6 gives seconds since midnight, formatted as six zero-padded digits. For
            ' example, 3725 seconds gives "TMP003725".
            glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            InicializaGrade()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the grid rows with the cargo's stored history, copying each record field by field.
    ''' Null legal-act fields become 0 or "". It ends by appending one blank row and moving to it,
    ''' so the user can type a new competência straight away.
    ''' </summary>
    Private Sub CarregaGrade(ByVal parID_Cargo As Short)
        Dim SnpWork As DAORecordset = Nothing

        Try
            trgGrade.Clear()
            glfGrid.Dados.DeleteAll()
            ' If the query fails, the grid stays empty and the save and delete buttons keep their
            ' current state.
            If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagas(parID_Cargo), enuOpenRecordset.snpOpenForwardOnlyTypeWithReadOnlyLocking, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, SnpWork) Then
                Exit Sub
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, False, False)

            Do While Not SnpWork.EOF
                glfGrid.Dados.Insert()
                glfGrid.Dados.Fields("ID").AsInteger = CInt(SnpWork.Fields("ID").Value)
                glfGrid.Dados.Fields("IDF_CARGO").AsString = CStr(SnpWork.Fields("IDF_CARGO").Value)
                ' The same stored date is kept twice: as mm/yyyy text in COMPET for display, and
                ' as a full date in DT_HISTORICO, which saving and validation use.
                glfGrid.Dados.Fields("COMPET").AsString = VB6Methods.Format6(SnpWork.Fields("DT_HISTORICO").Value, "mm/yyyy", 0, 0)
                glfGrid.Dados.Fields("DT_HISTORICO").AsDate = CDate(VB6Methods.Format6(SnpWork.Fields("DT_HISTORICO").Value, "dd/mm/yyyy", 0, 0))
                glfGrid.Dados.Fields("QT_VAGAS").AsString = CStr(SnpWork.Fields("QT_VAGAS").Value)
                glfGrid.Dados.Fields("DIFERENCA").AsString = CStr(SnpWork.Fields("DIFERENCA").Value)
                ' A null link becomes 0, which means no legal act is attached to the row.
                glfGrid.Dados.Fields("IDF_MOVATOLEGALTAB").AsInteger = If(IsNull(SnpWork.Fields("IDF_MOV_ATO_LEGAL_TAB").Value), 0, SnpWork.Fields("IDF_MOV_ATO_LEGAL_TAB").Value)

                glfGrid.Dados.Fields("ANODOCTOLEGAL").AsInteger = If(IsNull(SnpWork.Fields("ANODOCTOLEGAL").Value), 0, SnpWork.Fields("ANODOCTOLEGAL").Value)
                glfGrid.Dados.Fields("NRDOCTOLEGAL").AsString = If(IsNull(SnpWork.Fields("NRDOCTOLEGAL").Value), 0, SnpWork.Fields("NRDOCTOLEGAL").Value)
                glfGrid.Dados.Fields("INICIOVIGENCIA").AsString = If(IsNull(SnpWork.Fields("INICIOVIGENCIA").Value), "", VB6Methods.Format6(SnpWork.Fields("INICIOVIGENCIA").Value, "dd/mm/yyyy", 0, 0))

                glfGrid.Dados.Fields("DSTPMOVATO").AsString = If(IsNull(SnpWork.Fields("DSTPMOVATO").Value), "", SnpWork.Fields("DSTPMOVATO").Value)
                glfGrid.Dados.Fields("DSTPDOCTOLEGAL").AsString = If(IsNull(SnpWork.Fields("DSTPDOCTOLEGAL").Value), "", SnpWork.Fields("DSTPDOCTOLEGAL").Value)
                glfGrid.Dados.Fields("CDTPMOVTOLEGAL").AsString = If(IsNull(SnpWork.Fields("CDTPMOVTOLEGAL").Value), 0, SnpWork.Fields("CDTPMOVTOLEGAL").Value)
                glfGrid.Dados.Fields("CDTPDOCTOLEGAL").AsString = If(IsNull(SnpWork.Fields("CDTPDOCTOLEGAL").Value), 0, SnpWork.Fields("CDTPDOCTOLEGAL").Value)
                glfGrid.Dados.Fields("SQMOVIMENTO").AsString = If(IsNull(SnpWork.Fields("sqMovimento").Value), 0, SnpWork.Fields("sqMovimento").Value)

                SnpWork.MoveNext()
            Loop

            SnpWork.Close()
            ' The trailing blank row has no DT_HISTORICO, so Grava skips it unless the user fills
            ' it in.
            glfGrid.Dados.Insert()
            glfGrid.Dados.MoveLast()
            glfGrid.Atualiza()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' After a row is removed, the remaining rows have new neighbours, so their differences are
    ''' recomputed. Deletion is then disabled again so the next removal has to pass
    ''' trgGrade_RowDelete.
    ''' </summary>
    Public Sub glfGrid_DepoisExcluir(ByVal Row As Integer) Handles glfGrid.DepoisExcluir
        Try
            Call RecalculaCampoDiferencaQtVagas()
            glfGrid.PermiteExcluirRegistros = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Stamps each new row with the current cargo ID. Differences are recomputed only when the code
    ''' field holds a positive number.
    ''' </summary>
    Public Sub glfGrid_DepoisInserir(ByVal Row As Integer) Handles glfGrid.DepoisInserir
        Try
            glfGrid.Dados.Fields("IDF_CARGO").AsInteger = QuadroVagas.ID_Cargo
            If Val(mskCdCargo.Text) > 0 And mskCdCargo.Text <> "" Then
                Call RecalculaCampoDiferencaQtVagas()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the generic lookup dialog, which is configured entirely through the glb variables set
    ''' below. On return, glbItemSelect holds the chosen cdCargo, or "" when the dialog was
    ''' cancelled. On a selection, the description is filled and a Tab is sent to move focus out of
    ''' the field.
    ''' </summary>
    Public Sub mskCdCargo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' supConsultaTabela reads all of these globals, so each one must be set before the
            ' call.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Cargo"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo] @[dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 50"
            glbRetorno = "cdCargo"
            glbSQL = "SELECT cdCargo, dscargo"
            glbSQL = glbSQL & "  FROM Cargo"
            glbSQL = glbSQL & " ORDER BY dsCargo"

            Call supConsultaTabela("", Nothing)

            ' An empty selection means the user cancelled. Focus returns to the field and nothing
            ' else changes.
            If glbItemSelect <> "" Then
                mskCdCargo.Text = CStr(glbItemSelect)
            Else
                Call supVoltaCampo(mskCdCargo)
                Exit Sub

            End If

            If mskCdCargo.Text = "" Then
                Call supVoltaCampo(Me.mskCdCargo)
                Exit Sub
            End If

            mskCdCargo.Description = LeituraCargo(mskCdCargo.Text)

            Call supVoltaCampo(Me.mskCdCargo)

            Call SendKeys("{Tab}", False)

            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Validates the typed code and reads the cargo together with its type description. An unknown
    ''' code shows a message and resets the form. A known code stores the cargo's ID and creation
    ''' date, loads the grid and locks the code field. A deactivated cargo (dtDesativacao not null)
    ''' is shown read-only, with the buttons and the grid disabled.
    ''' </summary>
    Public Sub mskCdCargo_Leave()
        Try
            If Not supValidaCampo(mskCdCargo) Then Exit Sub

            If Not supCampoPreenchido(mskCdCargo) Then Exit Sub

            If Not supCreateRecordset("SELECT C.ID, C.cdCargo, C.dsCargo, C.tpCargo, T.dsTipocargo ,c.DtLeiCargo as dtCriacao, c.dtDesativacao" & _
                                        "  FROM Cargo C" & _
                                        " INNER JOIN TipoCargo T ON T.cdTipoCargo = C.tpCargo " & _
                                        " WHERE cdCargo = " & Val(mskCdCargo.Text), enuOpenRecordset.snpOpenDefault, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If


            ' EOF means no cargo has this code.
            If SnpCargo.EOF Then
                Call supSMsgBox("Cargo não cadastrado.", vbExclamation)
                Call InicializaForm()
                Call supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' ID_Cargo must be set before CarregaGrade runs, because glfGrid_DepoisInserir and
            ' Grava read it.
            QuadroVagas.ID_Cargo = CInt(SnpCargo.Fields("ID").Value)
            ' Kept as dd/mm/yyyy text for the competência lower-bound check in
            ' glfGrid_CellValidate.
            glfDtCriacaoCargo = VB6Methods.Format6(SnpCargo.Fields("dtCriacao").Value, "dd/mm/yyyy", 0, 0)

            Call CarregaGrade(CShort(QuadroVagas.ID_Cargo))
            ' Grava is re-enabled after the load according to the user's permission. CarregaGrade
            ' has already set Exclui when its query succeeded.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            mskCdCargo.Enabled = False
            mskCdCargo.Description = SnpCargo.Fields("dsCargo").Value & "  -  " & SnpCargo.Fields("dsTipoCargo").Value
            ' A cargo with a deactivation date can be viewed but not edited.
            If Not IsNull(SnpCargo.Fields("dtDesativacao").Value) Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                trgGrade.Enabled = False
            Else
                Call supVoltaCampo(Me.trgGrade)
            End If
            SnpCargo.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the cargo's whole vacancy history. It is refused when any distribution by lotação or
    ''' by nível exists for the cargo; those checks run before the transaction starts. The user then
    ''' confirms, and the deletion and commit happen only after that confirmation.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If QuadroVagas.ValidaSeExisteQuadroVagasLotacao(QuadroVagas.ID_Cargo, 0, "") Then
                Call supSMsgBox("Existe distribuição por Lotação para este Quadro de Vagas.", vbExclamation)
                Exit Sub
            Else
                If QuadroVagas.ValidaSeExisteQuadroVagasNivel(QuadroVagas.ID_Cargo, 0) Then
                    Call supSMsgBox("Existe distribuição por Nível para este Quadro de Vagas.", vbExclamation)
                    Exit Sub
                End If
            End If

            supBeginTrans()

            If supConfirmaExclusao() Then
                ' When the deletion fails, the transaction is rolled back, focus returns to the
                ' code field and the grid is left as it was.
                If Not QuadroVagas.ExcluiTodosQuadroVagas(QuadroVagas.ID_Cargo) Then
                    Call supSMsgBox("Erro na exclusão dos dados do cargo " & mskCdCargo.Description, vbCritical)
                    Call supRollback()
                    Call supVoltaCampo(mskCdCargo)
                    Exit Sub
                End If

                supCommitTrans()

                ' Only after the commit is the form reset for a new cargo.
                Call InicializaForm()
                Call supVoltaCampo(mskCdCargo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Discards unsaved grid edits and pending deletions without touching the database.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call InicializaForm()
            Call supVoltaCampo(mskCdCargo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs inside one transaction. It first deletes the IDs queued in glfIDExcluidos, then writes
    ''' every row that has a date, then commits and resets the form. When a row fails to save,
    ''' everything is rolled back, including the deletions done earlier in this call.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            Dim sinRow As Short
            Dim sinPos As Short
            Dim strExcluidos As String = ""

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call InstanciaProgressoCria("", 1, False, "Quadro de Vagas", "Gravando...", "", "", False)

            supBeginTrans()

            If glfIDExcluidos <> "" Then
                strExcluidos = glfIDExcluidos
                ' Splits the queue one entry at a time. With "12;15;", the first pass finds ";" at
                ' position 3, takes ID 12 and keeps "15;"; the second pass takes 15 and leaves "",
                ' which ends the loop.
                Do While InStr(strExcluidos, ";") > 0
                    sinPos = InStr(strExcluidos, ";")
                    ' IDs are converted to Short, so an ID above 32767 raises an error, which the
                    ' Catch below handles.
                    sinRow = CShort(Mid(strExcluidos, 1, sinPos - 1))
                    ' These are the same distribution checks as in trgGrade_RowDelete, done by row
                    ' ID (cargo 0) because the row may already be gone from the grid.
                    If QuadroVagas.ValidaSeExisteQuadroVagasLotacao(0, sinRow, "") Then
                        Call supSMsgBox("Existe distribuição por Lotação para este Quadro de Vagas.", vbExclamation)
                        Exit Sub
                    Else
                        If QuadroVagas.ValidaSeExisteQuadroVagasNivel(0, sinRow) Then
                            Call supSMsgBox("Existe distribuição por Nível para este Quadro de Vagas.", vbExclamation)
                            Exit Sub
                        End If
                    End If

                    If Not QuadroVagas.ExcluiQuadroVagas(sinRow) Then
                        Call supSMsgBox("Erro na exclusão dos dados do cargo " & mskCdCargo.Description, vbCritical)
                        Call supRollback()
                        Exit Sub
                    End If
                    ' Removes the processed "ID;" entry from the front of the list.
                    strExcluidos = Mid(strExcluidos, sinPos + 1, VB6Methods.Len6(strExcluidos) - sinPos)
                Loop
            End If

            glfGrid.Dados.MoveFirst()
            Do While Not glfGrid.Dados.EOF
                ' #12/30/1899# is the value of an unset Date in VB. Only rows with a real date are
                ' written, so the trailing blank row is left out.
                If glfGrid.Dados.Fields("DT_HISTORICO").AsDate > #12/30/1899# Then
                    Call InstanciaProgressoAtualiza("", "Gravando..." & VB6Methods.Format6(glfGrid.Dados.Fields("DT_HISTORICO").AsString, "dd/mm/yyyy", 0, 0), "", "", 0)

                    ' Rows added before the cargo was known get its ID here.
                    If glfGrid.Dados.Fields("IDF_CARGO").AsInteger = 0 Then
                        glfGrid.Dados.Fields("IDF_CARGO").AsInteger = QuadroVagas.ID_Cargo
                    End If
                    ' Passes the row ID, the cargo, the first-of-month date, the vacancy count
                    ' (converted to Short) and the legal-act link. A False result stops the whole
                    ' save.
                    If Not QuadroVagas.GravaQuadroVagas(glfGrid.Dados.Fields("ID").AsInteger, glfGrid.Dados.Fields("IDF_CARGO").AsInteger, Me.glfGrid.Dados.Fields("DT_HISTORICO").AsDate, CShort(glfGrid.Dados.Fields("QT_VAGAS").AsInteger), Me.glfGrid.Dados.Fields("IDF_MOVATOLEGALTAB").AsInteger) Then
                        Call supSMsgBox("Erro atualizando dos dados do cargo na competência " & VB6Methods.Format6(glfGrid.Dados.Fields("DT_HISTORICO").AsString, "mm/yyyy", 0, 0), vbCritical)
                        Call supRollback()
                        Call InstanciaProgressoDestroi()
                        Exit Sub
                    End If
                End If
                glfGrid.Dados.MoveNext()
            Loop

            ' The commit happens only after every row has been written.
            supCommitTrans()

            Call InstanciaProgressoDestroi()

            InicializaForm()
            Call supVoltaCampo(mskCdCargo)
            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Handles the column buttons. COMPET opens the calendar, and ANODOCTOLEGAL opens the legal-act
    ''' form. Both forms exchange data only through global variables, which are set before the form
    ''' is shown and read after it closes. On the desktop, the calendar is placed near the active
    ''' cell.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Dim SnpWork As DAORecordset = Nothing

        Try
            If supAmbienteDesktop() Then
                glbTopCalendario = CInt(CObj(Me.Form).Top + CObj(trgGrade).CellRectTop - 520)
                glbLeftCalendario = CInt(CObj(Me.Form).Left + CObj(trgGrade).CellRectLeft - 1950)
            End If

            ' Moves the Dados cursor to the grid's selected row, so that the field reads and
            ' writes below hit that row.
            glfGrid.Dados.Index = trgGrade.RowIndex

            Select Case ColumnName
                Case "COMPET"
                    If Trim(glfGrid.Dados.Fields("COMPET").AsString) <> "" Then
                        ' Turns typed text into the first day of its month. For example, "032020"
                        ' formats as "03/2020" and becomes the date 01/03/2020.
                        glfGrid.Dados.Fields("DT_HISTORICO").AsDate = VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(glfGrid.Dados.Fields("COMPET").AsString, "/", ""), "00/0000", 0, 0))
                    End If

                    glbdtCalendario = VB6Methods.Format6(glfGrid.Dados.Fields("DT_HISTORICO").AsString, "dd/mm/yyyy", 0, 0)
                    ' With no date on the row, the calendar opens at the reference date glbDtRef.
                    If glbdtCalendario = "" Then
                        glbdtCalendario = glbDtRef
                    End If

                    Call CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

                    ' The calendar leaves its choice in glbdtCalendario. For example, 15/07/2021
                    ' shows "07/2021" in the cell, sets DT_HISTORICO to 01/07/2021 and stores
                    ' COMPET as "072021".
                    If VB6Methods.IsDate6(glbdtCalendario) Then
                        glfGrid.PreencheCelulaAtiva(VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0))
                        trgGrade.Refresh(trgGrade.RowIndex)
                        glfGrid.Dados.Fields("DT_HISTORICO").AsDate = VB6Methods.CDate6("01/" & VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0))
                        glfGrid.Dados.Fields("COMPET").AsString = VB6Methods.Format6(glbdtCalendario, "mmyyyy", 0, 0)
                    End If

                ' Opening the legal-act form requires a positive cargo code; without one, the
                ' handler exits. The cargo code becomes the act key, and a row with no movement
                ' type gets 7, both in the row and in GlbcdTipoMovimentoAto.
                Case "ANODOCTOLEGAL"
                    GlbCdMatriculaAtoL = 0
                    GlbSqContratoAtoL = 0

                    If Val(mskCdCargo.Text) > 0 Then
                        GlbCdMatriculaAtoL = 1
                        glbChaveAtoL = CStr(mskCdCargo.Text)
                        If Me.glfGrid.Dados.Fields("COMPET").AsString <> "" Then
                            glbDocumentoLegal.dtInicioValidade = VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(Me.glfGrid.Dados.Fields("COMPET").AsString, "/", ""), "00/0000", 0, 0))
                        End If
                        If Val(Me.glfGrid.Dados.Fields("CDTPMOVTOLEGAL").AsString) = 0 Then
                            Me.glfGrid.Dados.Fields("CDTPMOVTOLEGAL").AsString = "7"
                            GlbcdTipoMovimentoAto = 7
                        End If
                    Else
                        Exit Sub
                    End If

                    glbDocumentoLegal.dtInicioValidade = Me.glfGrid.Dados.Fields("INICIOVIGENCIA").AsString
                    ' Loads glbDocumentoLegal with the act already on the row, so the form opens
                    ' on it. Ano, Numero and sqMovimento are the values read back after the form
                    ' closes.
                    glbDocumentoLegal.dtAnoDocumentoLegal = CShort(Me.glfGrid.Dados.Fields("ANODOCTOLEGAL").AsInteger)
                    glbDocumentoLegal.nrDocumentoLegal = Me.glfGrid.Dados.Fields("NRDOCTOLEGAL").AsString
                    glbDocumentoLegal.sqMovimentoAto = CShort(If(Val(Me.glfGrid.Dados.Fields("SQMOVIMENTO").AsString) = 0, 0, Me.glfGrid.Dados.Fields("SQMOVIMENTO").AsString))
                    glbDocumentoLegal.Ano = glbDocumentoLegal.dtAnoDocumentoLegal
                    glbDocumentoLegal.Numero = glbDocumentoLegal.nrDocumentoLegal
                    glbDocumentoLegal.sqMovimento = glbDocumentoLegal.sqMovimentoAto
                    glbDocumentoLegal.TipoMovimento = CInt(If(Val(Me.glfGrid.Dados.Fields("CDTPMOVTOLEGAL").AsString) = 0, 0, Me.glfGrid.Dados.Fields("CDTPMOVTOLEGAL").AsString))

                    glbDocumentoLegal.frmChamador = Me.Form.Name
                    glbFrmMovimentoLegalIndividual = True
                    glbNmModulo = "CAR2"

                    ' Packs "TB@", the temporary name, "@", the row's start of validity and a
                    ' final "@" for the called form.
                    glbItemSelect = "TB@" & glfNomeTabela & "@" & Me.glfGrid.Dados.Fields("INICIOVIGENCIA").AsString & "@"
                    GlbcdTipoMovimentoAto = CShort(Val(Me.glfGrid.Dados.Fields("CDTPMOVTOLEGAL").AsString))
                    GlbcdTipoEfetividade = 0

                    glbDocumentoLegal.InModulo = "CSQ"
                    glbDocumentoLegal.dsCampo2 = ""

                    ' The form is shown modally. The code below runs only after it closes and
                    ' reads its result from glbDocumentoLegal.
                    Dim objCadastraAtoLegal As clrCadastraAtoLegal = supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()

                    Call supLePermissoesFuncao(Me.sbbButtonBar.Menu)

                    Call supAbreFormModal(objCadastraAtoLegal, "", True)

                    ' Looks for the legal-act record that matches the cargo code, table 1, the
                    ' start date (as a #mm/dd/yyyy# literal), the movement type, the sequence and
                    ' the document number, with quotes in the number doubled.
                    If Not supCreateRecordset("" & _
                                            " SELECT ID, " & _
                                            "        A.DTANODOCUMENTOLEGAL, " & _
                                            "        A.NRDOCUMENTOLEGAL, " & _
                                            "        A.DTINICIOVALIDADE, " & _
                                            "        C.DSTIPOMOVIMENTOATO, " & _
                                            "        B.DSTIPODOCUMENTOLEGAL " & _
                                            "   FROM MOVIMENTOATOLEGALTABELA A " & _
                                            "   LEFT JOIN TipoDocumentoLegal B ON B.CdTipoDocumentoLegal = A.CdTipoDocumentoLegal " & _
                                            "   LEFT JOIN AtoTipoMovimento C ON C.cdTipoMovimentoAto = A.cdTipoMovimentoAto " & _
                                            "  WHERE A.CDCHAVE = " & Val(Me.mskCdCargo.Text) & _
                                            "    AND A.CDTABELA = 1" & _
                                            "    AND A.DTINICIOVALIDADE = #" & VB6Methods.Format6(glbDocumentoLegal.dtInicioValidade, "mm/dd/yyyy", 0, 0) & "#" & _
                                            "    AND A.cdTipoMovimentoAto = " & glbDocumentoLegal.TipoMovimento & _
                                            "    AND A.SqMovimento = " & glbDocumentoLegal.sqMovimento & _
                                            "    AND A.nrDocumentoLegal = """ & supDuplicaAspas(glbDocumentoLegal.Numero) & """", enuOpenRecordset.snpOpenDefault, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, SnpWork) Then
                        Exit Sub
                    End If

                    ' When a match is found, the row is linked to it and shows its descriptions.
                    ' Otherwise the link and descriptions are cleared.
                    If Not SnpWork.EOF Then
                        Me.glfGrid.Dados.Fields("IDF_MOVATOLEGALTAB").AsInteger = CInt(SnpWork.Fields("ID").Value)
                        Me.glfGrid.Dados.Fields("DSTPMOVATO").AsString = CStr(SnpWork.Fields("dsTipoMovimentoAto").Value)
                        Me.glfGrid.Dados.Fields("DSTPDOCTOLEGAL").AsString = CStr(SnpWork.Fields("DSTIPODOCUMENTOLEGAL").Value)
                    Else
                        Me.glfGrid.Dados.Fields("IDF_MOVATOLEGALTAB").AsInteger = 0
                        Me.glfGrid.Dados.Fields("DSTPMOVATO").AsString = ""
                        Me.glfGrid.Dados.Fields("DSTPDOCTOLEGAL").AsString = ""
                    End If

                    ' The year, number, start date and sequence returned by the form are copied to
                    ' the row whether or not a match was found.
                    Me.glfGrid.Dados.Fields("ANODOCTOLEGAL").AsInteger = glbDocumentoLegal.Ano
                    Me.glfGrid.Dados.Fields("NRDOCTOLEGAL").AsString = glbDocumentoLegal.Numero
                    glfGrid.PreencheCelulaAtiva(CStr(glbDocumentoLegal.Ano))
                    Me.glfGrid.Dados.Fields("INICIOVIGENCIA").AsString = CStr(glbDocumentoLegal.dtInicioValidade)
                    Me.glfGrid.Dados.Fields("SQMOVIMENTO").AsString = CStr(glbDocumentoLegal.sqMovimentoAto)
                    Call SendKeys("{Tab}", True)
            End Select

            ' Redraws the edited row and moves on to the next cell.
            glfGrid.AtualizaLinha(trgGrade.RowIndex)
            Call SendKeys("{Tab}", True)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Setting Cancel to True keeps the user in the cell. For COMPET, the checks run in this order:
    ''' not before 01/1753, not a duplicate, not before the cargo's creation, not later than the
    ''' earliest lotação or nível distribution for this row; then DT_HISTORICO is filled if needed.
    ''' For QT_VAGAS, the value must not be below the vacancies already distributed.
    ''' </summary>
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim blnDuplicado As Boolean

        Try
            glfGrid.Dados.Index = Me.trgGrade.RowIndex

            Select Case ColumnName
                Case "COMPET"
                    ' Normalises the entry. For example, "3/2020" becomes "32020" and then
                    ' "03/2020", which formats as "202003" in yyyymm for the comparison with
                    ' 175301.
                    Value = Replace(Value, "/", "")
                    Value = VB6Methods.Format6(Value, "00/0000", 0, 0)
                    If CDbl(VB6Methods.Format6(Value, "yyyymm", 0, 0)) < 175301 Then
                        Call supSMsgBox("Competência não pode ser menor que 01/1753 (" & Value & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    blnDuplicado = False
                    glfGrid.Dados.MoveFirst()
                    ' The first duplicate scan compares COMPET texts with the slashes removed and
                    ' skips the grid's selected row.
                    Do While Not glfGrid.Dados.EOF And Not blnDuplicado
                        blnDuplicado = (Replace(glfGrid.Dados.Fields("COMPET").AsString, "/", "") = Replace(Value, "/", "")) And (glfGrid.Dados.Index <> Me.trgGrade.RowIndex)
                        glfGrid.Dados.MoveNext()
                    Loop
                    If blnDuplicado Then
                        Call supSMsgBox("Já existe lançamento neste competência!", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Both sides are six-digit yyyymm strings, so the text comparison orders them
                    ' by date. A cargo created 15/05/2010 gives "201005", which rejects 12/2009.
                    If VB6Methods.Format6(glfDtCriacaoCargo, "yyyymm", 0, 0) > VB6Methods.Format6(Value, "yyyymm", 0, 0) Then
                        Call supSMsgBox("Competência não pode ser menor que data de criação do Cargo (" & glfDtCriacaoCargo & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    With glfGrid.Dados
                        .MoveFirst()
                        Do While Not .EOF
                            If .Index <> Row Then
                                ' The second scan compares by the stored DT_HISTORICO instead.
                                ' This catches rows whose month was set as a date, and it skips
                                ' the row being validated (Row).
                                If VB6Methods.Format6(.Fields("DT_HISTORICO").AsDate, "yyyymm", 0, 0) <> "0" And VB6Methods.Format6(.Fields("DT_HISTORICO").AsDate, "yyyymm", 0, 0) = VB6Methods.Format6(VB6Methods.Format6(Value, "00/0000", 0, 0), "yyyymm", 0, 0) Then
                                    Call supSMsgBox("Competência já cadastrada " & Value & ".", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                            .MoveNext()
                        Loop
                    End With

                    'elimina erro 3021 - EOF ou BOF - .Item("QUANTIDADE").AsInteger nulo se vier Empty (Jira GPV-98)
                    glfGrid.Dados.Index = Me.trgGrade.RowIndex
                    ' Gets the lotação distribution summary for this row's ID. When one exists,
                    ' the competência may not move past its DT_INICIO; for example, with DT_INICIO
                    ' in 04/2020, 06/2020 is rejected.
                    If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasLotacaoRateioSoma(glfGrid.Dados.Fields("ID").AsInteger), enuOpenRecordset.snpOpenDefault, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then

                        If VB6Methods.Format6(Value, "yyyymm", 0, 0) > VB6Methods.Format6(snpWork.Fields("DT_INICIO").Value, "yyyymm", 0, 0) Then
                            Call supSMsgBox("Há Distribuição de vagas por Lotação para Competência menor ( " & VB6Methods.Format6(snpWork.Fields("DT_INICIO").Value, "mm/yyyy", 0, 0) & ") que a informada (" & VB6Methods.Format6(Value, "00/0000", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    'elimina erro 3021 - EOF ou BOF - .Item("QUANTIDADE").AsInteger nulo se vier Empty (Jira GPV-98)
                    If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasNivelRateioSoma(glfGrid.Dados.Fields("ID").AsInteger), enuOpenRecordset.snpOpenDefault, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then
                        If VB6Methods.Format6(Value, "yyyymm", 0, 0) > VB6Methods.Format6(snpWork.Fields("DT_INICIO").Value, "yyyymm", 0, 0) Then
                            Call supSMsgBox("Há Distribuição de vagas por Nível para Competência menor ( " & VB6Methods.Format6(snpWork.Fields("DT_INICIO").Value, "mm/yyyy", 0, 0) & ") que a informada (" & VB6Methods.Format6(Value, "00/0000", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If


                    ' DT_HISTORICO is set from the validated text only when COMPET does not
                    ' already read as a date. For example, "03/2020" gives 01/03/2020.
                    If Not VB6Methods.IsDate6(glfGrid.Dados.Fields("COMPET").AsString) Then
                        glfGrid.Dados.Fields("DT_HISTORICO").AsDate = VB6Methods.CDate6("01/" & Value)
                    End If
                ' The typed count may not fall below the vacancies already distributed for this
                ' row. For example, with 5 distributed by lotação, typing 4 is rejected.
                Case "QT_VAGAS"
                    'elimina erro 3021 - EOF ou BOF - .Item("QUANTIDADE").AsInteger nulo se vier Empty (Jira GPV-98)
                    If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasLotacaoRateioSoma(glfGrid.Dados.Fields("ID").AsInteger), enuOpenRecordset.snpOpenDefault, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then

                        If CShort(Value) < snpWork.Fields("QTVAGASRATEIO").Value Then
                            Call supSMsgBox("Quantidade de vagas Distribuídas por Lotação maior que Quantidades Informadas.", vbExclamation)
                            Cancel = True
                            Exit Sub

                        End If
                    End If

                    'elimina erro 3021 - EOF ou BOF - .Item("QUANTIDADE").AsInteger nulo se vier Empty (Jira GPV-98)
                    If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasNivelRateioSoma(glfGrid.Dados.Fields("ID").AsInteger), enuOpenRecordset.snpOpenDefault, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpStaticServer, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then

                        If CShort(Value) < snpWork.Fields("QTVAGASRATEIO").Value Then
                            Call supSMsgBox("Quantidade de vagas Distribuídas por Nível maior que Quantidades Informadas.", vbExclamation)
                            Cancel = True
                        End If
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only decides whether the grid may remove the row; the database deletion waits for Grava.
    ''' Saved rows are blocked when they have distributions, and otherwise they need confirmation
    ''' before their ID is queued. Unsaved rows (ID 0) are allowed without asking.
    ''' </summary>
    Public Sub trgGrade_RowDelete(ByVal Row As Integer)
        Try
            glfGrid.Dados.Index = Me.trgGrade.RowIndex

            If Val(glfGrid.Dados.Fields("ID").AsString) > 0 Then
                If QuadroVagas.ValidaSeExisteQuadroVagasLotacao(0, CShort(glfGrid.Dados.Fields("ID").AsString), "") Then
                    Call supSMsgBox("Existe distribuição por Lotação para este Quadro de Vagas.", vbExclamation)
                    Exit Sub
                Else
                    If QuadroVagas.ValidaSeExisteQuadroVagasNivel(0, CShort(glfGrid.Dados.Fields("ID").AsString)) Then
                        Call supSMsgBox("Existe distribuição por Nível para este Quadro de Vagas.", vbExclamation)
                        Exit Sub
                    End If
                End If
            End If

            If Val(glfGrid.Dados.Fields("ID").AsString) <> 0 Then
                If supConfirmaExclusao() Then
                    glfGrid.PermiteExcluirRegistros = True
                    glfGrid.Dados.Index = Me.trgGrade.RowIndex
                    If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                        ' The "ID;" format appended here is the format the loop in
                        ' sbbButtonBar_Grava parses.
                        glfIDExcluidos = glfIDExcluidos & glfGrid.Dados.Fields("ID").AsString & ";"
                    End If
                End If
            Else
                glfGrid.PermiteExcluirRegistros = True
            End If

            glfGrid.Atualiza()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' In the column with index 4, every key press is discarded except backspace (8).
    ''' </summary>
    Public Sub trgGrade_KeyPress(ByRef KeyAscii As Short)
        Try
            If trgGrade.ColumnIndex = 4 Then
                If KeyAscii = 8 Then Exit Sub
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the bound form to SUControlador. The control fields below are filled from that form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Button bar whose Grava, Exclui and Limpa actions are the sbbButtonBar_ methods above.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskCdCargo As SUControls.ISUMask

    Public WithEvents trgGrade As SUControls.SUGrid
End Class
