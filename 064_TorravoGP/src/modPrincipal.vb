' Runs the application's startup from entry point to an enabled main window. It uses marker tables
' as locks: PROCESSOATUALIZACAO marks a database update and PROCESSOVIRADAMENSAL marks a month-end
' process, and a table's existence means the process is running. The startup sequence goes through
' these steps in order: lock checks, version, licence and user checks, the opening window, login
' or silent user selection, company selection, and menu setup. Next come the database update
' (ExecutarAtualizacao), the post-update verifications (ExecutarVerificacoes) and the TCE table
' reconciliation, and only then is the MDI enabled. Most steps work through global state (current
' company, ODBC connections, the mdiPrincipal form), so their order matters.
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls
Imports GP.Dominio
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.AcessoDados.ConnFactory
Imports GARMETIX.GP.AcessoDados.DatabaseUtils
Imports GARMETIX.GP.AcessoDados.Bancos

Module modPrincipal

    ''' <summary>
    ''' Gives MainGP a callback to reach the main MDI form, then runs the startup sequence of this
    ''' module.
    ''' </summary>
    Sub Main()

        modGPLIB.MainGP(AddressOf RetornaMdiPrincipal)

        'Inicia funções
        IniciaModuloPrincipal()

    End Sub

    ''' <summary>
    ''' Passed as a delegate, so the shared library gets the main MDI form only when it asks for it,
    ''' not when Main starts.
    ''' </summary>
    Private Function RetornaMdiPrincipal() As Object
        Return mdiPrincipal
    End Function

    ''' <summary>
    ''' Each failed check calls ApplicationExit6. The update and month-end checks come first, so a
    ''' station never reaches login while another station holds either lock.
    ''' </summary>
    Private Sub IniciaModuloPrincipal()

        ' If the marker table exists but UsuariosAtivos reports no one connected, the marker is
        ' treated as left over and dropped. Otherwise the user is told which station started the
        ' update.
        If VerificarProcessoAtualizacaoEmAndamento() Then
            'é possível adicionar outros usuários (com outras faixas de empresa) na atualização, mas por segurança o correto é setar apenas uma sessão de usuário para atualização
            If UsuariosAtivos().Count = 0 Then
                LiberarProcessoAtualizacao()
            Else
                ' Both connections are closed before the warning and the exit; the company
                ' connection is closed only if it was opened.
                glbDataBaseODBC.Close()
                If Not glbDatabaseEmpresaODBC Is Nothing Then glbDatabaseEmpresaODBC.Close()

                supMsgBox($"O sistema está sendo atualizado pela estação {ObterEstacaoIniciouProcessoAtualizacao()}. Aguarde alguns instantes e tente novamente.", vbExclamation, "")
                ApplicationExit6()
            End If
        End If

        ' Same handling as the update lock, using the month-end marker table and the station
        ' recorded in it.
        If VerificarProcessoViradaMensalEmAndamento() Then
            'é possível adicionar outros usuários (com outras faixas de empresa) na atualização, mas por segurança o correto é setar apenas uma sessão de usuário para atualização
            If UsuariosAtivos().Count = 0 Then
                LiberarProcessoViradaMensal()
            Else
                glbDataBaseODBC.Close()
                If Not glbDatabaseEmpresaODBC Is Nothing Then glbDatabaseEmpresaODBC.Close()

                supMsgBox($"O sistema está efetuando o processo de virada mensal pela estação {ObterEstacaoIniciouProcessoViradaMensal()}. Aguarde alguns instantes e tente novamente.", vbExclamation, "")
                ApplicationExit6()
            End If
        End If


        ' A /ATUALIZA argument turns on silent mode. It hides progress windows through the static
        ' ModoSilencioso, skips the login and makes the routine stop right after the update and
        ' verifications.
        Dim locAtualizacaoSilenciosa As Boolean = RetornaSeAtualizacaoSilenciosa()

        clsJanelaProgresso.ModoSilencioso = locAtualizacaoSilenciosa

        NUMERO_VERSOES_BANCO()

        TORRAVO_GP_GrupoUsuarios(False)

        ' The ElseIf chain runs each check only if the previous one passed. When
        ' supMostraJanelaAbertura returns False, none of the code below runs and the routine just
        ' ends.
        If Not ControleVersao() Then
            ApplicationExit6()

        ElseIf Not supVerificaLicencaUso(False, True) Then
            ApplicationExit6()

        ElseIf Not supUsuarioDisponivel() Then
            ApplicationExit6()

        ElseIf supMostraJanelaAbertura() Then
            ' Criar campos de nova versão de banco direto nas bases do GP para evitar que a versão não seja
            ' convertida em classe, pois assim, o sistema carrega automaticamente.
            CriarCamposVersaoBancoTodasEmpresas()

            modGlobal.Homologacao.VerificarNomeProjetoHomologacaoDefinido(True)

            'verifica nos arquivos com o piloto de projeto de homologacao se existe arquivo posterior ao ultimo executado do BD
            If New clsAtualizacao().UltimaSequenciaHomologacao() > 0 Then
                supMsgBox("Este tipo de compilação não deve possuir arquivos de atualização de versão piloto. O sistema será finalizado.", vbExclamation, "")
                ApplicationExit6()
            End If

            ' The MDI stays disabled until the updates, verifications and news display are done,
            ' so no menu can be used on a half-updated database.
            mdiPrincipal.Enabled = False
            glbGenericas.MDI = mdiPrincipal

            Call DenifirFundoTelaHomologacao()

            ' In silent mode no login happens; the first user found with nrDiasExpiracao >= 0
            ' becomes the current user.
            If locAtualizacaoSilenciosa = True Then
                glbCdUsuario = RetornaPrimeiroUsuarioDisponivel()
            Else
                Call mdiPrincipal.Show(0, Nothing)
                Screen6.MousePointer = 0


                If Not supAutenticacao() Then
                    ApplicationExit6()
                    Exit Sub
                Else
                    glbHierarquiaMenus.AtualizaPermissoes()
                End If
            End If

            ' Company selection comes after authentication, and permissions are refreshed again
            ' afterwards because the menus are rebuilt for the chosen company.
            If Not SelecionaEmpresaMdiPrincipal() Then
                ApplicationExit6()
                Exit Sub
            End If

            If Not ControleVersaoHomologacao() Then
                ApplicationExit6()
                Exit Sub
            End If

            ' The company's UF is upper-cased because DefineTribunalDeContas compares it with
            ' upper-cased menu captions.
            glbRetorno = RetornaSiglaUFAberturaSistema()
            DefineTribunalDeContas(glbRetorno.ToUpper())

            glbHierarquiaMenus.AtualizaPermissoes()
            HabilitaMenu()

            ' The status bar shows the reference date as month/year, for example a date in March
            ' 2024 gives "03/2024".
            mdiPrincipal.stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            Tela_MontaButtonBar(mdiPrincipal.sbbButtonBar)

            '// Ignora transações aninhadas devido à funções ESocial (por enquanto...)
            glbIgnoraMensagemTransacoesAninhadas = True

            ExecutarMetodosEspecificosEstados()
            VerificaMenusModulosLicencas()

            ' The first flag is passed ByRef and is set False only when VerificarEstadoTabelasTce
            ' fails and rethrows. On a normal return it stays True, so the TCE block below runs.
            Dim locExisteAtualizacaoTce As Boolean = True
            Dim pAlterouEstadoTabelasTce As Boolean = False
            Dim locAtualizouVersao As Boolean = False

            ' Each phase gets its own progress window inside Using, so the window is disposed even
            ' when the phase fails and the application exits.
            Using parProcessamento As New clsJanelaProgresso()
                If Not ExecutarAtualizacao(parProcessamento, locAtualizouVersao, locExisteAtualizacaoTce, pAlterouEstadoTabelasTce) Then
                    supSMsgBox("O sistema será finalizado.", vbExclamation)
                    ApplicationExit6()
                    Exit Sub
                End If
            End Using

            Using parProcessamento As New clsJanelaProgresso()
                If Not ExecutarVerificacoes(parProcessamento, locAtualizouVersao) Then
                    supSMsgBox("O sistema será finalizado.", vbExclamation)
                    ApplicationExit6()
                    Exit Sub
                End If
            End Using

            '// Inicialização dos dados da ação ESocial
            InicializaTpNrInscricaoEmpresa()

            ' The previous UF is read before InformarEstadoTabelasTce overwrites it, so the
            ' message can show the change from old to new. For example, "mg" stored and "ES"
            ' current reports 'MG' to 'ES'.
            If (locExisteAtualizacaoTce) Then

                Dim locEstadoAnterior As String = RetornarEstadoTabelasTce()
                InformarEstadoTabelasTce()

                If pAlterouEstadoTabelasTce Then
                    Dim locNewUF As String = modTCEVersao.RetornaSiglaUFEmpresa()
                    supSMsgBox($"Ocorreu uma alteração da UF da base de dados de '{locEstadoAnterior.ToUpper()}' para a UF '{locNewUF.ToUpper()}' e respectivamente a criação das tabelas do TCE para o estado atual da base de dados.", vbInformation)
                End If
            End If

            ' A silent update ends here and never shows the news, the diagnostics or the enabled
            ' MDI.
            If locAtualizacaoSilenciosa = True Then
                Unload6(mdiPrincipal)
                supSMsgBox("Atualização silenciosa concluída com sucesso.", vbInformation)
                Exit Sub
            End If

            MostraNovidadesGP("NovidadesGP.xml", 0, 0, modGPLIB.RetornaSiglaUFEmpresa(), False)

            CarregarMascaraIntegracaoContabil()

            glbProtecaoTela.Habilitada = True
            mdiPrincipal.Enabled = True
            mdiPrincipal.SetFocus()
            Screen6.MousePointer = 0

            '// Carrega a classe customizada de acordo com o estado
            FactoryTriggerTCEMdiPrincipal_Initialize()

            ' The employee diagnostic log is generated only when the company's registration number
            ' is not on the blocklist. The payroll-record diagnostic runs only if it has not been
            ' executed before.
            If ConsultaBlocklistDiagnostico(glbNrInscricao) = False Then
                Dim locGeraLogRemotoDiagnostico As New clsGeraLogRemoto()
                locGeraLogRemotoDiagnostico.GeraLogRemotoDiagnosticoEmpregado()
            End If

            If ConsultaExecucaoDiagFichaFinanceira() = False Then
                Dim locGeraLogRemotoDiagnostico As New clsGeraLogRemoto()
                locGeraLogRemotoDiagnostico.GeraLogRemotoDiagnosticoFichaFinanceira()
            End If

        End If

    End Sub


    ''' <summary>
    ''' The frequency menu is visible only for one customer value of GlbClienteCustomizado. The ES
    ''' pension report menu is enabled and shown together, as decided by the state-specific trigger
    ''' class.
    ''' </summary>
    Private Sub ExecutarMetodosEspecificosEstados()
        mdiPrincipal.menuContFrequencia.Visible = GlbClienteCustomizado = "PM MONTES CLAROS"

        Dim triggerTCE = FactoryTriggerTCE_GPCP_Initialize()
        mdiPrincipal.mnuRelPrevES.Enabled = triggerTCE.HabilitaMenuES()
        mdiPrincipal.mnuRelPrevES.Visible = mdiPrincipal.mnuRelPrevES.Enabled

    End Sub

    ''' <summary>
    ''' Records the current company UF as the state the TCE tables were built for. A blank UF leaves
    ''' the column untouched, and the UPDATE has no WHERE, so it applies to every row of
    ''' VERSAOBANCO.
    ''' </summary>
    Public Sub InformarEstadoTabelasTce()
        Dim locEstadoTabelasTce As String = modTCEVersao.RetornaSiglaUFEmpresa()
        If Not String.IsNullOrWhiteSpace(locEstadoTabelasTce) Then
            funExecutaSQLEx($"
UPDATE VERSAOBANCO SET
    UFTabelasTce = '{locEstadoTabelasTce.ToUpper()}'", 640, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the database version matches the system version at the end. The three
    ''' ByRef flags report whether the version update ran, whether TCE state handling completed, and
    ''' whether the TCE tables were rebuilt for a new UF.
    ''' </summary>
    Private Function ExecutarAtualizacao(parProcessamento As clsJanelaProgresso, ByRef locAtualizouVersao As Boolean, ByRef atualizarEstadoTabelasTce As Boolean, ByRef alterouEstadoTabelasTce As Boolean) As Boolean
        If VerificarProcessoAtualizacaoEmAndamento() Then
            supMsgBox($"O sistema está sendo atualizado. Aguarde alguns instantes e tente novamente.", vbExclamation, "")
            ApplicationExit6()
        End If

        ' The physical database name of the current company; both the pilot project name and the
        ' version are read with it.
        Dim cdEmpresaFisica As String = TraduzBancoDadosINI(glbCdEmpresa, "")
        Dim projetoHomologacao As String = String.Empty
        projetoHomologacao = LerEmpresaVersaoNomeProjetoHomologacao(cdEmpresaFisica)

        ' The update runs only when some company is outdated. The user must confirm twice (run the
        ' update, backup done), and any No returns False, which makes the caller exit.
        If TemEmpresaDesatualizada() = True Then
            Dim numeroSequenciaHomologacao As Integer = 0
            Dim msgAtualizar As String = $"Existe empresa com versão da Base de Dados diferente da versão ({Format6("5220100015", "###\.##\.##\-###", 0, 0)})."

            If numeroSequenciaHomologacao > 0 Then msgAtualizar += Environment.NewLine + Environment.NewLine + $"Piloto do Projeto {modGlobal.Homologacao.NomeProjetoDeHomologacao}: Sequência {numeroSequenciaHomologacao}"
            If Not String.IsNullOrWhiteSpace(projetoHomologacao) Then msgAtualizar += Environment.NewLine + Environment.NewLine + $"O sistema estava em processo piloto do projeto '{projetoHomologacao}'. Ao continuar com a atualização o projeto piloto será encerrado e não será permitindo retomar o piloto do mesmo projeto."

            msgAtualizar += Environment.NewLine + Environment.NewLine + "Deseja executar o processo de atualização?"

            If supFMsgBox(msgAtualizar, vbQuestion + vbYesNo, 0) = vbNo Then
                Return False
            End If

            If supFMsgBox("Foi efetuado o backup da Base de Dados?", vbYesNo + vbQuestion, 6) = vbNo Then
                Return False
            End If

            ' The Finally drops the lock table on every path: when the user gives up waiting, when
            ' the update fails and when it succeeds.
            Try
                ' Creating the lock table comes before the check for connected users, so no new
                ' station can get past the startup lock check while this station waits.
                InformarProcessoAtualizacao()

                ' Item1 is the station name and Item2 an optional detail shown in parentheses. For
                ' example ("PC01","") lists as "  - PC01" and ("PC02","joao") as "  - PC02
                ' (joao)".
                Dim users As List(Of System.Tuple(Of String, String, Integer)) = UsuariosAtivos()

                ' Re-queries after each Yes until no users remain; a No stops the update.
                While users.Any
                    Dim msg = $"Existem usuários conectados à base de dados.{vbCrLf}{vbCrLf}Estações:{vbCrLf}"
                    For Each usr In users
                        msg += $"  - {usr.Item1}{If(String.IsNullOrWhiteSpace(usr.Item2), "", $" ({usr.Item2})")}{vbCrLf}"
                    Next
                    msg += "É necessário que nenhum outro usuário esteja conectado para continuar com a atualização." & vbCrLf & vbCrLf & "Tentar novamente?"

                    If supFMsgBox(msg, vbYesNo + vbQuestion, 0) = vbNo Then
                        Return False
                    End If
                    users = UsuariosAtivos()
                End While

                ' If AtualizaVersao throws, locAtualizouVersao stays False. The versao.txt report
                ' in the GPG directory is opened only when not in silent mode.
                Try
                    AtualizaVersao(parProcessamento, mdiPrincipal)
                    locAtualizouVersao = True
                Catch ex As Exception

                    supSMsgBox($"Ocorreram erros no processo de atualização da versão.{vbCrLf & vbCrLf}Clique em Ok para visualizar o relatório de erro.", vbCritical)

                    If Not clsJanelaProgresso.ModoSilencioso Then
                        supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\versao.txt")
                    End If

                    Return False
                End Try

            Finally
                LiberarProcessoAtualizacao()
            End Try
        End If

        ' An unfinished pilot project blocks this version unless this run performed the update,
        ' which, as the warning above says, ends the pilot.
        If Not String.IsNullOrEmpty(projetoHomologacao) And Not locAtualizouVersao Then
            supSMsgBox($"O sistema está no projeto piloto {modGlobal.Homologacao.NomeProjetoDeHomologacao} que ainda não foi finalizado. {vbCrLf}{vbCrLf}Não é possível executar esta versão.", vbExclamation)
            Return False
        End If

        ' If the UF change caused a full TCE rebuild, Atualiza_TCE_Versao has already run there,
        ' so the flag-driven TCE update is skipped.
        VerificarEstadoTabelasTce(atualizarEstadoTabelasTce, alterouEstadoTabelasTce)

        If Not alterouEstadoTabelasTce Then
            VerificarAtualizacaoTce(parProcessamento)
        End If

        AtualizaEmpresasComReleaseAtual()

        ' The database version and release are formatted with the same mask as the system version
        ' and compared as text. For example, release 7 becomes "007", and any difference in
        ' version or release returns False.
        Dim locVersao As Double = modVersionamento.LerEmpresaVersao(cdEmpresaFisica)
        Dim locRelease As String = LerEmpresaVersaoReleaseNro(cdEmpresaFisica)
        Dim locVersaoBD As String = $"{Format6(locVersao, "###\.##\.##", 0, 0)}-{Format6(locRelease, "000", 0, 0)}"
        Dim locVersaoSistema As String = $"{Format6("5220100015", "###\.##\.##\-###", 0, 0)}"

        If locVersaoBD <> locVersaoSistema Then
            supSMsgBox($"Versão do Sistema ({locVersaoSistema}) é diferente da versão do Banco de Dados ({locVersaoBD}).", vbExclamation)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True only when Paralelo_GPV has a row for the current pilot project name (compared
    ''' in lower case) and the given database no longer records a pilot project name. Otherwise it
    ''' returns False.
    ''' </summary>
    Private Function VerificaProjetoHomologacaoFinalizado(nomeBase As String) As Boolean
        Dim sqlHomolFinalizada As String = $"
SELECT TOP 1 1 FROM Paralelo_GPV
WHERE LOWER(nmProjetoHomologacao) = '{modGlobal.Homologacao.NomeProjetoDeHomologacao.ToLower()}'
"
        If supExisteSQL(sqlHomolFinalizada, 512, glbDatabaseEmpresaODBC) Then
            Return String.IsNullOrEmpty(LerEmpresaVersaoNomeProjetoHomologacao(nomeBase))
        End If

        Return False
    End Function

    ''' <summary>
    ''' Runs Atualiza_TCE_Versao only when VERSAOBANCO.AtualizouTce is false, then sets the flag so
    ''' later starts skip it. The Finally closes the progress window and the recordset on every
    ''' path.
    ''' </summary>
    Private Sub VerificarAtualizacaoTce(parProcessamento As clsJanelaProgresso)
        Dim locSqlAtualizouTCE As String = "SELECT AtualizouTce FROM VERSAOBANCO"
        Dim locRsVersaoBanco As DAORecordset = glbDatabaseEmpresaODBC.ConsultarSql(locSqlAtualizouTCE)

        Try

            If Not Convert.ToBoolean(locRsVersaoBanco.Fields("AtualizouTce").Value) Then
                Try
                    parProcessamento.Show(mdiPrincipal, "Atualização de informações do TCE", "Atualizando informações do TCE. Aguarde...")

                    Atualiza_TCE_Versao()
                    clsAtualizacao.SetarAtualizacaoTce(True)
                Catch ex As Exception
                    parProcessamento.Close()

                    ' The original error text is wrapped in a support message and rethrown, which
                    ' fails ExecutarAtualizacao and exits startup.
                    Throw New Exception($"
Ocorreu um erro durante a atualização do TCE.

Entre em contato com o suporte técnico e informe o erro ocorrido.

Erro: {ex.Message}.")
                End Try
            End If
        Finally
            Call parProcessamento.Close()
            Call locRsVersaoBanco.FecharRecordSet
        End Try
    End Sub

    ''' <summary>
    ''' Compares the stored TCE state with the company UF, ignoring case. For example, "mg" against
    ''' "MG" matches and does nothing, while "MG" against "ES" drops the TCMG objects and rebuilds.
    ''' A blank stored state only sets both flags, so the UF is written later and the flag-driven
    ''' TCE update is skipped.
    ''' </summary>
    Private Sub VerificarEstadoTabelasTce(ByRef atualizarEstadoTabelasTce As Boolean, ByRef alterouEstadoTabelasTce As Boolean)
        Try
            Dim locEstadoTabelasTce As String = RetornarEstadoTabelasTce()

            If String.IsNullOrWhiteSpace(locEstadoTabelasTce) Then
                atualizarEstadoTabelasTce = True
                alterouEstadoTabelasTce = True
            Else

                Dim locNewUF As String = modTCEVersao.RetornaSiglaUFEmpresa()

                If Not String.Equals(locEstadoTabelasTce, locNewUF, StringComparison.InvariantCultureIgnoreCase) Then
                    Using parProcessamento As New clsJanelaProgresso()
                        ' The done flag is cleared before dropping anything. If the drop or the
                        ' rebuild throws, AtualizouTce stays False.
                        clsAtualizacao.SetarAtualizacaoTce(False)
                        parProcessamento.Show(mdiPrincipal, "Alterando Tabelas do TCE", $"Detectado alteração do estado de {locEstadoTabelasTce.ToUpper} para {locNewUF.ToUpper()}.", , , , , , , frmWaitProgressImage.Alerta)

                        ExcluirTabelasTceAnterior(locEstadoTabelasTce)
                        Atualiza_TCE_Versao()
                        clsAtualizacao.SetarAtualizacaoTce(True)
                        alterouEstadoTabelasTce = True
                    End Using
                End If
            End If
        Catch
            ' Clears the TCE flag and rethrows the original error, so the caller aborts startup.
            atualizarEstadoTabelasTce = False
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the UF stored in the first row of VERSAOBANCO, or an empty string when the table has
    ''' no rows.
    ''' </summary>
    Private Function RetornarEstadoTabelasTce() As String
        Dim locRsTce As DAORecordset = Nothing
        funConsultaSQLEx($"SELECT UFTabelasTce FROM VERSAOBANCO", 640, glbDatabaseEmpresaODBC, locRsTce)

        If Not locRsTce.EOF Then
            Return CStr(locRsTce.Fields("UFTabelasTce").Value)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' The codes match the CASE in ExcluirTabelasTceAnterior: 1 trigger, 2 function, 3 procedure, 4
    ''' table. Any other code drops nothing.
    ''' </summary>
    Private Sub OperacaoExcluirObjetoTceAnterior(ptipoObjeto As Integer, pnomeObjeto As String)
        Dim locTipo As String = String.Empty
        Select Case ptipoObjeto
            Case 1
                locTipo = "TRIGGER"
            Case 2
                locTipo = "FUNCTION"
            Case 3
                locTipo = "PROCEDURE"
            Case 4
                locTipo = "TABLE"
        End Select

        If Not String.IsNullOrEmpty(locTipo) Then
            funExecutaSQLEx($"DROP {locTipo} {pnomeObjeto}",
                            640,
                            glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Drops a table only after first recursing into every other table that has a foreign key to
    ''' it, so the referencing tables go first. For example, if B references A and C references B,
    ''' calling it for A drops C, then B, then A. The T.NAME filter keeps a self-referencing key
    ''' from recursing into the same table.
    ''' </summary>
    Private Sub VerificaDependenciasTabelasTceAnterior(pTabela As String)
        Dim locRsTables As DAORecordset = Nothing
        Try
            funConsultaSQLEx($"
SELECT 
    UPPER(T.NAME) AS NMTABELA
FROM 
    SYS.FOREIGN_KEY_COLUMNS AS FK
INNER JOIN SYS.TABLES AS T ON FK.PARENT_OBJECT_ID = T.OBJECT_ID
INNER JOIN SYS.COLUMNS AS C ON FK.PARENT_OBJECT_ID = C.OBJECT_ID AND FK.PARENT_COLUMN_ID = C.COLUMN_ID
WHERE 
    FK.REFERENCED_OBJECT_ID = (SELECT OBJECT_ID 
                               FROM SYS.TABLES 
                               WHERE NAME = '{pTabela}')
  AND T.NAME <> '{pTabela}'
ORDER BY  NMTABELA
", 640, glbDatabaseEmpresaODBC, locRsTables)

            If Not locRsTables.EOF Then

                While Not locRsTables.EOF

                    VerificaDependenciasTabelasTceAnterior(CStr(locRsTables.Fields("NMTABELA").Value))

                    locRsTables.MoveNext()
                End While
            End If

            ' The table is dropped only when AuditaBaseDados_AuditaDB returns True for it.
            If (AuditaBaseDados_AuditaDB("GP", pTabela, " ", " ")) Then
                OperacaoExcluirObjetoTceAnterior(4, pTabela)
            End If
            Return
        Catch
        Finally
            If Not locRsTables Is Nothing Then
                locRsTables.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Drops every object whose name starts with "TC" plus the UF; for example, uf "es" matches
    ''' TCES%. Ordering by type code drops triggers, functions and procedures before tables.
    ''' Everything runs in one transaction, and any error rolls back all the drops.
    ''' </summary>
    Private Sub ExcluirTabelasTceAnterior(uf As String)
        Dim locRsTables As DAORecordset = Nothing

        Try
            supBeginTrans()
            funConsultaSQLEx($"
SELECT * FROM (
SELECT NAME, 
   CASE XTYPE 
      WHEN 'TR' THEN 1 -- TRIGGER
      WHEN 'FN' THEN 2 -- FUNCAO
      WHEN 'TF' THEN 2 -- FUNCAO
      WHEN 'P'  THEN 3 -- PROCEDURE
      WHEN 'U'  THEN 4 -- TABLE
	ELSE 'X' 
	END AS XTYPE
FROM SYSOBJECTS
WHERE NAME LIKE 'TC{uf.ToUpper()}%') A
ORDER BY XTYPE, NAME
", 640, glbDatabaseEmpresaODBC, locRsTables)

            While Not locRsTables.EOF

                Dim locNome As String = CStr(locRsTables.Fields("name").Value).Trim.ToUpper()
                Dim locTipo As Integer = locRsTables.Fields("xtype").Value

                ' Non-table objects are dropped directly. Tables go through the dependency walk so
                ' that referencing tables are removed first.
                If locTipo <> 4 Then
                    OperacaoExcluirObjetoTceAnterior(locTipo, locNome)
                Else
                    If (AuditaBaseDados_AuditaDB("GP", locNome, " ", " ")) Then
                        VerificaDependenciasTabelasTceAnterior(locNome)
                    End If
                End If

                locRsTables.MoveNext()
            End While
            If Not locRsTables Is Nothing Then
                locRsTables.Close()
            End If


            supCommitTrans()
        Catch
            supRollback()
        End Try
    End Sub

    ''' <summary>
    ''' Creating the PROCESSOATUALIZACAO table is the lock. If another station created it between
    ''' the check and the CREATE, the CREATE fails and the error is thrown. The row records this
    ''' connection's host name and this process's PID for the owner checks below.
    ''' </summary>
    Public Sub InformarProcessoAtualizacao()

        Try

            If VerificarProcessoAtualizacaoEmAndamento() Then
                supMsgBox($"O sistema está sendo atualizado pela estação {ObterEstacaoIniciouProcessoAtualizacao()}. Aguarde alguns instantes e tente novamente.", vbExclamation, "")
                ApplicationExit6()
            End If

            If Not supExecutaSQL("CREATE TABLE PROCESSOATUALIZACAO(HOST VARCHAR(256), PID INTEGER, DATA DATETIME)", 640, glbDataBaseODBC) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not supExecutaSQL($"INSERT INTO PROCESSOATUALIZACAO(HOST, PID, DATA) SELECT hostname, {Process.GetCurrentProcess().Id}, GETDATE() FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid)", 640, glbDataBaseODBC) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns the trimmed HOST of the first marker row. With no row, FirstOrDefault gives Nothing
    ''' and reading Host throws.
    ''' </summary>
    Public Function ObterEstacaoIniciouProcessoAtualizacao() As String
        Try
            Return DBUtils.ExecutarSQL.Query(Of ProcessoAtualizacaoModel)("SELECT HOST FROM PROCESSOATUALIZACAO", ConnectionFactory.ConexoesGP.ConexaoGPG).FirstOrDefault.Host.Trim()
        Catch
            Throw
        End Try
    End Function

    Public Function ObterEstacaoIniciouProcessoViradaMensal() As String
        Try
            Return DBUtils.ExecutarSQL.Query(Of ProcessoAtualizacaoModel)("SELECT HOST FROM PROCESSOVIRADAMENSAL", ConnectionFactory.ConexoesGP.ConexaoGPG).FirstOrDefault.Host.Trim()
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Errors are ignored, so this can be called when the table is already gone, both in the
    ''' stale-marker cleanup at startup and in the update's Finally.
    ''' </summary>
    Public Sub LiberarProcessoAtualizacao()

        Try
            supExecutaSQL("DROP TABLE PROCESSOATUALIZACAO", 640, glbDataBaseODBC)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The lock is held exactly while the marker table exists; the query runs on the GPG
    ''' connection.
    ''' </summary>
    Public Function VerificarProcessoAtualizacaoEmAndamento() As Boolean
        Try
            Return DBUtils.ExisteTabela("PROCESSOATUALIZACAO", ConnectionFactory.ConexoesGP.ConexaoGPG)
        Catch
            Throw
        End Try
    End Function

    Public Function VerificarProcessoViradaMensalEmAndamento() As Boolean
        Try
            Return DBUtils.ExisteTabela("PROCESSOVIRADAMENSAL", ConnectionFactory.ConexoesGP.ConexaoGPG)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' True only when the marker row has this connection's host name and this process's PID, so a
    ''' second instance on the same station does not count as the owner.
    ''' </summary>
    Public Function EuInicieiProcessoAtualizacao() As Boolean
        Try
            Dim query As String = $"
SELECT TOP 1 1 FROM PROCESSOATUALIZACAO
WHERE HOST COLLATE DATABASE_DEFAULT = (SELECT hostname COLLATE DATABASE_DEFAULT FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid))
  AND PID = {System.Diagnostics.Process.GetCurrentProcess().Id}
"
            Return DBUtils.ExecutarSQL.Query(Of Object)(query, ConnectionFactory.ConexoesGP.ConexaoGPG).Count = 1
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same owner test as for the update, run against the month-end marker table.
    ''' </summary>
    Public Function EuInicieiProcessoViradaMensal() As Boolean
        Try
            Dim query As String = $"
SELECT TOP 1 1 FROM PROCESSOVIRADAMENSAL
WHERE HOST COLLATE DATABASE_DEFAULT = (SELECT hostname COLLATE DATABASE_DEFAULT FROM master.dbo.sysprocesses WHERE hostname <> '' and spid = (select @@spid))
  AND PID = {System.Diagnostics.Process.GetCurrentProcess().Id}
"
            Return DBUtils.ExecutarSQL.Query(Of Object)(query, ConnectionFactory.ConexoesGP.ConexaoGPG).Count = 1
        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The progress bar counts 7 steps when attached tables must be checked and 5 otherwise. It
    ''' returns False only when an interrupted month-end is found with other users active. An
    ''' interrupted month-end with a single user opens frmDataFolha and returns True, skipping the
    ''' remaining steps.
    ''' </summary>
    Private Function ExecutarVerificacoes(parProgresso As clsJanelaProgresso, locAtualizouVersao As Boolean) As Boolean

        parProgresso.Show(mdiPrincipal, "Verificações", "Executando procedimentos necessários para o sistema.", , frmWaitProgressType.wptWithSubProcess, , , If(glbNecessitaAnexarTabelas, 7, 5))

        If glbNecessitaAnexarTabelas Then
            parProgresso.SetProcessMessage("Tabelas anexadas. Verificando...")
            parProgresso.SetSubProcessMax(8)
            Verifica_Tabelas_Anexadas_TodasEmpresas(parProgresso, mdiPrincipal)

            parProgresso.SetSubProcessMessage("eSocial e portal do servidor")
            Verifica_Tabelas_Anexadas_eSocial_PortaServidor_TodasEmpresas()

            parProgresso.IncrementSubProcess()
            parProgresso.IncrementProcess()
        End If

        ExecutarAtualizacoesAposUnificacaoDosModulos()

        parProgresso.SetProcessMessage("Tabelas de Verbas. Verificando...")
        ' Pay items are rebuilt only when the version update did not run in this start and the pay
        ' items are not both updated and saved.
        If Not locAtualizouVersao Then
            If Not AtualizouVerbas() OrElse Not GravouVerbasOK() Then
                AtualizaVerbas(True, parProgresso, True)
            End If
        End If

        parProgresso.IncrementProcess()

        parProgresso.SetProcessMessage("Virada mensal. Verificando...")
        ' A value above zero means a month-end process was interrupted and must be resumed before
        ' normal use.
        If ViradaMensal_Ler_Interrupcao() > 0 Then
            glbNrUsuario = funUsuarioSistema()

            If FunUsuariosAtivos() > 1 Then
                supSMsgBox("Atenção: o processo de virada mensal está em andamento!", vbExclamation)
                Return False
            Else
                GPForms.frmDataFolha.Show(0, Nothing)
                Return True
            End If

        Else

            parProgresso.IncrementProcess()

            parProgresso.SetProcessMessage("Comprovante de rendimentos. Verificando...")
            'Verificação da tabela de comprovantes padrão de rendimentos
            Dim locAnoBaseDirf As Int16 = ObterAnoBaseDirf()

            'VERIFICAR SE EXISTE O MODELO DE COMPROVANTE PADRÃO PARA O ANO VIGENTE
            If Not ModelosComprovanteRendimentosPadraoExiste(locAnoBaseDirf) Then
                'PREFERIR INSERIR OS MODELOS DE COMPROVANTE VIA SCRIPT
                ModelosComprovanteRendimentosPadrao("CR2021_V1", locAnoBaseDirf)
            End If

            parProgresso.IncrementProcess()

            parProgresso.SetProcessMessage("e-Social. Verificando...")
            ' The extractor connection opens only when eSocial events are enabled.
            If funHabilitaeSocial("Eventos", False) <> 0 Then
                eSocialFila.InicializaConexaoExtrator()
            End If

            parProgresso.SetProcessMessage("Verificando o banco de dados")
            ExcluiTabelasWork(parProgresso)

            parProgresso.IncrementProcess()

            Return True
        End If
    End Function


    ''' <summary>
    ''' Visits every company in RolEmpresas, changing glbCdEmpresa and the open company database for
    ''' each one. It runs the module-unification processes once per company, guarded by
    ''' VERSAOBANCO.ExecutouAtzUnificacaoModulos. The Finally restores the original company and
    ''' reopens its database.
    ''' </summary>
    Private Sub ExecutarAtualizacoesAposUnificacaoDosModulos()
        Dim locRsRolEmpresas As DAORecordset = Nothing
        Dim locCdEmpresaAtual = glbCdEmpresa
        Dim locSeleciona As Seleciona = New Seleciona()

        Try

            glbCdEmpresa = glbCdEmpresa
            funCreateRecordsetEx("Select * from RolEmpresas order by cdEmpresa", 128, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locRsRolEmpresas)

            While Not locRsRolEmpresas.EOF

                ' A company whose database cannot be opened is skipped. MoveNext is called before
                ' Continue so the loop still advances.
                If Not AbreDatabaseEmpresaSimplificado(locRsRolEmpresas.Fields("CdEmpresa").Value) Then
                    locRsRolEmpresas.MoveNext()
                    Continue While
                End If

                glbCdEmpresa = locRsRolEmpresas.Fields("CdEmpresa").Value
                Dim locNomeBase As String = TraduzBancoDadosINI(glbCdEmpresa, String.Empty)
                Dim versaoNoBanco As String = LerEmpresaVersao(locNomeBase)
                Dim releaseNro As String = LerEmpresaVersaoReleaseNro(locNomeBase)
                Dim locExecutouAtzUnificacao As DAORecordset = Nothing
                Try
                    funCreateRecordsetEx("SELECT ExecutouAtzUnificacaoModulos FROM VERSAOBANCO", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locExecutouAtzUnificacao)
                    If Not CBool(locExecutouAtzUnificacao.Fields("ExecutouAtzUnificacaoModulos").Value) Then
                        Abre_DataBaseEmpresaFisico()
                        ExecutarProcessosEntradaModulosUnificados(locSeleciona)
                        ' -1 is the numeric value of True, which CBool reads back as already
                        ' executed on the next start.
                        funExecutaSQLEx($"UPDATE VERSAOBANCO SET ExecutouAtzUnificacaoModulos = {CInt(-1)}", 512, glbDatabaseEmpresaODBC)
                    End If
                Finally
                    If Not locExecutouAtzUnificacao Is Nothing Then
                        locExecutouAtzUnificacao.Close()
                    End If
                End Try
                locRsRolEmpresas.MoveNext()
            End While

        Finally

            If Not locRsRolEmpresas Is Nothing Then
                locRsRolEmpresas.Close()
            End If

            glbCdEmpresa = locCdEmpresaAtual
            AbreDatabaseEmpresaSimplificado(locCdEmpresaAtual)

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the ES trigger class when the company UF is "ES" and the generic class otherwise. If
    ''' an error is handled by supTrataErro, the function returns Nothing.
    ''' </summary>
    Private Function FactoryTriggerTCE_GPCP_Initialize() As clsTriggerTCE_GPCP
        Try
            If (modGPLIB.RetornaSiglaUFEmpresa() = "ES") Then
                Return New clsTriggerTCEES_GPCP
            Else
                Return New clsTriggerTCE_GPCPClass
            End If
        Catch
            supTrataErro(Err(), Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Licence checks are skipped when the parameter text contains "DEMONSTRAÇÃO" in any letter
    ''' case. Otherwise each module number gates its own set of menus.
    ''' </summary>
    Public Sub VerificaMenusModulosLicencas()
        If InStr(UCase(glbParametro), "DEMONSTRAÇÃO") <= 0 Then

            ' Atos Legais 
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.MenuAtoLegal, mdiPrincipal.menuAtosLegaisL}, 1)
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.mnuPPP, mdiPrincipal.MenuR}, 2) ' PPP  
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.menuAV, mdiPrincipal.menuRelatoriosAV}, 3)
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.menuMC}, 4)
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.menuCW}, 5)
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.menuConcursoPublico}, 6)
            AnalisaLicenca(New List(Of SUMenu) From {mdiPrincipal.menueSocial}, 7)

            ' The server portal menu is disabled and marked unlicensed only when neither module 5
            ' nor module 8 is licensed.
            If Not supLeLicencaModulos(5, False) And Not supLeLicencaModulos(8, False) AndAlso Not supLeLicencaModulos(5, False) Then
                mdiPrincipal.menuPortaldoServidor.Enabled = False
                mdiPrincipal.menuPortaldoServidor.Text = $"{mdiPrincipal.menuPortaldoServidor.Text} (Sem Licença)"
            End If
        End If

    End Sub

    ''' <summary>
    ''' The AND keeps menus disabled if something else already disabled them. Each call appends "
    ''' (Sem Licença)" again to unlicensed menus, so it is meant to run once per menu.
    ''' </summary>
    Private Sub AnalisaLicenca(parMenus As List(Of SUMenu), parModulo As Int16)

        Dim locTemPermissao As Boolean = supLeLicencaModulos(parModulo, False)

        For Each item As SUMenu In parMenus
            item.Enabled = item.Enabled And locTemPermissao

            If Not locTemPermissao Then
                item.Text = $"{item.Text} (Sem Licença)"
            End If
        Next

    End Sub
    ''' <summary>
    ''' Runs only for the "GP" executable. When other users are on the company, only old temporary
    ''' tables are dropped and the selection table is recreated. When this is the only user,
    ''' MatriculaInclusao is recreated first.
    ''' </summary>
    Private Sub ExcluiTabelasWork(parMostraProcessamento As clsJanelaProgresso)

        If (UCase(App6.EXEName) <> "GP") Then Exit Sub

        If gpUnicoUsuarioEmpresa("") = False Then
            CriaTabelaTMPSelecaoMatricula(True)
            ApagaTemporarias(True, parMostraProcessamento)
        Else

            ' Errors from here on are ignored step by step, so a failed drop, for example of a
            ' missing MatriculaInclusao, does not stop the table from being recreated.
            On Error Resume Next
            Err.Number = 0

            'Recria tabela de seleção de matrículas
            parMostraProcessamento.SetSubProcessMax(2)
            parMostraProcessamento.SetSubProcessMessage("Criando referência matrícula inclusão")

            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "TMPSELECAOMATRICULA")

            glbSQL = "Drop Table MatriculaInclusao"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

            glbSQL = "CREATE TABLE MatriculaInclusao ("
            glbSQL = glbSQL & "nrUsuario INT not null default 0,"
            glbSQL = glbSQL & "cdMatricula INT not null default 0)"
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

            'Apaga Temporarias
            parMostraProcessamento.IncrementSubProcess()
            parMostraProcessamento.SetSubProcessMessage("Excluindo tabelas temporárias")
            ApagaTemporarias(True, parMostraProcessamento)
            parMostraProcessamento.IncrementSubProcess()

        End If


    End Sub

    ''' <summary>
    ''' Finds tables in the company's physical database whose names start with the work or temp
    ''' prefixes. With parApenasAntigas it keeps only those created at least 72 hours ago: one 80
    ''' hours old is dropped, one 10 hours old is kept. The matrícula selection tables are then
    ''' recreated.
    ''' </summary>
    Private Sub ApagaTemporarias(ByVal parApenasAntigas As Boolean, ByVal parFrmWait As clsJanelaProgresso)

        Dim locNmEmpresaFisica As String = TraduzBancoDadosINI(glbCdEmpresa)

        glbSQL = "Select * from " & locNmEmpresaFisica & ".dbo.sysobjects"
        ' // Ajuste para evitar lock nesta busca.
        glbSQL = glbSQL & " WITH (NOLOCK) "
        glbSQL = glbSQL & " where (Name like 'WORK%' or Name like 'TMP%' or Name like 'wrk%' or Name like 'W0%' or Name like 'WK_%') "
        If (parApenasAntigas) Then
            glbSQL = glbSQL & " AND datediff(Hour, crdate, GETDATE()) >= 72 "
        End If

        Dim locRsTabelas As DAORecordset

        ' NOLOCK lets the sysobjects scan run without waiting on locks held by other sessions.
        supConsultaSQL(glbSQL, 128, glbDatabaseEmpresaODBC, locRsTabelas)

        '// Executa tabela por tabela para evitar erro de transação.
        Dim locCount As Integer = 0
        While Not locRsTabelas.EOF()
            locCount = locCount + 1
            ' The progress text shows the position and the total, for example "3 de 12" followed
            ' by the table name.
            Call parFrmWait.SetSubProcessMessage($"Excluindo tabelas temporárias - {locCount} de {locRsTabelas.RecordCount}: {locRsTabelas.Fields("Name").Value}")
            glbSQL = "Drop Table " & locRsTabelas.Fields("Name").Value
            supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
            locRsTabelas.MoveNext()
        End While
        locRsTabelas.Close()

        If parApenasAntigas Then
            'grvsmatcas e grvsmatcasev necessita ser recriada
            Call CriaTabelaTMPSelecaoMatricula(True)

            Call RecriaTmpSelecaoMatriculaQuebra()
            Call RecriaTmpSelecaoMatriculaQuebraPorCompetencia()

        Else
            Call InstanciaProgressoAtualiza("Verificando o banco de dados", "Criando seleção de matrículas...")
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "TMPSELECAOMATRICULA")

            Call CriaTabelaTMPSelecaoMatricula(False)

            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "TMPSELECAOMATRICULAQUEBRA")

            Call InstanciaProgressoAtualiza("Otimizando o banco de dados", "Criando seleção de matrículas para classificação")

            Call RecriaTmpSelecaoMatriculaQuebra()
            Call RecriaTmpSelecaoMatriculaQuebraPorCompetencia()
        End If


    End Sub

    ''' <summary>
    ''' Used only in silent mode, to act as the first user whose nrDiasExpiracao is not negative.
    ''' </summary>
    Private Function RetornaPrimeiroUsuarioDisponivel() As Int16

        Return supValorSQL("SELECT TOP 1 cdUsuario FROM Usuario WHERE nrDiasExpiracao >= 0",
                                512, glbDataBaseODBC, "cdUsuario", 1)

    End Function

    ''' <summary>
    ''' The first argument from GetCommandLineArgs is the executable itself. The /ATUALIZA switch is
    ''' matched against every argument, ignoring case.
    ''' </summary>
    Private Function RetornaSeAtualizacaoSilenciosa() As Boolean

        ' // Verifica se o sistema será atualizar de forma silenciosa

        Dim locParametros As String()
        Dim locAtualizacaoSilenciosa As Boolean = False

        locParametros = Environment.GetCommandLineArgs()
        locAtualizacaoSilenciosa = locParametros.Any(Function(x) UCase(x) = "/ATUALIZA")

        Return locAtualizacaoSilenciosa

    End Function


    ''' <summary>
    ''' The two groups exclude each other: a calculation screen cannot open while a pay-item or
    ''' formula form is open, and other callers are blocked while any calculation form is open.
    ''' </summary>
    Public Function VerificaSePermiteAcesso(chamadoPeloCalculo As Boolean) As Boolean
        If chamadoPeloCalculo Then
            Return Not ExisteFormsVerbasEFormulasAbertos(True)
        Else
            Return Not ExisteFormsCalculosAbertos(True)
        End If
    End Function

    ''' <summary>
    ''' Matches open forms by runtime type. The first form found shows the optional message and
    ''' returns True; when none is open it returns False.
    ''' </summary>
    Private Function ExisteFormsVerbasEFormulasAbertos(Optional exibirMensagem As Boolean = False) As Boolean
        Dim locFormsIgnorar As New List(Of VB6Form) From
        {
            VerbasForms.frmVerba,
            VerbasForms.frmFormula,
            VerbasForms.frmIncidenciaCalculo
        }

        For Each locForm As VB6Form In locFormsIgnorar

            Dim frm As Type = locForm.GetType()

            Dim nome As String = locForm.Caption

            If Application.OpenForms.OfType(Of VB6Form).Any(Function(x) x.GetType() Is frm) Then
                If exibirMensagem Then
                    supSMsgBox($"Não é possível abrir esta funcionalidade com o formulário de '{locForm.Caption}' aberto.", vbExclamation)
                End If
                Return True
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Same type-based check, run against the 13th-salary, vacation, payroll and termination
    ''' calculation forms.
    ''' </summary>
    Private Function ExisteFormsCalculosAbertos(Optional exibirMensagem As Boolean = False) As Boolean
        Dim locFormsIgnorar As New List(Of VB6Form) From
        {
            Decimo3Forms.frmCalculo13,
            FeriasForms.frmCalculoFerias,
            FolhaForms.frmCalculoFolha,
            RescisaoForms.frmCalculoRescisao
        }

        For Each locForm As VB6Form In locFormsIgnorar

            Dim frm As Type = locForm.GetType()
            Dim nome As String = locForm.Caption
            If Application.OpenForms.OfType(Of VB6Form).Any(Function(x) x.GetType() Is frm) Then

                If exibirMensagem Then
                    supSMsgBox($"Não é possível abrir esta funcionalidade com o formulário de '{locForm.Caption}' aberto.", vbExclamation)
                End If
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' For ES or MS the court menu keeps no submenu and uses a click handler. For any other UF the
    ''' submenu whose caption, with "&amp;" removed and upper-cased, equals the UF is flattened into
    ''' the menu. For example, "&amp;MG" matches "MG", and its child items become direct items of
    ''' mnuPT. A UF with no matching submenu hides the whole menu.
    ''' </summary>
    Private Sub DefineTribunalDeContas(UF As String)
        ' // Os radiomenu's necessitam de uma rotina especifica para a troca de estrutura dos menus.
        ' // O click do radiomenu não deve mudar estado deles, apenas executará ação no ultimo click.
        ' // Idealmente, seria necessário criar um componente de RadioGroup.

        ' // Rotina para colocar de forma automática o estado na abertura do sistema.

        With mdiPrincipal.mnuPT
            If UF = "ES" OrElse UF = "MS" Then
                .DropDownItems.Clear()
                ' // Para deixar o menu ainda com a opção TCMG, o evento click é substituido. 
                AddHandler .Click, AddressOf My.Forms.mdiPrincipal.menuTribunalContas_Click
            Else
                Dim TCDefault As ToolStripMenuItem
                TCDefault = .DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(x As ToolStripMenuItem) x.Text.Replace("&", String.Empty).ToUpper() = UF).FirstOrDefault()

                If TCDefault Is Nothing Then
                    .Visible = False
                Else

                    Dim itensRemover As List(Of ToolStripMenuItem) = (.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(x As ToolStripMenuItem) x.Text.Replace("&", String.Empty).ToUpper() <> UF).ToList)

                    For Each itemRemover As ToolStripMenuItem In itensRemover
                        .DropDownItems.Remove(itemRemover)
                    Next

                    .DropDownItems.Remove(TCDefault)

                    ' The child items are copied into an array before being moved, so the source
                    ' collection is not enumerated while items are taken from it.
                    Dim itensAAdicionar = TCDefault.DropDownItems.OfType(Of ToolStripMenuItem).ToArray()

                    .DropDownItems.AddRange(itensAAdicionar)

                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' A blank or empty main organogram code becomes 0, and the lotação mask is then looked up with
    ''' that code.
    ''' </summary>
    Private Sub CarregarMascaraIntegracaoContabil()
        Dim locOrganogramaPrincipal As Object = BuscaOrganogramaPrincipal()

        glbcdOrganogramaPrincipal = If(IsNullOrEmptyOrSpace(locOrganogramaPrincipal), 0S, CShort(locOrganogramaPrincipal))

        GlbMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal.ToString)
    End Sub
    ''' <summary>
    ''' Always returns True, so the homologation version check at startup always passes.
    ''' </summary>
    Private Function ControleVersaoHomologacao() As Boolean
        Return True
    End Function
End Module
