' Edits the signature setup of one report for a management unit group in the current fiscal year.
' Each setup is a header record, holding a print flag and a line skip count, plus an ordered list
' of at most LIMITE_LINHA signers shown in an editable grid. Form_Load builds the grid and two
' table containers. Leaving the group field loads the header and its signers, or puts a new header
' in insert mode. Grid events keep the order numbers sequential and reject repeated or unknown
' signers. Grava replaces the header and all of its signers inside one transaction, and Exclui
' deletes both, so the group must be accepted before either button acts on glfDB.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core

Public Class clrConfigAssinaturaRelatorio
    Inherits SUControlador

    ''' <summary>
    ''' Drives the lookup dialog and the validation of the group code typed in mskCdGrupoUG.
    ''' </summary>
    Private glfGrupoUg As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Holds the header row of ConfiguracaoAssinatura for the chosen group, report and year;
    ''' mskCdGrupoUG_Leave positions it before any save or delete.
    ''' </summary>
    Private glfDB As clsContainerDB
    ''' <summary>
    ''' Holds the signer rows of ConfiguracaoAssinaturaAssinante belonging to the header in glfDB.
    ''' </summary>
    Private glfDB2 As clsContainerDB

    ''' <summary>
    ''' Declared WithEvents so the DepoisExcluir, DepoisInserir and ValidateCell handlers below can
    ''' renumber and check rows.
    ''' </summary>
    Private WithEvents glfGridAssinante As clsGridData
    ''' <summary>
    ''' Report code set through Relatorio; it is part of the header key in every select and save.
    ''' </summary>
    Private glfCdRelatorio As Integer
    Private glfIgnoraAutorizacao As Boolean
    ''' <summary>
    ''' When True, the group code is filled in from the institution and the user cannot change it.
    ''' </summary>
    Private glfBloqueiaUnidadeGestora As Boolean
    ''' <summary>
    ''' Set only by sbbButtonBar_Limpa; with a locked group it lets the stored print flag reach
    ''' cboImprime once, so later reloads from cboImprime_Leave keep the user's choice.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' Maximum number of signer rows; insertion is turned off once the grid holds this many.
    ''' </summary>
    Private Const LIMITE_LINHA As Short = 5

    Public WriteOnly Property BloqueiaUnidadeGestora() As Boolean
        Set(ByVal Value As Boolean)
            glfBloqueiaUnidadeGestora = Value
        End Set
    End Property

    ''' <summary>
    ''' With a locked group the field is disabled after each load, so it is re-enabled and its Leave
    ''' logic run again to reload the record.
    ''' </summary>
    Public Sub cboImprime_Leave()
        If glfBloqueiaUnidadeGestora Then
            mskCdGrupoUG.Enabled = True
            Call mskCdGrupoUG_Leave()
        End If
    End Sub

    Public Sub Form_Load()
        Dim lwsContextID As Integer

        ' The help context id is switched only while controls receive their help ids, then the
        ' global is restored for other forms.
        lwsContextID = modConstantesGerais.glbContextIDFuncao
        modConstantesGerais.glbContextIDFuncao = 5009
        Call subPoeHelpContexIdObjetos(Form)
        modConstantesGerais.glbContextIDFuncao = lwsContextID

        Call supAtribuiPermissaoBotoes(Form)
        Call supCentralizaForm(Form)
        Call supTornaLabelTransparente(Form)

        Call sugInsereRegistroCombo(cboImprime, "Sim", 1)
        Call sugInsereRegistroCombo(cboImprime, "Não", 0)
        Call sugPosicionaCombo(cboImprime, 1)

        ' Without a report code the caption gets an "s" appended.
        If glfCdRelatorio = 0 Then Form.Text &= "s"
        subMontaGrid()

        glfDB = New clsContainerDB
        glfDB.Inicializar("ConfiguracaoAssinatura", GARMETIX.Financeira.Dominio.enuBancoFinanceira.ContaPublica, TipoParametro.dbSeeChanges)
        ' Composite key used when this container updates, inserts or deletes the header.
        glfDB.CamposChave = "cdGrupoUnidadeGestora,cdRelatorio,dtAnoExercicio"

        glfDB2 = New clsContainerDB
        glfDB2.Inicializar("ConfiguracaoAssinaturaAssinante", GARMETIX.Financeira.Dominio.enuBancoFinanceira.ContaPublica, TipoParametro.dbSeeChanges)
        ' Signer rows are keyed by header id plus position, so nrOrdem must be unique within one
        ' header.
        glfDB2.CamposChave = "cdConfiguracaoAssinatura,nrOrdem"

        ' When locked, the code is "9999" if glbTipoInstituicao is 1, otherwise glbCdUgCriacao;
        ' the TAB moves focus off the field so the record loads without user input.
        If glfBloqueiaUnidadeGestora Then
            mskCdGrupoUG.Text = If(glbTipoInstituicao = 1, "9999", glbCdUgCriacao)
            Call supSendKeys("{TAB}", False)
        End If
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Call supFechaForm()
        glfGrupoUg = Nothing
        glfDB = Nothing
        glfDB2 = Nothing
        glfGridAssinante = Nothing
        glfCdRelatorio = Nothing
        glfIgnoraAutorizacao = Nothing
        glfBloqueiaUnidadeGestora = Nothing
    End Sub

    Public WriteOnly Property Relatorio() As Integer
        Set(ByVal Value As Integer)
            glfCdRelatorio = Value
        End Set
    End Property

    Public WriteOnly Property IgnoraAutorizacao() As Boolean
        Set(ByVal Value As Boolean)
            glfIgnoraAutorizacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the group lookup for all group types and writes the chosen code into mskCdGrupoUG.
    ''' </summary>
    Public Sub mskCdGrupoUG_ButtonClick()
        Call glfGrupoUg.subConsulta_GrupoUnidadeGestora(mskCdGrupoUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Runs only when the group code passes validation. A found header enables Exclui, fills the
    ''' print flag and line skip, and loads its signers sorted by nrOrdem. A missing header is put
    ''' in insert mode and the signer list is emptied. Either way the group is locked and Grava
    ''' enabled.
    ''' </summary>
    Public Sub mskCdGrupoUG_Leave()
        If glfGrupoUg.funCritica_GrupoUnidadeGestora(mskCdGrupoUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            glfDB.Servico = enumContainerDBServico.enuSelect
            ' The filter is built by concatenating the field text, the report code and
            ' glbExercicio, matching the three key fields of glfDB.
            glfDB.Selecionar("cdGrupoUnidadeGestora = " & mskCdGrupoUG.Text & " AND cdRelatorio = " & glfCdRelatorio & " AND dtAnoExercicio = " & glbExercicio, "")

            If Not glfDB.Data.EOF Then
                sbbButtonBar.Buttons("Exclui").Enabled = True

                ' With a locked group the print flag is taken from the record only on the first
                ' load after a clear (see glfPrimeiraVez).
                If glfBloqueiaUnidadeGestora Then
                    If glfPrimeiraVez Then
                        Call sugPosicionaCombo(cboImprime, glfDB("idImprime").AsInteger)
                        glfPrimeiraVez = False
                    End If
                Else
                    Call sugPosicionaCombo(cboImprime, glfDB("idImprime").AsInteger)
                End If
                mskNrSaltoLinha.Text = glfDB("nrSaltoLinha").AsInteger

                glfDB2.Servico = enumContainerDBServico.enuSelect
                glfDB2.Selecionar("cdConfiguracaoAssinatura = " & glfDB("cdConfiguracaoAssinatura").AsInteger, "")
                glfGridAssinante.Dados.LoadFromContainer(glfDB2.Data, "", False)
                glfGridAssinante.Dados.OrderBy("nrOrdem")
                glfGridAssinante.Dados.MoveFirst()
                ' The signer table stores only codes, so each row's display name is looked up in
                ' Assinante.
                While Not glfGridAssinante.Dados.EOF
                    glfGridAssinante.Dados.FieldByName("nmAssinante").AsString = FunRetonaNomeAssinante(glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger)
                    glfGridAssinante.Dados.MoveNext()
                End While
                glfGridAssinante.Dados.MoveFirst()
                glfGridAssinante.Atualiza()
            Else
                glfDB.Data.Insert()
                glfDB2.Data.DeleteAll()
            End If

            mskCdGrupoUG.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' After a delete, every remaining row's nrOrdem is set to its current index, keeping the order
    ''' free of gaps. For example, deleting the middle one of three rows leaves two rows numbered by
    ''' their new positions. The cursor is saved and restored around the loop.
    ''' </summary>
    Public Sub glfGridAssinante_DepoisExcluir(Row As Integer) Handles glfGridAssinante.DepoisExcluir
        glfGridAssinante.Dados.SaveIndex()
        glfGridAssinante.Dados.MoveFirst()
        While Not glfGridAssinante.Dados.EOF
            glfGridAssinante.Dados.FieldByName("nrOrdem").AsInteger = glfGridAssinante.Dados.Index
            glfGridAssinante.Dados.MoveNext()
        End While
        glfGridAssinante.Atualiza()
        glfGridAssinante.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' A new row takes its position in the data set as its order number.
    ''' </summary>
    Public Sub glfGridAssinante_DepoisInserir(Row As Integer) Handles glfGridAssinante.DepoisInserir
        glfGridAssinante.Dados.FieldByName("nrOrdem").AsInteger = glfGridAssinante.Dados.Index
        glfGridAssinante.AtualizaLinha(Row)
    End Sub

    ''' <summary>
    ''' For the code column, the whole grid is scanned for the same code on another row, and the
    ''' cursor is restored before any exit. The name is then looked up: an empty name means the code
    ''' is not registered, and the integration rule can also reject it. Any rejection cancels the
    ''' edit.
    ''' </summary>
    Public Sub glfGridAssinante_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridAssinante.ValidateCell
        If ColumnName = "cdAssinante" Then
            glfGridAssinante.Dados.SaveIndex()
            glfGridAssinante.Dados.MoveFirst()
            While Not glfGridAssinante.Dados.EOF
                If glfGridAssinante.Dados.FieldByName("cdAssinante").AsString = Value AndAlso glfGridAssinante.Dados.Index <> Row Then
                    Call supSMsgBox("Assinante já informado.", MB_ICONEXCLAMATION)
                    Call glfGridAssinante.Dados.LoadIndex()
                    Cancel = True
                    Exit Sub
                End If
                glfGridAssinante.Dados.MoveNext()
            End While
            Call glfGridAssinante.Dados.LoadIndex()
            ' After LoadIndex the cursor is back on the edited row, so the name lands on that row.
            glfGridAssinante.Dados.FieldByName("nmAssinante").AsString = FunRetonaNomeAssinante(Value)
            If glfGridAssinante.Dados.FieldByName("nmAssinante").AsString = "" Then
                Call supSMsgBox("Assinante não cadastrado.", MB_ICONEXCLAMATION)
                Cancel = True
                Exit Sub
            ElseIf Not FunValidarIntegracao1Doc(Value) Then
                Cancel = True
                Exit Sub
            Else
                Call glfGridAssinante.AtualizaLinha(Row)
            End If
        End If
        ' Reached only when the edit was not cancelled; with four rows insertion stays allowed,
        ' and with five it is turned off.
        glfGridAssinante.PermiteInserirRegistros = glfGridAssinante.Dados.Count < LIMITE_LINHA
    End Sub

    ''' <summary>
    ''' Recomputes the insert allowance after a row is removed, using the same limit.
    ''' </summary>
    Public Sub trgAssinante_RowDelete(ByVal Row As Integer)
        glfGridAssinante.PermiteInserirRegistros = glfGridAssinante.Dados.Count < LIMITE_LINHA
    End Sub

    ''' <summary>
    ''' Keeps the data cursor on the grid's selected row, so FieldByName calls elsewhere act on that
    ''' row.
    ''' </summary>
    Public Sub trgAssinante_RowChange() Handles trgAssinante.RowChange
        glfGridAssinante.Dados.Index = trgAssinante.RowIndex
    End Sub

    ''' <summary>
    ''' Asks for confirmation and, unless authorization is ignored, checks delete permission.
    ''' Signers are deleted before the header inside one transaction. Any Err.Raise jumps to Erro,
    ''' which rolls back if a transaction is open.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Erro

        If supConfirmaExclusao() Then
            ' OrElse skips both permission checks entirely when glfIgnoraAutorizacao is set.
            If glfIgnoraAutorizacao OrElse (supPermiteExclusao(Form, False, True) AndAlso supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui")) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled = False

                glfDB.Servico = enumContainerDBServico.enuDelete
                glfDB2.Servico = enumContainerDBServico.enuDelete

                Call sugBeginTrans()

                If Not glfDB2.Executar() Then Call Err.Raise(9999, vbEmpty, "Não foi possível excluir assinante.")
                If Not glfDB.Executar() Then Call Err.Raise(9999, vbEmpty, "Não foi possível excluir configuração.")

                Call sugCommitTrans()

                Call supLimpaForm(Form)
            End If
        End If

        GoTo SAIR
Erro:
        ' Rolls back only if the transaction was actually started, since the error may come before
        ' sugBeginTrans.
        If glbInTransacao Then Call sugRollback()
        Call supSMsgBox("Erro ao excluir:" & vbNewLine & Err.Description, MB_ICONERROR)
' Both success and error paths end here so the hourglass is always reset.
SAIR:
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' When printing is Sim (1), a grid that is empty or has one row without a code is refused.
    ''' Otherwise the header fields are copied from the form. Inside one transaction the existing
    ''' signers are deleted by SQL, the header is written, and the grid rows are inserted as the new
    ''' signer set.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo Erro

        ' And, not AndAlso, is used, so all three parts are evaluated; the code test reads the
        ' current row.
        If (fugRetornaValorCombo(cboImprime) = 1) And (glfGridAssinante.Dados.Count <= 1) And (glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger = 0) Then
            Call supSMsgBox("Informe ao menos um assinante.", MB_ICONEXCLAMATION)
            Call supVoltaCampo(trgAssinante)
            Exit Sub
        End If

        If glfIgnoraAutorizacao OrElse (supPermiteGravacao(Form, False, True) AndAlso supVerificaAutorizacao(sbbButtonBar.Menu, "Grava")) Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            glfDB.Servico = enumContainerDBServico.enuUpdateInsert

            ' The text of the mask fields is converted implicitly to integers when assigned.
            glfDB("cdGrupoUnidadeGestora").AsInteger = mskCdGrupoUG.Text
            glfDB("cdRelatorio").AsInteger = CInt(glfCdRelatorio)
            glfDB("dtAnoExercicio").AsInteger = glbExercicio
            glfDB("idImprime").AsInteger = fugRetornaValorCombo(cboImprime)
            glfDB("nrSaltoLinha").AsInteger = mskNrSaltoLinha.Text

            Call sugBeginTrans()

            ' Removing every stored signer first lets the grid content fully replace the old list
            ' instead of merging with it.
            If Not supExecutaSQL("DELETE FROM ConfiguracaoAssinaturaAssinante WHERE cdConfiguracaoAssinatura = " & glfDB("cdConfiguracaoAssinatura").AsInteger, 0, glbDataBasePAODBC) Then Call Err.Raise(9999, vbEmpty, "Não foi possível excluir assinante.")

            If Not glfDB.Executar() Then Call Err.Raise(9999, vbEmpty, "Não foi possível gravar configuração.")

            ' Signers are inserted only when the grid has a row and the current row carries a
            ' nonzero code.
            If (glfGridAssinante.Dados.Count >= 1) And (glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger <> 0) Then
                glfDB2.Servico = enumContainerDBServico.enuInsert
                glfDB2.Data.LoadFromContainer(glfGridAssinante.Dados, "", False)

                ' A header just inserted still shows id 0 here, so it is reselected by group,
                ' report and year to read the id it was stored with.
                If glfDB("cdConfiguracaoAssinatura").AsInteger = 0 Then
                    glfDB.Servico = enumContainerDBServico.enuSelect
                    glfDB.Selecionar("cdGrupoUnidadeGestora = " & mskCdGrupoUG.Text & " AND cdRelatorio = " & glfCdRelatorio & " AND dtAnoExercicio = " & glbExercicio, "")
                End If
                ' Every copied signer row is stamped with the header id before the insert.
                While Not glfDB2.Data.EOF
                    glfDB2("cdConfiguracaoAssinatura").AsInteger = glfDB("cdConfiguracaoAssinatura").AsInteger
                    glfDB2.Data.MoveNext()
                End While
                If Not glfDB2.Executar() Then Call Err.Raise(9999, vbEmpty, "Não foi possível gravar assinante.")
            End If
            Call sugCommitTrans()

            Call supLimpaForm(Form)
        End If

        GoTo SAIR
Erro:
        If glbInTransacao Then Call sugRollback()
        Call supSMsgBox("Erro ao gravar:" & vbNewLine & Err.Description, MB_ICONERROR)
SAIR:
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Resets every field and re-enables insertion in the empty grid. With a locked group, the code
    ''' is refilled and disabled and glfPrimeiraVez is set. Focus goes to cboImprime, whose Leave
    ''' reloads the record.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        mskCdGrupoUG.Enabled = True
        mskCdGrupoUG.Clear()
        mskNrSaltoLinha.Clear()
        Call sugPosicionaCombo(cboImprime, 1)
        glfGridAssinante.Dados.DeleteAll()
        glfGridAssinante.Atualiza()
        glfGridAssinante.PermiteInserirRegistros = True

        If glfBloqueiaUnidadeGestora Then
            mskCdGrupoUG.Text = CType(If(glbTipoInstituicao = 1, 9999, glbCdUgCriacao), String)
            mskCdGrupoUG.Enabled = False
            glfPrimeiraVez = True
            Call subVoltaCampo(cboImprime)
        Else
            Call supVoltaCampo(mskCdGrupoUG)
        End If
    End Sub

    ''' <summary>
    ''' The "Assinante" button opens the signer registration form as a modal dialog.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        If parEvento = "Assinante" Then Call supAbreFormModal(supInicializaFormModal(Of frmAssinanteRelatorio, clrAssinanteRelatorio)(), "", True)
    End Sub

    ''' <summary>
    ''' Lookup for the code column's button: the global query settings select code and name from
    ''' Assinante, ordered by name. When an item is chosen, the first supRetiraRetorno value fills
    ''' the active cell with the code and the second gives the name. The selection is then cleared
    ''' and focus moves on with TAB. It returns True in every case.
    ''' </summary>
    Public Function subClickConsultacdAssinante() As Boolean
        glbConnect = glbDataBasePAODBC.Connect

        glbTituloConsulta = "Assinante de Relatórios"
        glbNomeTabela = ""
        glbCodigoConsulta = 1

        glbCampo = "[cdAssinante] [nmAssinante]"
        glbRetorno = "[cdAssinante] [nmAssinante]"
        glbNomeColunas = "[Código] [Nome]"

        glbSQL = "SELECT cdAssinante, " & _
                 "       nmAssinante " & _
                 "  FROM Assinante " & _
                 " ORDER BY nmAssinante"

        Call supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)

        If glbItemSelect <> "" Then
            glfGridAssinante.PreencheCelulaAtiva(supRetiraRetorno())
            glfGridAssinante.Dados.FieldByName("nmAssinante").AsString = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            Call supSendKeys("{TAB}", False)
        End If

        subClickConsultacdAssinante = True
    End Function

    ''' <summary>
    ''' Builds the four grid columns. Only the code column is editable and has a lookup button. The
    ''' hidden cdConfiguracaoAssinatura column lets Grava load the grid straight into glfDB2 and
    ''' stamp each row with the header id.
    ''' </summary>
    Private Sub subMontaGrid()
        glfGridAssinante = fugLiberaCriaGridData(glfGridAssinante)
        glfGridAssinante.Grid = trgAssinante
        glfGridAssinante.Editavel = True
        glfGridAssinante.ExcluirLinhaVaziaAoSair = True
        glfGridAssinante.PermiteInserirRegistros = True
        glfGridAssinante.PermiteExcluirRegistros = True

        glfGridAssinante.AdicionaColuna("cdAssinante", enuGridColumnType.Numerica, "Código")
        glfGridAssinante.AdicionaColuna("nmAssinante", enuGridColumnType.Texto, "Nome")
        glfGridAssinante.AdicionaColuna("nrOrdem", enuGridColumnType.Numerica, "Ordem")
        glfGridAssinante.AdicionaColuna("cdConfiguracaoAssinatura", enuGridColumnType.Numerica, "cdConfiguracaoAssinatura")

        glfGridAssinante.ColunaPorNome("cdAssinante").Editavel = True
        glfGridAssinante.ColunaPorNome("cdAssinante").ExibirBotaoConsulta = True
        glfGridAssinante.ColunaPorNome("cdAssinante").subClickButton = Form
        glfGridAssinante.ColunaPorNome("cdAssinante").AlinhamentoConteudo = SUGridAlignment.Center
        glfGridAssinante.ColunaPorNome("cdAssinante").Tamanho = 6
        glfGridAssinante.ColunaPorNome("cdAssinante").Largura = 10

        glfGridAssinante.ColunaPorNome("nmAssinante").Editavel = False
        glfGridAssinante.ColunaPorNome("nmAssinante").Tamanho = 66

        glfGridAssinante.ColunaPorNome("nrOrdem").Editavel = False
        glfGridAssinante.ColunaPorNome("nrOrdem").Tamanho = 3
        glfGridAssinante.ColunaPorNome("nrOrdem").AlinhamentoConteudo = SUGridAlignment.Right

        glfGridAssinante.ColunaPorNome("cdConfiguracaoAssinatura").Visivel = False

        glfGridAssinante.MontaGrid()
    End Sub

    ''' <summary>
    ''' Returns False, after a message, only when document integration is active and the signer has
    ''' no linked person (cdPessoa &gt; 0 fails). In every other case it returns True.
    ''' </summary>
    Private Function FunValidarIntegracao1Doc(ByVal parCdAssinante As Integer) As Boolean
        Dim lobjIntegracaoGestaoDocumentosAplicacao As GARMETIX.Financeira.Aplicacao.IIntegracaoGestaoDocumentosServico
        lobjIntegracaoGestaoDocumentosAplicacao = New GARMETIX.Financeira.Aplicacao.IntegracaoGestaoDocumentosServico(False)

        If lobjIntegracaoGestaoDocumentosAplicacao.Integrado1Doc() AndAlso Not supExisteSQL(
             $"SELECT TOP 1 1 FROM Assinante" &
             $" WHERE cdAssinante = {parCdAssinante}" &
             $"    AND cdPessoa > 0", 512, glbDataBasePAODBC) Then
            Call supSMsgBox("Não é possível selecionar um assinante que não está vinculado a uma pessoa. Verifique o cadastro do assinante e tente novamente.", vbInformation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The final "" argument is the result when no row matches, which ValidateCell treats as an
    ''' unregistered signer.
    ''' </summary>
    Private Function FunRetonaNomeAssinante(ByVal parCdAssinante As Integer) As String
        Return supValorSQL($"SELECT nmAssinante FROM Assinante WHERE cdAssinante = {parCdAssinante}", 512, glbDataBasePAODBC, "nmAssinante", "")
    End Function

    ''' <summary>
    ''' Moves the selected signer one place down by swapping order numbers with the next row. For
    ''' example, orders 2 and 3 become 3 and 2, and OrderBy swaps them. Both affected rows are
    ''' redrawn and the grid selection follows the moved row. Row 0 and the last row are excluded.
    ''' </summary>
    Public Sub btnDown_Click()
        If trgAssinante.RowIndex <> 0 AndAlso trgAssinante.RowIndex <> trgAssinante.Rows Then
            glfGridAssinante.Dados.SaveIndex()
            glfGridAssinante.Dados.FieldByName("nrOrdem").AsInteger += 1
            glfGridAssinante.Dados.MoveNext()
            glfGridAssinante.Dados.FieldByName("nrOrdem").AsInteger -= 1
            glfGridAssinante.Dados.OrderBy("nrOrdem")
            glfGridAssinante.Dados.LoadIndex()

            glfGridAssinante.AtualizaLinha(trgAssinante.RowIndex)
            glfGridAssinante.PreencheCelulaAtiva(glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger)

            trgAssinante.RowIndex += 1
            glfGridAssinante.AtualizaLinha(trgAssinante.RowIndex)
            glfGridAssinante.PreencheCelulaAtiva(glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger)

            Call supVoltaCampo(trgAssinante)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnDown_Click: the order number is swapped with the previous row and the selection
    ''' moves up. Row 1 and anything before it are excluded, so the first signer cannot go higher.
    ''' </summary>
    Public Sub btnUp_Click()
        If trgAssinante.RowIndex > 1 Then
            glfGridAssinante.Dados.SaveIndex()
            glfGridAssinante.Dados.FieldByName("nrOrdem").AsInteger -= 1
            glfGridAssinante.Dados.MovePrevious()
            glfGridAssinante.Dados.FieldByName("nrOrdem").AsInteger += 1
            glfGridAssinante.Dados.OrderBy("nrOrdem")
            glfGridAssinante.Dados.LoadIndex()

            glfGridAssinante.AtualizaLinha(trgAssinante.RowIndex)
            glfGridAssinante.PreencheCelulaAtiva(glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger)

            trgAssinante.RowIndex -= 1
            glfGridAssinante.AtualizaLinha(trgAssinante.RowIndex)
            glfGridAssinante.PreencheCelulaAtiva(glfGridAssinante.Dados.FieldByName("cdAssinante").AsInteger)

            Call supVoltaCampo(trgAssinante)
        End If
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador, which the inherited Form and control bindings use.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Controls of the bound form, declared WithEvents so handlers such as trgAssinante_RowChange
    ''' receive their events.
    ''' </summary>
    Public WithEvents cboImprime As ISUComboBox

    Public WithEvents mskCdGrupoUG As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents mskNrSaltoLinha As ISUMask

    Public WithEvents trgAssinante As ISUGrid

    Public WithEvents btnDown As ISUCommandButton

    Public WithEvents btnUp As ISUCommandButton
End Class
