' Saves and prints financial transfers. The save handler first checks the header fields, then
' works inside one database transaction. It inserts or updates the PPATransferenciaFinanceira row,
' and when the LOA module is on it also brings the per-resource-source rows in
' PPATransferenciaFinanceiraFR in line with the grid data and with the container of deleted grid
' lines. Each write is followed by a log entry, and commit happens only after the final header log
' entry succeeds; otherwise everything is rolled back. The print handler shows the report panel
' and preselects a report option depending on the active module.
Imports VB = Microsoft.VisualBasic

Imports VBLibrary.VB6Array
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6DateFormatConstants
Imports VBLibrary.VB6Exceptions
Imports VBLibrary.VB6FileConstants
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6StringConstants
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6FormConstants
Imports VBLibrary.WINAPI


Imports SULibrary.modRecordset
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports SUControls.SUGridExColumns
Imports SUControls.SUNumberFormatConstants

Imports GARMETIX.Financeira.Dominio

Partial Public Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Validation runs first and leaves with plain Exit Sub. Only from the On Error line onward
    ''' does a failure jump to the rollback label, so a check added before that line cannot rely on
    ''' the rollback. The header is identified by cdTransferenciaFinanceira plus dtAlteracao, and
    ''' its numeric id is looked up from those two values.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim lrsPG As VBLibrary.DAORecordset
        Dim lintAuxiliar As Short
        Dim ldtmDataAux As String
        Dim lstrLogTransacao As String
        Dim lstrSQL As String
        Dim lrsTransferenciaFinanceira As VBLibrary.DAORecordset
        Dim lintMaxidTransferenciaFinanceira As Integer
        Dim lintMaxidTransferenciaFinanceiraFR As Integer
        Dim lctrPPATransferenciaFinanceiraFR As clsContainerDB
        Dim lctrPPATransferenciaFinanceiraFR_Exclui As clsContainerDB
        Dim lctrPPATransferenciaFinanceira As clsContainerDB
        Dim lblnInseriu As Boolean
        Dim lstrMsg_Auxiliar As String

        ' ldtmDataAux is declared String, so Today is stored in its text form. The same value goes
        ' to every funIncluiLog call in this save, so all log entries of one save carry the same
        ' date.
        ldtmDataAux = Today
        lstrLogTransacao = ""
        lstrSQL = ""
        lctrPPATransferenciaFinanceiraFR = New clsContainerDB
        lctrPPATransferenciaFinanceiraFR_Exclui = New clsContainerDB
        lctrPPATransferenciaFinanceira = New clsContainerDB
        lstrMsg_Auxiliar = ""

        'Inclusão/Alteração na tabela principal -> OBRIGATÓRIO
        If supCampoPreenchido(mskcdTransferenciaFinanceira) AndAlso supCampoPreenchido(mskdtAlteracao) Then

            ' Reached only when both code and date are filled. Origin and destination are required
            ' only while their masked boxes are enabled; a disabled box skips its check.
            If (mskcdUGOrigem.Enabled AndAlso Trim(mskcdUGOrigem.Text) = "") Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskcdUGOrigem)
            ElseIf (mskcdUGDestino.Enabled AndAlso Trim(mskcdUGDestino.Text) = "") Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(mskcdUGDestino)
            ElseIf Val(mskcdUGDestino.Text) = Val(mskcdUGOrigem.Text) Then
                ' Origin and destination are compared with Val, so "007" and "7" count as equal
                ' and are rejected. The message wording depends on whether the service works with
                ' órgão instead of unidade gestora.
                If Not glfServicoTransfFinanc.UtilizaOrgao() Then
                    Call supSMsgBox("Unidade Gestora Recebedora deve ser diferente da Unidade Gestora Concessora!", vbExclamation)
                Else
                    Call supSMsgBox("Órgao recebedor deve ser diferente do Órgão concessor!", vbExclamation)
                End If
                Call supVoltaCampo(mskcdUGDestino)
            Else
                ' Applies only when glbUFPrefeitura is "ES" and the concessora unit box is
                ' enabled. Both unit codes must then be filled, and each must resolve against its
                ' own UG through funBuscaDadosOrgaoUnidade; an empty return is reported as an
                ' unregistered unit.
                If glbUFPrefeitura = "ES" And mskcdUnidadeConcessora.Enabled Then
                    If Not (supCampoPreenchido(mskcdUnidadeConcessora) AndAlso supCampoPreenchido(mskcdUnidadeRecebedora)) Then Exit Sub

                    If funBuscaDadosOrgaoUnidade(mskcdUGOrigem.Text, mskcdUnidadeConcessora.Text, 0, "", -1) = "" Then
                        Call supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                        Call supVoltaCampo(mskcdUnidadeConcessora)
                        Exit Sub
                    End If
                    If funBuscaDadosOrgaoUnidade(mskcdUGDestino.Text, mskcdUnidadeRecebedora.Text, 0, "", -1) = "" Then
                        Call supSMsgBox("M1302 - Unidade não cadastrada!", vbExclamation)
                        Call supVoltaCampo(mskcdUnidadeRecebedora)
                        Exit Sub
                    End If
                End If

                ' Finalidade is required; when it is empty the handler ends without saving
                ' anything.
                If supCampoPreenchido(txtdsFinalidade) Then
                    ' In LOA mode the total value must be numeric and filled, and the
                    ' resource-source grid must contain at least one valid row whose values add up
                    ' to that total.
                    If glbModuloLOA Then
                        If Not supNumericoPreenchido(txtVlMovimento, False) Then Exit Sub
                        If Not supCampoPreenchido(txtVlMovimento) Then Exit Sub

                        'Verifica se pelo menos a primeira linha do grid foi preenchida.
                        If glfGridData.Dados.Count > 0 Then
                            ' Positions the grid data on its first row so the following
                            ' FieldByName reads check that row. An empty grid sends focus to the
                            ' grid and runs the cell validation for column 0 instead.
                            glfGridData.Dados.Index = 1
                        Else
                            supVoltaCampo(trgTransferenciaFinanceiraFR)
                            subValidateCellcdFonteRecurso(0)
                            Exit Sub
                        End If

                        ' The first row is rejected when its source code is 0 and it lacks either
                        ' a name or a value. For example, source 0 with name "X" and value 0
                        ' fails, while any non-zero source passes this check.
                        If glfGridData.Dados.FieldByName("cdFonteRecurso").AsInteger = 0 And _
                           (glfGridData.Dados.FieldByName("nmTransferencia").AsString = "" Or _
                            glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency = 0) Then
                            supVoltaCampo(trgTransferenciaFinanceiraFR)
                            subValidateCellcdFonteRecurso(0)
                            Exit Sub

                        ElseIf glfGridData.Dados.FieldByName("vlTransferidoFR").Sum <> txtVlMovimento.Text Then
                            ' The sum of every grid row's vlTransferidoFR is compared with the
                            ' total box text, converted implicitly. For example, rows of 100.00
                            ' and 50.00 give 150, which must equal the total box; otherwise both
                            ' figures are shown and focus returns to the grid.
                            Call supSMsgBox("Soma dos valores informados (R$ " & Format6(glfGridData.Dados.FieldByName("vlTransferidoFR").Sum, "####,###,###,##0.00", 0, 0) & _
                                            ") difere do Valor Total da Transferência Financeira (R$ " & Me.txtVlMovimento.Text & ").", vbExclamation)
                            supVoltaCampo(trgTransferenciaFinanceiraFR)
                            Exit Sub
                        End If
                    End If

                    ' From here any runtime error jumps to the label, which rolls back the
                    ' transaction opened two lines below and restores the mouse pointer.
                    On Error GoTo Erro_cmdOK_Click
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
                    Call sugBeginTrans()
                    ' Runs inside the transaction, before the id lookups and the writes that
                    ' follow.
                    Call SugBloqueiaAcessoMultiUsuario()

                    lintMaxidTransferenciaFinanceira = 0
                    lblnInseriu = False

                    ' Looks up the existing id by the business key. A row found means update; EOF
                    ' leaves the id at 0, which selects insert.
                    If Not supCreateRecordset("SELECT idTransferenciaFinanceira FROM PPATransferenciaFinanceira " & _
                                              "WHERE cdTransferenciaFinanceira = " & CStr(Val(mskcdTransferenciaFinanceira.Text)) & _
                                              " AND dtAlteracao = " & funSQLAjustaData(mskdtAlteracao.Text), 0, _
                                              glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma, _
                                              lrsTransferenciaFinanceira) Then GoTo Erro_cmdOK_Click

                    If Not lrsTransferenciaFinanceira.EOF Then
                        lintMaxidTransferenciaFinanceira = lrsTransferenciaFinanceira("idTransferenciaFinanceira").Value
                    End If
                    lrsTransferenciaFinanceira.Close()

                    lctrPPATransferenciaFinanceira.Inicializar("PPATransferenciaFinanceira", enuBancoFinanceira.PPA_OnLine, SULibrary.TipoParametro.Automatico)
                    ' The id found above chooses the service: 0 gives Inclui, any other value
                    ' gives Atualiza. idTransferenciaFinanceira is the key in both cases.
                    lctrPPATransferenciaFinanceira.Servico = If(lintMaxidTransferenciaFinanceira = 0, enumContainerDBServico.Inclui, enumContainerDBServico.Atualiza)
                    lctrPPATransferenciaFinanceira.CamposChave = "idTransferenciaFinanceira"

                    'Busca max(id....+ 1 para inclusão.
                    If lintMaxidTransferenciaFinanceira = 0 Then
                        ' The new id is the current maximum plus one. COALESCE turns an empty
                        ' table into 0, so the first header gets id 1. lblnInseriu records that
                        ' this is the insert path, which later decides how the FR rows are handled
                        ' and which word the final log uses.
                        If Not supCreateRecordset("SELECT COALESCE(MAX(idTransferenciaFinanceira),0) MaxidTransferenciaFinanceira " & _
                                                  "FROM PPATransferenciaFinanceira", 0, Nothing, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma, _
                                                  lrsTransferenciaFinanceira) Then
                            GoTo Erro_cmdOK_Click
                        End If
                        If Not lrsTransferenciaFinanceira.EOF Then
                            lintMaxidTransferenciaFinanceira = lrsTransferenciaFinanceira("MaxidTransferenciaFinanceira").Value
                        End If
                        lrsTransferenciaFinanceira.Close()
                        lintMaxidTransferenciaFinanceira = lintMaxidTransferenciaFinanceira + 1
                        lblnInseriu = True
                    End If

                    ' Val turns blank boxes into 0, so unit fields that were left empty or
                    ' disabled are saved as 0. The code and the value are assigned from text
                    ' through implicit conversion.
                    lctrPPATransferenciaFinanceira.FieldByName("idTransferenciaFinanceira").AsInteger = lintMaxidTransferenciaFinanceira
                    lctrPPATransferenciaFinanceira.FieldByName("cdTransferenciaFinanceira").AsInteger = mskcdTransferenciaFinanceira.Text
                    lctrPPATransferenciaFinanceira.FieldByName("dtAlteracao").AsDate = CDate6(mskdtAlteracao.Text)
                    lctrPPATransferenciaFinanceira.FieldByName("cdOrgaoUGOrigem").AsInteger = Val(mskcdUGOrigem.Text)
                    lctrPPATransferenciaFinanceira.FieldByName("cdUnidadeConcessora").AsInteger = Val(mskcdUnidadeConcessora.Text)
                    lctrPPATransferenciaFinanceira.FieldByName("cdOrgaoUGDestino").AsInteger = Val(mskcdUGDestino.Text)
                    lctrPPATransferenciaFinanceira.FieldByName("cdUnidadeRecebedora").AsInteger = Val(mskcdUnidadeRecebedora.Text)
                    lctrPPATransferenciaFinanceira.FieldByName("dsFinalidade").AsString = txtdsFinalidade.Text

                    ' The total value is written only in LOA mode; otherwise this container does
                    ' not set the column.
                    If glbModuloLOA Then
                        lctrPPATransferenciaFinanceira.FieldByName("vlTransferido").AsCurrency = txtVlMovimento.Text
                    End If

                    ' When the header write returns False, no FR work runs and control falls
                    ' through to the rollback label.
                    If lctrPPATransferenciaFinanceira.Executar() Then

                        If glbModuloLOA Then
                            ' A new header gets all qualifying grid rows inserted as new FR rows.
                            ' An existing header has its rows compared against their _Old snapshot
                            ' fields, and the lines deleted from the grid are removed.
                            If lblnInseriu Then

                                lctrPPATransferenciaFinanceiraFR.Inicializar("PPATransferenciaFinanceiraFR", enuBancoFinanceira.PPA_OnLine, SULibrary.TipoParametro.Automatico)
                                lctrPPATransferenciaFinanceiraFR.CamposChave = "idTransferenciaFinanceiraFR,idTransferenciaFinanceira"

                                ' The maximum FR id is read once here. Later ids are then counted
                                ' up locally, one per saved row: a maximum of 40 gives 41, 42 and
                                ' 43 for three rows.
                                If Not supCreateRecordset("SELECT COALESCE(MAX(idTransferenciaFinanceiraFR),0) as MaxidTransferenciaFinanceiraFR " & _
                                                                      "FROM PPATransferenciaFinanceiraFR", 0, glbDataBasePA, glbDataBasePAODBC, _
                                                                      SULibrary.TipoRecordset.Dynamic, glbPlataforma, lrsTransferenciaFinanceira) Then
                                    GoTo Erro_cmdOK_Click
                                End If
                                If Not lrsTransferenciaFinanceira.EOF Then
                                    lintMaxidTransferenciaFinanceiraFR = lrsTransferenciaFinanceira("MaxidTransferenciaFinanceiraFR").Value
                                End If
                                lrsTransferenciaFinanceira.Close()

                                lintMaxidTransferenciaFinanceiraFR = lintMaxidTransferenciaFinanceiraFR + 1

                                ' Rewinds the grid data, since validation left the cursor on row 1
                                ' and the loop must visit every row.
                                glfGridData.Dados.MoveFirst()

                                Do While Not glfGridData.Dados.EOF
                                    ' Only rows with a name and a value above zero are saved; any
                                    ' other row is skipped. The id counter grows only for saved
                                    ' rows, so the ids stay consecutive.
                                    If glfGridData.Dados.FieldByName("nmTransferencia").AsString <> "" And _
                                       glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency > 0 Then
                                        lctrPPATransferenciaFinanceiraFR.Servico = enumContainerDBServico.Inclui
                                        lctrPPATransferenciaFinanceiraFR.Data.FieldByName("dtAnoExercicio").AsInteger = Year(mskdtAlteracao.Text)
                                        lctrPPATransferenciaFinanceiraFR.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = lintMaxidTransferenciaFinanceiraFR
                                        lctrPPATransferenciaFinanceiraFR.Data.FieldByName("idTransferenciaFinanceira").AsInteger = lintMaxidTransferenciaFinanceira
                                        lctrPPATransferenciaFinanceiraFR.Data.FieldByName("nmTransferencia").AsString = glfGridData.Dados.FieldByName("nmTransferencia").AsString
                                        lctrPPATransferenciaFinanceiraFR.Data.FieldByName("vlTransferidoFR").AsCurrency = glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency
                                        lctrPPATransferenciaFinanceiraFR.Data.FieldByName("CdFonteRecurso").AsInteger = glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger
                                        ' cdAplicacao is written only while its grid column is
                                        ' visible. The mask is stripped and the code is turned
                                        ' into its id by fugRetornaidCdAplicacao.
                                        If glfGridData.ColunaPorNome("cdAplicacao").Visivel Then
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, lintAuxiliar), 0)
                                        End If
                                        lintMaxidTransferenciaFinanceiraFR = lintMaxidTransferenciaFinanceiraFR + 1

                                        If Not lctrPPATransferenciaFinanceiraFR.Executar Then GoTo Erro_cmdOK_Click

                                        ' Each FR insert gets its own log entry. A failed log
                                        ' aborts the save and rolls back every write made so far,
                                        ' the header included.
                                        glbFuncao = Me.Caption
                                        lstrLogTransacao = "Inclusão: Código da Transferência Financeira: " & mskcdTransferenciaFinanceira.Text & _
                                                           " | Fonte de Recurso: " & glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger & _
                                                           " | Cód. Aplicação/Detalhamento FR: " & glfGridData.Dados.FieldByName("cdAplicacao").AsString
                                        If Not funIncluiLog(ldtmDataAux, glbFuncao, lstrLogTransacao, "A") Then GoTo Erro_cmdOK_Click
                                    End If

                                    glfGridData.Dados.MoveNext()
                                Loop
                            Else
                                lctrPPATransferenciaFinanceiraFR.Inicializar("PPATransferenciaFinanceiraFR", enuBancoFinanceira.PPA_OnLine, SULibrary.TipoParametro.Automatico)
                                ' On this path the key includes dtAnoExercicio, matching the year
                                ' filter used to find existing rows below.
                                lctrPPATransferenciaFinanceiraFR.CamposChave = "idTransferenciaFinanceiraFR,idTransferenciaFinanceira,dtAnoExercicio"

                                glfGridData.Dados.MoveFirst()

                                Do While Not glfGridData.Dados.EOF
                                    If glfGridData.Dados.FieldByName("nmTransferencia").AsString <> "" And _
                                       glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency > 0 Then

                                        ' A row whose four _Old snapshot fields are all empty or
                                        ' zero is treated as new and inserted. Any other row is
                                        ' treated as one already stored and is updated.
                                        If glfGridData.Dados.FieldByName("CdFonteRecurso_Old").AsInteger = 0 And _
                                            glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString = "" And _
                                            glfGridData.Dados.FieldByName("nmTransferencia_Old").AsString = "" And _
                                            glfGridData.Dados.FieldByName("vlTransferidoFR_Old").AsCurrency = 0 Then

                                            ' On this path the maximum is queried again for each
                                            ' new row instead of being counted locally as on the
                                            ' insert path.
                                            If Not supCreateRecordset("SELECT COALESCE(MAX(idTransferenciaFinanceiraFR),0) as MaxidTransferenciaFinanceiraFR " & _
                                                                      "FROM PPATransferenciaFinanceiraFR", 0, glbDataBasePA, glbDataBasePAODBC, _
                                                                      SULibrary.TipoRecordset.Dynamic, glbPlataforma, lrsTransferenciaFinanceira) Then
                                                GoTo Erro_cmdOK_Click
                                            End If
                                            If Not lrsTransferenciaFinanceira.EOF Then
                                                lintMaxidTransferenciaFinanceiraFR = lrsTransferenciaFinanceira("MaxidTransferenciaFinanceiraFR").Value
                                            End If
                                            lrsTransferenciaFinanceira.Close()

                                            lintMaxidTransferenciaFinanceiraFR = lintMaxidTransferenciaFinanceiraFR + 1

                                            lctrPPATransferenciaFinanceiraFR.Servico = enumContainerDBServico.Inclui
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("dtAnoExercicio").AsInteger = Year(mskdtAlteracao.Text)
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = lintMaxidTransferenciaFinanceiraFR
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("idTransferenciaFinanceira").AsInteger = lintMaxidTransferenciaFinanceira
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("nmTransferencia").AsString = glfGridData.Dados.FieldByName("nmTransferencia").AsString
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("vlTransferidoFR").AsCurrency = glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("CdFonteRecurso").AsInteger = glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger
                                            If glfGridData.ColunaPorNome("cdAplicacao").Visivel Then
                                                lctrPPATransferenciaFinanceiraFR.Data.FieldByName("cdAplicacao").AsString = fugRetornaidCdAplicacao(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, lintAuxiliar), 0)
                                            End If

                                            If Not lctrPPATransferenciaFinanceiraFR.Executar Then GoTo Erro_cmdOK_Click

                                            glbFuncao = Me.Caption
                                            lstrLogTransacao = "Inclusão: Código da Transferência Financeira: " & mskcdTransferenciaFinanceira.Text & _
                                                                   " | Fonte de Recurso: " & glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger & _
                                                                   " | Cód. Aplicação/Detalhamento FR: " & glfGridData.Dados.FieldByName("cdAplicacao").AsString
                                            If Not funIncluiLog(ldtmDataAux, glbFuncao, lstrLogTransacao, "A") Then GoTo Erro_cmdOK_Click

                                        Else
                                            ' The stored row is found by header id, old source,
                                            ' old application id and the year of dtAlteracao. The
                                            ' update then writes the current values, so the source
                                            ' or application of an existing row can be changed.
                                            lstrSQL = "SELECT * FROM PPATransferenciaFinanceiraFR WHERE idTransferenciaFinanceira = " & lintMaxidTransferenciaFinanceira
                                            lstrSQL = lstrSQL & " AND cdFonteRecurso = " & glfGridData.Dados.FieldByName("CdFonteRecurso_Old").AsInteger
                                            lstrSQL = lstrSQL & " AND cdAplicacao = " & fugRetornaidCdAplicacao(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao_Old").AsString, lintAuxiliar), 0)
                                            lstrSQL = lstrSQL & " AND dtAnoExercicio = " & Year(mskdtAlteracao.Text)

                                            If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma, lrsPG) Then
                                                GoTo Erro_cmdOK_Click
                                            End If

                                            ' No match aborts the save. The message is kept in
                                            ' lstrMsg_Auxiliar so the label shows it after rolling
                                            ' back.
                                            If lrsPG.EOF Then
                                                lstrMsg_Auxiliar = "Cadastro da Transferência Financeira não encontrado, o mesmo pode ter sido excluído por outro usuário!"
                                                GoTo Erro_cmdOK_Click
                                            End If

                                            lctrPPATransferenciaFinanceiraFR.Servico = enumContainerDBServico.Atualiza
                                            ' The key fields are copied from the row that was
                                            ' found, so the update hits exactly that row, while
                                            ' the data fields come from the grid.
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("dtAnoExercicio").AsInteger = lrsPG("dtAnoExercicio").Value
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = lrsPG("idTransferenciaFinanceiraFR").Value
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("idTransferenciaFinanceira").AsInteger = lintMaxidTransferenciaFinanceira
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("nmTransferencia").AsString = glfGridData.Dados.FieldByName("nmTransferencia").AsString
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("vlTransferidoFR").AsCurrency = glfGridData.Dados.FieldByName("vlTransferidoFR").AsCurrency
                                            lctrPPATransferenciaFinanceiraFR.Data.FieldByName("CdFonteRecurso").AsInteger = glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger
                                            If glfGridData.ColunaPorNome("cdAplicacao").Visivel Then
                                                lctrPPATransferenciaFinanceiraFR.Data.FieldByName("cdAplicacao").AsString = fugRetornaidCdAplicacao(supTiraMascara(glfGridData.Dados.FieldByName("cdAplicacao").AsString, lintAuxiliar), 0)
                                            End If
                                            ' The lookup recordset is closed before the write
                                            ' runs.
                                            lrsPG.Close()
                                            If Not lctrPPATransferenciaFinanceiraFR.Executar Then GoTo Erro_cmdOK_Click

                                            glbFuncao = Me.Caption
                                            lstrLogTransacao = "Alteração: Código da Transferência Financeira: " & mskcdTransferenciaFinanceira.Text & _
                                                               " | Fonte de Recurso: " & glfGridData.Dados.FieldByName("CdFonteRecurso").AsInteger & _
                                                               " | Cód. Aplicação/Detalhamento FR: " & glfGridData.Dados.FieldByName("cdAplicacao").AsString
                                            If Not funIncluiLog(ldtmDataAux, glbFuncao, lstrLogTransacao, "A") Then GoTo Erro_cmdOK_Click
                                        End If
                                    End If

                                    glfGridData.Dados.MoveNext()
                                Loop

                                ' Lines removed from the grid are kept in
                                ' glfContainerAuxGridExcluiLinha. Each one is matched by header
                                ' id, source, year and, only when it has one, its application
                                ' code.
                                If glfContainerAuxGridExcluiLinha.Count > 0 Then
                                    glfContainerAuxGridExcluiLinha.MoveFirst()

                                    lctrPPATransferenciaFinanceiraFR_Exclui.Inicializar("PPATransferenciaFinanceiraFR", enuBancoFinanceira.PPA_OnLine, SULibrary.TipoParametro.Automatico)
                                    lctrPPATransferenciaFinanceiraFR_Exclui.CamposChave = "idTransferenciaFinanceiraFR,idTransferenciaFinanceira,dtAnoExercicio"

                                    Do While Not glfContainerAuxGridExcluiLinha.EOF
                                        lstrSQL = "SELECT * FROM PPATransferenciaFinanceiraFR WHERE idTransferenciaFinanceira = " & lintMaxidTransferenciaFinanceira
                                        lstrSQL = lstrSQL & " AND cdFonteRecurso = " & glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger

                                        If glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString <> "" Then
                                            lstrSQL = lstrSQL & " AND cdAplicacao = " & fugRetornaidCdAplicacao(supTiraMascara(glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString, lintAuxiliar), 0)
                                        End If

                                        lstrSQL = lstrSQL & " AND dtAnoExercicio = " & Year(mskdtAlteracao.Text)

                                        ' A failed query here rolls back and leaves the handler
                                        ' directly instead of going through the label.
                                        If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma, lrsPG) Then
                                            Call sugRollback()
                                            Exit Sub
                                        End If

                                        ' A deleted line with no matching stored row is skipped
                                        ' without error. A matching row is deleted through its key
                                        ' fields and then logged.
                                        If Not lrsPG.EOF Then
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Servico = enumContainerDBServico.Exclui
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("dtAnoExercicio").AsInteger = Year(Me.mskdtAlteracao.Text)
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = lrsPG("idTransferenciaFinanceiraFR").Value
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("idTransferenciaFinanceira").AsInteger = lintMaxidTransferenciaFinanceira
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("nmTransferencia").AsString = glfContainerAuxGridExcluiLinha.FieldByName("nmTransferencia").AsString
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("vlTransferidoFR").AsCurrency = glfContainerAuxGridExcluiLinha.FieldByName("vlTransferidoFR").AsCurrency
                                            lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("CdFonteRecurso").AsInteger = glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger
                                            If glfGridData.ColunaPorNome("cdAplicacao").Visivel Then
                                                lctrPPATransferenciaFinanceiraFR_Exclui.Data.FieldByName("cdAplicacao").AsString = fugRetornaidCdAplicacao(supTiraMascara(glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString, lintAuxiliar), 0)
                                            End If

                                            If Not lctrPPATransferenciaFinanceiraFR_Exclui.Executar Then GoTo Erro_cmdOK_Click

                                            glbFuncao = Me.Caption
                                            lstrLogTransacao = "Exclusão: Código da Transferência Financeira: " & mskcdTransferenciaFinanceira.Text & _
                                                               " | Fonte de Recurso: " & glfContainerAuxGridExcluiLinha.FieldByName("cdFonteRecurso").AsInteger & _
                                                               " | Cód. Aplicação/Detalhamento FR: " & glfContainerAuxGridExcluiLinha.FieldByName("cdAplicacao").AsString
                                            If Not funIncluiLog(ldtmDataAux, glbFuncao, lstrLogTransacao, "A") Then GoTo Erro_cmdOK_Click
                                        End If

                                        ' Closed on every pass, whether or not a row matched,
                                        ' before moving to the next deleted line.
                                        lrsPG.Close()

                                        glfContainerAuxGridExcluiLinha.MoveNext()
                                    Loop

                                End If
                            End If

                        End If

                        'Log de Transação
                        glbFuncao = Me.Caption
                        ' The final log text says Inserção or Alteração depending on lblnInseriu
                        ' and includes the formatted total. The commit happens only when this log
                        ' call succeeds; the handler then resets the pointer, clears the form and
                        ' exits before reaching the label.
                        glbServico = If(lblnInseriu, "Inserção", "Alteração") & " Código da Transferência Financeira: " & Me.mskcdTransferenciaFinanceira.Text & _
                                     " | Data de Alteração: " & Me.mskdtAlteracao.Text & _
                                     " | Valor:" & Format6(txtVlMovimento.Text, "####,###,###,##0.00", 0, 0)

                        If funIncluiLog(ldtmDataAux, glbFuncao, glbServico, "A") Then
                            Call sugCommitTrans()
                            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                            Call supLimpaForm(Me)
                            Exit Sub
                        End If
                    End If

' Reached by GoTo on any failure, by a runtime error after the On Error line, or by falling
' through when the header write or the final log returns False. lstrMsg_Auxiliar is empty except
' in the row-not-found case.
Erro_cmdOK_Click:

                    Call sugRollback()
                    Call sugTrataMensagensSistema(lstrMsg_Auxiliar)
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the report panel at a fixed position and brings it to the front. It preselects option
    ''' 1 when the PPA module is active and option 0 otherwise, then moves focus to the OK button.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        PanRelatorio.Visible = True
        PanRelatorio.Top = 150
        PanRelatorio.Left = 1300
        PanRelatorio.ZOrder(0)
        If glbModuloPPA Then
            optOpcaoRelatorio(1).Value = True
        Else
            optOpcaoRelatorio(0).Value = True
        End If

        Call supVoltaCampo(cmdOK)

    End Sub

End Class
