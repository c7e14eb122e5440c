' Drives the main MDI window: menu visibility on activation, the reference-date status panel, and
' a set of administrative menu commands. Most menu handlers share one sequence:
' supVerificaAutorizacao gates access, supLePermissoesFuncao loads the function's permissions,
' supLog records use, then a form or helper class is shown. Errors go either to supTrataErro or to
' a translated message box. Two routines work on the Verba table: one checks formula dependencies
' against calculation order and inserts placeholder verbas for missing referenced codes, and one
' resequences verbas through a procedure-runner window. State is shared through glb* globals such
' as glbSQL, glbSnapShot, glbRelatorioCancelado and the database connections.
Imports Microsoft.VisualBasic.FileIO

Imports Torravo.SEGURANCA
Imports SUControls.Util.PDF
Imports System.Windows.Forms
Imports SULibrary
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Mensageria
Imports GPLayouteSocial
Imports GARMETIX.eSocial
Imports System.Xml
Imports clrExecutarProcedimento
Imports VBLibrary

Partial Friend Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm


    ''' <summary>
    ''' Resets menu visibility on every activation. It also clears locPrimeiraVez, which
    ''' MDIForm_MouseMove checks before reloading the reference date, so once this has run that
    ''' reload no longer happens.
    ''' </summary>
    Private Sub MDIForm_Activate()
E0:
        On Error GoTo E1

        If locPrimeiraVez Then
            locPrimeiraVez = False
        End If

        ' The contracts menu stays visible only until eSocial_EnviadoCargaInicialEvento reports
        ' the S2200 initial load as sent.
        menuContratosHDA.Visible = Not modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0)
        menuAvisoPrevio.Visible = True

        mnueSocialRubricas.Visible = True
        mnueSocialResp.Visible = True
        mnueSocialBaseLegal.Visible = True
        mnuDiagnostico.Visible = True
        mnuDiagnostico12.Visible = True
        mnuDiagnostico11.Visible = True
        mnuEventos.Visible = True

        mnueSocialCD.Visible = True
        ' The menu for deleting production events is offered only while
        ' eSocial_EmpresasEstaoNoAmbienteDeProducaoDoESocial returns False.
        mnuDelEvtProdRest.Visible = Not eSocial_EmpresasEstaoNoAmbienteDeProducaoDoESocial()
        mnuEventoRemTrab.Visible = False

        ' The ICN initialization menu is disabled and hidden unconditionally, whatever the other
        ' settings are.
        menuInicializaICN.Enabled = False
        menuInicializaICN.Visible = False

        ' Jumps past the handler so the normal path does not call supTrataErro.
        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:

    End Sub

    ''' <summary>
    ''' Checks that every verba is calculated after the verbas its formula depends on. For each
    ''' verba it reads the BaseFormula entries of types VM, VB, VI, QI, QM, CP and CN with
    ''' inMesReferencia = 0 for the verba's CdFormula, and looks up each referenced code in Verba.
    ''' It records an error when the verba's SqCalculo is lower than its dependency's, or when a
    ''' positive referenced code has no Verba row. Example: a verba with SqCalculo 5 references one
    ''' with SqCalculo 8, so 5 &lt; 8 is flagged. The result is a Short: -1 (True) when clean, 0
    ''' when an error was found or a query failed early.
    ''' </summary>
    Public Function VERBAEMLOOP() As Short

VBG_Begin:

        Dim locBaseFormula As VBLibrary.DAORecordset
        Dim locVerba As VBLibrary.DAORecordset
        Dim locVerbaDependente As VBLibrary.DAORecordset
        Dim locErro As Short
        Dim locContador As Short
        Dim locMaiorSequencia As Short
        ' Collects referenced verba codes that have no row in Verba. Index 0 is never used, and
        ' entries start at 1.
        Dim locVerbaCorrigida() As Short

        ' Stays 0 if any query before the result assignment fails, because those failures jump
        ' straight to VBG_Exit.
        VERBAEMLOOP = 0

        ReDim locVerbaCorrigida(0)

        glbSQL = "Select * from verba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardReadOnly, glbPlataforma, locVerba) Then
            glbRelatorioCancelado = True
            GoTo VBG_Exit
        End If

        locErro = 0

        While Not locVerba.EOF
            glbSQL = "SELECT cdConteudo FROM BaseFormula"
            glbSQL = glbSQL & " WHERE (BaseFormula.tpLancamento = 'VM'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'VB'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'VI'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'QI'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'QM'"

            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'CP'"
            glbSQL = glbSQL & " or BaseFormula.tpLancamento = 'CN')"

            glbSQL = glbSQL & " and inMesReferencia = 0"

            ' CdFormula is concatenated directly into the SQL, so the query is only as valid as
            ' the stored value.
            glbSQL = glbSQL & " and BaseFormula.cdFormula = " & locVerba("CdFormula").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardReadOnly, glbPlataforma, locBaseFormula) Then
                glbRelatorioCancelado = True
                GoTo VBG_Exit
            Else
                While Not locBaseFormula.EOF
                    glbSQL = "Select * from verba where cdVerba = " & locBaseFormula("CdConteudo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardReadOnly, glbPlataforma, locVerbaDependente) Then
                        glbRelatorioCancelado = True
                        GoTo VBG_Exit
                    Else
                        If Not locVerbaDependente.EOF Then
                            ' A dependent verba with a higher SqCalculo would be computed after
                            ' the verba that uses it, so the order is flagged as wrong.
                            If locVerba("SqCalculo").Value < locVerbaDependente("SqCalculo").Value Then
                                locErro = True
                            End If
                        Else
                            ' glbParametro serves as a temporary "True"/"False" flag. The scan
                            ' below turns it off when the code is already in locVerbaCorrigida, so
                            ' no code is added twice.
                            glbParametro = CStr(True)
                            For locContador = 1 To VB6ArrayMethods.UBound6(locVerbaCorrigida, 1)
                                If locVerbaCorrigida(locContador) = locBaseFormula("CdConteudo").Value Then
                                    glbParametro = CStr(False)
                                End If
                            Next
                            ' Missing codes of 0 or less are neither recorded nor treated as
                            ' errors.
                            If locBaseFormula("CdConteudo").Value > 0 Then
                                If CBool(glbParametro) Then
                                    ReDim Preserve locVerbaCorrigida(VB6ArrayMethods.UBound6(locVerbaCorrigida, 1) + 1)
                                    locVerbaCorrigida(VB6ArrayMethods.UBound6(locVerbaCorrigida, 1)) = locBaseFormula("CdConteudo").Value
                                End If
                                locErro = True
                            End If
                        End If
                    End If
                    locVerbaDependente.Close()
                    ' The first error ends the whole scan: it leaves this loop, closes the
                    ' recordset and skips the remaining verbas. As a result, locVerbaCorrigida
                    ' holds at most one code per call.
                    If locErro Then
                        GoTo VBG_SAI2
                    End If
VBG_Pula:
                    locBaseFormula.MoveNext()
                End While
VBG_SAI2:
                locBaseFormula.Close()
                If locErro Then GoTo VBG_FimVerbas
            End If
            locVerba.MoveNext()
        End While
VBG_FimVerbas:
        locVerba.Close()

        ' locErro is a Short set to True, which is -1, so any nonzero value means an error was
        ' found.
        If locErro Then
            VERBAEMLOOP = False
        Else
            VERBAEMLOOP = True
        End If

        '-------------------------------------------------------------------------------------------------
        '- carrega maior sequência usada na tabela de verbas
        '-------------------------------------------------------------------------------------------------
        glbSQL = "Select max(SqCalculo) as MaiorSequencia from Verba"
        ' With no recordset argument, the result is read from glbSnapShot. If this query fails,
        ' the True/False result already assigned is kept.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardReadOnly, glbPlataforma) Then
            glbRelatorioCancelado = True
            GoTo VBG_SAI
        Else
            If Not glbSnapShot.EOF Then
                locMaiorSequencia = glbSnapShot("MaiorSequencia").Value
            End If
            glbSnapShot.Close()
        End If

        '-------------------------------------------------------------------------------------------------
        '- Verifica se falta alguma verba e cria automaticamente
        '-------------------------------------------------------------------------------------------------
        For locContador = 1 To VB6ArrayMethods.UBound6(locVerbaCorrigida, 1)
            ' Each inserted verba gets the next sequence after the current maximum. For example,
            ' with a maximum of 40 the missing code is inserted with SqCalculo 41, so it is
            ' calculated after all existing verbas.
            locMaiorSequencia = locMaiorSequencia + 1

            glbSQL = "INSERT INTO Verba "
            ' The placeholder row uses fixed values: a descriptive name, '******' as the
            ' abbreviation, types 'F'/'F'/'V', formula 0, a blank InAlterouSequencia and
            ' sqCategoria 4.
            glbSQL = glbSQL & "(CdVerba, SqCalculo, DsVerba, DsAbreviada, TpVerba, TpCategoria, TpReferencia, CdFormula, InAlterouSequencia, sqCategoria) VALUES ("
            glbSQL = glbSQL & locVerbaCorrigida(locContador) & ", "
            glbSQL = glbSQL & locMaiorSequencia & ", "
            glbSQL = glbSQL & "'Verba Criada pela Atualiz.Versão', "
            glbSQL = glbSQL & "'******', "
            glbSQL = glbSQL & "'F', "
            glbSQL = glbSQL & "'F', "
            glbSQL = glbSQL & "'V', "
            glbSQL = glbSQL & CStr(0) & ", "
            glbSQL = glbSQL & "' ', "
            glbSQL = glbSQL & CStr(4) & ")"

            ' Runs the INSERT through supCreateRecordset with a Dynaset. A failure sets
            ' glbRelatorioCancelado and stops any further inserts.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                glbRelatorioCancelado = True
                GoTo VBG_SAI
            End If
        Next locContador

VBG_SAI:

VBG_Exit:

VBG_End:
    End Function

    ''' <summary>
    ''' Rewrites the DataRef status panel on every mouse move. glbDtRef is reloaded first only while
    ''' locPrimeiraVez is True and the company connection exists. The month and year are shown as
    ''' "mm/yyyy".
    ''' </summary>
    Private Sub MDIForm_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        '   VERIFICA A DATA DO SISTEMA, E A TROCA CASO SEJA NECESSARIO...
E0:
        On Error GoTo E1
        If locPrimeiraVez = True Then
            If Not glbDatabaseEmpresaODBC Is Nothing Then
                glbDtRef = LeDataReferencia()
            End If
        End If
        stbMDI.Panels.Item("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)


        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:


    End Sub

    Private Sub menuPortalServidor_Click()
    End Sub

    ''' <summary>
    ''' After the access checks, opens frmRegimeCasamento modelessly (style 0).
    ''' </summary>
    Private Sub menuTabelasGG_Click() Handles menuTabelasGG.Click
E0:
        On Error GoTo E1

        '   VERIFICA SE O USUARIO TEM AUTORIZACAO E INICIALIZA...
        If Not supVerificaAutorizacao(menuTabelasGG, "") Then GoTo E99

        Call supLePermissoesFuncao(menuTabelasGG)
        Call supLog(menuTabelasGG, "")

        frmRegimeCasamento.Show(0, Nothing)

        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:
    End Sub

    Private Sub mnuActiveDirectory_Click() Handles mnuActiveDirectory.Click
E0:
        On Error GoTo E1
        ' When glbActiveDirectory is False the click does nothing, with no message or log.
        If glbActiveDirectory Then
            If Not supVerificaAutorizacao(mnuActiveDirectory, "") Then GoTo E99

            Call supLePermissoesFuncao(mnuActiveDirectory)
            Call supLog(mnuActiveDirectory, "")

            '--------------------------------------------------------------------------------------
            '- MOSTRA FORMULÁRIO
            '--------------------------------------------------------------------------------------
            frmParametrosActiveDirectory.Show(0, Nothing)
        End If
        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:
    End Sub

    ''' <summary>
    ''' Available only on SQL Server. It registers the main, company and temporary ODBC connections
    ''' under display names, applies the semicolon-separated permission codes, and shows the
    ''' connection window.
    ''' </summary>
    Private Sub mnuConexaoServidorDados_Click() Handles mnuConexaoServidorDados.Click

        Dim locFrmConexoes As New clsConexoes
E0:
        On Error GoTo E1
        ' The platform check runs before authorization, so non-SQL Server users get the message
        ' without the access check or a log entry.
        If glbPlataforma <> TipoPlataforma.SQLServer Then
            supSMsgBox("M0597 - Este procedimento não está disponível para plataformas diferentes de SQL Server.", vbExclamation)
            GoTo E99
        End If
        'VERIFICA SE O USUÁRIO TEM AUTORIZAÇÃO E FAZ O LOG
        If Not supVerificaAutorizacao(mnuConexaoServidorDados, "") Then GoTo E99
        Call supLePermissoesFuncao(mnuConexaoServidorDados)
        Call supLog(mnuConexaoServidorDados, "")
        '---------------------------------------------------------------
        '- ADICIONA AS CONEXÕES QUE SERÃO TESTADAS
        '---------------------------------------------------------------
        locFrmConexoes.AdicionaConexao("Principal", glbDataBaseODBC)
        locFrmConexoes.AdicionaConexao("Empresa", glbDatabaseEmpresaODBC)
        locFrmConexoes.AdicionaConexao("Temporário", glbDataBaseWorkODBC)
        locFrmConexoes.AplicaPermissoesUsuario("09815017351;09815030388;09815030389;09815030449")
        locFrmConexoes.MostraJanela(Nothing)
        locFrmConexoes = Nothing
        GoTo E99
E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:
End Sub

    Private Sub mnuDefinicaoRelatorios_Click() Handles mnuDefinicaoRelatorios.Click
        '   VERIFICA SE O USUARIO TEM AUTORIZACAO E INICIALIZA...
E0:
        On Error GoTo E1
        If Not supVerificaAutorizacao(mnuDefinicaoRelatorios, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuDefinicaoRelatorios)
        Call supLog(mnuDefinicaoRelatorios, "")

        ' Opens modally (vbModal), so the click handler does not finish until the form closes.
        frmDefinicaoRelatorio.Show(vbModal, Nothing)

        GoTo E99
E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:

    End Sub

    ''' <summary>
    ''' Here label E0 is the error handler, not the entry point. Errors up to the log go to the
    ''' translated message box.
    ''' </summary>
    Private Sub mnuEquivalenciaFontes_Click() Handles mnuEquivalenciaFontes.Click

        On Error GoTo E0

        '--------------------------------------------------------------------------------------
        '- VERIFICA SE O USUÁRIO TEM AUTORIZAÇÃO ACESSAR A FUNCIONALIDADE
        '--------------------------------------------------------------------------------------
        If Not supVerificaAutorizacao(mnuEquivalenciaFontes, "") Then GoTo E99

        '-------------------------------------------------------------------
        '- LE AS PERMISSÕES DA FUNCIONALIDADE
        '-------------------------------------------------------------------
        Call supLePermissoesFuncao(mnuEquivalenciaFontes)

        '-------------------------------------------------------------------
        '- LOG DA FUNCIONALIDADE PARA O USUÁRIO
        '-------------------------------------------------------------------
        Call supLog(mnuEquivalenciaFontes, "")

        '-------------------------------------------------------------------
        '- REGISTRO DEVE SER NULO,
        '- POIS O LOG É INFORMATIVO
        '-------------------------------------------------------------------
        On Error Resume Next
        frmEquivalenciaFontes.Show(vbModal, Nothing)
        Exit Sub
E0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:
    End Sub

    Private Sub MnuEspecieBeneficoEF_Click() Handles MnuEspecieBeneficoEF.Click
E0:
        On Error GoTo E1
        If Not supVerificaAutorizacao(MnuEspecieBeneficoEF, "") Then GoTo E99

        Call supLePermissoesFuncao(MnuEspecieBeneficoEF)
        Call supLog(MnuEspecieBeneficoEF, "")

        frmBeneficioINSS.Show(0, Nothing)

        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:
    End Sub

    ''' <summary>
    ''' Loads permissions but does not call supLog. It passes the company's state abbreviation,
    ''' returned by RetornaSiglaUFEmpresa, to MostraNovidadesGP together with the NovidadesGP.xml
    ''' file name.
    ''' </summary>
    Private Sub mnuNovidades_Click() Handles mnuNovidades.Click
E0:
        On Error GoTo E1

        If Not supVerificaAutorizacao(mnuNovidades, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuNovidades)

        glbRetorno = RetornaSiglaUFEmpresa()

        Call MostraNovidadesGP("NovidadesGP.xml", 0, 0, glbRetorno, True)

' E99 comes before the handler, and Exit Sub stops the normal path from falling into supTrataErro.
E99:
        Exit Sub

E1:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub mnuSupEventos_Click() Handles mnuSupEventos.Click

        Dim locEventos As New clsEventos

E0:
        On Error GoTo E1

        '   VERIFICA SE O USUARIO TEM AUTORIZACAO E INICIALIZA...
        If Not supVerificaAutorizacao(mnuSupEventos, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuSupEventos)
        Call supLog(mnuSupEventos, "")

        ' When MostraJanela returns False, the jump skips releasing locEventos.
        If Not locEventos.MostraJanela() Then GoTo E99

        locEventos = Nothing

        GoTo E99

E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:

    End Sub
    ''' <summary>
    ''' Does not call supLePermissoesFuncao. Before opening group and user administration, it
    ''' subscribes RemoveRegistrosDoUsuario to ExcluiUsuario so a user's demonstrative parameters
    ''' are removed along with the user.
    ''' </summary>
    Private Sub mnuGruposUsuarios_Click() Handles mnuGruposUsuarios.Click

        Dim locSeguranca As New clsSeguranca
E0:
        On Error GoTo E1
        'VERIFICA SE O USUÁRIO TEM AUTORIZAÇÃO E FAZ O LOG
        If Not supVerificaAutorizacao(mnuGruposUsuarios, "") Then GoTo E99

        Call supLog(mnuGruposUsuarios, "")

        AddHandler locSeguranca.ExcluiUsuario, AddressOf RemoveRegistrosDoUsuario
        Call locSeguranca.AdministraGruposeUsuarios()
        locSeguranca = Nothing

        ' Group and user changes can alter what the current user may access. For that reason the
        ' menus, button bar and license-dependent module menus are recomputed after the
        ' administration window returns.
        Call modHABMENU.HabilitaMenu()
        Call Tela_HabilitaMenuBarraBotoes(sbbButtonBar)
        Call VerificaMenusModulosLicencas()
        GoTo E99
E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:
    End Sub

    ''' <summary>
    ''' Deletes a user's demonstrative parameters, option rows first. The join through
    ''' PARAMETRO_DEMONSTRATIVO needs the parent rows to find the options, so reversing the order
    ''' would leave the options unmatched.
    ''' </summary>
    Private Sub RemoveRegistrosDoUsuario(parUsuario As Short, ByRef parCancela As Boolean)
E0:

        '-------------------------------------------------------------------------------------
        '- EXCLUI DAS TABELAS
        '-------------------------------------------------------------------------------------
        Dim locSql As String = String.Format("DELETE PDO
                      FROM PARAMETRO_DEMONSTRATIVO_OPCAO PDO
                INNER JOIN PARAMETRO_DEMONSTRATIVO PD
                        ON PDO.idParametroDemonstrativo = PD.idParametroDemonstrativo
                     WHERE PD.cdUsuario = {0}", parUsuario)

        Dim locSqlParametro As String = String.Format("DELETE FROM PARAMETRO_DEMONSTRATIVO WHERE cdUsuario = {0}", parUsuario)

        ' parCancela becomes True when either delete returns 0. OrElse skips the second delete
        ' when the first one fails.
        parCancela = supCreateRecordset(locSql, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 OrElse supCreateRecordset(locSqlParametro, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) = 0
    End Sub
    ''' <summary>
    ''' Takes a snapshot of Parametros before and after ConfiguraLicencaUsoChavePublica. It warns
    ''' that other stations need a restart when the company name, serial number, user count or
    ''' expiration date changed.
    ''' </summary>
    Private Sub mnuLicencaUso_Click() Handles mnuLicencaUso.Click

        Dim locSeguranca As New clsSeguranca
        Dim rstParametros1 As DAORecordset
        Dim rstParametros2 As DAORecordset
E0:
        On Error GoTo E1
        If Not supVerificaAutorizacao(mnuLicencaUso, "") Then GoTo E99

        Call supLog(mnuLicencaUso, "")

        '---------------------------------------------------------------------------------------------------
        '- GUARDAR DADOS DA LICENÇA ATUAL
        '---------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("SELECT * FROM Parametros", 512, glbDataBase, glbDataBaseODBC, TipoRecordset.ForwardReadOnly, glbPlataforma, rstParametros1) Then
            ' When the first query fails, the recordset is closed before leaving.
            rstParametros1.Close()
            GoTo E99
        End If

        locSeguranca.ConfiguraLicencaUsoChavePublica(False, Nothing)
        locSeguranca = Nothing

        '-------------------------------------------------------------------------------------------------------
        '- COMPARAR DADOS DA LICENCA ANTERIOR COM A ATUAL. SE OUVER ALTERACAO AVISAR DA RESTRICAO DE USUARIOS
        '-------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("SELECT * FROM Parametros", 512, glbDataBase, glbDataBaseODBC, TipoRecordset.ForwardReadOnly, glbPlataforma, rstParametros2) Then
            rstParametros1.Close()
            GoTo E99
        End If

        ' Or evaluates all four comparisons, so each field is read from both recordsets.
        If rstParametros1("NmPrefeitura").Value <> rstParametros2("NmPrefeitura").Value Or
               rstParametros1("NrSerie").Value <> rstParametros2("NrSerie").Value Or
               rstParametros1("NrUsuarios").Value <> rstParametros2("NrUsuarios").Value Or
               rstParametros1("DtExpiracao").Value <> rstParametros2("DtExpiracao").Value Then
            supSMsgBox("M0301 - As alterações somente estarão disponíveis nas outras estações quando o Sistema for reinicializado em cada uma delas.", vbInformation)
        End If

        rstParametros1.Close()
        rstParametros2.Close()

        '----------------------------------------------------------------------------------------
        '- RESTAURAR O TEXTO DE AJUDA ONLINE DA IDENTIFICACAO DO USUARIO
        '----------------------------------------------------------------------------------------
        Call subAtribuiArquivoHelp("")

        GoTo E99
E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:
    End Sub

    Private Sub mnuParametros_Click() Handles mnuParametros.Click

        Dim locParametros As New clsParametros
E0:
        On Error GoTo E1


        '   VERIFICA SE O USUARIO TEM AUTORIZACAO E INICIALIZA...
        If Not supVerificaAutorizacao(mnuParametros, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuParametros)
        Call supLog(mnuParametros, "")

        '----------------------------------------------------------------------------------------
        ' MOSTRA AS INFORMACOES SOBRE OS PARAMETROS
        '----------------------------------------------------------------------------------------
        locParametros.MostraJanela()

        locParametros = Nothing
        GoTo E99
E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
E99:

    End Sub

    Private Sub mnuProcessoAdmJud_Click() Handles mnuProcessoAdmJud.Click

E0:
        On Error GoTo E1


        '   VERIFICA SE O USUARIO TEM AUTORIZACAO E INICIALIZA...
        If Not supVerificaAutorizacao(mnuProcessoAdmJud, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuProcessoAdmJud)
        Call supLog(mnuProcessoAdmJud, "")

        frmProcessoAdministrativoJudicial.Show(0, Nothing)

        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:
    End Sub

    ''' <summary>
    ''' Sets GPG on the main connection and adds the company connection as GP. Errors here are shown
    ''' with vbExclamation rather than vbCritical.
    ''' </summary>
    Private Sub mnuRelatoriosCustomizados_Click() Handles mnuRelatoriosCustomizados.Click

E0:
        On Error GoTo E1
        If Not supVerificaAutorizacao(mnuRelatoriosCustomizados, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuRelatoriosCustomizados)
        Call supLog(mnuRelatoriosCustomizados, "")

        Dim locRelatoriosPersonalizados As New clsRelatorioPersonalizado
        ' Connect strings are read from the global ODBC objects, so both connections must be open
        ' before this point.
        locRelatoriosPersonalizados.DefinirConexaoPrincipal("GPG", glbDataBaseODBC.Connect)
        locRelatoriosPersonalizados.AdicionaConexao("GP", glbDatabaseEmpresaODBC.Connect)
        locRelatoriosPersonalizados.AplicaPermissoesUsuario("09815030050", "")

        locRelatoriosPersonalizados.MostraJanela()

        GoTo E99
E1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
E99:

    End Sub

    ''' <summary>
    ''' Runs inside the procedure-runner window. It calls ReorganizaVerba(True, False) under a
    ''' progress dialog, and on failure shows SeqVerbas.txt from the company directory. On success
    ''' it runs VERBAEMLOOP_GPVERBA. When that returns True and glbRelatorioCancelado was set during
    ''' the check, it logs to locFile and reports failure instead of success.
    ''' </summary>
    Private Sub ResequencializarVerbas()
VBG_Begin:


        ' The progress window is created before the work, and every exit path below destroys it
        ' before showing a message.
        Call InstanciaProgressoCria("Reorganiza a Tabela de Verbas", 1, False, "Verifica a sequência de cálculo", "", "", "", False)

        ' Lets the progress window paint before the long reorganization starts.
        VB6Methods.DoEvents6()

        Dim locReorganizaVerba As New clsReorganizaVerba
        Dim locRetorno As Boolean
        locRetorno = locReorganizaVerba.ReorganizaVerba(True, False)

        If Not locRetorno Then
            Call InstanciaProgressoDestroi()
            Call supSMsgBox("Resequencialização das verbas concluída sem sucesso. Verifique o arquivo=> " & RetornaDiretorioEmpresa() & "\SeqVerbas.txt", vbExclamation + vbOKOnly)
            Call supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\SeqVerbas.txt")
        Else
            '-----------------------------------------------------------------------
            '- VERIFICA SE AINDA HÁ VERBAS CADASTRADAS EM LOOP DE DEPENDÊNCIA
            '-----------------------------------------------------------------------
            glbRelatorioCancelado = False
            ' Restores the default pointer before the second progress window and its check.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call InstanciaProgressoCria("Aguarde...", 0, False, "Verificando a sequência das Verbas", "", "", "", False)

            Call InstanciaProgressoAtualiza("Verificando a dependência das fórmulas", "", "", "", 0)
            If VERBAEMLOOP_GPVERBA(glbInstanciaProgresso.FrmWait, False, True) Then

                If glbRelatorioCancelado Then
                    Call InstanciaProgressoDestroi()
                    Call VB6FileMethods.FilePrintLine6(locFile, "Reorganizando a Tabela de Verbas Data:  " & Now)
                    Call supSMsgBox("Resequencialização das verbas concluída sem sucesso. Verifique o arquivo=> " & RetornaDiretorioEmpresa() & "\SeqVerbas.txt", vbExclamation + vbOKOnly)
                    Call supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\SeqVerbas.txt")
                    GoTo VBG_Exit
                End If

            End If

            Call InstanciaProgressoDestroi()

            Call supSMsgBox("Resequencialização de verbas executada com sucesso.", vbExclamation + vbOKOnly)
        End If

        GoTo VBG_Exit
VBG_Exit:
    End Sub
    ''' <summary>
    ''' Has no error handler. When authorized, it wraps ResequencializarVerbas in an
    ''' ExecutarProcedimento delegate and hands it to frmExecutarProcedimento with a title and
    ''' description.
    ''' </summary>
    Private Sub mnuReverba_Click() Handles mnuReverba.Click

        If supVerificaAutorizacao(mnuReverba, "") Then
            Call supLePermissoesFuncao(mnuReverba)
            Call supLog(mnuReverba, "")

            Dim locProcedimento As New clrExecutarProcedimento.ExecutarProcedimento(AddressOf ResequencializarVerbas)

            Call frmExecutarProcedimento.Show("Resequencializar Verbas", locProcedimento, "Executa a resequencialização das verbas.", 0, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one logs using the menu's Tag converted to a string instead
    ''' of the menu object.
    ''' </summary>
    Private Sub mnuSupPermissaoLotIF_Click() Handles mnuSupPermissaoLotIF.Click
        '   VERIFICA SE O USUARIO TEM AUTORIZACAO E INICIALIZA...
E0:
        On Error GoTo E1
        If Not supVerificaAutorizacao(mnuSupPermissaoLotIF, "") Then GoTo E99

        Call supLePermissoesFuncao(mnuSupPermissaoLotIF)
        Call supLog(CStr(mnuSupPermissaoLotIF.Tag), "")

        ' After the access checks, opens frmPermissaoLotacaoIndicadorFuncional modelessly.
        frmPermissaoLotacaoIndicadorFuncional.Show(0, Nothing)

        GoTo E99
E1:
        supTrataErro(Err, Nothing)
E99:
    End Sub

End Class
