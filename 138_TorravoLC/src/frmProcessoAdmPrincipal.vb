' Edits the list of organs attached to a process in a grid, with each organ's requisition,
' protocol and administrative process year, month and number, and which row is the principal
' administrative process. A caller must run one of the Inicializa overloads before showing the
' form, because they create and load glfOrgao and Form_Load refuses to open without it. The grid
' is virtual: Fetch reads each cell from glfOrgao by row index, and CellValidate writes edited
' values back into it. Every handler repositions the shared glfOrgao cursor before reading or
' writing it. Grava validates the rows and then either saves them in a transaction, optionally
' copying them into INSCON organs, or only pushes them back into the caller's process object.
' Which of these happens, and which lookups and prompts apply, depends on the screen type.
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmProcessoAdmPrincipal
    Inherits SUControls.SUForm

#Region "Atributos"
    ''' <summary>
    ''' Organ collection behind the grid, with a cursor set through Index or MoveFirst/MoveNext. It
    ''' stays Nothing until an Inicializa overload runs, and Form_Load depends on that. Each
    ''' Inicializa call replaces it with a new instance.
    ''' </summary>
    Private glfOrgao As clsOrgaoProcesso
    ''' <summary>
    ''' Screen type chosen by the caller. It decides the caption, which organ lookup the grid button
    ''' opens, the lookup restrictions, the exit prompts and whether Grava saves to the database.
    ''' </summary>
    Private glfTipoTela As enuTipoTelaProcessoAdmPrincipal
    ''' <summary>
    ''' Set during QueryUnload. In the warning paths it takes the same value as Cancel, so it ends
    ''' up True only when the answer keeps the form open.
    ''' </summary>
    Private glfDadosValidos As Boolean
    ''' <summary>
    ''' Organ snapshot taken by the container-based Inicializa. Limpa feeds it back to
    ''' InicializaPorTipo to restore the starting rows.
    ''' </summary>
    Private glfOrgaoInicializacao As clsContainer
    ''' <summary>
    ''' Expense snapshot taken alongside glfOrgaoInicializacao and used the same way by Limpa.
    ''' </summary>
    Private glfDespesaInicializacao As clsContainer
    ''' <summary>
    ''' Year of the row flagged as principal, cached by subVerificaProcessoAdministrativoPrincipal.
    ''' It is zero when no row is flagged.
    ''' </summary>
    Private glfDtAnoProcAdmPrincipal As Short
    ''' <summary>
    ''' Number of the row flagged as principal. It is zero when no row is flagged.
    ''' </summary>
    Private glfNrProcAdmPrincipal As Integer
    ''' <summary>
    ''' Controls whether grid row insert and delete are honoured and whether columns 1, 2, 4 and 5
    ''' can be edited.
    ''' </summary>
    Private glfPermiteInserirExcluir As Boolean
    ''' <summary>
    ''' Becomes True only in the unload routine, when the Grava button is still enabled, meaning
    ''' edits were left unsaved.
    ''' </summary>
    Private glfCancelouDigitacao As Boolean
    ''' <summary>
    ''' Process supplied by the caller. It provides the keys, the expense list, PKID, the managing
    ''' unit and the modality used throughout the form.
    ''' </summary>
    Private glfIProcesso As IProcesso
    ''' <summary>
    ''' When True, a successful organ save in Grava is followed by copying the row data into the
    ''' INSCON organs of the same process.
    ''' </summary>
    Private glfGravaDadosINSCON As Boolean
#End Region

#Region "Constantes"
    ''' <summary>
    ''' Serves as both the button name made visible in CarregaModulos1Doc and the key matched in
    ''' sbbButtonBar_OutrosEventos.
    ''' </summary>
    Private Const CNT_BOTAO_1DOC_MODULOS As String = "Atualiza Módulos 1Doc"
#End Region


#Region "Propriedades"

    ''' <summary>
    ''' Lets the caller learn, after the form closes, whether it was left with unsaved edits.
    ''' </summary>
    Public ReadOnly Property CancelouDigitacao() As Boolean
        Get
            Return glfCancelouDigitacao
        End Get
    End Property

    Public ReadOnly Property DadosValidos() As Boolean
        Get
            Return glfDadosValidos
        End Get
    End Property

    ''' <summary>
    ''' Reads glfOrgao directly, so it raises if neither Inicializa overload has run.
    ''' </summary>
    Public ReadOnly Property CountOrgaos() As Integer
        Get
            Return glfOrgao.Count
        End Get
    End Property

    Public ReadOnly Property DtAnoProcAdmPrincipal() As Short
        Get
            Return glfDtAnoProcAdmPrincipal
        End Get
    End Property

    Public ReadOnly Property NrProcAdmPrincipal() As Integer
        Get
            Return glfNrProcAdmPrincipal
        End Get
    End Property

#End Region

#Region "Rotinas Públicas"

    ''' <summary>
    ''' Loads the organs by the process keys (year, type and number) rather than from containers in
    ''' memory. It takes the insert/delete permission and the INSCON flag from the caller.
    ''' </summary>
    Public Sub Inicializa(ByRef pProcesso As IProcesso, _
                          ByVal pTipoTela As enuTipoTelaProcessoAdmPrincipal, _
                          ByVal pPermiteInserir As Boolean, _
                          Optional ByVal pGravaDadosINSCON As Boolean = False)

        Try

            ' Must be assigned before subInicializaCampos runs, because that routine reads this
            ' process's expense list to decide the caption.
            glfIProcesso = pProcesso

            ' -----------------------------------------------------------------------------------------
            ' Inicializa os campos que definem o comportamento da Tela
            ' -----------------------------------------------------------------------------------------
            subInicializaCampos(pTipoTela)

            ' -----------------------------------------------------------------------------------------
            ' Inicializa o Objeto
            ' -----------------------------------------------------------------------------------------
            glfOrgao.IProcesso = glfIProcesso
            ' Fills the new collection with the organ rows that match the year, type and number of
            ' the process.
            glfOrgao.Inicializa(glfIProcesso.dtAnoProcesso, _
                                glfIProcesso.cdTipoProcesso, _
                                glfIProcesso.nrProcesso)

            ' Must come after loading so the scan for the principal row sees the loaded rows.
            subVerificaProcessoAdministrativoPrincipal()

            ' -----------------------------------------------------------------------------------------
            ' Define se permite excluir/incluir programadamente. 
            ' -----------------------------------------------------------------------------------------
            glfPermiteInserirExcluir = pPermiteInserir

            glfGravaDadosINSCON = pGravaDadosINSCON

        Catch exc As Exception
            ' An error here leaves the form partly initialized. Form_Load will still open it if
            ' glfOrgao was already created.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the organs from the containers already held by the process object, including its
    ''' expenses, and keeps snapshots of both for Limpa. Insert and delete are always allowed on
    ''' this path.
    ''' </summary>
    Public Sub Inicializa(ByRef pProcesso As IProcesso, _
                          ByVal pipoTela As enuTipoTelaProcessoAdmPrincipal)

        ' As in the other overload, the process is stored first so subInicializaCampos can read
        ' its expenses.
        Try
            glfIProcesso = pProcesso

            ' -----------------------------------------------------------------------------------------
            ' Inicializa os campos que definem o comportamento da Tela
            ' -----------------------------------------------------------------------------------------
            subInicializaCampos(pipoTela)

            ' -----------------------------------------------------------------------------------------
            ' Inicializa o Objeto
            ' -----------------------------------------------------------------------------------------
            glfOrgao.InicializaPorTipo(glfIProcesso.dtAnoProcesso, _
                                       glfIProcesso.cdTipoProcesso, _
                                       glfIProcesso.nrProcesso, _
                                       DirectCast(glfIProcesso.Orgao.OrgaoProcesso.RetornaContainer(True), clsContainer), _
                                       fugCarregaContainerDespesa2(glfIProcesso.ProcessoDespesas.ProcessoDespesa))

            ' The snapshot is taken with RetornaContainer(False), while the load above used
            ' RetornaContainer(True).
            glfOrgaoInicializacao = glfIProcesso.Orgao.OrgaoProcesso.RetornaContainer(False)
            ' The expense container is built again here instead of reusing the one passed to
            ' InicializaPorTipo above.
            glfDespesaInicializacao = fugCarregaContainerDespesa2(glfIProcesso.ProcessoDespesas.ProcessoDespesa)

            ' Caches the principal year and number from the rows just loaded.
            subVerificaProcessoAdministrativoPrincipal()

            ' -----------------------------------------------------------------------------------------
            ' Sempre pode incluir e excluir
            ' -----------------------------------------------------------------------------------------
            glfPermiteInserirExcluir = True

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

#Region "Métodos auxiliares de Inicialização"
    ''' <summary>
    ''' Creates a new organ collection, which drops any rows from a previous initialization, and
    ''' records the screen type.
    ''' </summary>
    Private Sub subInicializaCampos(ByVal parTipoTela As enuTipoTelaProcessoAdmPrincipal)

        Try

            ' -----------------------------------------------------------------------------------------
            ' Instancia os objetos Principais da Tela
            ' -----------------------------------------------------------------------------------------
            glfOrgao = New clsOrgaoProcesso()

            ' -----------------------------------------------------------------------------------------
            ' Armazena o tipo de Tela
            ' -----------------------------------------------------------------------------------------
            glfTipoTela = parTipoTela

            ' -----------------------------------------------------------------------------------------
            ' Se for Outros Processos, ou Dispensa por Limite sem despesa lançada, altera o Caption
            ' para indicar que serão informados os Órgãos do Processo.
            ' -----------------------------------------------------------------------------------------
            If glfTipoTela = enuTipoTelaProcessoAdmPrincipal.OutrosProcessos Or _
               glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite _
               And glfIProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 Then
                ' And binds tighter than Or here. The caption therefore changes for every
                ' OutrosProcessos screen, and for DispensaPorLimite only when the process has zero
                ' expenses.
                Me.Caption = "Órgãos do Processo"
            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

    ''' <summary>
    ''' Scans the rows from the first and caches the year and number of the first row whose flag is
    ''' -1. The cursor is left on that row, or at EOF when none is flagged.
    ''' </summary>
    Private Sub subVerificaProcessoAdministrativoPrincipal()

        Try

            ' The cache is reset first so it reads zero when no row is flagged.
            glfDtAnoProcAdmPrincipal = 0
            glfNrProcAdmPrincipal = 0

            glfOrgao.MoveFirst()
            Do While Not glfOrgao.EOF
                ' For example, with flags 0, -1, -1 the values come from the second row, and the
                ' loop stops before reaching the third.
                If glfOrgao.InProcAdmPrincipal = -1 Then
                    glfDtAnoProcAdmPrincipal = glfOrgao.anProcAdm
                    glfNrProcAdmPrincipal = glfOrgao.nrProcAdm
                    Exit Do
                End If
                glfOrgao.MoveNext()
            Loop

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Delegates the principal-row rules to the collection for this process type. On success it
    ''' refreshes the cached principal. On failure, and only when current data is being checked, it
    ''' moves the focus to the grid column of the offending field. QueryUnload passes False, so the
    ''' grid is not moved during exit.
    ''' </summary>
    Public Function fugValidainProcAdmPrincipal(Optional ByVal parValidarDadosAtuais As Boolean = True) As Boolean

        Dim Resposta As Boolean

        Try
            Resposta = glfOrgao.ValidainProcAdmPrincipal(glfIProcesso.cdTipoProcesso, parValidarDadosAtuais)
            If Resposta Then
                subVerificaProcessoAdministrativoPrincipal()
            Else

                If parValidarDadosAtuais Then
                    supVoltaCampo(Me.trgOrgao)
                    ' The collection reports the failing field by name, for example "nrProcAdm",
                    ' which is mapped to grid column 8.
                    trgOrgao.ColumnIndex = CInt(funRetornaColunaPeloCampo(glfOrgao.CampoValidacao))
                End If

            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

        Return Resposta

    End Function

    ''' <summary>
    ''' Can run without Inicializa: the collection is created if missing and fills the two ByRef
    ''' outputs for the given process keys.
    ''' </summary>
    Public Sub sugPreencheProcessoAdministrativoPrincipal(ByVal pardtAnoProcesso As Short, _
                                                          ByVal parcdTipoProcesso As Short, _
                                                          ByVal parNrProcesso As Integer, _
                                                          ByRef paranProcAdm As Short, _
                                                          ByRef parnrProcAdm As Integer)

        Try

            ' Creating the collection lazily makes this usable on a form that was never
            ' initialized.
            If glfOrgao Is Nothing Then glfOrgao = New clsOrgaoProcesso

            glfOrgao.PreencheProcessoAdministrativoPrincipal(pardtAnoProcesso, _
                                                             parcdTipoProcesso, _
                                                             parNrProcesso, _
                                                             paranProcAdm, _
                                                             parnrProcAdm)

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

#End Region

#Region "Rotinas Privadas"

    ''' <summary>
    ''' Maps a field name from CampoValidacao to its grid column, using the same numbering as Fetch.
    ''' Unknown names fall back to column 1. No return type is declared, so the result is an Object,
    ''' which is why every caller wraps it in CInt.
    ''' </summary>
    Private Function funRetornaColunaPeloCampo(ByVal parCampo As String)

        funRetornaColunaPeloCampo = 1
        Select Case parCampo
            Case "dtAnoExercicio"
                funRetornaColunaPeloCampo = 1S
            Case "cdOrgaoReduzido"
                funRetornaColunaPeloCampo = 2S
            Case "NmOrgao"
                funRetornaColunaPeloCampo = 3S
            Case "nrRequisicao"
                funRetornaColunaPeloCampo = 4S
            Case "nrProtocolo"
                funRetornaColunaPeloCampo = 5S
            Case "anProcAdm"
                funRetornaColunaPeloCampo = 6S
            Case "msProcAdm"
                funRetornaColunaPeloCampo = 7S
            Case "nrProcAdm"
                funRetornaColunaPeloCampo = 8S
            Case "InProcAdmPrincipal"
                funRetornaColunaPeloCampo = 9S
            Case "ID_MODULO_1DOC"
                funRetornaColunaPeloCampo = 10S
        End Select

    End Function

    ''' <summary>
    ''' Appends a row to the collection, sets its exercise year to the process year, and resizes the
    ''' grid to match. The year is written to whatever row Insert leaves current.
    ''' </summary>
    Private Sub subInclusaoOrgao()

        Try

            ' -----------------------------------------------------------------------------------------
            ' Inclusão no Objeto
            ' -----------------------------------------------------------------------------------------
            glfOrgao.Insert()
            ' Supplies a default for column 1, which may be locked when insert and delete are not
            ' permitted.
            glfOrgao.dtAnoExercicio = glfIProcesso.dtAnoProcesso

            ' -----------------------------------------------------------------------------------------
            ' Atualizando a tela
            ' -----------------------------------------------------------------------------------------
            Me.trgOrgao.Rows = glfOrgao.Count

        Catch exc As Exception
            ' Errors from the insert are reported in a message instead of being raised to the
            ' caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the grid's current row from the collection unless it has expenses linked. Deleting
    ''' the last row adds a new empty row, so the grid never shows zero rows.
    ''' </summary>
    Private Sub subExclusaoOrgao()

        Try

            ' -----------------------------------------------------------------------------------------
            ' Verifica se realmente existe algum órgão, algo diferente de zero, para executar a exclusão
            ' -----------------------------------------------------------------------------------------
            If trgOrgao.RowIndex > 0 Then
                ' -------------------------------------------------------------------------------------
                ' Carrega o índice corrente para que o objeto possa excluí-lo
                ' -------------------------------------------------------------------------------------
                glfOrgao.Index = trgOrgao.RowIndex

                ' -------------------------------------------------------------------------------------
                ' Não deverá permitir excluir caso tenha despesas relacionadas
                ' -------------------------------------------------------------------------------------
                If glfOrgao.PossuiDespesaRelacionada() = False Then

                    ' Only deleting a row that carried an organ code counts as a change, so
                    ' removing an empty placeholder row leaves Grava disabled.
                    If glfOrgao.cdOrgaoReduzido <> 0 And sbbButtonBar.ButtonEnabled("Grava") = False Then
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    End If

                    glfOrgao.Delete()
                    ' For example, deleting the only row brings Count to 0, and subInclusaoOrgao
                    ' then adds a new row, which also updates the grid.
                    If glfOrgao.Count = 0 Then
                        subInclusaoOrgao()
                    Else
                        Me.trgOrgao.Rows = glfOrgao.Count
                    End If

                Else

                    supSMsgBox("Há Despesa(s) relacionada(s) ao órgão solicitante. Exclusão não permitida.", 48)

                End If

            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
#End Region

#Region "Eventos Form"

    ''' <summary>
    ''' Refuses to open before Inicializa has run. It then sets up the panel, the lookup
    ''' restrictions and the grid from the loaded rows, and leaves Grava disabled until the user
    ''' edits something.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ' glfOrgao is only created by subInicializaCampos or
            ' sugPreencheProcessoAdministrativoPrincipal, so Nothing means the form was never
            ' prepared.
            If glfOrgao Is Nothing Then
                supSMsgBox("É necessário chamar a sub Inicializa antes de exibir o Form.", 48)
                VB6Methods.Unload6(Me)
                Exit Sub
            End If

            Me.HelpContextID = 990200000
            subInicializaForm(Me)
            supCentralizaForm(Me)

            ' -----------------------------------------------------------------------------------------
            ' Inicializar os Campos da Tela, PainelProcesso somente se houver PKID
            ' -----------------------------------------------------------------------------------------
            If glfIProcesso.PKID = 0 Then
                ' An unsaved process (PKID 0) has nothing for the process panel to show, so the
                ' panel is hidden instead of initialized.
                asPainelProcesso.Visible = False
            Else
                asPainelProcesso.Inicializa(glfIProcesso)
            End If

            ' Outcomes: DispensaPorLimite with zero expenses lifts both restrictions.
            ' OutrosProcessos allows any organ but requires analytic ones. Every other type allows
            ' only organs already in the list and does not require analytic ones.
            If glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite _
               And glfIProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 Then
                ' -------------------------------------------------------------------------------------------
                ' Se for Dispensa por Limite (Simples) então não bloqueia o Cadastro de Órgão com
                ' Processo Administrativo
                ' -------------------------------------------------------------------------------------------
                glfOrgao.SomenteOrgaoExistenteNaLista = False
                glfOrgao.SomenteAnalitico = False
            Else
                glfOrgao.SomenteOrgaoExistenteNaLista = (glfTipoTela <> enuTipoTelaProcessoAdmPrincipal.OutrosProcessos)
                glfOrgao.SomenteAnalitico = (glfTipoTela = enuTipoTelaProcessoAdmPrincipal.OutrosProcessos)
            End If


            ' -----------------------------------------------------------------------------------------
            ' Informare que ainda não cancelou a digitação
            ' -----------------------------------------------------------------------------------------
            glfCancelouDigitacao = False

            ' -----------------------------------------------------------------------------------------
            ' Incluir uma linha no objeto e no Grid
            ' -----------------------------------------------------------------------------------------
            If glfOrgao.Count = 0 Then subInclusaoOrgao()

            ' -----------------------------------------------------------------------------------------
            ' Refresh no Grid
            '------------------------------------------------------------------------------------------
            trgOrgao.Rows = glfOrgao.Count
            ' Repaints the grid so Fetch pulls the current values of every row.
            Me.trgOrgao.Refresh(0)

            ' Columns 1, 2, 4 and 5 (year, organ code, requisition, protocol) follow the
            ' insert/delete permission. The name column is not touched here.
            trgOrgao.ColumnEditable(1) = glfPermiteInserirExcluir
            trgOrgao.ColumnEditable(2) = glfPermiteInserirExcluir
            trgOrgao.ColumnEditable(4) = glfPermiteInserirExcluir
            trgOrgao.ColumnEditable(5) = glfPermiteInserirExcluir

            ' -----------------------------------------------------------------------------------------
            ' Carrega os módulos disponíveis
            ' -----------------------------------------------------------------------------------------
            CarregaModulos1Doc()

            ' ----------------------------------------------------------------------------------------
            ' Ajusta o tamanho do grupo de colunas
            ' ----------------------------------------------------------------------------------------
            AjustaGrupoColunas()

            ' -----------------------------------------------------------------------------------------
            ' Não habilita o botão de grava
            '------------------------------------------------------------------------------------------
            sbbButtonBar.ButtonEnabled("Grava") = False

            supVoltaCampo(Me.trgOrgao)

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ajusta o tamanho do grupo de colunas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AjustaGrupoColunas()

        ' ----------------------------------------------------------------------------------------
        ' Caso o módulo 1Doc não esteja disponível, o tamanho da coluna nome do órgão é ajustado
        ' ----------------------------------------------------------------------------------------
        If Not trgOrgao.ColumnVisible(10) Then trgOrgao.ColumnWidth(3) += trgOrgao.ColumnWidth(10)

        ' -----------------------------------------------------------------------------------------
        ' Ajusta o tamanho do painel de agrupamento de colunas
        ' -----------------------------------------------------------------------------------------
        pnlAgrupamentoOrgao.Width = ConvertToPixel(trgOrgao.Column(1).VirtualWidth + trgOrgao.Column(2).VirtualWidth + trgOrgao.Column(3).VirtualWidth + _
                                                   trgOrgao.Column(4).VirtualWidth + trgOrgao.Column(5).VirtualWidth) + 1

        ' Starting one pixel left of the organ panel's right edge makes the two header panels
        ' share a border.
        pnlAgrupamentoProcessoAdm.Left = pnlAgrupamentoOrgao.Left + pnlAgrupamentoOrgao.Width - 1
        ' The second panel's width is the grid width in pixels minus the first panel's width, plus
        ' one for the shared pixel.
        pnlAgrupamentoProcessoAdm.Width = ConvertToPixel(trgOrgao.Width) - pnlAgrupamentoOrgao.Width + 1

    End Sub

    ''' <summary>
    ''' Rounds the twips to a Long and then divides by 15 with integer division, so 1234.9 twips
    ''' becomes 1235 and then 82.
    ''' </summary>
    Private Function ConvertToPixel(ByVal twips As Single) As Integer
        Return CInt((CLng(twips) \ 15))
    End Function

    ''' <summary>
    ''' Runs only when the 1Doc feature is in use. It shows column 10 and the key panel, loads the
    ''' module list and shows the refresh button. It locks the administrative process columns when
    ''' the saved process already has an active digital document and the current row has a module.
    ''' </summary>
    Private Sub CarregaModulos1Doc()

        ' -----------------------------------------------------------------------------------------
        ' Caso o módulo 1Doc não esteja sendo utilizado, a coluna será invisível
        ' -----------------------------------------------------------------------------------------
        If clsDocumentoDigital.UtilizaProcessoAdm1Doc Then

            ' -----------------------------------------------------------------------------------------
            ' Coloca a coluna visível
            ' -----------------------------------------------------------------------------------------
            trgOrgao.ColumnVisible(10) = True

            ' -----------------------------------------------------------------------------------------
            ' Caso o processo possua foto digital válida, não permite editar o módulo 1Doc nem os
            ' processos administrativos
            ' -----------------------------------------------------------------------------------------
            If glfIProcesso.PKID > 0 AndAlso clsDocumentoDigitalRepository.ProcessoTemDocumentoDigitalAtivo(glfIProcesso.PKID) Then

                ' Reads the row the cursor happens to be on at this point, not every row.
                If glfOrgao.ID_MODULO_1DOC > 0 Then
                    DesabilitaColunasProcessoAdministrativo()
                End If

            End If

            ' -----------------------------------------------------------------------------------------
            ' Coloca visível
            ' -----------------------------------------------------------------------------------------
            pnlChave1Doc.Visible = True

            ' -----------------------------------------------------------------------------------------
            ' Carrega os itens possíveis
            ' -----------------------------------------------------------------------------------------
            clsModulo1DOCService.PreencheVListColuna(trgOrgao, 10)

            ' -----------------------------------------------------------------------------------------
            ' Disponibiliza o botão para atualizar os módulos
            ' -----------------------------------------------------------------------------------------
            sbbButtonBar.ButtonVisible(CNT_BOTAO_1DOC_MODULOS) = True

        End If

    End Sub

    ''' <summary>
    ''' Locks columns 6 to 10, the administrative process year, month, number, principal flag and
    ''' 1Doc module. The other columns keep their editability.
    ''' </summary>
    Private Sub DesabilitaColunasProcessoAdministrativo()

        trgOrgao.ColumnEditable(6) = False
        trgOrgao.ColumnEditable(7) = False
        trgOrgao.ColumnEditable(8) = False
        trgOrgao.ColumnEditable(9) = False
        trgOrgao.ColumnEditable(10) = False

    End Sub

    ''' <summary>
    ''' Decides whether closing must warn about losing data. DispensaPorLimite with no expenses
    ''' always asks. DispensaPorLimite with expenses and CopiaProcesso ask only when the principal
    ''' row fails validation. Other screen types close without a prompt here.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Dim parDescricao As String = ""

        Try

            If HasBeenActivated Then
                ' Data is considered valid by default, and only a warning path below can change
                ' that.
                glfDadosValidos = True
                ' With UnloadMode 1 the method returns right away, with data still marked valid
                ' and no prompt.
                If UnloadMode = 1 Then Exit Sub

                ' No principal-row check is made here: the simple dispensation always warns,
                ' because leaving discards the whole dispensation being recorded.
                If glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite _
                   And glfIProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 Then
                    ' -----------------------------------------------------------------------------------------
                    ' Se for Dispensa por Limite (Simples) então informa que ao sair sem gravar o processo da
                    ' Dispensa por Limite será cancelado
                    ' -----------------------------------------------------------------------------------------
                    Cancel = supFMsgBox("Atenção." & vbCrLf & _
                                        "As alterações ainda não foram gravadas, ao sair sem gravar todo o processo de gravação da Dispensa por Limite (Simples) será cancelado perdendo todos os dados informados. Deseja sair mesmo assim?", 36, 0) = 7
                    ' Serão válidos os dados após confimar
                    glfDadosValidos = Cancel
                ElseIf glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite _
                Or glfTipoTela = enuTipoTelaProcessoAdmPrincipal.CopiaProcesso Then
                    ' ====================================================================================================
                    ' Mesmo não tendo alterado as informações e apenas navegado entre as telas, ao sair sem voltar na Tela
                    ' Principal causará perda dos dados, pois não estarão gravados no Objeto clsBBPapelCopia
                    ' ====================================================================================================
                    sbbButtonBar.ClosingMessage = False
                    ' Passing False validates without moving the grid focus, which would be out of
                    ' place during exit.
                    If fugValidainProcAdmPrincipal(False) = False Then
                        ' Se for Dispensa por Limite (Simples) então informa que ao sair sem gravar o processo da
                        ' Dispensa por Limite será cancelado
                        If glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite Then
                            parDescricao = "Dispensa por Limite (Simples)"
                        Else
                            parDescricao = "Cópia de Processo"
                        End If
                        ' Cancel is True when the answer equals 7, which keeps the form open.
                        ' glfDadosValidos then copies the same value.
                        Cancel = supFMsgBox("Atenção." & vbCrLf & _
                                            "As alterações ainda não foram gravadas, ao sair sem gravar todo o processo de gravação da " & parDescricao & " será cancelado perdendo todos os dados informados. Deseja sair mesmo assim?", 36, 0) = 7
                        ' Serão válidos os dados após confimar
                        glfDadosValidos = Cancel
                    End If
                End If

            End If


        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

#End Region

#Region "Evento ButtonBar"

    ''' <summary>
    ''' Validates the rows and checks authorization. It then either saves the organs in a
    ''' transaction (and optionally INSCON) or only pushes the rows back into the process object,
    ''' and unloads on success. Any failure rolls back a transaction opened here, clears the form
    ''' and shows the error.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' -----------------------------------------------------------------------------------------
        ' Inclusão do cursor "aguarde" para que o usuário aguarde o término das validações do
        ' sistema
        ' -----------------------------------------------------------------------------------------
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Dim inbInTransacao As Boolean
        Dim TrataTipoOrgaoAnalitico As Boolean
        Dim instMsgErro As String

        Try

            ' -----------------------------------------------------------------------------------------
            ' Verifica se DadosValidas
            ' -----------------------------------------------------------------------------------------
            ' Tratar o AnaliticoSintetico conforme o tipo de tela ou caso o estado seja
            ' ES, PR, RS (processos anteriores a 2017) ou SP (exceto modalidades 5, 6 e 7)
            ' -----------------------------------------------------------------------------------------
            TrataTipoOrgaoAnalitico = glfTipoTela <> enuTipoTelaProcessoAdmPrincipal.OutrosProcessos OrElse _
                                      glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite And glfIProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 OrElse _
                                      (glbPrefeitura.sgUF = "ES" Or glbPrefeitura.sgUF = "PR" Or glbPrefeitura.sgUF = "RS" And glfIProcesso.dtAnoProcesso < 2017 Or _
                                       glbPrefeitura.sgUF = "SP" And Not (glfIProcesso.cdTipoModalidade = 5) And Not (glfIProcesso.cdTipoModalidade = 6) And Not (glfIProcesso.cdTipoModalidade = 7))

            ' On failure the collection reports the offending field (CampoValidacao) and row
            ' (IndiceValidacao), which are used below to place the grid cursor.
            If Not glfOrgao.DadosValidos(glfIProcesso.cdTipoProcesso, TrataTipoOrgaoAnalitico) Then
                ' ----------------------------------------------------------------------------------------
                ' Se dados inválidos  - So Carrega o Objeto para visualizar os Erros e o 
                ' Usuário Conserta novamente
                ' ----------------------------------------------------------------------------------------
                trgOrgao.Rows = glfOrgao.Count
                supVoltaCampo(Me.trgOrgao)

                ' ----------------------------------------------------------------------------------------
                ' Não se deve passar pela rotina da Vlist.
                ' ----------------------------------------------------------------------------------------
                trgOrgao.Tag = "#IGNORAR_VALIDATECELL#"
                trgOrgao.ColumnIndex = CInt(funRetornaColunaPeloCampo(glfOrgao.CampoValidacao))
                trgOrgao.Tag = Nothing

                ' Selects the row that failed after the column is set, so the cursor lands on the
                ' exact cell.
                trgOrgao.RowIndex = glfOrgao.IndiceValidacao

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' ****************************************************
            ' Verificação de autorização do usuário antes da gravação
            ' ****************************************************
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If


            inbInTransacao = False
            Try

                ' Only screens other than OutrosProcessos and DispensaPorLimite save to the
                ' database. Those two only hand the rows back to the process object in the Else
                ' branch.
                If Not (glfTipoTela = enuTipoTelaProcessoAdmPrincipal.OutrosProcessos) And glfTipoTela <> enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite Then
                    ' ------------------------------------------------------------------------------------
                    ' Se Dados Válidos
                    '   inicia a transação e chama a rotina gravação
                    ' ------------------------------------------------------------------------------------
                    If Not glbInTransacao And Not glfOrgao.InicializouPorTipo Then
                        supBeginTrans()
                        inbInTransacao = True
                    End If

                    ' ----------------------------------------------------------------------------------------
                    ' Se não gravou
                    '   Erro "Não foi possível efetuar a gravação."
                    ' ----------------------------------------------------------------------------------------
                    If Not glfOrgao.Grava() Then
                        ' Raising here sends the flow to the inner Catch, which rolls back.
                        Err.Raise(vbObjectError + 1, Nothing, "Não foi possível efetuar a gravação.")
                    End If

                    ' The INSCON copy runs inside the same transaction as the organ save, so an
                    ' INSCON failure also undoes the organ save.
                    If Not _gravaOrgaosInscon(instMsgErro) Then
                        Err.Raise(vbObjectError + 1, Nothing, instMsgErro)
                    End If

                    If inbInTransacao Then supCommitTrans()

                    ' ----------------------------------------------------------------------------------------
                    ' Se houve inicialização por tipo
                    '   desabilita botão de gravação
                    ' Senão
                    '   limpa o form
                    ' ----------------------------------------------------------------------------------------
                    If glfOrgao.InicializouPorTipo Then
                        sbbButtonBar.ButtonEnabled("Grava") = False
                    Else
                        supLimpaForm(Me)
                    End If

                Else

                    ' Without any database write, the edited rows are pushed back into the process
                    ' object's organ container, so the caller receives them.
                    glfOrgao.CarregaDadosOriginais()
                    glfIProcesso.Orgao.OrgaoProcesso.LoadFromContainer(glfOrgao.RetornaContainer(False))
                    sbbButtonBar.ButtonEnabled("Grava") = False

                End If

                ' ---------------------------------------------------------------------------------------------
                ' Remove cursor de Aguarde
                ' ---------------------------------------------------------------------------------------------
                Screen6.MousePointer = MousePointerConstants.vbDefault

                ' Both branches close the form after success.
                VB6Methods.Unload6(Me)

            Catch inclsErro As Exception

                ' ---------------------------------------------------------------------------------------------
                ' Se transacao Iniciada
                ' Como nao se sabe qual rotina iniciou transação, quando uma iniciou outra nao,
                ' só comitará ou dará rollback ao achar a transação que está iniciada aqui.
                ' ----------------------------------------------------------------------------------------------
                If inbInTransacao Then supRollback()

                ' ----------------------------------------------------------------------------------------------
                ' Por esta ora Limpa o Form. Será necessário corrigir para limpar somente os campos dispensa
                ' de licitação
                ' ---------------------------------------------------------------------------------------------
                supLimpaForm(Me)

                ' Rethrowing sends the error to the outer Catch, which resets the cursor and shows
                ' the exception.
                Throw

            End Try

        Catch exc As Exception
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True at once when INSCON saving is off. Otherwise it matches each INSCON organ of
    ''' the process against every grid row by organ code and year, copies the row's process fields
    ''' into it and saves it. It stops at the first failed save and returns False, with pMensagem
    ''' filled by that save.
    ''' </summary>
    Private Function _gravaOrgaosInscon(ByRef pMensagem As String) As Boolean

        If glfGravaDadosINSCON Then

            For Each oOrgaoInscon As clsINSCON_ObjOrgaoInsCon In clsINSCON_RepOrgao.RetornaListaOrgaosInstrumentoContratual(glfIProcesso.PKID, 0, False)

                ' The cursor is rewound for each INSCON organ, because the previous scan left it
                ' at EOF.
                glfOrgao.MoveFirst()

                While Not glfOrgao.EOF

                    If glfOrgao.cdOrgaoReduzido = oOrgaoInscon.ObjOrgao.CodigoReduzido And _
                    glfOrgao.dtAnoExercicio = oOrgaoInscon.ObjOrgao.Ano Then

                        oOrgaoInscon.ObjOrgao.NumeroRequisicao = glfOrgao.nrRequisicao
                        oOrgaoInscon.ObjOrgao.NumeroProtocolo = glfOrgao.nrProtocolo
                        oOrgaoInscon.ObjOrgao.AnoProcessoAdministrativo = glfOrgao.anProcAdm
                        oOrgaoInscon.ObjOrgao.MesProcessoAdministrativo = glfOrgao.msProcAdm
                        oOrgaoInscon.ObjOrgao.NumeroProcessoAdministrativo = glfOrgao.nrProcAdm
                        oOrgaoInscon.ObjOrgao.ProcessoAdministrativoPrincipal = glfOrgao.InProcAdmPrincipal
                        ' A module id of zero is stored as an empty nullable, and any other value
                        ' is kept: 0 gives no value, 12 gives 12.
                        oOrgaoInscon.ObjOrgao.IdModulo1Doc = CType(IIf(glfOrgao.ID_MODULO_1DOC = 0, Nothing, glfOrgao.ID_MODULO_1DOC), Integer?)
                        oOrgaoInscon.ObjOrgao.Chave1Doc = glfOrgao.CHAVE_1DOC

                        If Not New clsINSCON_OcorrenciaOrgao(oOrgaoInscon.ObjOrgao).Grava(Me.sbbButtonBar.Menu, _
                        #12/30/1899#, _
                        glfIProcesso.PKID, _
                        0, _
                        pMensagem, _
                        True, _
                        0, _
                        0) Then
                            ' Earlier organs in the loop have already been saved. The caller's
                            ' rollback is what undoes them.
                            Return False
                        End If

                    End If

                    glfOrgao.MoveNext()

                End While

            Next

        End If

        Return True

    End Function

    ''' <summary>
    ''' Reloads the rows the same way they were first loaded: from the startup snapshots for
    ''' container-based screens, or from the process keys otherwise. It keeps one row at least and
    ''' disables Grava.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            ' InicializouPorTipo tells which Inicializa overload built the collection, and so
            ' whether the snapshots exist.
            If glfOrgao.InicializouPorTipo Then
                glfOrgao.InicializaPorTipo(glfIProcesso.dtAnoProcesso, _
                                        glfIProcesso.cdTipoProcesso, _
                                        glfIProcesso.nrProcesso, _
                                        DirectCast(glfOrgaoInicializacao, clsContainer), _
                                        glfDespesaInicializacao)
            Else
                glfOrgao.Inicializa(glfIProcesso.dtAnoProcesso, _
                                    glfIProcesso.cdTipoProcesso, _
                                    glfIProcesso.nrProcesso)
            End If

            ' -----------------------------------------------------------------------------------------
            ' Incluir uma linha no objeto e no Grid
            ' -----------------------------------------------------------------------------------------
            If glfOrgao.Count = 0 Then subInclusaoOrgao()

            trgOrgao.Rows = glfOrgao.Count
            sbbButtonBar.ButtonEnabled("Grava") = False
            supVoltaCampo(Me.trgOrgao)

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

#End Region

#Region "Evento SUGrid"

    ''' <summary>
    ''' When a year, month or number cell is entered empty, it copies the value from the previous
    ''' row. Row 1 is skipped because it has no previous row. Month copies only if the year is set,
    ''' and number only if year and month are set. For example, on row 3 with year set and month 0,
    ''' a month of 5 on row 2 is copied into row 3.
    ''' </summary>
    Private Sub trgOrgao_CellChange() Handles trgOrgao.CellChange

        Dim pAux As Object = Nothing

        Try

            If Me.trgOrgao.RowIndex > 1 Then

                glfOrgao.Index = Me.trgOrgao.RowIndex

                ' --------------------------------------------------------------------------------------------
                ' Verifica se estar colocando um Proc. Admin. Principal e se não informou um Ano ainda
                ' se possuir um ano na Linha anterior então carrega ele para a atual
                ' --------------------------------------------------------------------------------------------
                Select Case Me.trgOrgao.ColumnIndex
                    Case 6
                        If glfOrgao.anProcAdm <> 0 Then Exit Sub

                        pAux = 0

                        ' The cursor moves to the previous row to read its value and is then
                        ' returned to the current row before anything is written.
                        glfOrgao.Index = Me.trgOrgao.RowIndex - 1
                        pAux = glfOrgao.anProcAdm
                        glfOrgao.Index = Me.trgOrgao.RowIndex

                        If pAux <> 0 Then
                            glfOrgao.anProcAdm = CType(pAux, Short)
                            Me.trgOrgao.Refresh(0)
                        End If
                    Case 7
                        If glfOrgao.msProcAdm <> 0 Then Exit Sub

                        If glfOrgao.anProcAdm = 0 Then Exit Sub

                        pAux = 0

                        glfOrgao.Index = Me.trgOrgao.RowIndex - 1
                        pAux = glfOrgao.msProcAdm
                        glfOrgao.Index = Me.trgOrgao.RowIndex

                        If pAux <> 0 Then
                            glfOrgao.msProcAdm = CType(pAux, Short)
                            Me.trgOrgao.Refresh(0)
                        End If
                    Case 8

                        If glfOrgao.nrProcAdm <> 0 Then Exit Sub

                        If glfOrgao.msProcAdm = 0 Or glfOrgao.anProcAdm = 0 Then Exit Sub

                        pAux = 0

                        glfOrgao.Index = Me.trgOrgao.RowIndex - 1
                        pAux = glfOrgao.nrProcAdm
                        glfOrgao.Index = Me.trgOrgao.RowIndex

                        If pAux <> 0 Then
                            glfOrgao.nrProcAdm = CType(pAux, Integer)
                            Me.trgOrgao.Refresh(0)
                        End If


                End Select

            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

    ''' <summary>
    ''' Opens an organ lookup for the current row and puts the chosen code into column 2. A Tab is
    ''' sent afterwards so CellValidate commits it like typed input.
    ''' </summary>
    Private Sub trgOrgao_ButtonClick() Handles trgOrgao.ButtonClick

        Try

            ' Same precedence as the caption test: any OutrosProcessos screen, or
            ' DispensaPorLimite with zero expenses, searches the organs of the managing unit.
            ' Other screens search the organs already registered for the process.
            If glfTipoTela = enuTipoTelaProcessoAdmPrincipal.OutrosProcessos Or _
               glfTipoTela = enuTipoTelaProcessoAdmPrincipal.DispensaPorLimite _
               And glfIProcesso.ProcessoDespesas.ProcessoDespesa.Count = 0 Then

                ' -----------------------------------------------------------------------------------------
                ' Chama o Formulário para consultar Os Orgãos participantes que tenha sido preenchido.
                ' -----------------------------------------------------------------------------------------
                glbItemSelect = funConsultaOrgaoPorUG(CStr(glfIProcesso.dtAnoProcesso), _
                                                      CShort(glfIProcesso.cdUnidadeGestora), _
                                                      funRetornaTipoUG(CStr(glfIProcesso.dtAnoProcesso), _
                                                      CShort(glfIProcesso.cdUnidadeGestora)))
                ' The global holds the selection. A zero value means nothing was chosen, and the
                ' global is reset only after it has been used.
                If VB6VariantMethods.Val6(glbItemSelect) <> 0 Then
                    Me.trgOrgao.ColumnText(2) = CStr(CInt(glbItemSelect))
                    modRotinas.SendKeys("{Tab}", False)
                    glbItemSelect = VB6VariantMethods.Null6
                End If

            Else

                glfOrgao.Index = Me.trgOrgao.RowIndex

                ' The lookup runs on the collection's current row, and its cdOrgaoReduzido is then
                ' read from that row.
                If glfOrgao.ConsultaOrgaosExistentes() Then
                    Me.trgOrgao.ColumnText(2) = CStr(glfOrgao.cdOrgaoReduzido)
                    modRotinas.SendKeys("{Tab}", False)
                End If

            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the principal flag of the current row between 0 and -1 in column 9. If the
    ''' collection rejects the change (AlterouCampo False), focus jumps to the column of the failing
    ''' field. Otherwise Grava is enabled and the grid is repainted.
    ''' </summary>
    Private Sub trgOrgao_DblClick() Handles trgOrgao.DblClick

        Try

            If Me.trgOrgao.ColumnIndex = 9 Then

                Dim Offset As Short

                glfOrgao.Index = Me.trgOrgao.RowIndex
                ' The first visible column is saved before the refresh and restored after it, so
                ' the visible first column stays where it was.
                Offset = Me.trgOrgao.FirstVisibleColumn
                If glfOrgao.InProcAdmPrincipal = 0 Then
                    glfOrgao.InProcAdmPrincipal = -1
                Else
                    glfOrgao.InProcAdmPrincipal = 0
                End If
                If Not glfOrgao.AlterouCampo Then

                    Me.trgOrgao.ColumnIndex = CInt(funRetornaColunaPeloCampo(glfOrgao.CampoValidacao))

                Else

                    If sbbButtonBar.ButtonEnabled("Grava") = False Then
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    End If
                    Me.trgOrgao.Refresh(0)
                    Me.trgOrgao.FirstVisibleColumn = Offset

                End If

            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Refuses with a message when deletion is not permitted. Otherwise the grid's current row is
    ''' deleted through subExclusaoOrgao, with its expense check.
    ''' </summary>
    Private Sub trgOrgao_RowDelete(ByVal Row As Integer) Handles trgOrgao.RowDelete

        Try

            If glfPermiteInserirExcluir = False Then
                supSMsgBox("Não é permitido excluir um processo administrativo pela tela de manutenção do processo.", 48)
                Exit Sub
            End If

            subExclusaoOrgao()

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Called by the virtual grid for each cell it paints. It moves the shared cursor as a side
    ''' effect, which is why every other handler sets Index again before using the collection.
    ''' </summary>
    Private Sub trgOrgao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgOrgao.Fetch

        Try

            glfOrgao.Index = Row

            Select Case Col
                Case 1
                    Value = CStr(glfOrgao.dtAnoExercicio)
                Case 2
                    Value = CStr(glfOrgao.cdOrgaoReduzido)
                Case 3
                    Value = CStr(glfOrgao.NmOrgao)
                Case 4
                    Value = CStr(glfOrgao.nrRequisicao)
                Case 5
                    Value = CStr(glfOrgao.nrProtocolo)
                Case 6
                    Value = CStr(glfOrgao.anProcAdm)
                Case 7
                    Value = CStr(glfOrgao.msProcAdm)
                Case 8
                    Value = CStr(glfOrgao.nrProcAdm)
                Case 9
                    Value = CStr(glfOrgao.InProcAdmPrincipal)
                Case 10
                    Value = CStr(glfOrgao.ID_MODULO_1DOC)
            End Select

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub


    ''' <summary>
    ''' Unlike deletion, a forbidden insert is ignored without a message.
    ''' </summary>
    Private Sub trgOrgao_RowInsert(ByVal Row As Integer) Handles trgOrgao.RowInsert

        Try

            If glfPermiteInserirExcluir = False Then Exit Sub

            subInclusaoOrgao()
        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub

    ''' <summary>
    ''' Pressing space (ASCII 32) on column 9 toggles the principal flag in the same way as a double
    ''' click.
    ''' </summary>
    Private Sub trgOrgao_keyPress(ByRef KeyAscii As Short) Handles trgOrgao.KeyPress

        Try

            ' --------------------------------------------------------------------------------
            ' Invoca rotina de inserir (realmente não é inserção, é uma mudança mas se inverte
            ' para usuários mais rápidos).
            ' --------------------------------------------------------------------------------
            If Me.trgOrgao.ColumnIndex = 9 And KeyAscii = 32 Then
                trgOrgao_DblClick()
            End If

        Catch exc As Exception
            ExibeException(Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Writes an edited cell into the collection, with the text trimmed or converted. It cancels
    ''' the edit and jumps to the failing column when the collection reports no valid change, and
    ''' enables Grava when a change was accepted. Columns 1, 3 and 9 are not handled, so edits there
    ''' never enable Grava.
    ''' </summary>
    Private Sub trgOrgao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate

        Try

            ' -----------------------------------------------------------------------------------
            ' Verifica se foi acionado o clique do botão, se for ignora a validação de célula
            ' -----------------------------------------------------------------------------------
            If Me.trgOrgao.Tag = "#IGNORAR_VALIDATECELL#" Then Me.trgOrgao.Tag = Nothing : Exit Sub

            glfOrgao.Index = Row

            Dim AlterouCampo As Boolean = False
            Dim DadosValidos As Boolean = False

            Select Case Col
                Case 2 'Órgão Reduzido
                    ' A zero code is written only if focus has not moved to the button bar.
                    ' Clicking a toolbar button with an empty code therefore skips this column's
                    ' validation.
                    If Val(Value) <> 0 Or _
                       ActiveControl6.hWnd <> sbbButtonBar.hWnd Then

                        glfOrgao.cdOrgaoReduzido = CInt(Val(Value))
                        ' The organ name is looked up only when the code was accepted as a change,
                        ' using the row's exercise year.
                        If glfOrgao.AlterouCampo Then
                            ' ------------------------------------------------------------------------------------
                            ' Nome do Orgão reduzido
                            ' ------------------------------------------------------------------------------------
                            glfOrgao.NmOrgao = ProcuraNmOrgao(CStr(glfOrgao.cdOrgaoReduzido), CStr(glfOrgao.dtAnoExercicio))
                            Me.trgOrgao.Refresh(0)
                        End If
                        DadosValidos = True

                    End If

                Case 4   'Número da Requisição
                    glfOrgao.nrRequisicao = Trim(Value)
                    DadosValidos = True

                Case 5  'Número Protocolo
                    glfOrgao.nrProtocolo = Trim(Value)
                    DadosValidos = True

                Case 6  'Ano Processo Administrativo
                    glfOrgao.anProcAdm = CShort(Val(Value))
                    ' Year, number and module change the 1Doc key, so the key field is refreshed
                    ' after each of them. Month does not trigger a refresh.
                    AtualizaChave1Doc()
                    DadosValidos = True

                Case 7  'Mes Processo Administrativo
                    glfOrgao.msProcAdm = CType(Val(Value), Short)
                    DadosValidos = True

                Case 8  ' Número Processo Administrativo
                    glfOrgao.nrProcAdm = CInt(Val(Value))
                    AtualizaChave1Doc()
                    DadosValidos = True

                Case 10 ' Identificador Módulo 1Doc
                    ' Text that is not an integer becomes module 0.
                    glfOrgao.ID_MODULO_1DOC = TryParseInteger(Value, 0)
                    AtualizaChave1Doc()
                    DadosValidos = True

            End Select

            If DadosValidos Then
                AlterouCampo = glfOrgao.AlterouCampo
                If Not AlterouCampo Then
                    Cancel = True
                    ' When the failing field is anProcAdm the edit is still cancelled, but the
                    ' focus stays in place instead of moving.
                    If glfOrgao.CampoValidacao <> "anProcAdm" Then
                        trgOrgao.Tag = "#IGNORAR_VALIDATECELL#"
                        trgOrgao.ColumnIndex = CInt(funRetornaColunaPeloCampo(glfOrgao.CampoValidacao))
                        trgOrgao.Tag = Nothing
                    End If
                    Exit Sub
                End If
            End If

            ' AlterouCampo stays False for unhandled columns and for a zero code entered while the
            ' button bar has focus, so those leave Grava as it is.
            If sbbButtonBar.ButtonEnabled("Grava") = False And AlterouCampo Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

        Catch exc As Exception
            ' On any exception the edit is refused and the cell text is cleared before the error
            ' is shown.
            Cancel = True
            Me.trgOrgao.Text = String.Empty
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current row's 1Doc key into the mask field. An empty key leaves whatever the
    ''' field already showed.
    ''' </summary>
    Private Sub AtualizaChave1Doc()

        ' ----------------------------------------------------------------------------------------------------------
        ' Atualiza o campo chave 1Doc
        ' ----------------------------------------------------------------------------------------------------------
        If clsDocumentoDigital.UtilizaProcessoAdm1Doc AndAlso Not String.IsNullOrEmpty(glfOrgao.CHAVE_1DOC) Then mskChave1Doc.Text = glfOrgao.CHAVE_1DOC

    End Sub

    ''' <summary>
    ''' Returns the rows as a container, built from current or original values depending on the
    ''' flag. It returns Nothing after showing an error.
    ''' </summary>
    Public Function fugRetornaContainer(Optional ByVal pDadosAtuais As Boolean = False) As clsContainer

        Try
            Return glfOrgao.RetornaContainer(pDadosAtuais)
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' When the target cell (lin, Col) is the editable cell just before the current one, and the
    ''' current column is not 9, validation of the cell being left is skipped. If that previous cell
    ''' is in column 9 and the current row has no organ code, the row is deleted.
    ''' </summary>
    Private Sub trgOrgao_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgOrgao.CellWillChange

        Try

            If funColunaAnterior(lin, Col) And Not Me.trgOrgao.ColumnIndex = 9 Then

                ' ----------------------------------------------------------------------------------------
                ' Não se deve passar pela rotina da Vlist.
                ' ----------------------------------------------------------------------------------------
                Me.trgOrgao.Tag = "#IGNORAR_VALIDATECELL#"

                If Col = 9 Then
                    glfOrgao.Index = Me.trgOrgao.RowIndex
                    If glfOrgao.cdOrgaoReduzido = 0 Then
                        ' A row left without an organ code is removed when the user steps back
                        ' from it into column 9.
                        subExclusaoOrgao()
                    End If
                End If
            End If

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Sub


    ''' <summary>
    ''' Finds the editable cell just before the grid's current cell and reports whether it equals
    ''' (parRow, parCol). It steps one column left, wraps to the last column of the previous row at
    ''' column 0 or below, and keeps going until an editable column is found or the row drops below
    ''' zero. For example, from row 2 column 1 it moves to row 1, last column, and then left past
    ''' any locked columns.
    ''' </summary>
    Private Function funColunaAnterior(ByVal parRow As Integer, ByVal parCol As Integer) As Boolean
        Dim linVarRow As Integer
        Dim colVarCol As Integer

        Try
            linVarRow = Me.trgOrgao.RowIndex
            colVarCol = Me.trgOrgao.ColumnIndex - 1

            If colVarCol <= 0 Then
                linVarRow = linVarRow - 1
                colVarCol = Me.trgOrgao.Columns

            End If

            If linVarRow < 0 Then
                ' Returns the default False, since there is no earlier cell.
                Exit Function
            End If

            Do While True
                If colVarCol <= 0 Then
                    linVarRow = linVarRow - 1
                    colVarCol = Me.trgOrgao.Columns

                End If

                If linVarRow >= 0 Then
                    If Me.trgOrgao.ColumnEditable(colVarCol) Then
                        Exit Do
                    End If
                Else
                    Exit Do
                End If

                colVarCol = colVarCol - 1
            Loop

            ' Once the walk has passed row 0, the computed row is negative and normally matches no
            ' real target.
            funColunaAnterior = parRow = linVarRow And parCol = colVarCol

        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 48)
        End Try

    End Function

#End Region

#Region "Rotinas Públicas"

    ''' <summary>
    ''' Marks the form as an MDI child and hands display to clsFormModalMdi with the given parent.
    ''' </summary>
    Public Sub ChamaFormulario(ByVal parFormPai As Object)

        ' ----------------------------------------------
        ' Indica que é MDI-Form
        ' ----------------------------------------------
        Me.MDIChild = True

        ' ----------------------------------------------
        ' Chama a rotina para exibir o form
        ' ----------------------------------------------
        Call New clsFormModalMdi().ExibeFormulario(parFormPai, Me, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region "Rotinas Privadas"

    ''' <summary>
    ''' Marks the edit as cancelled when the form closes with Grava still enabled, meaning accepted
    ''' edits were left unsaved.
    ''' </summary>
    Private Sub frmProcessoAdmPrincipal_Unload(ByRef value As Short)

        If sbbButtonBar.ButtonEnabled("Grava") Then
            glfCancelouDigitacao = True
        End If

    End Sub

#End Region

#Region "Eventos do Form"

    ''' <summary>
    ''' Only column 3, the organ name, shows its full text as a tooltip, because its text can be
    ''' longer than the column width.
    ''' </summary>
    Private Sub trgOrgao_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgOrgao.FetchToolTip

        Try

            Select Case Col

                Case 3
                    Value = ColumnText

            End Select

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

#End Region

#Region "Evento Mascara 1Doc"

    Private Sub mskChave1Doc_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskChave1Doc.KeyDown

        Try

            ' When C comes with shift state 2, the mask text is placed on the clipboard.
            If keyCode = Keys.C AndAlso shift = 2 Then
                ' ---------------------------------------------------------------------------------------------
                ' Copia para a Clipboard já que a máscara não permite
                ' ---------------------------------------------------------------------------------------------
                System.Windows.Forms.Clipboard.SetText(mskChave1Doc.Text)
            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

#End Region

#Region "Evento Grid"

    ''' <summary>
    ''' Shows the 1Doc key of the row just selected. It does nothing for rows outside the
    ''' collection's range or while the key field is not visible.
    ''' </summary>
    Private Sub trgOrgao_RowChange() Handles trgOrgao.RowChange

        Try

            If trgOrgao.RowIndex < 1 OrElse trgOrgao.RowIndex > glfOrgao.Count OrElse Not mskChave1Doc.Visible Then
                Exit Sub
            End If

            ' Move para o objeto a Linha posicionada
            glfOrgao.Index = trgOrgao.RowIndex

            ' ------------------------------------------------------------------------------------
            ' Carrega o campo chave
            ' ------------------------------------------------------------------------------------
            mskChave1Doc.Text = glfOrgao.CHAVE_1DOC

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

#End Region

#Region "Evento ButtonBar"

    ''' <summary>
    ''' Dispatches extra toolbar buttons by name. Only the 1Doc module refresh is handled.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case name
                Case CNT_BOTAO_1DOC_MODULOS
                    AtualizaModulos1Doc()
            End Select

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows a progress window while the module table is refreshed from the service, then rebuilds
    ''' column 10's selection list. Using closes the window even when the refresh raises.
    ''' </summary>
    Private Sub AtualizaModulos1Doc()

        Using New frmASGenericProgress("Atualizando Módulos 1Doc...", True, False)

            ' --------------------------------------------------------------------------------------------------------
            ' Efetua a consulta no serviço
            ' --------------------------------------------------------------------------------------------------------
            clsModulo1DOCService.AtualizaTabela()

            ' --------------------------------------------------------------------------------------------------------
            ' Carrega os itens possíveis
            ' --------------------------------------------------------------------------------------------------------
            clsModulo1DOCService.PreencheVListColuna(trgOrgao, 10)

        End Using

    End Sub

#End Region

End Class
