' Controller for the company-selection form: it lists the companies the current user can access
' and, on the button bar's "Abre" action, switches the application's global company context to the
' selected one. Form_Load reads the user's name, builds the read-only grid and fills it from
' clsEmpresasBLL, while row changes keep the grid's data cursor aligned with the visible row.
' cmdAbre_Click saves the previous company code, switches glbCdEmpresa, reopens the company
' database through DefineGlbDataBaseEmpresa and validates the company. On failure it rolls back to
' the previous company, or ends the application when there was none. On success it updates the
' main window, stores the user's preference and closes the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System.Text

Imports VBLibrary
Imports VBLibrary.DAO
Imports VBLibrary.Compatibility
Imports VBLibrary.VB6
Imports SULibrary

Public Class clrSelecionaEmpresa
    Inherits SULibrary.SUControlador

    ''--------------------------------- Inicio: Variáveis do Tipo Módulo -------------------------------------

    Dim locContador As Short
    Dim locCdEmpresaNova As Short
    ''' <summary>
    ''' Code of the company that was open before the switch, kept so every failure path can restore
    ''' glbCdEmpresa and reopen its database; zero means no company was open yet.
    ''' </summary>
    Dim LocCdEmpresa As Short
    Dim locHouveAcertoRol As String = ""
    ''' <summary>
    ''' Despite its name it first receives the selected code as text, so the caption block near the
    ''' end runs on a successful switch; only there is it replaced by the company's NaEmpresa value.
    ''' </summary>
    Dim LocNaEmpresa As String = ""

    Private WithEvents glfGrid As SULibrary.clsGridData

    ''--------------------------------- Fim: Variáveis do Tipo Módulo -------------------------------------

    Private Property lofEmpresas() As clsEmpresasBLL
        Get
            ' Lazily creates the business object on first use, so AtualizaGrid and cmdAbre_Click
            ' share one instance and its loaded Dados and QtdEmpresasNegadas.
            If _lofEmpresas Is Nothing Then
                _lofEmpresas = New clsEmpresasBLL
            End If
            Return _lofEmpresas
        End Get
        Set(ByVal value As clsEmpresasBLL)
            _lofEmpresas = value
        End Set
    End Property

    Private _lofEmpresas As clsEmpresasBLL

    Private Sub cmdAbre_Click()

        If ((grdSelecionaEmpresa.RowIndex = 0)) Then
            ' A single listed company that is also the single denied one means there is nothing
            ' the user could open, so a different message is shown and focus is not sent back to
            ' the grid.
            If lofEmpresas.Dados.Count = 1 And lofEmpresas.QtdEmpresasNegadas = 1 Then
                Call supSMsgBox("Acesso negado. Você não está habilitado em mais nenhuma empresa.", 48)
            Else
                Call supSMsgBox("Falta selecionar a empresa.", 48)
                Call supVoltaCampo(Me.grdSelecionaEmpresa)
            End If
            Exit Sub
        End If

        If ((grdSelecionaEmpresa.RowIndex = 0)) Then
            Call supSMsgBox("Selecione a empresa.", 48)
            Call supVoltaCampo(Me.grdSelecionaEmpresa)
            Exit Sub
        End If

        ' Picking the company that is already open is refused before anything is closed, so the
        ' current database stays untouched.
        If (glfGrid.Dados.FieldByName("CdEmpresa").AsInteger = glbCdEmpresa) Then
            Call supSMsgBox("A empresa selecionada já está aberta.", 48)
            Call supVoltaCampo(Me.grdSelecionaEmpresa)
            Exit Sub
        End If

        'Fecha database da empresa, se ela estiver aberta.
        If (Not (glbDatabaseEmpresaODBC Is Nothing)) Then
            Call glbDatabaseEmpresaODBC.Close()
        End If

        '' Muda o cursor do mouse
        VB6Methods.Screen6.MousePointer = 11

        '' Salva os dados da empresa atual
        LocCdEmpresa = CShort(glbCdEmpresa)
        ' glbCdEmpresa is overwritten only after its old value is saved in LocCdEmpresa, because
        ' every rollback below depends on that saved value.
        LocNaEmpresa = CInt(glfGrid.Dados.FieldByName("CdEmpresa").AsInteger)
        glbCdEmpresa = CShort(glfGrid.Dados.FieldByName("CdEmpresa").AsInteger)

        locHouveAcertoRol = ""

        ' Clears any earlier error so the check after DefineGlbDataBaseEmpresa reflects only that
        ' call.
        Err().Number = 0

        '   DEFINE O GLOBAL glbDataBaseEmpresa , sem abortar erro
        Call DefineGlbDataBaseEmpresa()

        If (Err().Number <> 0) Then

            ' On error the global company is reset first; when a previous company exists it is
            ' restored and its database is reopened, otherwise the user is left with no open
            ' company.
            glbCdEmpresa = 0

            If (LocCdEmpresa <> 0) Then
                'Retorna os dados da empresa atual
                glbCdEmpresa = LocCdEmpresa
                'Create the connection to the database.
                Call DefineGlbDataBaseEmpresa()
                LocNaEmpresa = CInt(glfGrid.Dados.FieldByName("CdEmpresa").AsInteger)
            End If

            VB6Methods.Screen6.MousePointer = 0

            Exit Sub

        End If

        ' Makes the company folder the current directory, e.g. glbPathDatabase "C:\GP" and company
        ' 12 give "C:\GP\0012"; a path that already ends in "\" gets no extra separator.
        ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

        'Verifica se já houve acerto de rotina e se é para sair da rotina.
        If (locHouveAcertoRol = "s") Then
            If (lofEmpresas.Dados.Count > 1) Then
                Call supVoltaCampo(Me.grdSelecionaEmpresa)
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If
        End If

        Dim lvfRol As DAORecordset
        ' RolEmpresas is read from the main database, while Empresa (next query) comes from the
        ' newly opened company database.
        If Not supCreateRecordset("Select * from RolEmpresas where CdEmpresa = " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorSomenteLeituraTipoInstantaneo, glbPlataforma, lvfRol) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        Dim lvfEmpresa As DAORecordset
        If Not supCreateRecordset("Select * from Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorSomenteLeituraTipoInstantaneo, glbPlataforma, lvfEmpresa) Then
            ' The first recordset is already open here, so it must be closed before leaving.
            lvfRol.Close()
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        If Not ValidaEmpresa() Then

            ' With a previous company the switch is undone and the grid is repositioned on that
            ' company; without one there is no valid context left, so both connections are closed
            ' and the application ends.
            If LocCdEmpresa <> 0 Then
                supSMsgBox("Empresa selecionada não está habilitada pelo sistema.", 48)
                glbCdEmpresa = LocCdEmpresa
                '    Create the connection to the database.
                Call DefineGlbDataBaseEmpresa()
                ProcuraNoGrid()
                LocNaEmpresa = CInt(glfGrid.Dados.FieldByName("CdEmpresa").AsInteger)
                lvfRol.Close()
                lvfEmpresa.Close()
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub

            Else
                supSMsgBox("Empresa selecionada não está habilitada pelo sistema." & Chr(13) & "   A execução será finalizada.", 48)
                lvfRol.Close()
                lvfEmpresa.Close()
                Call glbDataBaseEmpresa.Close()
                Call glbDatabaseEmpresaODBC.Close()
                Call supEncerraAplicacao()
                Exit Sub

            End If
        End If

        Dim locCaptionEmpresa As String = ""
        If Not LocNaEmpresa = String.Empty Then

            ' Reference date, status bar, company name and caption are refreshed only while
            ' LocNaEmpresa is non-empty, which the assignment from the grid ensures on this path.
            glbDtRef = LeDataReferencia()
            mdiPrincipal.stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            LocNaEmpresa = CStr(lvfEmpresa("NaEmpresa").Value)
            glbNomeEmpresa = LocNaEmpresa

            locCaptionEmpresa = Trim(glbCaption & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "-" & LocNaEmpresa)
            mdiPrincipal.Caption = "GP - Gestão de Pessoal - " & locCaptionEmpresa
            ' The menu item is shown only when the company is not in the eSocial production
            ' environment.
            mdiPrincipal.mnuDelEvtProdRest.Visible = Not eSocial_EmpresaEstaNoAmbienteDeProducaoDoESocial(CInt(glbCdEmpresa))

            ' Stores the opened company as the user's preferred company.
            GravaPreferenciadoUsuario()

        End If

        lvfRol.Close()
        lvfEmpresa.Close()

        ' Main organogram, temporary matricula selection table and system user number are
        ' refreshed for the new company before the form closes.
        glbcdOrganogramaPrincipal = CShort(BuscaOrganogramaPrincipal())
        Call CriaTabelaTMPSelecaoMatricula(False)

        glbNrUsuario = funUsuarioSistema()

        Call supFechaForm(Me.Form)

        ''Muda o cursor de mouse
        VB6Methods.Screen6.MousePointer = 0

        '######### ESOCIAL ######
        Dim anoBaseDirf As Int16
        ' After the form is closed, makes sure a default income-statement model exists for the
        ' DIRF base year, creating "CR2021_V1" when none is configured.
        anoBaseDirf = ObterAnoBaseDirf()

        Dim locTemConfiguracaoDoComprovanteDeRendimentosAno As Boolean
        locTemConfiguracaoDoComprovanteDeRendimentosAno = ModelosComprovanteRendimentosPadraoExiste(anoBaseDirf)

        If Not locTemConfiguracaoDoComprovanteDeRendimentosAno Then

            ModelosComprovanteRendimentosPadrao("CR2021_V1", anoBaseDirf)
        End If

        InicializaTpNrInscricaoEmpresa()

    End Sub

    Public Sub grdSelecionaEmpresa_RowChange() Handles grdSelecionaEmpresa.RowChange

        Try

            ' Keeps the data cursor on the same index as the grid row so FieldByName reads the
            ' highlighted company.
            glfGrid.Dados.Index = grdSelecionaEmpresa.RowIndex

            ' Selecting a company other than the open one passes supVoltaCampo the button bar,
            ' next to the "Abre" action.
            If (glfGrid.Dados.FieldByName("CdEmpresa").AsInteger <> CInt(glbCdEmpresa)) Then
                Call supVoltaCampo(sbbButtonBar)
            End If

        Catch ex As Exception

            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Only "Abre" is handled; other events are ignored, and any exception is shown as a
            ' translated message with icon 16.
            Select Case parEvento

                Case "Abre"
                    Call cmdAbre_Click()

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

    Private Sub DefineGlbDataBaseEmpresa()

        '' Recupera o alias do nome completo, que será utilizado para
        '' buscar as tabelas do banco de dados
        Dim strSQL As String = "SELECT * from PermissaoEmpresa " & _
            "where CdUsuario = " & glbCdUsuario & _
            " And CdEmpresa = " & glbCdEmpresa

        Dim lvfLogin As DAORecordset
        ' Checks that the user holds a PermissaoEmpresa row for the chosen company; if the query
        ' fails or returns no row, the application ends instead of returning to the caller.
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorSomenteLeituraTipoInstantaneo, glbPlataforma, lvfLogin) Then
            Call supSMsgBox("Não foi possível acessar a tabela de Permissões.", 48)
            Call supEncerraAplicacao()
            Exit Sub
        End If

        If lvfLogin.EOF Then
            Call supSMsgBox("Acesso negado. Você não está habilitado para esta empresa.", 48)
            lvfLogin.Close()
            Call supEncerraAplicacao()
            Exit Sub
        End If

        lvfLogin.Close()

        ' Errors raised while opening the physical company database and its filter are skipped
        ' rather than sent to TrataErro.
        On Error Resume Next

        Call Abre_DataBaseEmpresaFisico()

        Call Abre_DataBaseFilter()

        On Error GoTo TrataErro

        ' When the company's inscription number is not blocklisted, a remote employee-diagnostic
        ' log is produced.
        If (ConsultaBlocklistDiagnostico(glbNrInscricao) = False) Then
            Dim Log As clsGeraLogRemoto
            Log = New clsGeraLogRemoto()
            Log.GeraLogRemotoDiagnosticoEmpregado()
        End If

        HabilitaMenu()

        Exit Sub

TrataErro:

        ' Any error after the opening step is reported, the permission recordset is closed and the
        ' application ends.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        lvfLogin.Close()

        Call supEncerraAplicacao()

        Exit Sub

    End Sub

    Public Sub Form_Load()

        Try

            ' mudança Visual
            Call ajustaPropriedadesPadrao(Me.Form)

            If supAmbienteDesktop() Then
                ' On desktop the form is centred, e.g. a 1024-wide screen and a 400-wide form give
                ' Left = 312.
                CObj(Me.Form).Top = (VB6Methods.Screen6.Height - CObj(Me.Form).Height) / 2
                CObj(Me.Form).Left = (VB6Methods.Screen6.Width - CObj(Me.Form).Width) / 2
            End If

            VB6Methods.Screen6.MousePointer = 11
            lblNmUsuario.Caption = ""

            Dim lvfClone As DAORecordset

            ' This overload leaves the result in glbSnapShot; it is cloned and the global is
            ' closed at once, so only the local clone is read and closed.
            If supCreateRecordset("Select * from Usuario where cdUsuario = " & glbCdUsuario, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorSomenteLeituraTipoInstantaneo, glbPlataforma) <> 0 Then

                lvfClone = glbSnapShot.Clone()

                glbSnapShot.Close()

                If Not lvfClone.EOF Then
                    lblNmUsuario.Caption = CStr(lvfClone("NmUsuario").Value)
                End If

                lvfClone.Close()

            End If

            Call InicializaGrade()
            Call AtualizaGrid()


            'E-Social - Testa se há Empresas com versões desatualizadas
            If TemEmpresaDesatualizada() Then
                supSMsgBox("Existe empresa com versão diferente da versão atual.", 48)
                supFechaForm(Me.Form)
            End If


            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub AtualizaGrid()

        ' Clears earlier rows so a reload does not duplicate companies.
        glfGrid.Dados.DeleteAll()

        ' A failed load only shows the error; whatever Dados holds is still copied into the grid.
        If Not lofEmpresas.Obtem(0, False) Then
            supSMsgBox(lofEmpresas.ObtemErro(), 48)
        End If
        glfGrid.Dados.LoadFromContainer(lofEmpresas.Dados, "", False)

        glfGrid.Dados.MoveLast()

        glfGrid.Atualiza()

        If lofEmpresas.Dados.Count = 1 And lofEmpresas.QtdEmpresasNegadas = 1 Then
            supSMsgBox("Acesso negado. Você não está habilitado em mais nenhuma empresa.", 48)
            ' Both denial cases send Ctrl+F4 so the form closes after the message.
            modRotinas.SendKeys("^{F4}", False)
        End If
        If lofEmpresas.Dados.Count = 0 Then
            supSMsgBox("Acesso negado. Você não tem permissão de acesso a empresas.", 48)
            modRotinas.SendKeys("^{F4}", False)
        End If

        grdSelecionaEmpresa.Enabled = True

        Exit Sub

    End Sub

    Private Sub InicializaGrade()

        ' The grid wrapper is created here, so InicializaGrade must run before AtualizaGrid or any
        ' other use of glfGrid.
        glfGrid = New SULibrary.clsGridData
        glfGrid.Grid = grdSelecionaEmpresa

        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False

        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.PermiteInserirRegistros = False

        glfGrid.Editavel = False

        grdSelecionaEmpresa.Editable = False

        If supAmbienteDesktop() Then
            CObj(grdSelecionaEmpresa).ExitMode = SUControls.SUGridSelectionExitMode.HorizontalMode
            CObj(grdSelecionaEmpresa).ExtendLastColumn = True
        End If

        ' Two read-only columns: the four-digit code and the company name, both taken from the
        ' clsEmpresasBLL container by field name.
        glfGrid.AdicionaColuna("CdEmpresa", 4, "Código")
        With glfGrid.ColunaPorNome("CdEmpresa")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 4
            .Largura = 8
            .Visivel = 1
            .SaiZerado = True
            .SaiVazio = True
            .AlinhamentoConteudo = 1
            .AlinhamentoTitulo = 1

        End With

        glfGrid.AdicionaColuna("NmEmpresa", 5, "Nome da Empresa")
        With glfGrid.ColunaPorNome("NmEmpresa")
            .Editavel = False
            .Visivel = 1
            .Obrigatorio = False
            .Tamanho = 50
            .Largura = 20
            .AlinhamentoConteudo = 0
            .AlinhamentoTitulo = 0
        End With

        glfGrid.MontaGrid()

    End Sub

    ''-- Inicio: Guarda a última empresa que o usuário manipulou --------------------------------

    Private Sub GravaPreferenciadoUsuario()
        Dim strSQL As New System.Text.StringBuilder()
        strSQL.Append("UPDATE Usuario SET ")
        strSQL.Append("CdEmpresaPreferencia = " & glbCdEmpresa)
        strSQL.Append(" WHERE ")
        strSQL.Append("CdUsuario = " & glbCdUsuario)

        ' The UPDATE runs through supCreateRecordset, e.g. company 12 and user 5 give "UPDATE
        ' Usuario SET CdEmpresaPreferencia = 12 WHERE CdUsuario = 5"; failure is silent.
        If Not supCreateRecordset(strSQL.ToString, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorDinamicoTipoLote, glbPlataforma) Then
            Return
        End If

    End Sub

    ''-- Fim: Guarda a última empresa que o usuário manipulou --------------------------------

    Private Sub ProcuraNoGrid()


        ' Used after a rollback: finds the row of the restored glbCdEmpresa and moves the visible
        ' grid row to the same index.
        glfGrid.Dados.LocateWhere("CdEmpresa = " & glbCdEmpresa, True)
        grdSelecionaEmpresa.RowIndex = glfGrid.Dados.Index

    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' The form passed in is handed to SUControlador, which exposes it as Me.Form for centring
        ' and closing.
        MyBase.New(parForm)
    End Sub

    Public WithEvents grdSelecionaEmpresa As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblNmUsuario As SUControls.ISULabel
End Class
