' Drives a form that edits the lotações of one organogram, one level at a time, in a virtual grid
' backed by the lotacoes list. The user first leaves the organogram field, which loads its mask
' and flags, then the level field, which lays out the grid columns, then the parent lotação field,
' whose Leave handler calls CarregarLotacoes to fill the list. Grid events read and write
' LotacaoModel objects through GetObjectByGridRowIndex over the non-deleted items. Grava and
' Exclui validate first, then write through the DAOs between supBeginTrans and supCommitTrans,
' rolling back on any error. Lotação deletes, updates and inserts are each paired with a
' triggerTCE call that gets its arguments through the shared parametrosTCE container, so
' Form_Initialize must create both before any other handler uses them.
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class clrLotacao
    Inherits SUControlador

    ''' <summary>
    ''' The four DAOs are built once per controller from the global ODBC handles; lotacaoDao is the
    ''' only one that is also given glbDataBaseODBC.
    ''' </summary>
    Private ReadOnly localDao As LocalDAO = New LocalDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly lotacaoDao As LotacaoDao = New LotacaoDao(glbDatabaseEmpresaODBC, glbDataBaseODBC)
    Private ReadOnly nivelDao As NivelDAO = New NivelDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly organogramaDao As OrganogramaDAO = New OrganogramaDAO(glbDatabaseEmpresaODBC)
    ''' <summary>
    ''' Filled from the organogram's cdIndicadorFuncional in CarrregarInformacoesDoOrganograma. A
    ''' value of 0 hides lblIndicadorFuncional. The value also filters sequence lookups, tooltips,
    ''' the report and the headcounts.
    ''' </summary>
    Private indicadorFuncionalSelecionado As Integer
    ''' <summary>
    ''' MoveTela resets this to False whenever an organogram is loaded. When it is set, it locks the
    ''' code and name columns, forces optLocContabil, disables demitidos and row deletion, and
    ''' switches the column layout and several validations.
    ''' </summary>
    Private lotacaoPorLocalContabil As Boolean
    ''' <summary>
    ''' Grid rows map to this list's non-deleted items in order, so row 1 is the first item not
    ''' marked deleted. Deleted items stay in the list, with their flag, until sbbButtonBar_Grava
    ''' writes them; LimparLotacoes empties it.
    ''' </summary>
    Private lotacoes As List(Of LotacaoModel) = New List(Of LotacaoModel)
    ''' <summary>
    ''' Holds the organogram's dsMascara once MoveTela runs. It is passed to supEditaMascara,
    ''' supCompletaMascara, supDesceNivelMascara and supDigitaMascara to convert between masked
    ''' codes and plain ones.
    ''' </summary>
    Private mascaraOrganogama As Object = String.Empty
    ''' <summary>
    ''' Level typed in mskcdnivel; 0 means no level is chosen, which turns off the level filter in
    ''' InternalCarregarLotacoes and the level check in trgLotacao_CellValidate.
    ''' </summary>
    Private nivelSelecionado As Integer
    ''' <summary>
    ''' True when the organogram code is above 999. It swaps the local columns for the sequence
    ''' column 10 and disables the principal, option and demitidos controls.
    ''' </summary>
    Private organogramaComIndicadorFuncional As Boolean
    ''' <summary>
    ''' Set from funOrganogramaPrincipal; the deletion validations check for allocated employees and
    ''' history only when it is True.
    ''' </summary>
    Private organogramaPrincipal As Boolean
    Private organogramaSelecionado As Integer
    ''' <summary>
    ''' One container row reused by every trigger call. LimparParametrosTCE resets its fields before
    ''' most calls so values from a previous lotação are not sent again.
    ''' </summary>
    Private parametrosTCE As clsContainer
    ''' <summary>
    ''' Chosen by FactoryTriggerTCE_Initialize from the company's state abbreviation.
    ''' </summary>
    Private triggerTCE As ITriggerTCE
    ''' <summary>
    ''' Level count of the organogram mask, as written back by supTiraMascara in MoveTela.
    ''' nivelSelecionado equal to ultimoNivel marks the leaf level, where a local or an indicator
    ''' sequence is required.
    ''' </summary>
    Private ultimoNivel As Integer

    Public WithEvents cboConsultaLocal As ISUComboBox
    Public WithEvents chkIncluirDemitidos As ISUCheckBox
    Public WithEvents chkPrincipal As ISUCheckBox
    Public WithEvents Label3_000 As ISULabel
    Public WithEvents Label3_002 As ISULabel
    Public WithEvents lblIndicadorFuncional As ISULabel
    Public WithEvents lstLotacao As ISUListBox
    Public WithEvents mskcdnivel As ISUMask
    Public WithEvents mskcdOrganograma As ISUMask
    Public WithEvents mskdtRef As ISUMask
    Public WithEvents optLocContabil As ISUOptionButton
    Public WithEvents OptLocTrab As ISUOptionButton
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgLotacao As ISUGrid
    Public WithEvents txtcdLotacao As ISUMask

    ''' <summary>
    ''' Sets the form up in a fixed order: triggers and parameters first, then a cleared form preset
    ''' to the principal organogram, then the local filter combo, permissions, layout and the
    ''' reference date. Any error restores the pointer and is shown by supTrataErro.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Screen6.MousePointer = 11

            ' Creates triggerTCE; calling triggerTCE.Init before this would hit a Nothing
            ' reference.
            Form_Initialize()

            triggerTCE.Init(Form)

            ' Limpa_Form clears the organogram because the level field is still empty, so the
            ' principal organogram is written right after it.
            Limpa_Form()
            Me.mskcdOrganograma.Text = CStr(glbcdOrganogramaPrincipal)
            Me.organogramaSelecionado = glbcdOrganogramaPrincipal
            CarrregarInformacoesDoOrganograma()

            CarregarComboBoxConsultaLocal()

            Call supAtribuiPermissaoBotoes(Form)

            Call supTornaLabelTransparente(Form)

            Call MaximizaForm(Form)

            ' Replaces the current-month date that Limpa_Form wrote with the stored reference
            ' date, in mmyyyy form for the mask.
            Me.mskdtRef.Text = Format6(CDate6(LeDataReferencia()), "mmyyyy", 0, 0)

            Me.chkIncluirDemitidos.Checked = False    ' Não traz Demitidos
            Me.OptLocTrab.Enabled = True    ' Lotação por Local Trabalho
            Me.optLocContabil.Enabled = True    ' Lotação por Local Contábil

            ' Ajustar o layout do relatorio de acordo com o banco de dados
            lotacaoDao.AjustarRelatorio()
        Catch
            Screen6.MousePointer = 0
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Can stop the form from closing by setting Cancel. Organogram codes above 100 close without
    ''' any check.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Dim organograma As OrganogramaModel

        If organogramaSelecionado > 100 Then Exit Sub

        ' In work-location mode, the organogram may be flagged to link every local and
        ' funIntegridadeLocal may report a gap. The user must then either accept creating lotações
        ' for the unlinked locals or stay on the form.
        If Not lotacaoPorLocalContabil AndAlso organogramaSelecionado > 0 Then
            organograma = organogramaDao.Obter(organogramaSelecionado, "inVincularTodosLocais")

            If Not organograma Is Nothing AndAlso organograma.inVincularTodosLocais Then
                If funIntegridadeLocal(organogramaSelecionado, 1, "", False) Then
                    If supFMsgBox("Não existe vinculação de local no organograma. Confirma a criação da Lotação dos Locais não Vinculados?", vbYesNo, 0) = vbYes Then
                        CriacaoLotacaoNaoVinculados(organogramaSelecionado, 1)
                    Else
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        Else
            ' Reached in local-contábil mode or with no organogram. Because this test requires an
            ' organogram, only contábil mode with a typed lotação can ask for confirmation here.
            If organogramaSelecionado > 0 AndAlso Not String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) Then
                Dim codigoLotacao As Integer = 0
                Dim lotacao As String = Me.txtcdLotacao.Text

                ' The stripped text is discarded; only the integer that supTiraMascara writes into
                ' codigoLotacao is passed to Existe.
                Call supTiraMascara(lotacao, codigoLotacao)

                If lotacaoDao.Existe(organogramaSelecionado, codigoLotacao) Then
                    Dim mensagem As String = "Não existe vinculação de todos os locais contábeis no organograma. Confirma saída?"

                    If supFMsgBox(mensagem, vbYesNo + vbQuestion, 0) <> vbYes Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the Nivel lookup, filtered by the current organogram through glbParametro;
    ''' ConsultaTabela returns the pick in glbItemSelect. Sending TAB after a pick moves focus away,
    ''' so mskCdNivel_Leave validates the new value.
    ''' </summary>
    Public Sub mskcdnivel_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = 11

            glbParametro = Me.organogramaSelecionado

            ConsultaTabela("Nivel", "")

            If Not String.IsNullOrWhiteSpace(glbItemSelect) Then
                Me.mskcdnivel.Text = glbItemSelect
                Call supVoltaCampo(Me.mskcdnivel)
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(Me.mskcdnivel)
            End If
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' The local filter combo stays disabled until leaving the level decides whether it applies.
    ''' </summary>
    Public Sub mskCdNivel_Enter()
        Me.cboConsultaLocal.Enabled = False
    End Sub

    ''' <summary>
    ''' Validates the level and reconfigures the form for it: the caption of the parent field, the
    ''' principal checkbox, the grid columns, the local combo and the option controls.
    ''' </summary>
    Public Sub mskCdNivel_Leave()
        Try
            ' The option buttons are reset before validation so that an early exit still leaves
            ' them matching the organogram type.
            Me.OptLocTrab.Enabled = Not organogramaComIndicadorFuncional
            Me.optLocContabil.Enabled = Not organogramaComIndicadorFuncional

            If Not supValidaCampo(Me.mskcdnivel) Then
                Exit Sub
            End If

            nivelSelecionado = Val(Me.mskcdnivel.Text)

            CarrregarInformacoesDoOrganograma()
            CarregarDescricaoDoNivel()

            ' Preencher o check box de Organograma Principal apenas se existir uma vinculação de um nivel qualquer.
            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
            Me.chkPrincipal.Checked = (glbcdOrganogramaPrincipal = organogramaSelecionado)

            ' With exactly one organogram, the principal box is checked and locked. Otherwise it
            ' is unchecked and left editable, which replaces the value just set from
            ' glbcdOrganogramaPrincipal.
            Dim quantidadeDeOrganogramas As Integer = organogramaDao.QuantidadeDeOrganogramas()
            Me.chkPrincipal.Enabled = quantidadeDeOrganogramas <> 1
            Me.chkPrincipal.Checked = quantidadeDeOrganogramas = 1

            ' Se não houver um nivel retornado.
            If String.IsNullOrWhiteSpace(Me.mskcdnivel.Description) Then
                ' The level Description is the "/"-joined list from CarregarDescricaoDoNivel. It
                ' is blank when no level descriptions were found for the organogram, and the level
                ' is then reset to 0.
                nivelSelecionado = 0
                Call supSMsgBox("Nível inválido.", vbExclamation)
                Call supVoltaCampo(Me.mskcdnivel)
                Exit Sub
            End If

            ' Verificar os niveis de organograma para aplicar as devidas mascaras no label ou lotacao
            If nivelSelecionado > 0 Then
                ' The parent field takes the caption of the level above the chosen one, cut to 20
                ' characters. Choosing level 3 shows the level-2 description followed by ":";
                ' level 1 has no parent and keeps "Lotação:".
                If nivelSelecionado > 1 Then
                    txtcdLotacao.Caption = Mid(Trim(ObterDescricaoNivel(organogramaSelecionado, nivelSelecionado - 1)), 1, 20) & ":"
                Else
                    txtcdLotacao.Caption = "Lotação:"
                End If
            Else
                txtcdLotacao.Caption = "Lotação:"
            End If

            DefinirColunasVisiveisNoGrid()

            ' The local combo is enabled only at the organogram's last level in work-location
            ' mode, and it stays off for organograms with an indicator.
            Dim ultimoNivelOrganograma As Integer = nivelDao.UltimoNivelDoOrganograma(organogramaSelecionado)

            If ultimoNivelOrganograma > 0 AndAlso ultimoNivelOrganograma = nivelSelecionado AndAlso Not lotacaoPorLocalContabil Then
                Me.cboConsultaLocal.Enabled = Not organogramaComIndicadorFuncional
            End If

            ' Única opção para Lotação Contábil
            If lotacaoPorLocalContabil Then
                Me.chkIncluirDemitidos.Enabled = False
                Me.chkIncluirDemitidos.Checked = False

                Me.OptLocTrab.Enabled = False
                Me.optLocContabil.Enabled = False
                Me.optLocContabil.Checked = True

                Me.Label3_000.Enabled = False
                Me.Label3_002.Enabled = False
            Else
                Me.chkIncluirDemitidos.Enabled = Not organogramaComIndicadorFuncional
                Me.OptLocTrab.Enabled = Not organogramaComIndicadorFuncional
                Me.optLocContabil.Enabled = Not organogramaComIndicadorFuncional
                Me.Label3_000.Enabled = Not organogramaComIndicadorFuncional
                Me.Label3_002.Enabled = Not organogramaComIndicadorFuncional
            End If
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as the level button, for the Organograma table and without an organogram
    ''' filter.
    ''' </summary>
    Public Sub mskcdOrganograma_ButtonClick()
        Try
            DoEvents6()

            Screen6.MousePointer = 11

            ConsultaTabela("Organograma", "")

            If glbItemSelect <> "" Then
                Me.mskcdOrganograma.Text = glbItemSelect
                Call supVoltaCampo(Me.mskcdOrganograma)
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(Me.mskcdOrganograma)
            End If
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Validates the organogram, loads its mask and flags, and locks the field; the field stays
    ''' locked until Limpa_Form re-enables it.
    ''' </summary>
    Public Sub mskcdOrganograma_Leave()
        Try
            If Not supValidaCampo(Me.mskcdOrganograma) Then
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(Me.mskcdOrganograma.Text) Then
                Call supSMsgBox("Informe o código do organograma.", vbExclamation)
                Call supVoltaCampo(Me.mskcdOrganograma)
                Exit Sub
            End If

            organogramaSelecionado = Val(Me.mskcdOrganograma.Text)
            ' This call fills mskcdOrganograma.Description through MoveTela, so a blank
            ' description afterwards means no organogram with this code was found.
            CarrregarInformacoesDoOrganograma()

            ' Se não houver um organograma retornado.
            If String.IsNullOrWhiteSpace(Me.mskcdOrganograma.Description) Then
                organogramaSelecionado = 0
                Call supSMsgBox("Organograma inválido.", vbExclamation)
                Call supVoltaCampo(Me.mskcdOrganograma)
                Exit Sub
            End If

            Me.mskcdOrganograma.Enabled = False

            ' Organograma esta com 4 posicoes (Indicador funcional), desabilitar opcao nivel...
            organogramaComIndicadorFuncional = (organogramaSelecionado > 999)

            Me.chkPrincipal.Enabled = Not organogramaComIndicadorFuncional
            Me.OptLocTrab.Enabled = Not organogramaComIndicadorFuncional
            Me.optLocContabil.Enabled = Not organogramaComIndicadorFuncional

            ' The code and name columns are made editable first and locked again in contábil mode,
            ' so switching organograms does not carry over the previous state.
            Me.trgLotacao.Column(1).Editable = True
            Me.trgLotacao.Column(2).Editable = True

            If Me.lotacaoPorLocalContabil Then
                Me.trgLotacao.Column(1).Editable = False
                Me.trgLotacao.Column(2).Editable = False

                Me.chkIncluirDemitidos.Enabled = False
                Me.chkIncluirDemitidos.Checked = False

                Me.OptLocTrab.Enabled = False
                Me.optLocContabil.Enabled = False
                Me.optLocContabil.Checked = True

                Me.Label3_000.Enabled = False
                Me.Label3_002.Enabled = False
            Else
                Me.chkIncluirDemitidos.Enabled = True
                Me.Label3_000.Enabled = Not organogramaComIndicadorFuncional
                Me.Label3_002.Enabled = Not organogramaComIndicadorFuncional
            End If
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Reads the reference as MM/YYYY by prefixing day "01/" before the date test; both tests only
    ''' end the handler early.
    ''' </summary>
    Public Sub mskdtRef_Change()
        Try
            If Me.mskdtRef.Mask = "##/####" AndAlso Not IsDate6("01/" & Me.mskdtRef.FormattedText) Then
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(Me.mskdtRef.Mask) Then
                Exit Sub
            End If
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Thin pass-through used by the grid tooltips, which pass the last four characters of the
    ''' organogram description as the year.
    ''' </summary>
    Public Function ObterDescricaoNivelIntegracaoContabil(ano As Integer, nivel As Integer, codigoNivel As Integer) As String
        Return lotacaoDao.ObterDescricaoNivelIntegracaoContabil(ano, nivel, codigoNivel)
    End Function

    ''' <summary>
    ''' Builds the hierarchy lines for one lotação code. The code is split on ".", and for each
    ''' segment the accumulated undotted prefix plus that segment is looked up, so "01.02.003"
    ''' queries "01", "0102" and "0102003". Found levels are shown as the masked code, " - ", then
    ''' DsLotacao, or NmLotacao when DsLotacao is blank. Missing levels are skipped, so the list can
    ''' be shorter than the segment count.
    ''' </summary>
    Public Function ObterNiveisDaLotacao(cdLotacao As String) As List(Of String)
        Dim niveis As New List(Of String)

        If cdLotacao Is Nothing Then Return niveis

        Dim codigo As String = String.Empty
        Dim codigoLotacaoEmUmaSequencia = cdLotacao.Split("."c).ToList()

        If codigoLotacaoEmUmaSequencia.Count = 0 Then Return niveis

        For Each c In codigoLotacaoEmUmaSequencia
            Dim lotacao = lotacaoDao.ObterDescricaoLotacao(organogramaSelecionado, String.Format("{0}{1}", codigo, c))

            If Not lotacao Is Nothing Then
                Dim descricao = lotacao.NmLotacao
                If Not String.IsNullOrWhiteSpace(lotacao.DsLotacao) Then descricao = lotacao.DsLotacao
                niveis.Add(String.Format("{0} - {1}", supEditaMascara(lotacao.CdLotacao, mascaraOrganogama), descricao))
            End If

            ' Appended after the lookup so that the next query includes this segment.
            codigo &= c
        Next

        Return niveis
    End Function

    ''' <summary>
    ''' Both option handlers only run supValidaCampo; the chosen option is read later by the report
    ''' and the headcount.
    ''' </summary>
    Public Sub optLocContabil_Leave()
        Try
            Call supValidaCampo(Me.optLocContabil)
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    Public Sub OptLocTrab_Leave()
        Try
            Call supValidaCampo(Me.OptLocTrab)
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the lotação typed in the parent field, not grid rows. Checks run before the
    ''' transaction. Inside it, the trigger is told first, then the integration rows and the lotação
    ''' are removed, the log is written and DeletaFiltroResultadoCod runs. The form is cleared after
    ''' commit, and any error rolls the whole transaction back.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If Not ValidarExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu(), "Exclui") Then Exit Sub
            If Not supConfirmaExclusao() Then Exit Sub

            supBeginTrans()

            Dim codigoDaLotacaoComTamanhoDefinido As Integer = 0
            Dim codigoLotacao As String = supTiraMascara(Me.txtcdLotacao.Text, codigoDaLotacaoComTamanhoDefinido)

            LimparParametrosTCE()
            ' The trigger receives level 0 and the plain code here, while a grid-row delete in
            ' sbbButtonBar_Grava sends the level field's value.
            parametrosTCE.FieldByName("CdNivel").AsString = CStr(0)
            parametrosTCE.FieldByName("CdLotacao").AsString = codigoLotacao
            parametrosTCE.FieldByName("CdOrganograma").AsInteger = organogramaSelecionado
            triggerTCE.Excluir(parametrosTCE)

            ' The contábil integration rows are removed only in contábil mode, and only when
            ' AuditaBaseDados returns True for ICLotacaoWork in GP.
            If lotacaoPorLocalContabil AndAlso AuditaBaseDados("GP", "ICLotacaoWork", " ", " ", 0) Then
                lotacaoDao.ExcluirIntegracaoContabilLotacao()
            End If

            lotacaoDao.Excluir(organogramaSelecionado, codigoLotacao)

            Call supLogAtualizacao(sbbButtonBar.Menu(), "ALT Lotacao-cdOrganograma:" & Me.mskcdOrganograma.Text)

            DeletaFiltroResultadoCod(0, 0, 4)

            supCommitTrans()

            supLimpaForm(Form)
        Catch
            Call supRollback()

            supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Persists grid edits. Rows are split into deletions, updates and inserts before the
    ''' transaction and processed in that order, each with a trigger call and a log line. Then the
    ''' principal flag, the break organogram, the integration cleanup and the creation of unlinked
    ''' locals are handled. Everything commits together, or all of it rolls back on error.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim codigoLotacaoComTamanhoDefinido As Integer = 0
        Dim codigoLotacao As String = String.Empty

        Try
            Screen6.MousePointer = 11

            If Not supVerificaAutorizacao(sbbButtonBar.Menu(), "Grava") Then Exit Sub
            If Not ValidarGravacao() Then Exit Sub

            ' Deleted rows without an Id were never stored, so they are dropped. Updates also need
            ' an Id, and inserts need a code, which leaves out the blank row that InserirLinha
            ' adds.
            Dim lotacoesExcluidas = lotacoes.Where(Function(lotacao) lotacao.Excluido AndAlso lotacao.Id > 0).ToList()
            Dim lotacoesAlteradas = lotacoes.Where(Function(lotacao) lotacao.EstadoDaEntidade = DominioBase.EstadoEntidade.Modificado AndAlso lotacao.Id > 0).ToList()
            Dim lotacoesInseridas = lotacoes.Where(Function(lotacao) lotacao.EstadoDaEntidade = DominioBase.EstadoEntidade.Novo AndAlso Not String.IsNullOrWhiteSpace(lotacao.CdLotacao)).ToList()

            supBeginTrans()

            lotacoesExcluidas.ForEach(Sub(lotacao)
                                          LimparParametrosTCE()
                                          ' CdOrganograma is set twice; the second assignment, the
                                          ' row's own organogram, is the value the trigger sees.
                                          parametrosTCE.FieldByName("CdNivel").AsInteger = CInt(Val(Me.mskcdnivel.Text))
                                          parametrosTCE.FieldByName("CdOrganograma").AsInteger = organogramaSelecionado
                                          parametrosTCE.FieldByName("CdLotacao").AsString = lotacao.CdLotacao
                                          parametrosTCE.FieldByName("CdOrganograma").AsInteger = lotacao.CdOrganograma
                                          triggerTCE.Excluir(parametrosTCE)

                                          lotacaoDao.Excluir(lotacao, "LOTACAO")

                                          Call supLogAtualizacao(sbbButtonBar.Menu(), String.Format("EXC LOTACAO-cdOrganograma: {0}-{1}", lotacao.CdLotacao, mskcdOrganograma.Text))
                                      End Sub)

            lotacoesAlteradas.ForEach(Sub(lotacao)
                                          lotacaoDao.Alterar(lotacao, "LOTACAO")

                                          ' Masking and then stripping the code gives the plain
                                          ' code for the trigger and writes its level count into
                                          ' codigoLotacaoComTamanhoDefinido.
                                          codigoLotacao = supEditaMascara(lotacao.CdLotacao, mascaraOrganogama)
                                          codigoLotacao = supTiraMascara(codigoLotacao, codigoLotacaoComTamanhoDefinido)

                                          LimparParametrosTCE()
                                          parametrosTCE.FieldByName("CdLotacao").AsString = codigoLotacao
                                          parametrosTCE.FieldByName("CdOrganograma").AsInteger = organogramaSelecionado
                                          parametrosTCE.FieldByName("CdUnidadeGestora").AsString = lotacao.Ug
                                          parametrosTCE.FieldByName("cdLocal").AsInteger = lotacao.CdLocal
                                          triggerTCE.Gravar(False, parametrosTCE)

                                          Call supLogAtualizacao(sbbButtonBar.Menu(), String.Format("ALT LOTACAO-cdOrganograma: {0}-{1}", lotacao.CdLotacao, mskcdOrganograma.Text))
                                      End Sub)

            lotacoesInseridas.ForEach(Sub(lotacao)
                                          lotacaoDao.Incluir(lotacao, "LOTACAO")

                                          codigoLotacao = supEditaMascara(lotacao.CdLotacao, mascaraOrganogama)
                                          codigoLotacao = supTiraMascara(codigoLotacao, codigoLotacaoComTamanhoDefinido)

                                          ' A new contábil lotação whose code has seven levels
                                          ' also updates the level-8 local contábil data.
                                          If Me.lotacaoPorLocalContabil And codigoLotacaoComTamanhoDefinido = 7 Then
                                              Me.lotacaoDao.AtualizarLocalContabilNivel8(Me.organogramaSelecionado, lotacao)
                                          End If

                                          LimparParametrosTCE()
                                          parametrosTCE.FieldByName("CdLotacao").AsString = codigoLotacao
                                          parametrosTCE.FieldByName("CdOrganograma").AsInteger = organogramaSelecionado
                                          parametrosTCE.FieldByName("CdUnidadeGestora").AsString = lotacao.Ug
                                          parametrosTCE.FieldByName("cdLocal").AsInteger = lotacao.CdLocal
                                          ' Gravar receives True for inserts and False for
                                          ' updates.
                                          triggerTCE.Gravar(True, parametrosTCE)

                                          Call supLogAtualizacao(sbbButtonBar.Menu(), String.Format("INC LOTACAO-cdOrganograma: {0}-{1}", lotacao.CdLotacao, mskcdOrganograma.Text))
                                      End Sub)

            ' Making this the principal organogram updates the company setting, the global
            ' glbcdOrganogramaPrincipal and the flag for linking every local, all inside the same
            ' transaction.
            If Me.chkPrincipal.Checked Then
                Me.organogramaDao.AtualizarOrganogramaPrincipalEmpresa(organogramaSelecionado)
                glbcdOrganogramaPrincipal = organogramaSelecionado
                ' Vincular todos os locais ao organograma principal
                Me.organogramaDao.AtivarVinculacaoTodosLocais()
            End If

            ' Se o nível incluido estiver vinculado no organograma de quebra, então o organograma de quebra requer atualização de suas vagas.
            If NivelEstaNoOrganogramaDeQuebra(organogramaSelecionado, nivelSelecionado) Then
                ' A level that is used by the break organogram flags that organogram for a vacancy
                ' update.
                Me.organogramaDao.AtivarAtualizacaoOrganogramaDeQuebra(Me.organogramaSelecionado)
            End If

            ' Same integration cleanup as in sbbButtonBar_Exclui, here run after the inserts.
            If Me.lotacaoPorLocalContabil AndAlso AuditaBaseDados("GP", "ICLotacaoWork", " ", " ", 0) Then
                Me.lotacaoDao.ExcluirIntegracaoContabilLotacao()
            End If

            DeletaFiltroResultadoCod(0, 0, 4)

            ' In work-location mode, organograms below 100 that link every local are checked for
            ' gaps. On confirmation, lotações are created for type 1 in this organogram, and for
            ' types 2 and 3 in the principal organogram when funIntegridadeLocal reports those
            ' gaps. The prompt appears while the transaction is still open.
            If Not Me.lotacaoPorLocalContabil Then
                If organogramaSelecionado < 100 AndAlso organogramaDao.VincularTodosLocais(organogramaSelecionado) Then
                    If funIntegridadeLocal(organogramaSelecionado, 1, "", False) Then
                        If supFMsgBox("Não existe vinculação de local no organograma. Confirma a criação da Lotação dos Locais não Vinculados?", vbYesNo, 0) = vbYes Then
                            CriacaoLotacaoNaoVinculados(organogramaSelecionado, 1)

                            If funIntegridadeLocal(organogramaSelecionado, 2, "", False) Then
                                CriacaoLotacaoNaoVinculados(glbcdOrganogramaPrincipal, 2)
                            End If

                            If funIntegridadeLocal(organogramaSelecionado, 3, "", False) Then
                                CriacaoLotacaoNaoVinculados(glbcdOrganogramaPrincipal, 3)
                            End If
                        End If
                    End If
                End If
            End If

            ' The commit is reached only when every step above succeeded; supLimpaForm then resets
            ' the screen.
            supCommitTrans()

            supLimpaForm(Form)
        Catch
            Call supRollback()

            supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Prints the lotação report for the current organogram, level and optional parent code. Rows
    ''' can be limited to lotações in use. Totals of lotações, locals and, in work-location mode,
    ''' employees follow the detail lines.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim contadorDeLotacoes As Integer
        Dim contadorDeLocais As Integer
        Dim codigoLotacao As String = String.Empty
        Dim filtrarLotacao As Boolean
        Dim nivelLotacao As Integer = 0
        Dim imprimirSomenteLotacao As Short
        Dim linhaImpressao As String
        Dim lotacao As LotacaoModel
        Dim lotacoesCarregadas As List(Of LotacaoModel)
        Dim organograma As OrganogramaModel
        Dim quantidadeDePessoas As Integer
        Dim totalDePessoas As Integer

        Try
            totalDePessoas = 0
            quantidadeDePessoas = 0
            linhaImpressao = Space(132) ' O relatório foi montado para começar na posição 1, porém é preciso iniciar com branco na primeira posição a esquerda, deslocando tudo para direita

            ' The reference field holds MM/YYYY, so "01/" is prefixed to make a full date.
            If Not IsDate6("01/" & mskdtRef.FormattedText) Then
                supSMsgBox("Data invalida!", vbExclamation)
                supVoltaCampo(mskdtRef)
                Exit Sub
            End If

            ' Filtering by the typed code applies only when its level count equals the chosen
            ' level.
            If Not String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) Then
                codigoLotacao = supTiraMascara(Me.txtcdLotacao.Text, nivelLotacao)

                filtrarLotacao = (nivelLotacao = nivelSelecionado)
            End If

            ' The Boolean comparison is stored in a Short, giving -1 for Yes and 0 for No; it is
            ' used only as a condition.
            imprimirSomenteLotacao = supFMsgBox("Imprimir somente lotação em uso ?", vbQuestion + vbYesNo, 0) = vbYes

            ' Carregar as lotacoes para impressao e validar se ha elementos
            lotacoesCarregadas = InternalCarregarLotacoes(codigoLotacao, filtrarLotacao)
            ' An empty result stops before the report is opened.
            If lotacoesCarregadas.Count = 0 Then
                supSMsgBox("Não existem lotações para o filtro informado.", vbExclamation)
                Exit Sub
            End If

            ' Dados da organograma
            organograma = organogramaDao.Obter(organogramaSelecionado, "dsOrganograma")
            Screen6.MousePointer = 11

            ' Report layout 26 gets its header values as <@...@> pairs: company, organogram code,
            ' organogram description and reference month. A False return stops printing.
            If Not supInicializaRelatorio(26, "<@" & glbNomeEmpresa & "@><@" & Me.mskcdOrganograma.Text & "@><@" & organograma.dsOrganograma & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

            For Each lotacao In lotacoesCarregadas
                ' Gives the plain code used by the allocation checks; nivelLotacao is overwritten
                ' on each pass.
                codigoLotacao = supTiraMascara(lotacao.CdLotacao, nivelLotacao)

                ' Lets the user stop a long report; the totals are still printed for the rows
                ' already done.
                If glbRelatorioCancelado Then
                    Exit For
                End If

                ' Se deve apenas imprimir as lotacoes que estao sendo utilizadas na tabela de funcionarios (Historico e Atual)
                If imprimirSomenteLotacao Then
                    ' Se filtrou por indicador funcional...
                    If indicadorFuncionalSelecionado > 0 Then
                        ' Se indicador funcional da lotacao for maior que zero...
                        If lotacao.SqIndicadorFuncional > 0 Then
                            ' Se nao existir funcionario alocado no local, pular para o proximo registro
                            If Not ExisteFuncionarioAlocado(codigoLotacao, indicadorFuncionalSelecionado, lotacao.SqIndicadorFuncional) Then Continue For
                            ' Se nao existe funcionario alocado na lotacao, pular para o proximo registro
                        ElseIf Not ExisteFuncionarioAlocado(codigoLotacao, indicadorFuncionalSelecionado, 0) Then
                            Continue For
                        End If

                        ' Se nao filtrou por indicador funcional...
                    Else
                        ' Se nao existir funcionario alocado na lotacao, pular para o proximo registro
                        If Not ExisteFuncionarioAlocado(codigoLotacao, 0, 0) Then
                            Continue For
                        End If
                    End If
                End If

                ' Masks longer than 30 characters blank columns 1 and 3. The code, and below it
                ' DsLotacao (or NmLotacao when blank), are then printed as separate lines before
                ' the detail line.
                If mascaraOrganogama.Length > 30 Then
                    glbColunas(1).dsTexto = " "
                Else
                    glbColunas(1).dsTexto = supEditaMascara(lotacao.CdLotacao, mascaraOrganogama)
                End If

                glbColunas(2).dsTexto = " "

                If mascaraOrganogama.Length > 30 Then
                    glbColunas(3).dsTexto = " "
                Else
                    glbColunas(3).dsTexto = lotacao.NmLotacao
                End If

                glbColunas(4).dsTexto = " "

                If mascaraOrganogama.Length > 30 Then
                    ' Se a mascara tem mais de 30 posições, o codigo da lotacao será impresso em uma linha e em seguida outra linha com o nome.
                    supMontaLinha(linhaImpressao, supEditaMascara(lotacao.CdLotacao, mascaraOrganogama), 100, "E", 1)
                    supImprimeLinha(linhaImpressao, "")
                    If Not String.IsNullOrWhiteSpace(lotacao.DsLotacao) Then
                        supMontaLinha(linhaImpressao, lotacao.DsLotacao, 100, "E", 32)
                    Else
                        supMontaLinha(linhaImpressao, lotacao.NmLotacao, 50, "E", 32)
                    End If
                    supImprimeLinha(linhaImpressao, "")
                End If

                ' A sigla of up to 8 characters goes in column 5; a longer one is printed on its
                ' own line after the detail line.
                If lotacao.SgLotacao IsNot Nothing AndAlso lotacao.SgLotacao.Length <= 8 Then
                    glbColunas(5).dsTexto = lotacao.SgLotacao
                End If

                glbColunas(6).dsTexto = " "

                ' A lotação without a local leaves columns 7 to 9 blank and is not counted among
                ' the locals.
                If lotacao.CdLocal = 0 Then
                    glbColunas(7).dsTexto = " "
                    glbColunas(8).dsTexto = " "
                    glbColunas(9).dsTexto = " "
                ElseIf lotacao.CdLocal = 0 And lotacao.SqIndicadorFuncional = 0 Then
                    glbColunas(7).dsTexto = " "
                    glbColunas(8).dsTexto = " "
                    glbColunas(9).dsTexto = " "
                Else
                    ' In work-location mode, column 7 shows the indicator sequence when present,
                    ' or else the local. Otherwise it shows the local contábil, blank when 0.
                    If OptLocTrab.Checked Then
                        ' Quando existir indicador funcional nao imprimir o local.
                        If lotacao.SqIndicadorFuncional > 0 Then
                            glbColunas(7).dsTexto = lotacao.SqIndicadorFuncional
                        Else
                            glbColunas(7).dsTexto = lotacao.CdLocal
                        End If
                    Else
                        glbColunas(7).dsTexto = If(lotacao.CdLocalContabil = 0, " ", lotacao.CdLocalContabil)
                    End If

                    glbColunas(8).dsTexto = " "

                    If lotacao.SqIndicadorFuncional > 0 Then
                        glbColunas(9).dsTexto = BuscaDescricao_2("IndicadorFuncionalSequencia", indicadorFuncionalSelecionado, "cdIndicador", lotacao.SqIndicadorFuncional, "nrSequencia", "dsSequencia")
                    Else
                        glbColunas(9).dsTexto = ProcuraLocal(lotacao.CdLocal)
                    End If

                    glbColunas(10).dsTexto = " "
                    glbColunas(11).dsTexto = If(lotacao.CdLocalContabil = 0, " ", lotacao.CdLocalContabil)
                    ' Counts the detail rows that have a local, after the in-use filter.
                    contadorDeLocais += 1

                    ' Headcount per local is printed and summed only in work-location mode;
                    ' QuantidadeDeFuncionariosNoLocal also returns 0 when the contábil option is
                    ' checked.
                    If OptLocTrab.Checked Then
                        glbColunas(12).dsTexto = " "
                        quantidadeDePessoas = QuantidadeDeFuncionariosNoLocal(lotacao.CdLocal, indicadorFuncionalSelecionado, lotacao.SqIndicadorFuncional)
                        totalDePessoas += quantidadeDePessoas
                        glbColunas(13).dsTexto = quantidadeDePessoas
                    End If
                End If

                supMontaImprimeLinhaDetalhe()

                ' Imprimir o codigo da lotacao se maior que oito posições.
                If lotacao.SgLotacao IsNot Nothing AndAlso lotacao.SgLotacao.Length > 8 Then
                    supMontaLinha(linhaImpressao, lotacao.SgLotacao, 40, "E", 63)
                    supImprimeLinha(linhaImpressao, "")
                End If

                ' Counts the lotações actually printed, so rows skipped by the in-use filter are
                ' left out.
                contadorDeLotacoes += 1
            Next

            ' Impressao do total de lotacao
            Dim linhaVazia As String = ""
            ' Each total is printed on its own line, preceded by a blank line.
            supImprimeLinha(linhaVazia, "")
            linhaVazia = String.Format("Total de Lotações = {0}", contadorDeLotacoes)
            supImprimeLinha(linhaVazia, "")

            linhaVazia = ""
            supImprimeLinha(linhaVazia, "")
            linhaVazia = String.Format("Total de Locais = {0}", contadorDeLocais)
            supImprimeLinha(linhaVazia, "")

            If OptLocTrab.Checked Then
                linhaVazia = ""
                supImprimeLinha(linhaVazia, "")
                linhaVazia = String.Format("Total de Funcionários = {0}", totalDePessoas)
                supImprimeLinha(linhaVazia, "")
            End If

            supFinalizaRelatorio(Nothing)
            supLimpaForm(Form)
        Catch
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Clears the grid and fields. Limpa_Form keeps the organogram when a level was set, so focus
    ''' returns to the level; otherwise the lotação header is reset and focus goes to the
    ''' organogram.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_Form()
            If organogramaSelecionado = 0 Then
                Me.trgLotacao.Column(1).Header = "Lotação"
                Call supVoltaCampo(Me.mskcdOrganograma)
            Else
                Call supVoltaCampo(Me.mskcdnivel)
            End If
            Me.chkIncluirDemitidos.Checked = False
            Me.mskdtRef.Text = Format6(CDate6(LeDataReferencia()), "mmyyyy", 0, 0)
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Copia" event is handled. Errors appear as a translated message box instead of
    ''' going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Copia"
                    cmdCopia_Click()
            End Select 'executa o evento
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the lookup globals for the current grid column, then opens supConsultaTabela. Columns 4
    ''' and 5 list locals filtered by the combo choice, and column 10 lists the indicator sequences
    ''' of the organogram's indicator. Other columns return without a lookup.
    ''' </summary>
    Public Sub trgLotacao_ButtonClick()
        Try
            Select Case trgLotacao.ColumnIndex
                Case 4, 5
                    glbNomeTabela = "Local"
                    glbCampo = "cdLocal @dsLocal"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLocal"

                    Select Case cboConsultaLocal.ListIndex
                        Case 0 ' Todos os locais
                            If trgLotacao.ColumnIndex = 5 Then
                                glbTituloConsulta = "Todos os Locais Contábeis"
                                glbNomeTabela = "LocalContabil"
                                glbCampo = "cdLocalContabil @dsLocalContabil"
                                glbNomeColunas = "[Código] [Descrição]"
                                glbSQL = "Select * from  LocalContabil"
                                glbSQL = glbSQL & " order by dsLocalContabil"

                                glbRetorno = "cdLocalcontabil"
                            Else
                                glbSQL = "Select * from  Local"
                                glbSQL = glbSQL & " order by dsLocal"
                                glbTituloConsulta = "Todos os Locais"
                            End If
                        Case 1 ' Todos os locais ativos
                            glbSQL = "SELECT * FROM Local"
                            glbSQL = glbSQL & " WHERE dtDesativacaoLocal IS NULL"
                            glbSQL = glbSQL & " ORDER BY dsLocal"
                            glbTituloConsulta = "Todos os Locais Ativos"
                        Case 2 ' Ativos não vinculados 
                            ' Excludes locals already linked to this organogram in the database,
                            ' and locals used by rows still in the grid. For example, grid locals
                            ' 5 and 9 add "and cdLocal not in (0,5,9)".
                            glbSQL = "Select * from Local"
                            glbSQL = glbSQL & " where cdLocal not in"
                            glbSQL = glbSQL & "   (select cdLocal from Lotacao"
                            glbSQL = glbSQL & "    where cdOrganograma = " & organogramaSelecionado & ")"

                            Dim lotacoesNaoExcluidas = lotacoes.NotDeletedObjects()

                            If lotacoesNaoExcluidas.Count > 0 Then
                                glbSQL = glbSQL & String.Format(" and cdLocal not in (0,{0})", String.Join(",", lotacoesNaoExcluidas.Where(Function(l) l.CdLocal > 0).Select(Function(l) l.CdLocal)))
                            End If

                            glbSQL = glbSQL & " order by dsLocal"
                            glbTituloConsulta = "Todos os Locais Ativos não vinculados"
                        Case 3 ' Todos os locais Desativados
                            glbSQL = "SELECT * FROM Local"
                            glbSQL = glbSQL & " WHERE cdLocalDestino > 0"
                            glbSQL = glbSQL & " AND dtDesativacaoLocal IS NOT NULL "
                            glbSQL = glbSQL & " ORDER BY dsLocal"
                            glbTituloConsulta = "Todos os Locais Desativados"
                    End Select
                Case 10
                    glbTituloConsulta = "Sequência Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "[nrSequencia] [dsSequencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "nrSequencia"
                    glbSQL = "Select * from IndicadorFuncionalSequencia "
                    glbSQL = glbSQL & " where cdIndicador =" & indicadorFuncionalSelecionado
                    glbSQL = glbSQL & " order by dsSequencia"
                Case Else
                    Exit Sub
            End Select

            ' supConsultaTabela reads its connection from these globals.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' A pick is written into the current cell, and TAB commits it through
            ' trgLotacao_CellValidate. glbItemSelect is then reset so a later lookup does not
            ' reuse it.
            If glbItemSelect <> "" Then
                Me.trgLotacao.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch
            supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' The UG column is found by its header text. Its editability follows the current row's
    ''' PermiteInformarUG each time the cell changes.
    ''' </summary>
    Public Sub trgLotacao_CellChange()
        If trgLotacao.ColumnIndex = 0 Then Exit Sub

        ' Indica que entrou no grid com valor preenchido
        ' Para carregar a propriedade editable da coluna
        If trgLotacao.Column(trgLotacao.ColumnIndex).Header = "UG" Then
            Dim lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(trgLotacao.RowIndex)

            trgLotacao.Column(trgLotacao.ColumnIndex).Editable = lotacao.PermiteInformarUG
        End If
    End Sub

    ''' <summary>
    ''' Validates one grid edit and copies it into the row's LotacaoModel; setting Cancel rejects
    ''' the value and keeps the cell. Column 1 builds and checks the full code, column 4 the local,
    ''' column 5 the local contábil and column 10 the indicator sequence. The UG column is copied
    ''' last.
    ''' </summary>
    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate
        Dim mascara As String
        Dim mascaraSuperior As String
        Dim codigoLotacao As Integer = 0

        Try
            Dim localContabil As Integer
            Dim lotacaoAlterada As LotacaoModel

            If Not supValidaCampo(Me.trgLotacao) Then Exit Sub

            ' In contábil mode at level 8, the local contábil column is accepted without checks.
            If lotacaoPorLocalContabil AndAlso (nivelSelecionado = 8) AndAlso col = 5 Then Exit Sub

            lotacaoAlterada = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(Row)

            Select Case col
                Case 1
                    If Not String.IsNullOrWhiteSpace(Value) Then
                        If lotacaoAlterada.CdLotacao = Value Then
                            Exit Sub
                        Else
                            ' The full code is the plain parent code from txtcdLotacao plus the
                            ' typed text, or plus the text after its first "." when one is typed.
                            ' With parent "01.02" and "3" typed, the plain text is "01023" before
                            ' supCompletaMascara pads it with "0" to the mask.
                            If InStr(Value, ".") > 0 Then
                                mascara = supTiraMascara(txtcdLotacao.Text, codigoLotacao) & Mid(Value, InStr(Value, ".") + 1)
                            Else
                                mascara = supTiraMascara(txtcdLotacao.Text, codigoLotacao) & Value
                            End If

                            If Not IsNumeric6(mascara) Then
                                supSMsgBox("Lotação inválida.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            Else
                                mascara = supCompletaMascara(mascara, mascaraOrganogama, "0")

                                If InStr(Value, ".") = 0 Then
                                    mascara = supEditaMascara(mascara, mascaraOrganogama)
                                End If

                                ' After padding and masking, an unchanged code needs no further
                                ' checks.
                                If lotacaoAlterada.CdLotacao = mascara Then
                                    Exit Sub
                                End If

                                If MascaraInvalida(mascara) Then
                                    supSMsgBox("Lotação inválida.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' Verificar duplicidade na entrada de lotacoes
                                If lotacoes.NotDeletedObjects().Exists(Function(l) l IsNot lotacaoAlterada AndAlso Not String.IsNullOrWhiteSpace(l.CdLotacao) AndAlso l.CdLotacao = mascara) Then
                                    supSMsgBox("Lotação já informada!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' The integer written back here is the new code's level count,
                                ' which must match the chosen level.
                                mascaraSuperior = supTiraMascara(mascara, codigoLotacao)
                                If nivelSelecionado > 0 Then
                                    If codigoLotacao <> nivelSelecionado Then
                                        supSMsgBox("Lotação não está de acordo com o nível estabelecido!", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                                If InStr(mascara, ".") <> 0 Then
                                    mascaraSuperior = supDesceNivelMascara(mascara, mascaraOrganogama)

                                    ' Verificando se o codigo da lotacao já existe no grid. 
                                    If lotacoes.NotDeletedObjects().Exists(Function(l) l IsNot lotacaoAlterada AndAlso Not String.IsNullOrWhiteSpace(l.CdLotacao) AndAlso l.CdLotacao = mascaraSuperior) Then mascaraSuperior = String.Empty

                                    If Not String.IsNullOrWhiteSpace(mascaraSuperior) Then
                                        ' A parent missing from the database sets a single space.
                                        ' IsNullOrWhiteSpace treats that as blank, so the next
                                        ' test rejects the value.
                                        If Not ExisteNivelSuperior(supTiraMascara(mascara, codigoLotacao)) Then mascaraSuperior = " "
                                    End If

                                    If String.IsNullOrWhiteSpace(mascaraSuperior) Then
                                        supSMsgBox("Falta cadastrar o nível superior.", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If

                                ' Verificar se o codigo da lotacao digitado possui o codigo da lotacao selecionada.
                                If Not mascara Like (txtcdLotacao.Text & "*") Then
                                    ' Like with a trailing "*" is a prefix test: the new code must
                                    ' start with the parent field's text exactly as shown.
                                    supSMsgBox("O código da lotação está incompatível com a máscara informada.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If

                    mascara = supEditaMascara(mascara, mascaraOrganogama)
                    lotacaoAlterada.CdLotacao = mascara
                Case 2
                    lotacaoAlterada.NmLotacao = Value
                Case 3
                    lotacaoAlterada.SgLotacao = Value
                Case 4
                    If String.IsNullOrWhiteSpace(Value) Then
                        supSMsgBox("Informe o código do local!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Val reads the leading number, so non-numeric text gives 0 and is refused
                    ' below as an empty required field.
                    Dim codigoLocal As Integer = Val(Value)

                    If codigoLocal > 0 Then
                        ' A local that comes back with a deactivation date is refused. A local
                        ' that is not returned here is still accepted if BuscaDescricao finds its
                        ' description.
                        Dim local = localDao.ObterDataDesativacao(codigoLocal)

                        If Not local Is Nothing Then
                            If local.DtDesativacaoLocal = Nothing Then
                                lotacaoAlterada.DsLocal = BuscaDescricao("Local", codigoLocal, "cdLocal", "dsLocal", "")
                                If String.IsNullOrWhiteSpace(lotacaoAlterada.DsLocal) Then
                                    supSMsgBox("Local não cadastrado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Else
                                supSMsgBox("Local desativado!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            lotacaoAlterada.DsLocal = BuscaDescricao("Local", codigoLocal, "cdLocal", "dsLocal", "")
                            If String.IsNullOrWhiteSpace(lotacaoAlterada.DsLocal) Then
                                supSMsgBox("Local não cadastrado!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' The local must not be used by another lotação of this organogram in the
                        ' database, or by another grid row.
                        If LocalEstaAlocado(Me.organogramaSelecionado, lotacaoAlterada.CdLotacao, codigoLocal, lotacaoAlterada) Then
                            supSMsgBox("Este local já está alocado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' When the local changes, the local contábil is taken from the Local row under
                    ' the test below; otherwise the local code itself is copied.
                    If codigoLocal <> lotacaoAlterada.CdLocal Then
                        localContabil = Val(BuscaDescricao("Local", codigoLocal, "cdLocal", "cdLocalContabil", "")) ' Dado que entra no Local Contabil quando informado o Local 

                        If localContabil > 0 And codigoLotacao <> lotacaoAlterada.CdLocalContabil Then
                            lotacaoAlterada.CdLocalContabil = localContabil
                        Else
                            lotacaoAlterada.CdLocalContabil = codigoLocal
                        End If
                    End If

                    lotacaoAlterada.CdLocal = codigoLocal
                    lotacaoAlterada.DsLocal = ProcuraLocal(codigoLocal)

                    ' An empty name is filled from the local description, and the sigla from its
                    ' first 8 characters, which matches the 8-character sigla column in the
                    ' report.
                    If String.IsNullOrWhiteSpace(lotacaoAlterada.NmLotacao) Then
                        lotacaoAlterada.NmLotacao = lotacaoAlterada.DsLocal
                        lotacaoAlterada.SgLotacao = Mid(lotacaoAlterada.DsLocal, 1, 8)
                    End If

                    ' A row without a code gets one built from the plain parent code plus the
                    ' local code, padded with "0" and masked. Parent "01" with local 45 starts as
                    ' "0145".
                    If String.IsNullOrWhiteSpace(lotacaoAlterada.CdLotacao) Then
                        mascara = supTiraMascara(txtcdLotacao.Text, codigoLotacao) & codigoLocal.ToString

                        mascara = supCompletaMascara(mascara, mascaraOrganogama, "0")
                        mascara = supEditaMascara(mascara, mascaraOrganogama)
                        lotacaoAlterada.CdLotacao = mascara
                    End If

                    ' Redraws the row so that the derived name, sigla and code appear.
                    trgLotacao.Refresh(trgLotacao.RowIndex)
                Case 5
                    If String.IsNullOrWhiteSpace(Value) Then
                        supSMsgBox("Informe o código do local!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    Dim codigoLocalContabil As Integer = Val(Value)

                    lotacaoAlterada.CdLocalContabil = codigoLocalContabil

                    If codigoLocalContabil > 0 Then
                        lotacaoAlterada.DsLocal = BuscaDescricao("LocalContabil", codigoLocalContabil, "cdLocalContabil", "dsLocalContabil", "")
                        If String.IsNullOrWhiteSpace(lotacaoAlterada.DsLocal) Then
                            supSMsgBox("Local contábil não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' In contábil mode, a local contábil already allocated to the economic
                    ' category is refused. The check covers the database together with the grid
                    ' rows.
                    If lotacaoPorLocalContabil And codigoLocalContabil > 0 AndAlso LocalContabilAlocadoParaCategoriaEconomica(Me.organogramaSelecionado, codigoLocalContabil) Then
                        supSMsgBox("Este local contábil já está alocado para a Categoria Econômica.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Case 10
                    ' Val gives 0 for blank or non-numeric text, and 0 is refused.
                    Dim seqIndicadorFuncional As Integer = Val(Value)

                    If seqIndicadorFuncional = 0 Then
                        supSMsgBox("Informe o código do indicador funcional!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If IndicadorFuncionalEstaAlocado(Me.organogramaSelecionado, lotacaoAlterada.CdLotacao, seqIndicadorFuncional, lotacaoAlterada) Then
                        supSMsgBox("Este indicador funcional já está alocado!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    Dim sqIndicadorFuncional As String = BuscaDescricao_2("IndicadorFuncionalSequencia", indicadorFuncionalSelecionado, "cdIndicador", seqIndicadorFuncional, "nrSequencia", "dsSequencia")

                    If String.IsNullOrWhiteSpace(sqIndicadorFuncional) Then
                        supSMsgBox("Sequência de Indicador funcional não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    lotacaoAlterada.SqIndicadorFuncional = seqIndicadorFuncional
            End Select

            ' Atribuir o valor informado ao objeto interno.
            If trgLotacao.Column(col).Header = "UG" Then
                lotacaoAlterada.Ug = Value
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a data column on a row without a code moves to column 1, so the code is entered
    ''' first.
    ''' </summary>
    Public Sub TrgLotacao_Click()
        Dim lotacao As LotacaoModel

        Try
            lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(trgLotacao.RowIndex)

            ' Quando o código da lotação é vazio é porque não possuí nada preenchido.
            Select Case trgLotacao.ColumnIndex
                Case 2, 3, 4, 5
                    If String.IsNullOrWhiteSpace(lotacao.CdLotacao) Then
                        trgLotacao.ColumnIndex = 1
                    End If
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid is virtual: it asks for each cell value here, and the column number decides which
    ''' model property is returned.
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgLotacao.Fetch
        Dim lotacao As LotacaoModel

        Try
            lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(Row)

            Select Case col
                Case 1
                    Value = lotacao.CdLotacao
                Case 2
                    Value = lotacao.NmLotacao
                Case 3
                    Value = lotacao.SgLotacao
                Case 4
                    Value = lotacao.CdLocal
                Case 5
                    Value = lotacao.CdLocalContabil
                Case 6
                    Value = lotacao.CdFonteRecurso
                Case 7
                    Value = lotacao.CdUnidadeGestora
                Case 8
                    Value = lotacao.CdAplicacao
                Case 9
                    Value = lotacao.CdDespesa
                Case 10
                    Value = lotacao.SqIndicadorFuncional
                Case 11
                    Value = lotacao.Ug
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tooltips describe codes. Column 5 shows the local contábil, and columns 6 to 8 show
    ''' integration levels, using the last four characters of the organogram description and parts
    ''' of the row. Column 10 shows the indicator sequence.
    ''' </summary>
    Public Sub TrgLotacao_FetchToolTip(Row As Integer, col As Short, ColumnText As String, ByRef Value As String)
        Dim lotacao As LotacaoModel

        Try
            lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(Row)

            Select Case col
                Case 5
                    If lotacaoPorLocalContabil Then
                        Value = BuscaDescricao("LocalContabil", lotacao.CdLocalContabil, "cdLocalContabil", "dsLocalContabil", "")
                    End If
                Case 6
                    If lotacaoPorLocalContabil Then
                        ' Column 6 uses the five characters at position 31 of the masked code.
                        Value = ObterDescricaoNivelIntegracaoContabil(Right(Me.mskcdOrganograma.Description, 4), 12, Mid(lotacao.CdLotacao, 31, 5))
                    End If
                Case 7
                    If lotacaoPorLocalContabil Then
                        Value = ObterDescricaoNivelIntegracaoContabil(Right(Me.mskcdOrganograma.Description, 4), 16, lotacao.CdUnidadeGestora)
                    End If
                Case 8
                    If lotacaoPorLocalContabil Then
                        Value = ObterDescricaoNivelIntegracaoContabil(Right(Me.mskcdOrganograma.Description, 4), 20, lotacao.CdAplicacao)
                    End If
                Case 10
                    Value = BuscaDescricao_2("IndicadorFuncionalSequencia", indicadorFuncionalSelecionado, "cdIndicador", lotacao.SqIndicadorFuncional, "nrSequencia", "dsSequencia")
            End Select
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks keystrokes by setting KeyAscii to 0. In contábil mode, columns 1 and 2 are read-only,
    ''' and at level 8 so are columns 3 and 5. A code that already has lower levels in the database
    ''' cannot be retyped.
    ''' </summary>
    Public Sub trgLotacao_KeyPress(ByRef KeyAscii As Short)
        Dim lotacao As LotacaoModel

        Try
            If Me.lotacaoPorLocalContabil Then
                If Me.trgLotacao.ColumnIndex = 1 Or Me.trgLotacao.ColumnIndex = 2 Then
                    KeyAscii = 0
                    Call supVoltaCampo(Me.trgLotacao)
                End If

                If nivelSelecionado = 8 AndAlso (Me.trgLotacao.ColumnIndex = 3 Or Me.trgLotacao.ColumnIndex = 5) Then
                    KeyAscii = 0
                End If
            End If

            If trgLotacao.ColumnIndex = 1 Then
                lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(trgLotacao.RowIndex)

                If LotacaoPossuiNiveisInferiores(Me.organogramaSelecionado, lotacao.CdLotacao) Then
                    supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, mskcdnivel.Text)) & " possui níveis inferiores!", vbExclamation)
                    KeyAscii = 0
                    Call supVoltaCampo(Me.trgLotacao)
                    Exit Sub
                End If
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On moving to a row, lists its hierarchy in lstLotacao, indenting each line one space per
    ''' depth, so the third level gets two spaces. It then raises the trigger event with that row's
    ''' model.
    ''' </summary>
    Public Sub trgLotacao_RowChange() Handles trgLotacao.RowChange
        Try
            lstLotacao.Clear()
            Dim lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(trgLotacao.RowIndex)
            Dim niveis = ObterNiveisDaLotacao(lotacao.CdLotacao)

            If Not niveis Is Nothing Then
                niveis.ForEach(Sub(nivel)
                                   Dim indice As Integer = niveis.IndexOf(nivel)
                                   Me.lstLotacao.AddItem(String.Format("{0}{1}", Space(indice), nivel), -1)
                               End Sub)
            End If

            If supAmbienteDesktop() Then
                CObj(lstLotacao).Refresh() ' Atualizar a lista
            End If

            LimparParametrosTCE(lotacao)
            triggerTCE.Evento(parametrosTCE)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion in the grid is ignored in contábil mode.
    ''' </summary>
    Public Sub trgLotacao_RowDelete(ByVal Row As Integer)
        Try
            If Not lotacaoPorLocalContabil Then ExcluirLinha()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgLotacao_RowInsert(ByVal Row As Integer)
        Try
            InserirLinha()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up existing lotações that can serve as the parent. For level 2 and above it lists
    ''' those on the level above; for level 1 or no level it lists those on level 1. A typed code
    ''' with no level chosen is refused first.
    ''' </summary>
    Public Sub txtcdLotacao_ButtonClick()
        Try
            DoEvents6()

            If Not String.IsNullOrWhiteSpace(txtcdLotacao.Text) AndAlso nivelSelecionado = 0 Then
                supSMsgBox("Nível inválido.", vbExclamation)
                supVoltaCampo(Me.mskcdnivel)
                Exit Sub
            End If

            Screen6.MousePointer = 11

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Lotação"
            glbNomeTabela = "Lotacao"
            glbCampo = "[cdLotacao] [nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "40 50"
            glbRetorno = "cdLotacao"

            If nivelSelecionado > 1 Then
                glbSQL = String.Format(vbNewLine & "SELECT" & vbNewLine & "    Lotacao.cdLotacao, " & vbNewLine & "    Lotacao.nmLotacao " & vbNewLine & "FROM Lotacao" & vbNewLine & "WHERE cdOrganograma = {0}" & vbNewLine & "  AND NrNivel = {1}", organogramaSelecionado, nivelSelecionado - 1)
            Else
                glbSQL = String.Format(vbNewLine & "SELECT" & vbNewLine & "    Lotacao.cdLotacao," & vbNewLine & "    Lotacao.nmLotacao" & vbNewLine & "FROM Lotacao" & vbNewLine & "WHERE cdOrganograma = {0}" & vbNewLine & "  AND NrNivel = 1" & vbNewLine & "ORDER BY CdLotacao", organogramaSelecionado)
            End If

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' The picked code comes back plain and is masked before display.
            If Not IsNull6(glbItemSelect) Then
                Me.txtcdLotacao.Text = supEditaMascara(glbItemSelect, mascaraOrganogama)
                Call supVoltaCampo(Me.txtcdLotacao)
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(Me.txtcdLotacao)
            End If
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        Finally
            Screen6.MousePointer = 0
        End Try
    End Sub

    ''' <summary>
    ''' Key code 46 is cancelled and Chr6(255) is sent in its place.
    ''' </summary>
    Public Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = 46 Then
                KeyCode = 0
                SendKeys(Chr6(255), False)
            End If
        Catch
            supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' supDigitaMascara formats keystrokes to the organogram mask as they are typed.
    ''' </summary>
    Public Sub txtCdLotacao_KeyPress(ByRef KeyAscii As Short)
        Try
            Call supDigitaMascara(txtcdLotacao, KeyAscii, mascaraOrganogama)
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the parent field loads the grid; the organogram data is refreshed first so the mask
    ''' and flags match.
    ''' </summary>
    Public Sub txtCdLotacao_Leave()
        Try
            If Not supValidaCampo(Me.txtcdLotacao) Then
                Exit Sub
            End If

            If Not String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) AndAlso nivelSelecionado = 0 Then
                supSMsgBox("Nível inválido.", vbExclamation)
                supVoltaCampo(Me.mskcdnivel)
                Exit Sub
            End If

            Call CarrregarInformacoesDoOrganograma()

            Call CarregarLotacoes()
        Catch
            Call supTrataErro(Err, Nothing) 'pega e mostra o erro na tela
        End Try
    End Sub

    ''' <summary>
    ''' Must run before triggerTCE or parametrosTCE is used. Insert adds the single row that every
    ''' FieldByName call in this class writes to, and the six fields added here are the names those
    ''' calls use.
    ''' </summary>
    Protected Overloads Sub Form_Initialize()
        Try
            FactoryTriggerTCE_Initialize()

            parametrosTCE = New clsContainer
            parametrosTCE.Insert()

            parametrosTCE.AddField("CdOrganograma", enuContainerDataType.Int)
            parametrosTCE.AddField("CdNivel", enuContainerDataType.Int)
            parametrosTCE.AddField("CdLotacao", enuContainerDataType.VarChar)
            parametrosTCE.AddField("CdUnidadeGestora", enuContainerDataType.VarChar)
            parametrosTCE.AddField("LotacaoModel", enuContainerDataType.Entidade)
            parametrosTCE.AddField("cdLocal", enuContainerDataType.Int)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' The item order defines the ListIndex values 0 to 3 tested in trgLotacao_ButtonClick.
    ''' </summary>
    Private Sub CarregarComboBoxConsultaLocal()
        Me.cboConsultaLocal.AddItem("Todos", -1)
        Me.cboConsultaLocal.AddItem("Ativos", -1)
        Me.cboConsultaLocal.AddItem("Ativos Não Vinculados", -1)
        Me.cboConsultaLocal.AddItem("Desativados", -1)
        Me.cboConsultaLocal.ListIndex = 0
    End Sub

    ''' <summary>
    ''' Shows the organogram's level descriptions joined by "/". With none found, the Description
    ''' stays blank, which mskCdNivel_Leave treats as an invalid level.
    ''' </summary>
    Private Sub CarregarDescricaoDoNivel()
        Dim descricao As List(Of String) = nivelDao.CarregarDescricoesDoNivel(organogramaSelecionado)

        Me.mskcdnivel.Description = String.Empty

        If descricao.Count > 0 Then
            Me.mskcdnivel.Description = String.Join("/", descricao)
        End If
    End Sub

    ''' <summary>
    ''' Validates the parent code, reloads lotacoes for the organogram, level and parent, adds a
    ''' blank entry row in work-location mode, and locks the header fields. Button states are set at
    ''' the end, and the last checks can override them.
    ''' </summary>
    Private Sub CarregarLotacoes()
        Dim codigoLotacao As String = String.Empty
        Dim filtrarLotacao As Boolean
        Dim nivel As Integer = 0

        If Not String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) Then
            ' The integer written back is the typed code's level count; the filter is on when it
            ' equals the chosen level.
            codigoLotacao = supTiraMascara(Me.txtcdLotacao.Text, nivel)
            filtrarLotacao = (nivel = nivelSelecionado)

            ' Validacoes de Niveis
            If nivelSelecionado > 0 Then
                If filtrarLotacao Then
                    supSMsgBox("Lotação não está de acordo com o nível estabelecido!", vbExclamation)
                    supVoltaCampo(Me.txtcdLotacao)
                    Exit Sub
                End If
            End If
        End If

        If Not String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) Then
            ' Pads the typed code with "0" to the full mask; codigoLotacao keeps the unpadded
            ' plain text taken earlier.
            Me.txtcdLotacao.Text = supCompletaMascara(Me.txtcdLotacao.Text, mascaraOrganogama, "0")
        End If

        If Not String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) Then
            ' Validar a existencia da Lotacao no processo de inclusao.
            If Not ExisteLotacaoInformada(Me.mskcdOrganograma.Text, Me.txtcdLotacao.Text, Me.nivelSelecionado) Then
                ' The message names the level above the chosen one, or level 1 itself.
                supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, If(nivelSelecionado = 1, nivelSelecionado, nivelSelecionado - 1))) & " inexistente!", vbExclamation)
                supVoltaCampo(Me.txtcdLotacao)
                Exit Sub
            End If

            ' Validar a digitacao de zero antes de inicio da lotacao.
            If MascaraInvalida(Me.txtcdLotacao.Text) Then
                supSMsgBox("Máscara inválida.", vbExclamation)
                supVoltaCampo(Me.txtcdLotacao)
                Exit Sub
            Else
                ' Se tiver nivel superior.
                If InStr(Me.txtcdLotacao.Text, ".") <> 0 Then
                    If Not ExisteNivelSuperior(supTiraMascara(Me.txtcdLotacao.Text, nivel)) Then
                        supSMsgBox("Não existe lotação em nível superior a este.", vbExclamation)
                        supVoltaCampo(Me.txtcdLotacao)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Pintar o grid sem lotacao. Ou quando consultada e nao existir.
        LimparLotacoes()

        ' The parent description is looked up with the plain, unpadded text taken at the start of
        ' this method.
        Me.txtcdLotacao.Description = lotacaoDao.CarregarDescricaoLotacao(organogramaSelecionado, codigoLotacao)

        ' Carregar dados da base no grid.
        Try
            Screen6.MousePointer = 11
            lotacoes = InternalCarregarLotacoes(codigoLotacao, filtrarLotacao)
        Finally
            Screen6.MousePointer = 0
        End Try

        ' The blank row added next raises the row count again through InserirLinha.
        Me.trgLotacao.Rows = lotacoes.Count

        If Not lotacaoPorLocalContabil Then InserirLinha()

        Me.trgLotacao.Refresh(0)

        ' Contábil mode has no blank row, so the first loaded row is selected.
        If Me.trgLotacao.Rows > 0 And lotacaoPorLocalContabil Then
            Me.trgLotacao.RowIndex = 1
        End If

        ' A habilitacao dos botoes deverá ser ultimo
        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        If Not lotacaoPorLocalContabil Then Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        ' The header fields stay locked until Limpa_Form re-enables them.
        Me.mskcdOrganograma.Enabled = False
        Me.mskcdnivel.Enabled = False
        Me.txtcdLotacao.Enabled = False

        Call supVoltaCampo(Me.trgLotacao)

        ' Quando lotacao esta com o código vazio desabilitar os botões.
        If String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) AndAlso lotacaoPorLocalContabil Then
            ' With no parent code in contábil mode, saving stays enabled only at the last level,
            ' and deletion is disabled.
            If ultimoNivel <> nivelSelecionado Then
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If
            sbbButtonBar.Buttons("Exclui").Enabled = False
        End If

        ' Quando não alterou a lotacao e o nível 1 entao gravacao permitida. Precisa habilitar o botao pois nao houve validacao de lotacao para este caso.
        If Not String.IsNullOrWhiteSpace(Me.mskcdnivel.Text) AndAlso String.IsNullOrWhiteSpace(Me.txtcdLotacao.Text) AndAlso nivelSelecionado = 1 Then
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Inside this function, ultimoNivel is the Boolean filter parameter, not the field of that
    ''' name. Rows whose code level differs from the chosen level are dropped. Kept rows get masked
    ''' codes and are passed to triggerTCE.Ler one at a time.
    ''' </summary>
    Private Function InternalCarregarLotacoes(codigoLotacao As String, ultimoNivel As Boolean) As List(Of LotacaoModel)
        Dim lotacoesCarregadas As List(Of LotacaoModel) = lotacaoDao.CarregarLotacoes(
            organogramaSelecionado,
            codigoLotacao,
            Not organogramaComIndicadorFuncional,
            ultimoNivel,
            lotacaoPorLocalContabil,
            nivelSelecionado)

        Dim lotacoesComNiveisInferiores As New List(Of LotacaoModel)
        Dim nivel As Integer

        For Each lotacao In lotacoesCarregadas
            ' Masking and then stripping the code only serves to write its level count into nivel.
            Call supTiraMascara(supEditaMascara(lotacao.CdLotacao, mascaraOrganogama), nivel)

            If nivelSelecionado > 0 AndAlso nivel <> nivelSelecionado Then
                lotacoesComNiveisInferiores.Add(lotacao)
            Else
                lotacao.CdLotacao = supEditaMascara(lotacao.CdLotacao, mascaraOrganogama)

                If nivelSelecionado > 0 AndAlso nivel = nivelSelecionado AndAlso lotacaoPorLocalContabil And nivelSelecionado = 7 Then
                    ' For contábil level 7, the source-of-funds code is the last five characters
                    ' of the masked code.
                    lotacao.CdFonteRecurso = CLng(Right(lotacao.CdLotacao, 5))
                End If

                If Not ultimoNivel Then
                    lotacao.DsLocal = ProcuraLocal(lotacao.CdLocal)
                End If

                ' These fields are set directly rather than through LimparParametrosTCE, so
                ' CdUnidadeGestora and cdLocal keep their previous values.
                parametrosTCE.FieldByName("CdOrganograma").Value = organogramaSelecionado
                parametrosTCE.FieldByName("CdNivel").Value = nivelSelecionado
                parametrosTCE.FieldByName("CdLotacao").Value = lotacao.CdLotacao
                parametrosTCE.FieldByName("LotacaoModel").Value = lotacao

                triggerTCE.Ler(parametrosTCE)
            End If
        Next

        ' Removal happens after the loop because a List cannot change while For Each enumerates
        ' it.
        lotacoesCarregadas.RemoveAll(Function(l) lotacoesComNiveisInferiores.Contains(l))

        lotacoesCarregadas.SetarParaNaoModificado(False)

        Return lotacoesCarregadas
    End Function

    ''' <summary>
    ''' Loads the organogram and applies it: MoveTela sets the description, mask and ultimoNivel,
    ''' then the principal flags and the functional indicator label are updated. When no organogram
    ''' is found, organogramaPrincipal becomes False and indicadorFuncionalSelecionado is not
    ''' changed.
    ''' </summary>
    Private Sub CarrregarInformacoesDoOrganograma()
        Dim organograma As OrganogramaModel

        organograma = organogramaDao.Obter(organogramaSelecionado, "cdOrganograma", "cdIndicadorFuncional, dsOrganograma, dsMascara")

        Dim descricaoIndicadorFuncional As String = String.Empty

        If Not organograma Is Nothing Then
            MoveTela(organograma)

            organogramaPrincipal = (funOrganogramaPrincipal(organograma.cdOrganograma) <> 0)

            Me.chkPrincipal.Checked = (glbcdOrganogramaPrincipal = organogramaSelecionado)

            indicadorFuncionalSelecionado = organograma.cdIndicadorFuncional
            descricaoIndicadorFuncional = BuscaDescricao("IndicadorFuncional", indicadorFuncionalSelecionado, "cdIndicador", "dsIndicador", "")
        Else
            organogramaPrincipal = False
        End If

        If indicadorFuncionalSelecionado > 0 Then
            Me.lblIndicadorFuncional.Caption = String.Format("Indicador Funcional: {0} - {1}", indicadorFuncionalSelecionado, descricaoIndicadorFuncional)
        End If

        ' Se for 0 nao existe indicador funcional.
        Me.lblIndicadorFuncional.Visible = indicadorFuncionalSelecionado > 0
    End Sub

    ''' <summary>
    ''' Copies the current organogram to a new code inside a transaction. The proposed code is the
    ''' first free one counting from 1, so with organograms 1 and 2 present, 3 is offered. The
    ''' user's code must be numeric and unused; an error rolls back and clears the form.
    ''' </summary>
    Private Sub cmdCopia_Click()
        Dim novoOrganograma As String
        Dim sequencial As Integer = 0

        If supCampoPreenchido(mskcdOrganograma) Then
            Try
                Screen6.MousePointer = 11

                Do
                    sequencial += 1
                Loop While Not String.IsNullOrWhiteSpace(BuscaDescricao("Organograma", sequencial, "cdOrganograma", "cdOrganograma", ""))

                novoOrganograma = InputBox6("Código do Organograma", "Cópia de Organograma", sequencial, -1, -1)

                If String.IsNullOrWhiteSpace(novoOrganograma) Then Exit Sub
                If Not IsNumeric6(novoOrganograma) Then
                    supSMsgBox("Campo não numérico!", vbExclamation)
                    Exit Sub
                End If

                If Not String.IsNullOrWhiteSpace(BuscaDescricao("Organograma", novoOrganograma, "cdOrganograma", "dsOrganograma", "")) Then
                    supSMsgBox("Organograma já Cadastrado!", vbExclamation)
                    Exit Sub
                End If

                supBeginTrans()

                organogramaDao.CopiarOrganograma(organogramaSelecionado, novoOrganograma)

                supCommitTrans()

                Screen6.MousePointer = 0

                supSMsgBox("Organograma copiado com sucesso.", vbInformation)
            Catch
                supRollback()
                supTrataErro(Err, Nothing)
                supLimpaForm(Form)
            Finally
                Screen6.MousePointer = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the visible columns for the chosen level and mode. At the last level, work-location
    ''' mode shows sigla and local, or the sequence column for indicator organograms. Contábil
    ''' levels 7 and 8 show their integration columns, and other intermediate levels hide columns 4
    ''' to 10.
    ''' </summary>
    Private Sub DefinirColunasVisiveisNoGrid()
        ' Widths and the column 10 header are reset on each call, before the branches adjust them.
        trgLotacao.ColumnWidth(4) = 9
        trgLotacao.ColumnWidth(2) = 50
        trgLotacao.Column(10).Header = "Sequência do Indicador Funcional"

        If nivelSelecionado > 0 Then
            If nivelSelecionado = ultimoNivel Then
                If Not Me.lotacaoPorLocalContabil Then
                    If Not organogramaComIndicadorFuncional Then
                        Me.trgLotacao.ColumnVisible(3) = True
                        Me.trgLotacao.ColumnVisible(4) = True
                        Me.trgLotacao.ColumnWidth(4) = 20 ' Corrige o ColumnWidth do grid após VB6.
                        Me.trgLotacao.ColumnVisible(10) = False
                    Else
                        Me.trgLotacao.ColumnVisible(10) = True
                    End If
                Else
                    Me.trgLotacao.ColumnVisible(3) = False
                End If

                If Me.lotacaoPorLocalContabil And (nivelSelecionado = 7) Then
                    Me.trgLotacao.ColumnVisible(4) = False
                    Me.trgLotacao.ColumnVisible(5) = True
                    Me.trgLotacao.ColumnVisible(6) = True
                    Me.trgLotacao.ColumnVisible(7) = False
                    Me.trgLotacao.ColumnVisible(8) = False
                    Me.trgLotacao.ColumnVisible(9) = False
                    Me.trgLotacao.ColumnVisible(10) = False
                    Me.trgLotacao.ColumnWidth(2) = 85
                Else
                    Me.trgLotacao.ColumnVisible(5) = Not organogramaComIndicadorFuncional
                    Me.trgLotacao.ColumnVisible(6) = False
                    Me.trgLotacao.ColumnVisible(7) = False
                    Me.trgLotacao.ColumnVisible(8) = False
                    Me.trgLotacao.ColumnVisible(9) = False
                    Me.trgLotacao.ColumnVisible(10) = organogramaComIndicadorFuncional
                End If
            Else
                If Me.lotacaoPorLocalContabil And (nivelSelecionado = 8) Then
                    Me.trgLotacao.ColumnVisible(4) = False
                    Me.trgLotacao.ColumnVisible(5) = True
                    Me.trgLotacao.ColumnVisible(6) = True
                    Me.trgLotacao.ColumnVisible(7) = True
                    Me.trgLotacao.ColumnVisible(8) = True
                    Me.trgLotacao.ColumnVisible(9) = True
                    Me.trgLotacao.ColumnVisible(10) = False
                ElseIf Me.lotacaoPorLocalContabil And (nivelSelecionado = 7) Then
                    Me.trgLotacao.ColumnVisible(4) = False
                    Me.trgLotacao.ColumnVisible(5) = False
                    Me.trgLotacao.ColumnVisible(6) = True
                    Me.trgLotacao.ColumnVisible(7) = False
                    Me.trgLotacao.ColumnVisible(8) = False
                    Me.trgLotacao.ColumnVisible(9) = False
                    Me.trgLotacao.ColumnVisible(10) = False
                    Me.trgLotacao.ColumnWidth(2) = 85
                Else
                    Me.trgLotacao.ColumnVisible(4) = False
                    Me.trgLotacao.ColumnVisible(5) = False
                    Me.trgLotacao.ColumnVisible(6) = False
                    Me.trgLotacao.ColumnVisible(7) = False
                    Me.trgLotacao.ColumnVisible(8) = False
                    Me.trgLotacao.ColumnVisible(9) = False
                    Me.trgLotacao.ColumnVisible(10) = False
                End If
            End If
        Else
            If Me.lotacaoPorLocalContabil Then
                Me.trgLotacao.ColumnVisible(4) = False
                Me.trgLotacao.ColumnVisible(5) = True
                Me.trgLotacao.ColumnVisible(6) = True
                Me.trgLotacao.ColumnVisible(7) = False
                Me.trgLotacao.ColumnVisible(8) = False
                Me.trgLotacao.ColumnVisible(9) = False
                Me.trgLotacao.ColumnVisible(10) = False
                Me.trgLotacao.ColumnWidth(2) = 85
            Else
                Me.trgLotacao.ColumnVisible(4) = False
                Me.trgLotacao.ColumnVisible(9) = False
                Me.trgLotacao.ColumnVisible(10) = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the current row deleted if validation allows and the row index is above 0. The model
    ''' stays in lotacoes until sbbButtonBar_Grava writes it. When no rows remain, a blank row is
    ''' added.
    ''' </summary>
    Private Sub ExcluirLinha()
        Dim lotacao As LotacaoModel

        ' ValidarExclusaoLinha passes mskcdnivel.Text to an Integer parameter; "0" keeps that
        ' conversion from failing on empty text.
        If String.IsNullOrWhiteSpace(Me.mskcdnivel.Text) Then Me.mskcdnivel.Text = "0"

        lotacao = lotacoes.NotDeletedObjects().GetObjectByGridRowIndex(trgLotacao.RowIndex)

        If ValidarExclusaoLinha(lotacao) AndAlso Me.trgLotacao.RowIndex > 0 Then
            lotacao.SetarParaExcluido()
            Dim contador As Integer = lotacoes.CountNotDeleted()
            If contador = 0 Then
                InserirLinha()
                Exit Sub
            End If

            Me.trgLotacao.Rows = contador
            trgLotacao.Refresh(0)
        End If
    End Sub

    Private Function ExisteFuncionarioAlocado(ByVal lotacao As String, ByVal indicadorFuncionalSelecionado As Integer, ByVal seqIndicadorFuncional As Integer) As Boolean
        Return lotacaoDao.ExisteFuncionarioAlocado(lotacao, organogramaSelecionado, indicadorFuncionalSelecionado, seqIndicadorFuncional)
    End Function

    ''' <summary>
    ''' The organogram arrives as an Integer even when the caller passes field text, and the masked
    ''' lotação is stripped before the existence check.
    ''' </summary>
    Private Function ExisteLotacaoInformada(ByVal organograma As Integer, ByVal lotacao As String, ByVal nivel As Integer) As Boolean
        Dim cod As Integer = 0

        lotacao = supTiraMascara(lotacao, cod)

        Return lotacaoDao.Existe(organograma, lotacao, nivel)
    End Function

    ''' <summary>
    ''' Callers pass a plain code; supDesceNivelMascara turns it into the code one level up, and
    ''' that code's existence is then checked.
    ''' </summary>
    Private Function ExisteNivelSuperior(lotacao As String) As Boolean
        lotacao = supDesceNivelMascara(lotacao, mascaraOrganogama)

        Return lotacaoDao.ExisteNivelSuperior(Me.organogramaSelecionado, lotacao)
    End Function

    ''' <summary>
    ''' Companies in "SC" get clsTriggerFENRETECLotacao and others get TriggerTCE; both are used
    ''' through ITriggerTCE.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Try
            Dim siglaUF As String

            siglaUF = RetornaSiglaUFEmpresa()

            ' SC
            If siglaUF = "SC" Then
                triggerTCE = New clsTriggerFENRETECLotacao
            Else
                triggerTCE = New TriggerTCE
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True when the sequence is used by this organogram in the database or by another grid row;
    ''' the row being edited is excluded by reference.
    ''' </summary>
    Private Function IndicadorFuncionalEstaAlocado(ByVal organograma As Integer, ByVal lotacao As String, ByVal seqIndicadorFuncional As Integer, ByVal lotacaoModel As LotacaoModel) As Boolean
        Dim codigoLotacao As Integer = 0

        lotacao = supTiraMascara(lotacao, codigoLotacao)

        If lotacaoDao.IndicadorFuncionalEstaAlocado(organograma, lotacao, seqIndicadorFuncional) Then
            Return True
        Else
            Return lotacoes.NotDeletedObjects.Exists(Function(lot) (lot.SqIndicadorFuncional = seqIndicadorFuncional) AndAlso lot IsNot lotacaoModel)
        End If
    End Function

    ''' <summary>
    ''' Adds an empty model for this organogram; it is left out of inserts until it gets a code.
    ''' </summary>
    Private Sub InserirLinha()
        Dim novaLotacao As LotacaoModel

        novaLotacao = New LotacaoModel
        novaLotacao.CdOrganograma = organogramaSelecionado
        lotacoes.Add(novaLotacao)

        Me.trgLotacao.Rows = lotacoes.CountNotDeleted()
    End Sub

    ''' <summary>
    ''' Resets the fields, grid and buttons. The organogram is cleared only when the level field
    ''' holds 0 or nothing, so clearing after choosing a level keeps the organogram.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            If Val(Me.mskcdnivel.Text) = 0 Then
                Me.mskcdOrganograma.Text = String.Empty
                organogramaSelecionado = 0
                Me.mskcdOrganograma.Description = String.Empty
                Me.lblIndicadorFuncional.Visible = False
                Me.lblIndicadorFuncional.Caption = String.Empty
                Me.organogramaComIndicadorFuncional = False
            End If

            Me.mskcdnivel.Text = String.Empty
            nivelSelecionado = 0
            Me.mskcdnivel.Description = String.Empty
            Me.txtcdLotacao.Text = String.Empty
            Me.txtcdLotacao.Description = String.Empty
            Me.chkPrincipal.Checked = False

            Me.chkPrincipal.Enabled = Not organogramaComIndicadorFuncional
            Me.cboConsultaLocal.Enabled = False

            ' The grid is emptied and one blank row is added so editing can start.
            LimparLotacoes()
            InserirLinha()

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Me.mskcdOrganograma.Enabled = True
            Me.mskcdnivel.Enabled = True
            Me.txtcdLotacao.Enabled = True

            Me.trgLotacao.ColumnVisible(4) = False
            Me.trgLotacao.ColumnVisible(5) = False
            Me.trgLotacao.ColumnVisible(6) = False
            Me.trgLotacao.ColumnVisible(7) = False
            Me.trgLotacao.ColumnVisible(8) = False
            Me.trgLotacao.ColumnVisible(9) = False
            Me.trgLotacao.ColumnVisible(10) = False

            ' Today's month; Form_Load and sbbButtonBar_Limpa then replace it with the stored
            ' reference date.
            Me.mskdtRef.Text = Format6(CDate6(Today), "mmyyyy", 0, 0)

            Me.chkIncluirDemitidos.Enabled = Not organogramaComIndicadorFuncional
            Me.OptLocTrab.Enabled = Not organogramaComIndicadorFuncional
            Me.optLocContabil.Enabled = Not organogramaComIndicadorFuncional
            Me.Label3_000.Enabled = Not organogramaComIndicadorFuncional
            Me.Label3_002.Enabled = Not organogramaComIndicadorFuncional

            Me.OptLocTrab.Checked = Not organogramaComIndicadorFuncional

            Me.lstLotacao.Clear()
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub LimparLotacoes()
        Me.lotacoes.Clear()
        Me.trgLotacao.Rows = 0
        Me.trgLotacao.Refresh(0)
    End Sub

    ''' <summary>
    ''' Called before trigger calls that fill only some fields, so the remaining fields carry these
    ''' reset values instead of the previous lotação's. The optional model is stored as given,
    ''' Nothing by default.
    ''' </summary>
    Private Sub LimparParametrosTCE(Optional lotacao As LotacaoModel = Nothing)
        parametrosTCE.FieldByName("CdOrganograma").Value = -1
        parametrosTCE.FieldByName("CdNivel").Value = -1
        parametrosTCE.FieldByName("CdLotacao").Value = String.Empty
        parametrosTCE.FieldByName("CdUnidadeGestora").Value = String.Empty
        parametrosTCE.FieldByName("LotacaoModel").Value = lotacao
        parametrosTCE.FieldByName("cdLocal").Value = 0
    End Sub

    ''' <summary>
    ''' The DAO also receives the grid rows, so unsaved rows count too.
    ''' </summary>
    Private Function LocalContabilAlocadoParaCategoriaEconomica(ByVal organograma As Integer, ByVal localContabil As Integer) As Boolean
        Return lotacaoDao.LocalContabilEstaAlocado(organograma, localContabil, lotacoes.NotDeletedObjects())
    End Function

    ''' <summary>
    ''' Checks the database first, then the other grid rows using the same local; the row itself is
    ''' excluded by reference.
    ''' </summary>
    Private Function LocalEstaAlocado(ByVal organograma As Integer, ByVal lotacao As String, ByVal local As Integer, ByVal lotacaoModel As LotacaoModel) As Boolean
        lotacao = supTiraMascara(lotacao, x)

        If lotacaoDao.LocalEstaAlocado(organograma, lotacao, local) Then
            Return True
        Else
            Return lotacoes.NotDeletedObjects.Exists(Function(lot) (lot.CdLocal = local) AndAlso lot IsNot lotacaoModel)
        End If
    End Function

    ''' <summary>
    ''' Like the other Lotacao* helpers, strips the mask before the DAO call.
    ''' </summary>
    Private Function LotacaoPossuiFuncionariosAlocados(ByVal organograma As Integer, ByVal lotacao As String) As Boolean
        Dim codigoLotacao As Integer = 0

        lotacao = supTiraMascara(lotacao, codigoLotacao)

        Return lotacaoDao.PossuiFuncionariosAlocados(organograma, lotacao)
    End Function

    Private Function LotacaoPossuiHistoricoAlocado(ByVal organograma As Integer, ByVal lotacao As String) As Boolean
        Dim codigoLotacao As Integer = 0

        lotacao = supTiraMascara(lotacao, codigoLotacao)

        Return lotacaoDao.PossuiHistoricoAlocado(organograma, lotacao)
    End Function

    ''' <summary>
    ''' Blank codes, such as new rows, report no lower levels.
    ''' </summary>
    Private Function LotacaoPossuiNiveisInferiores(ByVal organograma As Integer, ByVal lotacao As String) As Boolean
        If String.IsNullOrWhiteSpace(lotacao) Then
            Return False
        End If

        Dim codigoLotacao As Integer = 0

        lotacao = supTiraMascara(lotacao, codigoLotacao)

        Return lotacaoDao.PossuiNiveisInferiores(organograma, lotacao)
    End Function

    ''' <summary>
    ''' A code is invalid when its plain value is zero or any of its levels is all zeros. Levels are
    ''' checked from the last one: "01.00" fails on "00", while "01.02" passes "02", descends to
    ''' "01" and passes. Contábil mode accepts every code.
    ''' </summary>
    Private Function MascaraInvalida(lotacao As String) As Boolean
        If Me.lotacaoPorLocalContabil Then
            Return False
        Else
            Dim tamanhoMascara As Integer
            Dim codigoZero As Boolean
            Dim textoMascara As String = lotacao
            Dim codigoLotacao As Integer = 0

            If Val(supTiraMascara(lotacao, codigoLotacao)) = 0 Then
                Return True
            Else
                Do While Not String.IsNullOrWhiteSpace(textoMascara)
                    tamanhoMascara = Len6(textoMascara)
                    codigoZero = True

                    ' Scans backwards through the last segment and stops at the first "." or
                    ' non-zero digit.
                    Do While tamanhoMascara <> 0
                        If Mid(textoMascara, tamanhoMascara, 1) = "." Then
                            Exit Do
                        ElseIf Mid(textoMascara, tamanhoMascara, 1) <> "0" Then
                            codigoZero = False
                            Exit Do
                        End If

                        tamanhoMascara -= 1
                    Loop

                    If codigoZero Then
                        Return True
                    End If

                    ' Drops the last level and re-masks, until the text becomes blank.
                    textoMascara = supEditaMascara(supDesceNivelMascara(supTiraMascara(textoMascara, codigoLotacao), mascaraOrganogama), mascaraOrganogama)
                Loop

                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies the organogram's description, mask and ultimoNivel; the level count comes from the
    ''' mask itself through supTiraMascara.
    ''' </summary>
    Private Sub MoveTela(ByVal organograma As OrganogramaModel)
        Me.mskcdOrganograma.Description = organograma.dsOrganograma

        mascaraOrganogama = organograma.dsMascara

        ' Preparar a mascara para aceitar apenas numeros.
        Dim mascara As String = String.Empty

        For i As Integer = 1 To 50
            Select Case Mid(organograma.dsMascara, i, 1)
                Case "#"
                    mascara = Trim(mascara & "9")
                Case "."
                    mascara = Trim(mascara & ".")
                Case Else
                    Exit For
            End Select
        Next

        Dim nivel As Integer

        nivel = 0

        Call supTiraMascara(organograma.dsMascara, nivel)
        ultimoNivel = nivel

        ' Each organogram load starts in work-location mode, with "Lotação" as the column 1
        ' header.
        lotacaoPorLocalContabil = False
        trgLotacao.Column(1).Header = "Lotação"

        If lotacaoPorLocalContabil And (ultimoNivel > 1) Then ultimoNivel -= 1

        Me.mskcdOrganograma.Description = organograma.dsOrganograma
    End Sub

    Private Function NivelEstaNoOrganogramaDeQuebra(ByVal organograma As Integer, ByVal nivel As Integer) As Boolean
        Return nivelDao.EstaNoOrganogramaDeQuebra(organograma, nivel)
    End Function

    Private Function ObterDescricaoNivel(ByVal organograma As Integer, ByVal nivel As Integer) As String
        Return nivelDao.Descricao(organograma, nivel)
    End Function

    ''' <summary>
    ''' A blank code returns False; otherwise the code is stripped and checked.
    ''' </summary>
    Private Function PossuiDistribuicaoNoQuadroDeVagasPorLotacao(ByVal organograma As Integer, ByVal lotacao As String) As Boolean
        If String.IsNullOrWhiteSpace(lotacao) Then
            Return False
        End If

        Dim cod As Integer = 0

        lotacao = supTiraMascara(lotacao, cod)

        Return lotacaoDao.PossuiDistribuicaoNoQuadroDeVagasPorLotacao(organograma, lotacao)
    End Function

    ''' <summary>
    ''' Counts the employees in a local on the first day of the reference month, including dismissed
    ''' ones when the checkbox is checked.
    ''' </summary>
    Private Function QuantidadeDeFuncionariosNoLocal(ByVal local As Integer, ByVal indicadorFuncionalSelecionado As Integer, ByVal seqIndicadorFuncional As Integer) As Integer
        If Me.optLocContabil.Checked Then Return 0 ' A coluna Funcionários nao deve ser impresso caso seja Lotação Por Local Contábil.

        Dim funcionarioDao As New FuncionarioDAO(glbDatabaseEmpresaODBC)

        Return funcionarioDao.QuantidadeDeFuncionariosNoLocal(local, indicadorFuncionalSelecionado, seqIndicadorFuncional, Me.chkIncluirDemitidos.Checked, CDate(String.Format("01/{0}", Me.mskdtRef.FormattedText)))
    End Function

    ''' <summary>
    ''' Checks run before deleting the parent lotação. For the principal organogram there must be no
    ''' allocated employees or history. Then the level must not be in the break organogram, and the
    ''' lotação must have no vacancy distribution. Messages name the level above, so level 3 names
    ''' level 2 and level 1 names itself.
    ''' </summary>
    Private Function ValidarExclusao() As Boolean
        Dim nivelPai As Integer = If(nivelSelecionado = 1, nivelSelecionado, nivelSelecionado - 1)
        Dim codigoLotacao As String = Me.txtcdLotacao.Text

        If organogramaPrincipal Then
            If LotacaoPossuiFuncionariosAlocados(Me.organogramaSelecionado, codigoLotacao) Then
                supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, nivelPai)) & " possui empregado alocado!", vbExclamation)
                Call supVoltaCampo(Me.trgLotacao)
                Return False
            End If

            If LotacaoPossuiHistoricoAlocado(Me.organogramaSelecionado, codigoLotacao) Then
                supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, nivelPai)) & " possui histórico alocado!", vbExclamation)
                Call supVoltaCampo(Me.trgLotacao)
                Return False
            End If
        End If

        If NivelEstaNoOrganogramaDeQuebra(Me.organogramaSelecionado, Me.nivelSelecionado) Then
            supSMsgBox("Nível está no organograma de quebra!", vbExclamation)
            Call supVoltaCampo(Me.trgLotacao)
            Return False
        ElseIf PossuiDistribuicaoNoQuadroDeVagasPorLotacao(Me.organogramaSelecionado, codigoLotacao) Then
            supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, nivelPai)) & " possui distribuição no Quadro de Vagas por lotação!", vbExclamation)
            Call supVoltaCampo(Me.trgLotacao)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same kind of checks for a grid row, in this order: lower levels, vacancy distribution, then
    ''' employees and history for the principal organogram. Messages use the level typed in
    ''' mskcdnivel.
    ''' </summary>
    Private Function ValidarExclusaoLinha(lotacao As LotacaoModel) As Boolean
        If LotacaoPossuiNiveisInferiores(Me.organogramaSelecionado, lotacao.CdLotacao) Then
            supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, mskcdnivel.Text)) & " possui níveis inferiores!", vbExclamation)
            Call supVoltaCampo(Me.trgLotacao)
            Return False
        ElseIf PossuiDistribuicaoNoQuadroDeVagasPorLotacao(Me.organogramaSelecionado, lotacao.CdLotacao) Then
            supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, mskcdnivel.Text)) & " possui distribuição no Quadro de Vagas por lotação!", vbExclamation)
            Call supVoltaCampo(Me.trgLotacao)
            Return False
        Else ' Verificar se possui funcionário alocado.
            If organogramaPrincipal AndAlso Not String.IsNullOrWhiteSpace(lotacao.CdLotacao) Then
                If LotacaoPossuiFuncionariosAlocados(Me.organogramaSelecionado, lotacao.CdLotacao) Then
                    supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, mskcdnivel.Text)) & " possui empregado alocado!", vbExclamation)
                    Call supVoltaCampo(Me.trgLotacao)
                    Return False
                End If

                If LotacaoPossuiHistoricoAlocado(Me.organogramaSelecionado, lotacao.CdLotacao) Then
                    supSMsgBox(Trim(ObterDescricaoNivel(Me.organogramaSelecionado, mskcdnivel.Text)) & " possui histórico alocado!", vbExclamation)
                    Call supVoltaCampo(Me.trgLotacao)
                    Return False
                End If
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Checks every non-deleted row that has a code before saving, and focuses the offending cell
    ''' on failure; rowIndex adds 1 because grid rows start at 1. At the last level, the description
    ''' is copied from the name, and a local or an indicator sequence becomes required. Finally, a
    ''' principal organogram must have parameterised lotações.
    ''' </summary>
    Private Function ValidarGravacao() As Boolean
        Dim lotacoesNaoExcluidas = lotacoes.NotDeletedObjects

        For Each lotacao In lotacoesNaoExcluidas
            Dim rowIndex As Integer = lotacoesNaoExcluidas.IndexOf(lotacao) + 1

            If Not String.IsNullOrWhiteSpace(lotacao.CdLotacao) Then
                If MascaraInvalida(lotacao.CdLotacao) Then
                    supSMsgBox("Lotação inválida.", vbExclamation)
                    trgLotacao.RowIndex = rowIndex
                    trgLotacao.ColumnIndex = 1
                    supVoltaCampo(Me.trgLotacao)
                    Return False
                End If

                ' Duplicate codes are compared as masked strings against the other rows in the
                ' list.
                If lotacoes.Exists(Function(l) (l IsNot lotacao) AndAlso (l.CdLotacao = lotacao.CdLotacao)) Then
                    supSMsgBox("Lotação já informada.", vbExclamation)
                    trgLotacao.RowIndex = rowIndex
                    trgLotacao.ColumnIndex = 1
                    supVoltaCampo(Me.trgLotacao)
                    Return False
                End If

                If String.IsNullOrWhiteSpace(lotacao.NmLotacao) Then
                    supSMsgBox("Informe o nome da lotação!", vbExclamation)
                    trgLotacao.RowIndex = rowIndex
                    trgLotacao.ColumnIndex = 2
                    supVoltaCampo(Me.trgLotacao)
                    Return False
                End If

                If String.IsNullOrWhiteSpace(lotacao.SgLotacao) Then
                    supSMsgBox("Informe a sigla!", vbExclamation)
                    trgLotacao.RowIndex = rowIndex
                    trgLotacao.ColumnIndex = 4
                    supVoltaCampo(Me.trgLotacao)
                    Return False
                End If

                If nivelSelecionado = ultimoNivel Then
                    lotacao.DsLotacao = lotacao.NmLotacao

                    If Not organogramaComIndicadorFuncional Then
                        If lotacao.CdLocalContabil = 0 And Not lotacaoPorLocalContabil Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            trgLotacao.RowIndex = rowIndex
                            trgLotacao.ColumnIndex = 4
                            supVoltaCampo(Me.trgLotacao)
                            Return False
                        End If

                        If lotacao.CdLocal = 0 And Not lotacaoPorLocalContabil Then
                            supSMsgBox("Informe o código do local!", vbExclamation)
                            trgLotacao.RowIndex = rowIndex
                            trgLotacao.ColumnIndex = 4
                            supVoltaCampo(Me.trgLotacao)
                            Return False
                        End If

                        ' Nao validar a duplicidade de local quando a opcao for por Lotacao Contabil.
                        If lotacaoPorLocalContabil Then Continue For

                        ' The local must not be allocated elsewhere, must come back from
                        ' ObterDataDesativacao without a deactivation date, and must be described
                        ' by ProcuraLocal. A local that is not returned is reported as
                        ' deactivated.
                        If LocalEstaAlocado(Me.organogramaSelecionado, lotacao.CdLotacao, lotacao.CdLocal, lotacao) Then
                            supSMsgBox("Este local já está alocado!", vbExclamation)
                            trgLotacao.RowIndex = rowIndex
                            trgLotacao.ColumnIndex = 4
                            supVoltaCampo(Me.trgLotacao)
                            Return False
                        End If

                        Dim local = localDao.ObterDataDesativacao(lotacao.CdLocal)

                        If Not local Is Nothing Then
                            If local.DtDesativacaoLocal = Nothing Then
                                Dim descricaoLotacao = ProcuraLocal(lotacao.CdLocal)

                                If String.IsNullOrWhiteSpace(descricaoLotacao) Then
                                    supSMsgBox("Local inexistente!", vbExclamation)
                                    trgLotacao.RowIndex = rowIndex
                                    trgLotacao.ColumnIndex = 4
                                    supVoltaCampo(Me.trgLotacao)
                                    Return False
                                End If
                            Else
                                supSMsgBox("Local desativado!", vbExclamation)
                                trgLotacao.RowIndex = rowIndex
                                trgLotacao.ColumnIndex = 4
                                supVoltaCampo(Me.trgLotacao)
                                Return False
                            End If
                        Else
                            supSMsgBox("Local desativado!", vbExclamation)
                            trgLotacao.RowIndex = rowIndex
                            trgLotacao.ColumnIndex = 4
                            supVoltaCampo(Me.trgLotacao)
                            Return False
                        End If
                    Else
                        If lotacao.SqIndicadorFuncional = 0 Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            trgLotacao.RowIndex = rowIndex
                            trgLotacao.ColumnIndex = 10
                            supVoltaCampo(Me.trgLotacao)
                            Return False
                        End If

                        ' Verificar duplicidade de indicador funcional
                        If IndicadorFuncionalEstaAlocado(Me.organogramaSelecionado, lotacao.CdLotacao, lotacao.SqIndicadorFuncional, lotacao) Then
                            supSMsgBox("Este indicador funcional já está alocado!", vbExclamation)
                            trgLotacao.RowIndex = rowIndex
                            trgLotacao.ColumnIndex = 10
                            supVoltaCampo(Me.trgLotacao)
                            Return False
                        End If
                    End If
                End If
            End If
        Next

        ' The principal flag requires funVerificaLotacaoOrganograma to confirm that the organogram
        ' has lotações.
        If chkPrincipal.Checked AndAlso Not funVerificaLotacaoOrganograma(organogramaSelecionado, 0) Then
            supSMsgBox("Este Organograma não possui lotações parametrizadas.", vbExclamation)
            supVoltaCampo(Me.chkPrincipal)
            Return False
        Else
            Return True
        End If
    End Function

End Class
