' Handles one screen's controller logic: it keeps grid-data holders for the history tabs, opens
' and validates a destination company's database, reads single employee fields from it, manages
' the tab checkboxes, and switches a shared panel between export and print modes.
' Abre_DataBaseEmpresaDestino must succeed first, because RetornaVersao and
' BuscaInformacaoFuncionarioDestino read through glfDataBaseEmpresaDestino and
' glfDataBaseEmpresadestinoODBC. The company code in glfCdEmpresa drives both the folder name and
' the database name lookup. The button-bar handlers only toggle the visibility of panExporta and
' its two frames, so the panel state depends on which command ran last.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary
Imports SULibrary
Imports SUTL = SULibrary
Imports SUCL = SUControls
Imports DAOSUS = GP.DAO
Imports GP.Dominio.DataModels

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador

    Private glfHorario() As String
    Private glfSalario As Double
    Private glfCotacaoFaixa As Double
    Private glfCotacaoFixo As Double
    Private glfCdpessoa As Double
    Private glfCdFilial As Short
    Private glfSqcontrato As Short
    Private glfNumeroFile As Short
    Private glfLocalContabil As Short
    Private glfCdEmpresa As Short
    Private glfCdLocalContabil As Short
    Private glfTabelaWorkHis
    Private glfParamLei173_20 As ParametrizacaoLeiComp17320Model

    Private glfFuncionarioDAO As DAOSUS.FuncionarioDAO

    ''' <summary>
    ''' Destination company connections shared by the opening routine and the lookup functions; the
    ''' lookups pass both of them to supCreateRecordset together with glbPlataforma.
    ''' </summary>
    Private glfDataBaseEmpresaDestino As VB6.DAODatabase
    Private glfDataBaseEmpresadestinoODBC As VB6.DAODatabase
    Private glfWorkSpaceEmpresa As VB6.DAOWorkspace

    Private snpRelatorio As VB6.DAORecordset
    Private snpHistoricoFundoPrev As VB6.DAORecordset
    Private snpHistorico As VB6.DAORecordset
    Private SnpLocalContabil As VB6.DAORecordset

    Private glfHistoricoAfastamento_lazy As SULibrary.clsGridData
    ''' <summary>
    ''' The description text starts with the same 999 code held in motivoSalRetroativo.
    ''' </summary>
    Private Const descCalSalRetroativo As String = "999-Cálculo do Salário Retroativo"

    Private salarioFaixaDao As DAOSUS.SalarioFaixaDAO
    Private Const motivoSalRetroativo As Integer = 999


    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    '--------------------------------------------------------
    '     Controladores dos grids
    '     glfHisto..;             Historico de Movimentação
    '     glfFaixaTem..           Historico Faixa Tempo
    '-------------------------------------------------------
    Private glfHistoricoCargo_lazy As SULibrary.clsGridData
    Private glfHistoricoSalarial_lazy As SULibrary.clsGridData
    Private glfHistoricoLotacao_lazy As SULibrary.clsGridData
    Private glfHistoricoFerias_lazy As SULibrary.clsGridData
    Private glfHistoricoVinculo_lazy As SULibrary.clsGridData
    Private glfFaixaTempo_lazy As SULibrary.clsGridData
    Private glfContatoSuplementar_lazy As SULibrary.clsGridData
    Private glfHistoricoBeneficiarios_lazy As SULibrary.clsGridData
    Private glfLocalContabil_lazy As SULibrary.clsGridData

    Public WithEvents chkGuiaTodos As SUControls.ISUCheckBox
    Public WithEvents chkLocalContabil As SUControls.ISUCheckBox
    Public WithEvents chkGuiaAfastamento As SUControls.ISUCheckBox
    Public WithEvents chkGuiaCargos As SUControls.ISUCheckBox
    Public WithEvents chkGuiaSalario As SUControls.ISUCheckBox
    Public WithEvents chkGuiaLotacao As SUControls.ISUCheckBox
    Public WithEvents chkGuiaFerias As SUControls.ISUCheckBox
    Public WithEvents chkGuiaVinculo As SUControls.ISUCheckBox
    Public WithEvents chkGuiaFaixaTempo As SUControls.ISUCheckBox
    Public WithEvents chkContratoSuplementar As SUControls.ISUCheckBox
    Public WithEvents chkBeneficiario As SUControls.ISUCheckBox
    Public WithEvents grdHistoricoAfastamento As SUControls.ISUGrid

    Public WithEvents panExporta As SUControls.ISUPictureBox
    Public WithEvents fraExporta As SUControls.ISUFrame
    Public WithEvents fraImprime As SUControls.ISUFrame

    ''' <summary>
    ''' Lazy getter: the first read creates an empty clsGridData, so callers never receive Nothing.
    ''' Assigning Nothing through the setter makes the next read build a fresh instance. The
    ''' properties below repeat this pattern for each history grid.
    ''' </summary>
    Private Property glfHistoricoAfastamento As SULibrary.clsGridData
        Get
            If glfHistoricoAfastamento_lazy Is Nothing Then
                glfHistoricoAfastamento_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoAfastamento_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoAfastamento_lazy = value
        End Set
    End Property

    Private Property glfHistoricoCargo As SULibrary.clsGridData
        Get
            If glfHistoricoCargo_lazy Is Nothing Then
                glfHistoricoCargo_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoCargo_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoCargo_lazy = value
        End Set
    End Property

    Private Property glfHistoricoSalarial As SULibrary.clsGridData
        Get
            If glfHistoricoSalarial_lazy Is Nothing Then
                glfHistoricoSalarial_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoSalarial_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoSalarial_lazy = value
        End Set
    End Property

    Private Property glfHistoricoLotacao As SULibrary.clsGridData
        Get
            If glfHistoricoLotacao_lazy Is Nothing Then
                glfHistoricoLotacao_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoLotacao_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoLotacao_lazy = value
        End Set
    End Property

    Private Property glfHistoricoFerias As SULibrary.clsGridData
        Get
            If glfHistoricoFerias_lazy Is Nothing Then
                glfHistoricoFerias_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoFerias_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoFerias_lazy = value
        End Set
    End Property

    Private Property glfHistoricoVinculo As SULibrary.clsGridData
        Get
            If glfHistoricoVinculo_lazy Is Nothing Then
                glfHistoricoVinculo_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoVinculo_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoVinculo_lazy = value
        End Set
    End Property

    Private Property glfFaixaTempo As SULibrary.clsGridData
        Get
            If glfFaixaTempo_lazy Is Nothing Then
                glfFaixaTempo_lazy = New SULibrary.clsGridData
            End If
            Return glfFaixaTempo_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfFaixaTempo_lazy = value
        End Set
    End Property

    Private Property glfContatoSuplementar As SULibrary.clsGridData
        Get
            If glfContatoSuplementar_lazy Is Nothing Then
                glfContatoSuplementar_lazy = New SULibrary.clsGridData
            End If
            Return glfContatoSuplementar_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfContatoSuplementar_lazy = value
        End Set
    End Property

    Private Property glfHistoricoBeneficiarios As SULibrary.clsGridData
        Get
            If glfHistoricoBeneficiarios_lazy Is Nothing Then
                glfHistoricoBeneficiarios_lazy = New SULibrary.clsGridData
            End If
            Return glfHistoricoBeneficiarios_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfHistoricoBeneficiarios_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field here is glfLocalContabil_lazy, not the Short field glfLocalContabil, so
    ''' keep the two apart when editing.
    ''' </summary>
    Private Property glfGridLocalContabil As SULibrary.clsGridData
        Get
            If glfLocalContabil_lazy Is Nothing Then
                glfLocalContabil_lazy = New SULibrary.clsGridData
            End If
            Return glfLocalContabil_lazy
        End Get
        Set(value As SULibrary.clsGridData)
            glfLocalContabil_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Runs in a fixed order: ensure and enter the company folder, confirm the database exists on
    ''' the server, open the ODBC connection, check the schema version, then check the payroll
    ''' competence date. Each failed check exits early. Any runtime error jumps to Err_Enter, which
    ''' only exits, so the caller gets no error signal.
    ''' </summary>
    Private Sub Abre_DataBaseEmpresaDestino()

        On Error GoTo Err_Enter

        Dim snpTemp As VB6.DAORecordset
        Dim intVersao As Integer

        'Cria diretorio das empresas, caso não existir
        If VBLibrary.VB6Methods.Dir6(glbPathDatabase & If(Right(glfCdEmpresa, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0), vbDirectory) = "" Then

            ' The folder name is the company code padded to four digits, for example company 12
            ' gives folder "0012" under glbPathDatabase.
            MkDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0))

        End If
        ' Changing the current directory affects later relative file paths used anywhere in the
        ' process.
        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(glfCdEmpresa, "0000", 0, 0))

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Localiza o banco da empresa
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Verifica se no diretorio existe o banco de dados de configuração
        glbItemSelect = modComum.TraduzBancoDadosINI(CInt(glfCdEmpresa), "")

        ' Single quotes in the name are doubled so the value stays inside the SQL literal, for
        ' example A'B becomes A''B. The name is uppercased on both sides, so the match ignores
        ' case.
        If Not supCreateRecordset("SELECT * " &
                vbNewLine & "FROM MASTER.DBO.SYSDATABASES " &
                vbNewLine & "WHERE UPPER(NAME) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, snpTemp) Then Exit Sub

        ' No matching row means the database does not exist on the server, so the routine closes
        ' what it holds and stops without a message.
        If snpTemp.EOF Then
            glfDataBaseEmpresaDestino.Close()
            snpTemp.Close()
            Exit Sub
        End If
        snpTemp.Close()

        'Abre Workspace da empresa selecionada
        glfWorkSpaceEmpresa = VBLibrary.VB6Methods.DBEngine6.CreateWorkspace("", "", "", VB6.DAOEnums.WorkspaceTypeEnum.dbUseODBC)

        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", glfDataBaseEmpresadestinoODBC) Then
            Exit Sub
        End If

        ' In DAO a QueryTimeout of 0 means queries on this connection never time out.
        glfDataBaseEmpresadestinoODBC.QueryTimeout = 0

        '----------------------------------------------------------------------------------
        '  VERIFICA A VERSAO DO BANCO DE DADOS DA EMPRESA DE DESTINO COM A EMPRESA DE GERACAO
        '----------------------------------------------------------------------------------
        intVersao = RetornaVersao()

        ' The destination must match this exact version. RetornaVersao returns -1 on any failure,
        ' and -1 never matches, so an unreadable version also takes this branch and shows -1 in
        ' the message.
        If intVersao <> 5220100 Then 'Mudar versão do banco de dados aqui toda vez que atualizar o banco

            supFMsgBox("Versão da Empresa " & glfCdEmpresa & " <> Empresa de Geração" & " Versão = " & intVersao & ".", vbExclamation, 0)

            glfDataBaseEmpresaDestino.Close()
            ' When glbPlataforma is 1, only the non-ODBC handle is closed here; the same rule
            ' applies in the competence check below.
            If glbPlataforma <> 1 Then
                glfDataBaseEmpresadestinoODBC.Close()
            End If
            Exit Sub

        End If

        'Verifica se a competencia do gerador eh a mesma da empresa de destino
        If Not supCreateRecordset("Empresa", 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.Snapshot, glbPlataforma, snpTemp) Then Exit Sub

        ' The destination's dtFolha must equal the generator's reference date glbDtRef, otherwise
        ' the two companies are at different payroll periods.
        If snpTemp("dtFolha").Value <> glbDtRef Then

            supFMsgBox("Data de competência não é igual.", vbExclamation, 0)
            glfDataBaseEmpresaDestino.Close()
            If glbPlataforma <> 1 Then
                glfDataBaseEmpresadestinoODBC.Close()
            End If
            snpTemp.Close()
            Exit Sub

        End If

        snpTemp.Close()

Err_Enter:
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns the nrVersao of the first row that VersaoBanco returns. It yields -1 if the
    ''' recordset cannot be opened, if the value is Null, or if any error occurs, so callers only
    ''' need to compare against the expected number.
    ''' </summary>
    Private Function RetornaVersao() As Integer

        Dim snpTemp As VB6.DAORecordset

        On Error GoTo Err_RetornaVersao

        If Not supCreateRecordset("SELECT TOP 1 * FROM VersaoBanco", 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.Snapshot, glbPlataforma, snpTemp) Then

            RetornaVersao = -1
            Exit Function

        End If

        If IsNull(snpTemp("nrVersao").Value) Then

            RetornaVersao = -1
            snpTemp.Close()
            Exit Function

        End If

        RetornaVersao = snpTemp("nrVersao").Value

        snpTemp.Close()

        Exit Function

Err_RetornaVersao:

        RetornaVersao = -1

    End Function

    ''' <summary>
    ''' Returns one column of the destination employee as text, or "" when there is no ODBC
    ''' connection, the query fails, no row matches, or an error occurs. The result is therefore ""
    ''' for "not found" as well as for an empty value.
    ''' </summary>
    Private Function BuscaInformacaoFuncionarioDestino(PMatricula, PContrato, PCampo) As String

        Dim RS As VB6.DAORecordset

        On Error GoTo ErroTrap

        ' Guards against querying before Abre_DataBaseEmpresaDestino has opened the ODBC
        ' connection.
        If glfDataBaseEmpresadestinoODBC.Name = "" Then

            BuscaInformacaoFuncionarioDestino = ""
            Exit Function
        End If

        ' PCampo is inserted as given into both the SELECT list and the field lookup below, so it
        ' must be a single valid column name. Val turns the key arguments into numbers; for
        ' example, Val("123A") gives 123 and a blank value gives 0.
        If Not supCreateRecordset("SELECT " & PCampo &
                                    vbNewLine & "FROM Funcionario " &
                                    vbNewLine & "WHERE CdMatricula = " & Val(PMatricula) & " " &
                                    vbNewLine & "    AND SqContrato = " & Val(PContrato), 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.Snapshot, glbPlataforma, RS) Then

            BuscaInformacaoFuncionarioDestino = ""
            Exit Function
        End If

        If Not RS.EOF Then

            ' Appending "" turns a Null field into an empty string instead of raising an error.
            BuscaInformacaoFuncionarioDestino = RS.Fields(PCampo).Value & ""

        Else
            BuscaInformacaoFuncionarioDestino = ""

        End If

        RS.Close()

        Exit Function

ErroTrap:

        BuscaInformacaoFuncionarioDestino = ""

    End Function

    ''' <summary>
    ''' Makes "all tabs" exclusive with the individual tab checkboxes. Checking it clears and
    ''' disables every individual box. Unchecking it re-enables them, because Not Checked is True at
    ''' that point.
    ''' </summary>
    Public Sub chkGuiaTodos_Click()

        On Error GoTo ErroTrap

        If chkGuiaTodos.[Checked] = False Then

            ' LocalContabil and ContratoSuplementar use their own state instead. After the checked
            ' branch has cleared them, Not False gives True, so they are re-enabled like the rest.
            chkLocalContabil.Enabled = Not (chkLocalContabil.[Checked])
            chkGuiaAfastamento.Enabled = Not (chkGuiaTodos.[Checked])
            chkGuiaCargos.Enabled = Not (chkGuiaTodos.[Checked])
            chkGuiaSalario.Enabled = Not (chkGuiaTodos.[Checked])
            chkGuiaLotacao.Enabled = Not (chkGuiaTodos.[Checked])
            chkGuiaFerias.Enabled = Not (chkGuiaTodos.[Checked])
            chkGuiaVinculo.Enabled = Not (chkGuiaTodos.[Checked])
            chkGuiaFaixaTempo.Enabled = Not (chkGuiaTodos.[Checked])
            chkContratoSuplementar.Enabled = Not (chkContratoSuplementar.[Checked])
            chkBeneficiario.Enabled = Not (chkGuiaTodos.[Checked])
        Else
            ' Boxes are cleared before they are disabled, so no hidden selection survives while
            ' "all" is active.
            chkLocalContabil.Checked = False
            chkGuiaAfastamento.Checked = False
            chkGuiaCargos.Checked = False
            chkGuiaSalario.Checked = False
            chkGuiaLotacao.Checked = False
            chkGuiaFerias.Checked = False
            chkGuiaVinculo.Checked = False
            chkGuiaFaixaTempo.Checked = False
            chkContratoSuplementar.Checked = False
            chkBeneficiario.Checked = False
            chkLocalContabil.Enabled = False
            chkGuiaAfastamento.Enabled = False
            chkGuiaCargos.Enabled = False
            chkGuiaSalario.Enabled = False
            chkGuiaLotacao.Enabled = False
            chkGuiaFerias.Enabled = False
            chkGuiaVinculo.Enabled = False
            chkGuiaFaixaTempo.Enabled = False
            chkContratoSuplementar.Enabled = False
            chkBeneficiario.Enabled = False
        End If

        Exit Sub

ErroTrap:
        supTrataErro(Err(), vbNullString)

    End Sub

    Public Sub grdHistoricoAfastamento_Enter()

        On Error GoTo ErroTrap

        ' Delegates focus handling to the shared helper so this grid behaves like the other grids
        ' on entry.
        Call supTGGotFocus(grdHistoricoAfastamento)

        Exit Sub

ErroTrap:
        supTrataErro(Err(), Nothing)

    End Sub

    ''' <summary>
    ''' Dispatches button-bar commands by their exact string key. Unknown keys fall into Case Else
    ''' and do nothing. Errors here go to a critical message box instead of supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        On Error GoTo ErroTrap

        Select Case parEvento

            Case "Layout"
                Call cmdLayout_Click()
            Case "Exporta"
                Call cmdExporta_Click()
            Case "Seleciona"
                Call cmdSeleciona_Click()
            Case Else
            'Case outros comandos, desconsiderar.

        End Select

        Exit Sub

ErroTrap:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

    End Sub

    ''' <summary>
    ''' Hides the shared panel regardless of which frame, export or print, is showing.
    ''' </summary>
    Public Sub cmdCancelexporta_Click()
        On Error GoTo ErroTrap

        panExporta.Visible = False

        Exit Sub
ErroTrap:
        supTrataErro(Err(), Nothing)
    End Sub

    ''' <summary>
    ''' Export mode reuses panExporta: the export frame is shown and the print frame hidden, so only
    ''' one frame is visible at a time.
    ''' </summary>
    Private Sub cmdExporta_Click()
        On Error GoTo ErroTrap

        panExporta.Visible = True
        fraExporta.Visible = True
        fraImprime.Visible = False

        Exit Sub

ErroTrap:
        supTrataErro(Err(), Nothing)
    End Sub

    ''' <summary>
    ''' Print mode is the mirror of export mode on the same panel. Unlike the export path, it also
    ''' sets Enabled to True, so the panel becomes usable even if it was disabled earlier.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        On Error GoTo ErroTrap

        panExporta.Enabled = True
        panExporta.Visible = True
        fraExporta.Visible = False
        fraImprime.Visible = True

        Exit Sub

ErroTrap:
        supTrataErro(Err(), Nothing)

    End Sub


End Class
