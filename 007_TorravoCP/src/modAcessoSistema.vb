' Drives the login and connection life cycle of the application. fugInicializaAcessoSistema runs a
' fixed chain of steps: directory choice, INI loading, opening the database, exclusive access,
' release and file-version checks, support-table and schema conversion, licence, user and org/unit
' permissions. Any step that fails hands control to subFinalizarAcesso. sugTrocaEntidadePeriodo
' reuses that chain to switch the open base: it saves the current user into the "Anterior"
' globals, closes forms and running modules, reinitializes, then reopens the modules it closed.
' fugFinalizaAcessoSistema and sugFechaSistema tear the session down, and nearly all state moves
' through shared globals such as glbSistema, glbCdUsuario, glbInformouSenha and glbPrefixoSQL, so
' call order matters.
#Region "Imports"

Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports System.IO
Imports VBLibrary

#End Region

''' <summary>
''' The module keeps no fields of its own apart from the two user32 imports; every value it reads or
''' writes is a global declared outside it.
''' </summary>
Public Module modAcessoSistema

   'Localizar Modulo
   Friend Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
   ''' <summary>
   ''' Called with a null class name, so windows are matched by title alone; it returns 0 when no
   ''' window has that title.
   ''' </summary>
   Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer


   ''' <summary>
   ''' Entry identifier for the current glbSistema. RF shares the CP value, and any value not
   ''' listed, including an unset system, falls back to that same string.
   ''' </summary>
   Public ReadOnly Property SISTEMA_ENTRADA() As String
      Get
         Select Case glbSistema
            Case enumSistema.TORRAVO_CP
               Return "CPcetil"
            Case enumSistema.TORRAVO_IA
               Return "IAcetil"
            Case enumSistema.TORRAVO_PL
               Return "ORcetil"
            Case enumSistema.TORRAVO_RF
               Return "CPcetil"
            Case enumSistema.TORRAVO_ST
               Return "STcetil"
            Case enumSistema.TORRAVO_AD
               Return "ADMDespesas"
            Case Else
               Return "CPcetil"
         End Select
      End Get
   End Property

   ''' <summary>
   ''' System code for the current glbSistema. AD has no case of its own, so it gets the Case Else
   ''' value, which equals the CP one.
   ''' </summary>
   Public ReadOnly Property CDSISTEMA() As String
      Get
         Select Case glbSistema
            Case enumSistema.TORRAVO_CP
               Return "09852"
            Case enumSistema.TORRAVO_IA
               Return "09851"
            Case enumSistema.TORRAVO_PL
               Return "09801"
            Case enumSistema.TORRAVO_RF
               Return "09806"
            Case enumSistema.TORRAVO_ST
               Return "09854"
            Case Else
               Return "09852"
         End Select
      End Get
   End Property

   Private Sub subVerificaAgendamentoAtualizacao()

      Try

      Catch
      End Try

   End Sub

   ''' <summary>
   ''' Used before a base switch, where a False result stops the switch, and in
   ''' fugFinalizaAcessoSistema, where the result is ignored.
   ''' </summary>
   Private Function funFechaFormsTrocaBase() As Boolean

      Return funFechaFormsAbertos("", "mdiPrincipal", "frmHierarquiaMenus")

   End Function

   'Localizar Modulo
   Private Function funFinalizaModulo(ByVal parNome As String)
      Dim strEntrada As String
      Dim lngValRetorno As Integer
      Dim lRet As Integer

      strEntrada = vbNullString

      ' Looks up the module window by its caption parNome. A nonzero handle means the module is
      ' running, and it is sent message &H10 through SendMessage; lRet is not inspected. The
      ' function returns True whether or not a window was found, so a module that is not running
      ' counts as success.
      lngValRetorno = FindWindow(strEntrada, parNome)

      If lngValRetorno Then
         lRet = SendMessage(lngValRetorno, &H10, 0, 0)
      End If

      Return True

   End Function


   ''' <summary>
   ''' Closes every running module of parSistema and records which ones, so sugTrocaEntidadePeriodo
   ''' can reopen them afterwards. parListaModulosFechados is always replaced by a new container
   ''' with a single integer field idModulo, so whatever the caller passed in is discarded. A module
   ''' counts as running when supAplicacaoAtiva finds its name.
   ''' </summary>
   Private Function funFechaTodosModulos(ByVal parSistema As enumSistema, ByRef parListaModulosFechados As clsContainer) As Boolean

      Dim aCursor As clsContainer
      Dim lNomeModulo As String
      Dim lTitulo As String

      lNomeModulo = ""

      parListaModulosFechados = New clsContainer
      parListaModulosFechados.AddField("idModulo", enuContainerDataType.dtInteger)

      ' MODULO_NENHUM is passed as the module filter, and the cursor is walked from its current
      ' position until EOF.
      aCursor = fugRetornaListaModulos(parSistema, enumModulo.MODULO_NENHUM)
      Do While Not aCursor.EOF

         lTitulo = ""
         sugRetornaDadosModulo(aCursor.FieldByName("idModulo").AsInteger, lNomeModulo, lTitulo, "", 0)

         If supAplicacaoAtiva(lNomeModulo, False) Then
            If Not funFinalizaModulo(lNomeModulo) Then
               Return False
            End If
            ' Each closed module adds one row holding its idModulo. Modules that are not running
            ' are skipped, so the list may end up empty.
            parListaModulosFechados.Insert()
            parListaModulosFechados.FieldByName("idModulo").AsInteger = aCursor.FieldByName("idModulo").AsInteger
         End If

         aCursor.MoveNext()

      Loop

      ' Rewinds only when rows exist, leaving the caller positioned on the first closed module.
      If parListaModulosFechados.Count > 0 Then
         parListaModulosFechados.MoveFirst()
      End If

      Return True

   End Function

   ''' <summary>
   ''' Decides whether interactive authentication is needed. False means glbCdUsuario was already
   ''' set here, and funValidaUsuario then only calls supOKSenha; True means funValidaUsuario must
   ''' run supAutenticacao. Runs without a user interface always use user 0, and development mode
   ''' always uses user 1.
   ''' </summary>
   Public Function fugAbreLoginUsuario() As Boolean

      Dim aCursor As DAORecordset

      If fugModoSemInterfaceDeUsuario() Then

         'Em modo sem interação do usuário, utiliza um codigo padrão.
         glbCdUsuario = 0
         Return False

      ElseIf fugModoDesenvolvimento() Then

         glbCdUsuario = 1
         Return False

      Else

         'melhorar performance
         If glbPrefixoAnterior <> "" Then

            'melhorar performance
            If UCase(Mid(glbPrefixoAnterior, 1, VB6Methods.Len6(glbPrefixoAnterior) - 3)) = UCase(Mid(glbPrefixoSQL, 1, VB6Methods.Len6(glbPrefixoSQL) - 3)) Then

               ' The shortcut applies only after a base switch, when glbPrefixoAnterior was filled
               ' by sugTrocaEntidadePeriodo. Both prefixes must also match, case-insensitively,
               ' once their last three characters are dropped: with 10-character prefixes, the
               ' first 7 characters are compared. The query then checks that the previous user
               ' still exists with the same code and a non-negative nrDiasExpiracao.
               glbSQL = "SELECT 1 FROM Usuario WHERE nmUsuario = " & funSQLAjustaString(glbUsuarioAnterior) & " AND cdUsuario = " & glbcdUsuarioAnterior & " AND nrDiasExpiracao >= 0"
               If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, aCursor) Then
                  Return False
               End If

               ' If the previous user is found, the login prompt is skipped by returning False. If
               ' not, glbCdUsuario still takes the previous code, but the function falls through
               ' to return True, so authentication is asked.
               If Not aCursor.EOF() Then
                  glbCdUsuario = glbcdUsuarioAnterior
                  aCursor.Close()
                  Return False
               Else
                  glbCdUsuario = glbcdUsuarioAnterior
               End If

               aCursor.Close()
            End If

         End If

         ' Reached on a first login, when the prefixes differ, or when the previous user no longer
         ' qualifies.
         Return True

      End If

   End Function

   ''' <summary>
   ''' Writes an entry or exit record through funIncluiLog, dated with the global movement date.
   ''' When glbInformouSenha is 0 nothing is logged and True is returned, so calls made before a
   ''' completed login do nothing. Example: entering with parDescricaoAdicional "X" sets glbFuncao
   ''' to the entry text and glbServico to that text followed by " - X"; an empty description adds
   ''' nothing. glbFuncao and glbServico keep these values after the call.
   ''' </summary>
   Public Function FugRegistraEntradaSaidaLog(ByVal parEntrandoSistema As Boolean, ByVal parDescricaoAdicional As String) As Boolean

      If glbInformouSenha = 0 Then
         Return True
      End If

      If parDescricaoAdicional.Length > 0 Then parDescricaoAdicional = " - " & parDescricaoAdicional

      glbFuncao = If(parEntrandoSistema, "Entrada no Sistema", "Saída do Sistema")

      glbServico = String.Format("{0}{1}", glbFuncao, parDescricaoAdicional)

      Return funIncluiLog(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A")

   End Function

   ''' <summary>
   ''' Called once per initialization, after the database is open and its release has been checked.
   ''' This drops cached functionality lists, table structures and registry data from an earlier
   ''' base before the later steps read them.
   ''' </summary>
   Private Sub subLimpaCaches()

      ''Garante a TP_Funcionalidade.
      clsCacheSistema.LimparCacheFuncionalidades()

      ''Garante a Estrutura Física das Tabelas.
      clsContainerDB.LimparCacheTabelas()

      ''Limpa as tabelas Cadastro
      CacheCadastros.InicializaCache()

   End Sub

   ''' <summary>
   ''' Switches the open entity or period while keeping the session. The current user name, SQL
   ''' prefix and user code are copied into the "Anterior" globals first, because
   ''' fugAbreLoginUsuario reads them to skip the password prompt when the new base shares the
   ''' prefix stem. Each stage runs only if the previous one succeeded; if any stage fails, the
   ''' closed modules are not reopened.
   ''' </summary>
   Public Sub sugTrocaEntidadePeriodo(ByVal parSistema As enumSistema, ByVal parModulo As enumModulo, ByVal parConversao As Func(Of IConverteSistema))

      Dim aLista As clsContainer

      glbUsuarioAnterior = glbnmUsuario
      glbPrefixoAnterior = glbPrefixoSQL
      glbcdUsuarioAnterior = glbCdUsuario
      If funFechaFormsTrocaBase() Then
         If funFechaTodosModulos(parSistema, aLista) Then
            ' parInicializandoSistema is False here. As a result the architecture setup is
            ' skipped, and a cancelled directory choice leaves the application open instead of
            ' closing it. App6 is passed as the application object, and the form, screen and
            ' delegate arguments are Nothing.
            If fugInicializaAcessoSistema(parSistema, parModulo, False, parConversao, App6, Nothing, Nothing, Nothing, Nothing) Then
               If aLista.Count > 0 Then
                  aLista.MoveFirst()
                  Do While Not aLista.EOF()
                     ' Reopens each module recorded by funFechaTodosModulos, in the order they
                     ' were closed.
                     sugAbreModuloSistema(aLista.FieldByName("idModulo").AsInteger)
                     aLista.MoveNext()
                  Loop
               End If
            End If
         End If
      End If

   End Sub

   ''' <summary>
   ''' Runs the access chain in a fixed order. Each failing step calls subFinalizarAcesso and
   ''' returns False, and any exception is reported through sugTrataMensagensSistema before the same
   ''' cleanup. The ODBC paths must be read before the connection opens, and the release and
   ''' file-version checks come before any conversion. lngVersao is filled by funPodeAcessarSistema
   ''' before funConverteTabelasSistema receives it, and the user is validated only after conversion
   ''' and the opening window.
   ''' </summary>
   Public Function fugInicializaAcessoSistema(ByVal parSistema As enumSistema, ByVal parModulo As enumModulo, ByVal parInicializandoSistema As Boolean, ByVal parConversao As Func(Of IConverteSistema), ByVal parApp As VB6App, ByVal parForms As VB6Forms, ByVal parScreen As VB6Screen, ByVal parFDCamposInternos As FDCamposInternosDelegate, ByVal parIncluiMenus As IncluiMenusDelegate) As Boolean
      Dim lngVersao As Integer
      Dim lMantemSistemaAberto As Boolean

      modConstantesGerais.glbSistema = parSistema
      modConstantesGerais.glbModulo = parModulo
      ' Starts False on every call, so SubExecutarProcedimentosAposConversaoBD reacts only to a
      ' release change that happened during this run.
      modConstantesGerais.glbOcorreuTrocaReleaseConversaoBancoDados = False

      Try

         ' Architecture globals are initialized only on first start; during a base switch the
         ' values from the earlier start are kept.
         If parInicializandoSistema Then
            If Not FugInicializaVariaveisArquitetura(parSistema, parApp, parForms, parScreen, parFDCamposInternos, parIncluiMenus) Then
               subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
               Return False
            End If
         End If

         ' The exercise-update module skips the directory dialog. lMantemSistemaAberto is set only
         ' on this path, when the dialog is cancelled during a switch. It is therefore the one
         ' failure that leaves the application open; every other failure closes the system through
         ' sugFechaSistema.
         If parModulo <> enumModulo.MODULO_ATUALIZACAO_EXERCICIOS AndAlso Not funSelecionaCaminhoODBC(parSistema, parInicializandoSistema) Then
            If Not parInicializandoSistema Then lMantemSistemaAberto = True
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         'Carrega informações de CPODBC
         If Not FugCarregaInformacoesODBCSistema() Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         'Abre Conexão Banco de Dados
         If Not FugAbrirConexaoBanco(parSistema, parApp) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         'Valida se já está acessado
         If modControleAcessoExclusivo.FugBaseAcessoExclusivo() Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         'Valida versão do software chamado com o ultimo código aberto
         If Not funValidaReleaseSistema() Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         ' Runs after the release check, so a mismatch between database and executable is reported
         ' before a mismatch between the executable and its companion files.
         If Not funValidaVersaoEXE() Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         subAtivaRastreioTransacao()

         'Garante a TP_Funcionalidade.
         'Garante a Estrutura Física das Tabelas.
         subLimpaCaches()

         ' Only in console mode: shows which database is being updated before the conversions
         ' below run.
         subMostraMensagemAtualizacaoConsole()

         If Not funCarregaVariaveisIniciais(parSistema) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not FugConverterTabelasSuporte(parSistema) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         ' Also fills lngVersao by reference; funConverteTabelasSistema receives it later.
         If Not funPodeAcessarSistema(parModulo, lngVersao) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         'Verifica uma possível inconsistência na base PPA devido a um possível comando !comp indevido
         If Not funRecriaQueries(parConversao) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funCarregaParametros(parModulo) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         ' An exercise reported as blocked aborts access just like a failed check.
         If fugExercicioBloqueado(parSistema, False) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funValidaLicencaUso(parSistema) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funValidaUsuarioDisponivel() Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         'Tabelas Consultas...
         If Not funConverteTabelasSistema(lngVersao, parConversao) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funMostraJanelaAbertura() Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funAjustaImagens(parModulo) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funValidaUsuario(parSistema) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         If Not funVerificacoesFinais(parSistema) Then
            subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)
            Return False
         End If

         ' Reached only after every step has passed, so the settings adjustment and the
         ' post-conversion procedures work against the fully converted base and the validated
         ' user.
         Call SugAjustarConfiguracoesSumask(modConstantesGerais.glbExercicio)

         SubExecutarProcedimentosAposConversaoBD()

         Return True

      Catch aErro As Exception

         ' Exceptions from any step end up here, including the one thrown for a missing component
         ' file in funValidaVersaoEXE.
         Call sugTrataMensagensSistema(aErro, parSistema)

         subFinalizarAcesso(parInicializandoSistema, lMantemSistemaAberto)

         Return False

      End Try

   End Function

   ''' <summary>
   ''' glbOcorreuTrocaReleaseConversaoBancoDados is cleared at the start of every initialization and
   ''' is not set in this module. Only when another step has set it are the remote logs resent and
   ''' the open general and accounting notifications finished.
   ''' </summary>
   Private Sub SubExecutarProcedimentosAposConversaoBD()

      If glbOcorreuTrocaReleaseConversaoBancoDados Then
         subReenviaLogRemoto()
         subFinalizaNotificacoesGeraisEmAberto()
         subFinalizaNotificacoesContabilizacaoEmAberto()
      End If

   End Sub

   ''' <summary>
   ''' Drops the last character of glbPrefixoSQL for display; for example, a prefix "ABC_" is shown
   ''' as "ABC".
   ''' </summary>
   Private Sub subMostraMensagemAtualizacaoConsole()

      If supAmbienteConsole() Then
         supSMsgBox("Atualizando BD: " & Mid(glbPrefixoSQL, 1, Len(glbPrefixoSQL) - 1), vbInformation)
      End If

   End Sub

   ''' <summary>
   ''' When parMantemSistemaAberto is True nothing is done; otherwise sugFechaSistema disconnects
   ''' and clears the login state.
   ''' </summary>
   Private Sub subFinalizarAcesso(ByVal parInicializandoSistema As Boolean, ByVal parMantemSistemaAberto As Boolean)

      If Not parMantemSistemaAberto Then
         sugFechaSistema(parInicializandoSistema)
      End If

   End Sub


   ''' <summary>
   ''' Records the file version of each listed component, taken from the folder of the executing
   ''' assembly. funValidaVersaoEXE checks only what is inserted here, so adding or removing a
   ''' component means editing this list.
   ''' </summary>
   Private Sub subInsereRelacaoArquivos(ByVal parLista As clsContainer)

      Dim lDiretorio As String

      ' The folder comes from the assembly's file location, not from the current directory, which
      ' FugAbrirConexaoBanco changes with ChDir.
      lDiretorio = (New FileInfo(Reflection.Assembly.GetExecutingAssembly.Location)).DirectoryName

      subInsereArquivo(parLista, lDiretorio, "CP.AtualizaBD.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Cripto.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Forms.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Geral.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Relatorios.dll")
      subInsereArquivo(parLista, lDiretorio, "CPADM.exe")
      subInsereArquivo(parLista, lDiretorio, "CPJalbenia.exe")
      subInsereArquivo(parLista, lDiretorio, "CPJalbenia7.exe")
      subInsereArquivo(parLista, lDiretorio, "CPNotificacoes.exe")
      subInsereArquivo(parLista, lDiretorio, "IAJalbenia.exe")
      subInsereArquivo(parLista, lDiretorio, "IALRF.dll")
      subInsereArquivo(parLista, lDiretorio, "ORJalbenia.exe")
      subInsereArquivo(parLista, lDiretorio, "PL.Forms.dll")
      subInsereArquivo(parLista, lDiretorio, "PLLDO.exe")
      subInsereArquivo(parLista, lDiretorio, "PLLOA.exe")
      subInsereArquivo(parLista, lDiretorio, "PLPPA.exe")
      subInsereArquivo(parLista, lDiretorio, "MelroNex.dll")
      subInsereArquivo(parLista, lDiretorio, "RFJalbenia.exe")
      subInsereArquivo(parLista, lDiretorio, "STJalbenia.exe")
      subInsereArquivo(parLista, lDiretorio, "CP.Xbrl.App.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Xbrl.Data.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Xbrl.Importador.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Xbrl.Writer.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Xbrl.XmlProxy.dll")
      subInsereArquivo(parLista, lDiretorio, "Torravo.Financeira.Comum.dll")
      subInsereArquivo(parLista, lDiretorio, "Torravo.Financeira.Contabilidade.dll")
      subInsereArquivo(parLista, lDiretorio, "Torravo.Financeira.Contabilidade.MatrizSaldoContabil.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.FilaDeContabilizacaoWinService.exe")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.FilaDeContabilizacaoService.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.ExportadorStimulsoft.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.GeradorStimulsoft.dll")
      subInsereArquivo(parLista, lDiretorio, "CP.Adm.Despesa.exe")
      subInsereArquivo(parLista, lDiretorio, "CPVersao.exe")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.Dominio.Core.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.CP.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.PL.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.CP.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.PL.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.CP.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.PL.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.Utils.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.RF.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.RF.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.RF.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.FM.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.FM.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.FM.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.IA.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.IA.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.IA.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.REINF.Aplicacao.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.REINF.Dados.dll")
      subInsereArquivo(parLista, lDiretorio, "GARMETIX.Financeira.REINF.Dominio.dll")
      subInsereArquivo(parLista, lDiretorio, "ST.Forms.dll")

   End Sub

   Private Sub subInsereArquivo(ByVal parLista As clsContainer, ByVal parDiretorio As String, ByVal parNomeArquivo As String)

      Dim aArquivo As FileVersionInfo
      Dim lStrVersao As String

      aArquivo = FileVersionInfo.GetVersionInfo(parDiretorio & "\" & parNomeArquivo)

      lStrVersao = ""
      lStrVersao = Format(aArquivo.FileMajorPart, "000") & "." & _
                   Format(aArquivo.FileMinorPart, "00") & "." & _
                   Format(aArquivo.FileBuildPart, "00") & "-" & _
                   Format(aArquivo.FilePrivatePart, "000")

      parLista.Insert()
      parLista.FieldByName("nmArquivo").AsString = parNomeArquivo
      parLista.FieldByName("nrVersao").AsString = lStrVersao

   End Sub

   ''' <summary>
   ''' Skipped in development mode. Builds the component list and keeps only rows whose version
   ''' differs from fugRetornaNumeroRelease(True); any remaining row blocks the start with a message
   ''' naming the files and asking for reinstallation.
   ''' </summary>
   Private Function funValidaVersaoEXE() As Boolean

      Dim lLista As clsContainer
      Dim lMsg As String

      lMsg = ""

      If fugModoDesenvolvimento() Then
         Return True
      End If

      lLista = New clsContainer
      lLista.AddField("nmArquivo", enuContainerDataType.dtString)
      lLista.AddField("nrVersao", enuContainerDataType.dtString)

      Call subInsereRelacaoArquivos(lLista)

      ' The release string is quoted with funSQLAjustaString_SQLSemConversao so it can sit inside
      ' the container's filter expression.
      lLista.FilterApplyWhere("nrVersao <> " & funSQLAjustaString_SQLSemConversao(fugRetornaNumeroRelease(True)))

      If lLista.Count > 0 Then

         lMsg = "Não é possível abrir o sistema pois existe uma incompatibilidade entre a versão do sistema (" & fugRetornaNumeroRelease(True)
         lMsg = lMsg & ") e a versão dos arquivos abaixo:"

         lMsg = lMsg & Chr(13) & Chr(10)

         lLista.MoveFirst()
         ' The message lists files only while the container Index is at most 5, which keeps the
         ' box short when many files differ; later rows are not named.
         Do While Not lLista.EOF AndAlso lLista.Index <= 5
            lMsg = lMsg & Chr(13) & Chr(10)
            lMsg = lMsg & lLista.FieldByName("nmArquivo").AsString & " - " & lLista.FieldByName("nrVersao").AsString
            lLista.MoveNext()
         Loop

         lMsg = lMsg & Chr(13) & Chr(10) & Chr(13) & Chr(10)
         lMsg = lMsg & "É necessário reinstalar o kit do sistema."
         supSMsgBox(lMsg, vbCritical)
         Return False

      End If

      Return True

   End Function

   ''' <summary>
   ''' Compares the two release strings as text, with String.CompareTo, not as numbers. An
   ''' executable whose release sorts before the database one is refused outright. One that sorts
   ''' after needs exclusive access through funAcessoExclusivo before it may continue, and equal
   ''' strings pass straight through.
   ''' </summary>
   Private Function funValidaReleaseSistema() As Boolean

      Dim lReleaseSistema As String
      Dim lReleaseBD As String
      Dim lResultado As Integer

      'Versão do sistema
      lReleaseSistema = fugRetornaNumeroRelease(True)

      'Versão da base Corrente
      lReleaseBD = fugRetornaNumeroReleaseBancoDados(True)

      ' Example: if the system release text sorts after the database one, lResultado is positive
      ' and the exclusive-access branch runs.
      lResultado = lReleaseSistema.CompareTo(lReleaseBD)

      If lResultado < 0 Then
         supSMsgBox("O Banco de Dados está na versão " & lReleaseBD & " e o executável (" & App6.Title & ") está na versão " & lReleaseSistema & "." & vbCrLf & vbCrLf & "O executável não é compatível com a versão do Banco de Dados.", vbExclamation)
         Return False
      ElseIf lResultado > 0 Then
         'Tentou abrir o sistema com uma versão do executável maior que a versão do banco de dados, necessário ter acesso exclusivo.
         If Not funAcessoExclusivo(0, False) Then
            Return False
         End If
      End If

      Return True

   End Function


   ''' <summary>
   ''' Startup overload used by fugInicializaAcessoSistema. It sets glbPlataforma to 1, initializes
   ''' glbRotinas with the supplied application, forms, screen and delegates, and fills the
   ''' architecture system name for parSistema. Either failure returns False, and
   ''' fugInicializaAcessoSistema then closes the system.
   ''' </summary>
   Public Function FugInicializaVariaveisArquitetura(ByVal parSistema As enumSistema, ByVal parApp As VB6App, ByVal parForms As VB6Forms, ByVal parScreen As VB6Screen, ByVal parFDCamposInternos As FDCamposInternosDelegate, ByVal parIncluiMenus As IncluiMenusDelegate) As Boolean

      glbPlataforma = 1
      glbIgnoraMensagemTransacoesAninhadas = True

      If Not glbRotinas.Inicializa("CPcetil", 5220100, parApp, parForms, parScreen, parFDCamposInternos, parIncluiMenus) Then
         Return False
      End If

      If Not funPreencheNomeSistemaArquitetura(parSistema, False) Then
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Development overload. It sets glbPlataforma to 2, uses the global App6, Forms6 and Screen6
   ''' with no delegates, marks glbGenericas.VBCommand with the development token, and fills the
   ''' system name for the CP system whatever the argument is.
   ''' </summary>
   Public Function FugInicializaVariaveisArquitetura(ByVal parModoDesenvolvimento As Boolean) As Boolean

      glbPlataforma = 2
      glbIgnoraMensagemTransacoesAninhadas = True

      If Not glbRotinas.Inicializa("CPcetil", 5220100, App6, Forms6, Screen6, Nothing, Nothing) Then
         Return False
      End If

      glbGenericas.VBCommand = "#DESENVOLVIMENTO#"

      'No modo desenvolvimento, inicia com o CP
      If Not funPreencheNomeSistemaArquitetura(enumSistema.TORRAVO_CP, False) Then
         Return False
      End If

      Return True

   End Function

   Private Sub subAtivaRastreioTransacao()

      Call clsRastreio.AtivaRastreioTransacao(False)

   End Sub

   ''' <summary>
   ''' Reads the movement date and the due-date flag from ParametrosMovimento; if the table has no
   ''' row, both globals keep their earlier values. idUtilizaVencimento equal to 2 turns
   ''' glbUsaVencimento on, and any other value turns it off. For the ST system, the movement date
   ''' is then replaced by the treasury date, using supValorSQL's default when none is found.
   ''' glbTipoInstituicao comes from Parametros with default 0, and only the first query can make
   ''' this return False.
   ''' </summary>
   Public Function funCarregaVariaveisIniciais(ByVal parSistema As enumSistema) As Boolean

      Dim aCursor As DAORecordset

      Call SugPreencherPropriedadesGenericas()

      If Not supConsultaSQL("SELECT dtMovimento, idUtilizaVencimento FROM ParametrosMovimento", 512, glbDatabaseMvtoODBC, aCursor) Then
         Return False
      End If

      If Not aCursor.EOF Then
         GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento = CDate(aCursor.Item("dtMovimento").Value)
         glbUsaVencimento = (aCursor.Item("idUtilizaVencimento").Value = 2)
      End If

      aCursor.Close()

      If parSistema = enumSistema.TORRAVO_ST Then
         GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento = CDate(supValorSQL("SELECT dtMovimentoTesouraria FROM ParametrosTesouraria", 512, glbDatabaseMvtoODBC, "dtMovimentoTesouraria", "01/01/1990"))
      End If

      glbTipoInstituicao = CShort(supValorSQL("SELECT idTipoInstituicao from Parametros", 512, glbDataBaseCPODBC, "idTipoInstituicao", 0))

      Return True

   End Function

   ''' <summary>
   ''' Stores the chosen directory, exercise, entity name and SQL prefix in globals and clears the
   ''' hash key. It then derives glbPrefixoPPA from the DATABASE entry of section ODBC32 in
   ''' PAODBC.INI. An empty directory makes the INI path bare, so the file is taken from App6.Path,
   ''' adding a backslash only when that path lacks one.
   ''' </summary>
   Public Sub sugMontaVariaveisGlobais(ByVal parCaminhoDiretorio As String, ByVal parExercicio As Integer, ByVal parnmEntidade As String, ByVal parPrefixoSQL As String)

      Dim lCaminhoModulo As String
      Dim lDescModulo As String
      Dim lReferencia As String
      Dim lStringValor As String
      Dim lTamanho As Integer
      Dim lNomeInicial As String
      Dim lNomeFinal As String

      lCaminhoModulo = ""
      lDescModulo = ""
      lReferencia = ""
      glbCaminhoDiretorio = parCaminhoDiretorio
      glbExercicio = parExercicio
      glbnmPrefeitura = parnmEntidade
      glbPrefixoSql = parPrefixoSQL
      GARMETIX.Financeira.Dominio.VariaveisGlobais.glbChaveHash = ""

      If glbCaminhoDiretorio <> "" Then
         lCaminhoModulo = glbCaminhoDiretorio & "\" & "PAODBC.INI"
      Else
         lCaminhoModulo = "PAODBC.INI"
      End If

      If InStr(lCaminhoModulo, "\") > 0 Then
         lNomeInicial = lCaminhoModulo
      Else
         lNomeInicial = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & lCaminhoModulo
      End If

      lStringValor = Space(128)
      ' GetPrivateProfileString fills the 128-character buffer and returns the number of
      ' characters copied. A missing entry returns 0 and leaves glbPrefixoPPA unchanged.
      lTamanho = GetPrivateProfileString("ODBC32", "DATABASE", "", lStringValor, 128, lNomeInicial)

      If lTamanho > 0 Then
         glbPrefixoPPA = Left(lStringValor, lTamanho)
         ' Keeps the text up to and including the underscore of the first "_PPA", matched
         ' case-insensitively, so "Xy_ppaZ" becomes "Xy_". If "_PPA" is absent, InStr gives 0 and
         ' the prefix becomes an empty string.
         glbPrefixoPPA = Left(glbPrefixoPPA, InStr(UCase(glbPrefixoPPA), "_PPA"))
      End If

   End Sub

   ''' <summary>
   ''' Refreshes glbVersaoRelease and shows the directory dialog. Accepting during a base switch
   ''' tears down the current session (notifications, engine, SQL connection, hash key and creation
   ''' UG) so the next steps connect to the new base; accepting at startup does none of this.
   ''' Cancelling returns False, and at startup also clears glbInformouSenha, so no exit is logged
   ''' afterwards.
   ''' </summary>
   Private Function funSelecionaCaminhoODBC(ByVal parSistema As enumSistema, ByVal parInicializandoSistema As Boolean) As Boolean

      glbVersaoRelease = fugRetornaNumeroRelease()

      If frmDefinicaoDiretorio.MostraJanela(parSistema, parInicializandoSistema, enumModulo.MODULO_NENHUM) Then

         If Not parInicializandoSistema Then
            ' subFinalizaNotificacoes receives the current caption before a space is appended to
            ' it.
            Call subFinalizaNotificacoes(mdiPrincipal.Caption)

            mdiPrincipal.Caption = mdiPrincipal.Caption & " "
            sugFinalizaEngrenagem(Nothing)

            Call sugFechaConexaoBancoDadosSQL()

            GARMETIX.Financeira.Dominio.VariaveisGlobais.glbChaveHash = ""
            glbCdUgCriacao = ""
         End If

      Else

         If parInicializandoSistema Then
            glbInformouSenha = 0
         End If

         Return False

      End If

      Return True

   End Function

   ''' <summary>
   ''' Changes the current drive and directory to glbCaminhoDiretorio, taking its first two
   ''' characters as the drive, so it expects a path such as "C:\..." in form. It then picks the
   ''' help file for the system. An unlisted system returns False before any connection is
   ''' attempted, and the RF system also sets glbSistemaIntegracao.
   ''' </summary>
   Public Function FugAbrirConexaoBanco(ByVal parSistema As enumSistema, ByVal parApp As VB6App) As Boolean

      'Vincula a Funcionalidade ao Arquivo Help
      ChDrive(Left(glbCaminhoDiretorio, 2))
      ChDir(glbCaminhoDiretorio)
      Select Case parSistema
         Case enumSistema.TORRAVO_CP, enumSistema.TORRAVO_AD
            parApp.HelpFile = Path.Combine(parApp.Path, "Help_CP.chm")
         Case enumSistema.TORRAVO_ST
            parApp.HelpFile = Path.Combine(parApp.Path, "TORRAVO_ST.chm")
         Case enumSistema.TORRAVO_PL
            parApp.HelpFile = Path.Combine(parApp.Path, "ORcetil.chm")
         Case enumSistema.TORRAVO_RF
            parApp.HelpFile = Path.Combine(parApp.Path, "TORRAVO_RF.chm")
            glbSistemaIntegracao = "CPlrf"
         Case enumSistema.TORRAVO_IA
            parApp.HelpFile = Path.Combine(parApp.Path, "TORRAVO_IA.chm")
         Case Else
            Return False
      End Select

      ' glbMsg is cleared so that only a message set while opening is seen. A non-empty message is
      ' shown and fails access even though the database opened.
      glbMsg = ""

      If Not FugAbreBancoDadosSQL() Then
         supSMsgBox("Problemas na abertura do banco de dados!", vbCritical)
         Return False
      ElseIf Not String.IsNullOrWhiteSpace(glbMsg) Then
         supSMsgBox(glbMsg, vbInformation)
         Return False
      Else
         'Tudo certo
         Return True
      End If

   End Function

   ''' <summary>
   ''' Reloads the generic properties and shows the opening window and the main MDI form unless
   ''' running without a user interface. glbGenericas.MDI is set to mdiPrincipal in every mode, and
   ''' the function always returns True.
   ''' </summary>
   Private Function funMostraJanelaAbertura() As Boolean

      ' Pode Continuar
      Call SugPreencherPropriedadesGenericas()

      If Not fugModoSemInterfaceDeUsuario() Then
         Dim aForm As New clsAbertura
         aForm.MostraJanelaAbertura()
         mdiPrincipal.Show()
      End If

      glbGenericas.MDI = mdiPrincipal

      Return True

   End Function

   ''' <summary>
   ''' Always returns True. The taskbar is filled in every mode; the test-version image is handled
   ''' only with a user interface.
   ''' </summary>
   Private Function funAjustaImagens(ByVal parModulo As enumModulo) As Boolean

      Call subPreencheBarraTarefa(parModulo)

      If Not fugModoSemInterfaceDeUsuario() Then
         Call subTrataImagemVersaoTeste()
      End If

      Return True

   End Function

   ''' <summary>
   ''' Runs without a user interface skip all final checks and succeed. CP, PL and AD record pending
   ''' chart-of-accounts updates through funVerificaAtualizacaoPlanoContas(1). ST uses
   ''' fugExistePendenciaAtualizacaoPlanoContas and warns with a text chosen by exercise, 2016 or
   ''' later versus earlier. RF skips the pending check but continues; any other system returns
   ''' False, which fails the whole access chain.
   ''' </summary>
   Private Function funVerificacoesFinais(ByVal parSistema As enumSistema) As Boolean

      If fugModoSemInterfaceDeUsuario() Then
         Return True
      End If

      If parSistema = enumSistema.TORRAVO_CP Then
         glbTemAtualizPendentes = funVerificaAtualizacaoPlanoContas(1)
      ElseIf parSistema = enumSistema.TORRAVO_ST Then
         glbTemAtualizPendentes = fugExistePendenciaAtualizacaoPlanoContas()

         If glbTemAtualizPendentes Then
            If glbExercicio >= 2016 Then
               supSMsgBox("Existem atualizações que ainda não foram executadas para o exercício de " & glbExercicio & "." & vbCrLf & vbCrLf & _
                          "Essas atualizações podem interferir na Prestação de Contas da Entidade e por este motivo é recomendado que as mesmas sejam executadas imediatamente através da funcionalidade Atualização de Informações que está disponível no GARMETIX CP (Utilitários).", vbExclamation)
            Else
               supSMsgBox("Existem atualizações do Plano de Contas que ainda não foram executadas. " & vbCrLf & vbCrLf & _
                         "Essas atualizações podem interferir na Prestação de Contas da Entidade e por este motivo é recomendado que as mesmas sejam executadas imediatamente através da funcionalidade Atualizações que está disponível no GARMETIX CP (Utilitários).", vbExclamation)
            End If
         End If

      ElseIf parSistema = enumSistema.TORRAVO_PL Then
         glbTemAtualizPendentes = funVerificaAtualizacaoPlanoContas(1)
      ElseIf parSistema = enumSistema.TORRAVO_AD Then
         'Não caracteriza virada de exercício no ambiente Administração de Despesas
         glbTemAtualizPendentes = funVerificaAtualizacaoPlanoContas(1)
      ElseIf parSistema <> enumSistema.TORRAVO_RF Then
         'Não faz verificacoes para o financeiro
         Return False
      End If

      If glbExercicio >= 2016 Then
         subVerificaAgendamentoAtualizacao()
      End If

      subInicializaNotificacoes()
      sugMostraJanelaNovidades(parSistema, 0, False)

      Return True

   End Function

   ''' <summary>
   ''' A glbInformouSenha of 0 fails user validation, 2 replicates the user's registration for
   ''' parSistema, and any other value passes.
   ''' </summary>
   Private Function funAtualizaInformacoesUsuario(ByVal parSistema As enumSistema) As Boolean

      If glbInformouSenha = 0 Then
         Return False
      ElseIf glbInformouSenha = 2 Then
         Return fugReplicaAtualizacaoCadastroUsuario(parSistema, glbCdUsuario)
      End If

      Return True

   End Function

   ''' <summary>
   ''' Authenticates the user and then works out their org and unit access. The system identifier in
   ''' glbGenericas is swapped for the login (PL and AD here, RF through subDefineBasePadrao) and
   ''' set again afterwards, so a change to one side needs the matching change on the other. The
   ''' main window is disabled here and re-enabled further down.
   ''' </summary>
   Private Function funValidaUsuario(ByVal parSistema As enumSistema) As Boolean

      Dim lSQL As String
      Dim lRS As DAORecordset
      Dim lusuarioRS As DAORecordset
      Dim lUsuarioRSorgaouni As DAORecordset
      Dim lSystem As String
      Dim lDescricaoSistema As String
      Dim lTem1OrgaoOnly As Short

      lSQL = ""

      Call subDefineBasePadrao(parSistema, False)

      If Not fugModoSemInterfaceDeUsuario() Then
         mdiPrincipal.Enabled = False
      End If

      ' lSystem keeps the identifier so the AD branch can restore it after login.
      lSystem = glbGenericas.CodigoIdentificadorSistema

      If parSistema = enumSistema.TORRAVO_PL Then
         glbGenericas.CodigoIdentificadorSistema = "ORcetil"
      ElseIf parSistema = enumSistema.TORRAVO_AD Then
         glbGenericas.CodigoIdentificadorSistema = "CPcetil"
      End If

      ' False means the user code was settled without a prompt, so only supOKSenha runs; otherwise
      ' supAutenticacao must succeed.
      If Not fugAbreLoginUsuario() Then
         supOKSenha()
      Else
         If Not supAutenticacao() Then
            Return False
         End If
      End If

      If parSistema = enumSistema.TORRAVO_PL Then
         glbGenericas.CodigoIdentificadorSistema = "PLcetil"
      ElseIf parSistema = enumSistema.TORRAVO_AD Then
         glbGenericas.CodigoIdentificadorSistema = lSystem
      End If

      Call subPreencheUsuario()

      ' Codes above 999 are rejected after login, before the user's registration is replicated.
      If glbCdUsuario > 999 Then
         supSMsgBox("O código do usuário não pode ser maior do que 999.", vbInformation)
         Return False
      End If

      If Not funAtualizaInformacoesUsuario(parSistema) Then
         Return False
      End If

      ' For RF and AD, a PermissaoNegada row for this user with the listed option code means
      ' access is denied; no row means allowed. The identifier is then set to the value the rest
      ' of the session uses.
      If parSistema = enumSistema.TORRAVO_RF OrElse parSistema = enumSistema.TORRAVO_AD Then

         lSQL = "SELECT 1 FROM PermissaoNegada "
         lSQL = lSQL & " WHERE cdUsuario = " & glbCdUsuario

         If parSistema = enumSistema.TORRAVO_RF Then
            lDescricaoSistema = "Usuário não tem acesso ao sistema GARMETIX RF. Entre no sistema pelo GARMETIX CP para atualizar as permissões de acesso."
            lSQL = lSQL & " AND chOpcao = '3308'"
         ElseIf parSistema = enumSistema.TORRAVO_AD Then
            lDescricaoSistema = "Usuário não tem acesso ao Módulo Administração de Despesas. Entre no sistema pelo GARMETIX CP para atualizar as permissões de acesso."
            lSQL = lSQL & String.Format(" AND chOpcao = '{0}'", 6000)
         End If


         If Not supConsultaSQL(lSQL, 0, glbDataBaseCPODBC, lRS) Then
            Return False
         End If
         If Not lRS.EOF Then
            lRS.Close()
            supSMsgBox(lDescricaoSistema, vbCritical)
            Return False
         End If

         lRS.Close()

         If parSistema = enumSistema.TORRAVO_AD Then
            glbGenericas.CodigoIdentificadorSistema = "CPcetil"
         Else
            glbGenericas.CodigoIdentificadorSistema = "RFcetil"
         End If
      End If

      If Not fugModoSemInterfaceDeUsuario() Then
         fugMdiPrincipal.Enabled = True
         fugMdiPrincipal.SetFocus()
         fugMdiPrincipal.subAtualizaMDI()
      End If

      glbHierarquiaMenus.JanelaHierarquiaMenus = frmHierarquiaMenus
      glbProtecaoTela.Habilitada = True

      ' A failure to load the user's UG stops access only when there is a user interface; runs
      ' without one continue.
      If Not funPermissaoUG(glbCdUsuario) Then
         If Not fugModoSemInterfaceDeUsuario() Then
            supSMsgBox("Problema ao carregar a UG do Usuário", vbInformation)
            Return False
         End If
      End If

      Call subPreencheUsuario()

      ' Entry is logged only after all permission checks have passed.
      If Not FugRegistraEntradaSaidaLog(parEntrandoSistema:=True, parDescricaoAdicional:="") Then
         Return False
      End If

      lTem1OrgaoOnly = 0

      ' Org and unit access is worked out only when glbInformouSenha is nonzero. The globals end
      ' up holding a concrete code for a single allowed org or unit, 99 where the allowed rows
      ' equal all rows, and 0 otherwise, including when no org is allowed.
      If glbInformouSenha Then

         glbAcessaUnicoOrgao = 0
         glbAcessaUnicaUnidade = 0

         ' Verifica Acesso a Somente 1 Orgao
         glbSQL = "SELECT Count(*) as NumeroOrgaos "
         ' Counts org rows, which are the OrgaoUnidade rows with cdUnidade 0.
         glbSQL = glbSQL & "FROM OrgaoUnidade "
         glbSQL = glbSQL & "WHERE cdUnidade = 0"

         If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, lusuarioRS) Then
            Return False
         End If

         Dim lNumeroOrgaos As Short = 0
         If Not lusuarioRS.EOF Then
            lNumeroOrgaos = lusuarioRS.Item("NumeroOrgaos").Value
         End If
         lusuarioRS.Close()

         ' glbPlataforma 3 builds the anti-join with the (+) outer-join syntax, and other
         ' platforms use LEFT JOIN. Both keep the org rows that have no denial row for this user,
         ' which are the orgs the user may access.
         If glbPlataforma = 3 Then

            ' Modo oracle para outer join
            glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
            glbSQL = glbSQL & "FROM orgaoUnidade, " & glbNomePermissaoNegadaOrgao & " "
            glbSQL = glbSQL & "WHERE orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade(+)"
            glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao(+)"
            glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario(+) = " & glbCdUsuario
            glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"

            glbSQL = glbSQL & " AND orgaoUnidade.cdunidade = 0"

         Else
            glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
            glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao & " "
            glbSQL = glbSQL & "ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade"
            glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao"
            glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ")"
            glbSQL = glbSQL & " WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
            glbSQL = glbSQL & " AND orgaoUnidade.cdunidade = 0"

         End If

         If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, lUsuarioRSorgaouni) Then
            Return False
         End If

         If Not lUsuarioRSorgaouni.EOF Then

            ' RecordCount is read only after moving to the last row and back, and its value
            ' chooses between the single-org branch and the several-orgs branch.
            lUsuarioRSorgaouni.MoveLast(0)
            lUsuarioRSorgaouni.MoveFirst()
            ' With exactly one allowed org, its code goes into glbAcessaUnicoOrgao; if it is also
            ' the only org, lTem1OrgaoOnly turns that into 99 at the end. Example: 3 orgs with 2
            ' denied leaves one allowed, so its code is kept and the unit check below runs for it.
            If lUsuarioRSorgaouni.RecordCount = 1 Then

               If lNumeroOrgaos = 1 Then
                  lTem1OrgaoOnly = -1
               End If

               glbAcessaUnicoOrgao = lUsuarioRSorgaouni.Item("cdOrgao").Value
               lUsuarioRSorgaouni.Close()
               lNumeroOrgaos = 0

               ' Verifica Acesso a Somente 1 Unidade
               glbSQL = "SELECT Count(*) as NumeroOrgaos "
               ' Reuses lNumeroOrgaos to count the units (cdUnidade > 0) of the single allowed
               ' org.
               glbSQL = glbSQL & "FROM OrgaoUnidade "
               glbSQL = glbSQL & "WHERE cdOrgao = " & glbAcessaUnicoOrgao & " And cdUnidade > 0"

               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, lusuarioRS) Then
                  Return False
               End If
               If Not lusuarioRS.EOF Then
                  lNumeroOrgaos = lusuarioRS.Item("NumeroOrgaos").Value
               End If
               lusuarioRS.Close()

               If glbPlataforma = 3 Then

                  ' Modo oracle para outer join
                  glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
                  glbSQL = glbSQL & "FROM OrgaoUnidade, " & glbNomePermissaoNegadaOrgao & " "
                  glbSQL = glbSQL & "WHERE OrgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade(+)"
                  glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao(+)"
                  glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario(+) = " & glbCdUsuario
                  glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"

                  glbSQL = glbSQL & " AND OrgaoUnidade.cdOrgao = " & glbAcessaUnicoOrgao
                  glbSQL = glbSQL & " AND OrgaoUnidade.cdUnidade > 0"
               Else
                  glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade "
                  glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao & " "
                  glbSQL = glbSQL & "ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade"
                  glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao"
                  glbSQL = glbSQL & " AND " & glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ")"
                  glbSQL = glbSQL & " WHERE " & glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
                  glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & glbAcessaUnicoOrgao
                  glbSQL = glbSQL & " AND orgaoUnidade.cdUnidade > 0"
               End If

               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, lUsuarioRSorgaouni) Then
                  Return False
               End If
               If Not lUsuarioRSorgaouni.EOF Then
                  lUsuarioRSorgaouni.MoveLast(0)
                  lUsuarioRSorgaouni.MoveFirst()
                  ' One allowed unit gives that unit's code, except when the org has only one
                  ' unit, where 99 is used. Several allowed units give 99 when none is denied and
                  ' 0 otherwise; for example, an org with 4 units and 3 allowed gives 0.
                  If lUsuarioRSorgaouni.RecordCount = 1 Then

                     If lNumeroOrgaos = 1 Then
                        glbAcessaUnicaUnidade = 99
                     Else
                        glbAcessaUnicaUnidade = lUsuarioRSorgaouni.Item("cdUnidade").Value
                     End If
                  Else
                     If lNumeroOrgaos <> lUsuarioRSorgaouni.RecordCount Then
                        glbAcessaUnicaUnidade = 0
                     Else
                        glbAcessaUnicaUnidade = 99
                     End If
                  End If

               End If
            Else
               ' With several allowed orgs, both globals become 99 when none is denied and 0 when
               ' some are. Example: 5 orgs with 5 allowed gives 99; 5 orgs with 4 allowed gives 0.
               If lNumeroOrgaos <> lUsuarioRSorgaouni.RecordCount Then
                  glbAcessaUnicoOrgao = 0
                  glbAcessaUnicaUnidade = 0
               Else
                  glbAcessaUnicoOrgao = 99
                  glbAcessaUnicaUnidade = 99
               End If
            End If
         End If
         ' Closes whichever org/unit recordset is current: the unit query's set in the single-org
         ' path, the org query's set otherwise.
         lUsuarioRSorgaouni.Close()

      End If

      ' Puts the RF identifier back after validation.
      Call subDefineBasePadrao(parSistema, True)

      ' lTem1OrgaoOnly holds -1 only when a single org exists and the user may access it. This
      ' override runs last, after subDefineBasePadrao.
      If lTem1OrgaoOnly Then
         glbAcessaUnicoOrgao = 99
      End If

      Return True

   End Function

   ''' <summary>
   ''' Affects only the RF system. Before login (False) it uses the CP identifier and after
   ''' validation (True) the RF one; both times it points glbDataBaseODBC at the CP database.
   ''' </summary>
   Private Sub subDefineBasePadrao(ByVal parSistema As enumSistema, ByVal parVoltaValorOriginal As Boolean)

      If parSistema = enumSistema.TORRAVO_RF Then

         If parVoltaValorOriginal Then
            glbGenericas.CodigoIdentificadorSistema = "RFcetil"
         Else
            glbGenericas.CodigoIdentificadorSistema = "CPcetil"
         End If

         glbDataBaseODBC = glbDataBaseCPODBC

      End If

   End Sub

   ''' <summary>
   ''' Acts only when FugVerificaInconsistenciaBasePPAViews reports a problem. In that case it
   ''' resets the system parameters from the current accounting form and drops the queries through a
   ''' fresh conversion object; otherwise it returns True.
   ''' </summary>
   Private Function funRecriaQueries(ByVal parConversao As Func(Of IConverteSistema)) As Boolean

      'Verifica uma possível inconsistência na base PPA devido a um possível comando !comp indevido
      If FugVerificaInconsistenciaBasePPAViews() Then
         'Seta os Parametros do SISTEMA
         SugPreencheParametrosSistema(glbParametroDTO.idFormaContabilizacao)

         If Not funExcluiQuerySQL(parConversao) Then
            Return False
         End If

      End If

      Return True

   End Function


   ''' <summary>
   ''' Fills parVersao through fugPodeAcessarVersao, checks database compatibility and reloads
   ''' client data. It then refuses access when the window of the requested module, looked up by its
   ''' description, is already active, reported to the user as the exercise already being open.
   ''' </summary>
   Private Function funPodeAcessarSistema(ByVal parModulo As enumModulo, ByRef parVersao As Integer) As Boolean

      Dim lDescricaoModulo As String
      Dim lTitulo As String

      lDescricaoModulo = ""

      If Not fugPodeAcessarVersao(parVersao, False, False) Then
         Return False

         'Conferencia da Versão do Banco de Dados
      ElseIf Not funVersaoBancoCompativel() Then
         Return False

      End If

      sugCarregaDadosCliente()

      lTitulo = ""
      sugRetornaDadosModulo(parModulo, lDescricaoModulo, lTitulo, "", 0)

      If supAplicacaoAtiva(lDescricaoModulo, False) Then
         supSMsgBox("Não é possível selecionar o exercício de " & glbExercicio & " pois o mesmo já está aberto.", vbInformation)
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Loads the remaining parameters after access is granted. CAT_MUNICIPIO is True only when
   ''' idCategoriaDespesa is 1, with 0 used when it is absent. glbProcessoAdministrativo is True
   ''' only when the entity's state is "ES" and fugRetornaCaminhoLC returns a path. Exceptions go to
   ''' sugRepassaMensagemExcecao and become False instead of reaching the outer Catch.
   ''' </summary>
   Private Function funCarregaParametros(ByVal parModulo As enumModulo) As Boolean

      Dim lSQL As String

      lSQL = "Select idCategoriaDespesa from ParametrosMovimento"

      Try

         CAT_MUNICIPIO = (supValorSQL(lSQL, 512, glbDatabaseMvtoODBC, "idCategoriaDespesa", 0) = 1)

         sugCarregaDadosCliente()

         GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDataExpiracao = glbParametroDTO.dtExpiracao
         glbDtExpiracao = glbParametroDTO.dtExpiracao

         glbProcessoAdministrativo = (glbUFPrefeitura = "ES") AndAlso (fugRetornaCaminhoLC() <> "")

         'Carrega os Parametros de Sistema
         sugCarregaParametros()

         subPreencheBarraTarefa(parModulo)

         Return True

      Catch ex As Exception

         GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

         Return False

      End Try

   End Function

   ''' <summary>
   ''' Gets a new conversion object from the factory on each call and initializes it with False
   ''' before dropping queries. funConverteSistema does the same with True before converting the
   ''' database, and in both a failure returns False.
   ''' </summary>
   Private Function funExcluiQuerySQL(ByVal parConversao As Func(Of IConverteSistema)) As Boolean

      Dim lConversao As IConverteSistema

      lConversao = parConversao()

      If Not lConversao.Inicializa(glbSistema, False) Then
         Return False
      End If

      If Not lConversao.ExcluiQueries Then
         Return False
      End If

      Return True

   End Function

   Private Function funConverteSistema(ByVal parConversao As Func(Of IConverteSistema)) As Boolean

      Dim lConversao As IConverteSistema

      lConversao = parConversao()

      If Not lConversao.Inicializa(glbSistema, True) Then
         Return False
      End If

      If Not lConversao.ConverteBancoDados() Then
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Loads the expense groups, converts the database, then reads the travel-data flags from the
   ''' first ParametrosMovimento row; with no row, the flags keep their earlier values. A glbErro of
   ''' 1 after these steps fails access; otherwise the parameters are reloaded from the converted
   ''' base.
   ''' </summary>
   Private Function funConverteTabelasSistema(ByVal parVersao As Integer, ByVal parConversao As Func(Of IConverteSistema)) As Boolean

      Dim aCursor As DAORecordset

      funCarregagrupoDespesa()

      If Not funConverteSistema(parConversao) Then
         Return False
      End If

      glbSQL = "SELECT * FROM ParametrosMovimento "
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, aCursor) Then
         Return False
      End If

      If Not aCursor.EOF Then

         glbidUtilizaDadosViagemDiarias = aCursor.Item("idUtilizaDadosViagemDiarias").Value
         glbidUtilizaDadosViagemPassagens = aCursor.Item("idUtilizaDadosViagemPassagens").Value
         glbidUtilizaDadosViagemAdiantamentoViagem = aCursor.Item("idUtilizaDadosViagemAdiantamentoViagem").Value

         glbidUtilizaDadosViagemDiariasObrigatorio = aCursor.Item("idUtilizaDadosViagemDiariasObrigatorio").Value
         glbidUtilizaDadosViagemPassagensObrigatorio = aCursor.Item("idUtilizaDadosViagemPassagensObrigatorio").Value
         glbidUtilizaDadosViagemAdiantamentoViagemObrigatorio = aCursor.Item("idUtilizaDadosViagemAdiantamentoViagemObrigatorio").Value

      End If

      aCursor.Close()

      If glbErro = 1 Then
         Return False
      Else
         sugCarregaParametros()
      End If

      Return True

   End Function

   ''' <summary>
   ''' Passes supUsuarioDisponivel's result straight through.
   ''' </summary>
   Private Function funValidaUsuarioDisponivel() As Boolean

      If supUsuarioDisponivel() Then
         Return True
      End If

      Return False

   End Function

   ''' <summary>
   ''' Updates support tables for every system, not just parSistema. It first sets the architecture
   ''' name for parSistema. Six passes then select CP, ST, PL, IA, RF and finally the PPA base,
   ''' validating and updating the support tables after each. The first failing pass stops the loop
   ''' with that system still selected; on success, parSistema is selected again.
   ''' </summary>
   Public Function FugConverterTabelasSuporte(ByVal parSistema As enumSistema) As Boolean

      If Not funPreencheNomeSistemaArquitetura(parSistema, True) Then
         Return False
      End If

      For cont As Short = 1 To 6

         Select Case cont
            Case 1
               If Not funPreencheNomeSistemaArquitetura(enumSistema.TORRAVO_CP, True) Then
                  Return False
               End If
            Case 2
               If Not funPreencheNomeSistemaArquitetura(enumSistema.TORRAVO_ST, True) Then
                  Return False
               End If
            Case 3
               If Not funPreencheNomeSistemaArquitetura(enumSistema.TORRAVO_PL, True) Then
                  Return False
               End If
            Case 4
               If Not funPreencheNomeSistemaArquitetura(enumSistema.TORRAVO_IA, True) Then
                  Return False
               End If
            Case 5
               If Not funPreencheNomeSistemaArquitetura(enumSistema.TORRAVO_RF, True) Then
                  Return False
               End If
            Case 6

               ' The PPA pass has no enum value, so its name, identifier and database are set
               ' directly and its support fields are created before validation.
               glbnmSistema = "PPA"
               glbGenericas.CodigoIdentificadorSistema = "CPcetil"
               glbDataBaseODBC = glbDataBasePAODBC

               Call subCriaCamposSuportePPA()

         End Select

         If Not funValidaTabelasSuporte() Then
            Return False
         End If

         Dim lTrocaReleaseBDDurDadosSuporte As Boolean

         lTrocaReleaseBDDurDadosSuporte = False

         If Not supAtualizacaoTabelasSuporte(lTrocaReleaseBDDurDadosSuporte) Then
            Return False
         End If

      Next

      If Not funPreencheNomeSistemaArquitetura(parSistema, True) Then
         Return False
      End If

      Return True

   End Function


   ''' <summary>
   ''' Builds the CPODBC.INI path, which is bare when glbCaminhoDiretorio is empty, and lets
   ''' supLePathSistema load the paths from it. A failure stops access before the database
   ''' connection is opened.
   ''' </summary>
   Public Function FugCarregaInformacoesODBCSistema() As Boolean

      Dim lCaminhoModulo As String

      lCaminhoModulo = ""

      If glbCaminhoDiretorio <> "" Then
         lCaminhoModulo = glbCaminhoDiretorio & "\" & "CPODBC.INI"
      Else
         lCaminhoModulo = "CPODBC.INI"
      End If

      If Not supLePathSistema("", lCaminhoModulo, False) Then
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Picks the INI file for the system (CP and AD share one; unlisted systems return False), reads
   ''' the LICENCA/CHAVEPUBLICA flag into a temporary generic property, and checks the licence with
   ''' clsSeguranca. A failed licence check closes the SQL connection. The series number in
   ''' ParametrosMovimento is then aligned with the one in Parametros.
   ''' </summary>
   Private Function funValidaLicencaUso(ByVal parSistema As enumSistema) As Boolean

      Dim lArquivoINI As String
      Dim lRS1 As DAORecordset
      Dim lRS2 As DAORecordset
      Dim WK As clsSeguranca
      Dim lNomeArquivo As String

      lArquivoINI = ""
      WK = New clsSeguranca

      'Determina o nome do arquivo INI do SI a verificar
      lNomeArquivo = ""

      Select Case parSistema
         Case enumSistema.TORRAVO_CP
            lNomeArquivo = "CPODBC.INI"
         Case enumSistema.TORRAVO_ST
            lNomeArquivo = "STODBC.INI"
         Case enumSistema.TORRAVO_PL
            lNomeArquivo = "ORODBC.INI"
         Case enumSistema.TORRAVO_RF
            lNomeArquivo = "RFODBC.INI"
         Case enumSistema.TORRAVO_AD
            lNomeArquivo = "CPODBC.INI"
         Case Else
            Return False
      End Select

      ' Joins path and file name with exactly one backslash, whether or not glbPathDatabase
      ' already ends with one.
      lArquivoINI = If(Right(glbPathDatabase, 1) = "\", glbPathDatabase & lNomeArquivo, glbPathDatabase & "\" & lNomeArquivo)

      ' A missing entry falls back to the text of False, so CBool gives False.
      glbGenericas.PropriedadeTemporaria("LicencaUsoChavePublica") = CBool(Trim(supRetornaValorEntradaINI(lArquivoINI, "LICENCA", "CHAVEPUBLICA", CStr(False))))

      If Not WK.VerificaLicencaUso(False) Then
         Call sugFechaConexaoBancoDadosSQL()
         Return False
      End If

      glbSQL = "Select nrSerie From Parametros"

      ' (Not result) = 0 holds only when supCreateRecordset returned True: Not True is False,
      ' which equals 0, while Not False is True (-1). A failure here or in the next query falls
      ' through to Return False.
      If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, lRS2)) = 0 Then

         glbSQL = "Select nrSerie From ParametrosMovimento"

         If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsSomenteLeitura, glbPlataforma, lRS1)) = 0 Then

            ' When the two series numbers differ, the movement base takes the value from
            ' Parametros, wrapped in double quotes after supDuplicaAspas doubles any embedded
            ' quotes.
            If lRS2("nrSerie").Value <> lRS1("nrSerie").Value Then
               glbSQL = "UPDATE ParametrosMovimento SET "
               glbSQL = glbSQL & "nrSerie = " & Chr(34) & supDuplicaAspas(lRS2("nrSerie").Value) & Chr(34)

               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trsReadWrite, glbPlataforma) Then
                  Return False
               End If
            End If

            lRS2.Close()

            lRS1.Close()

            sugCarregaDadosCliente()

            Return True

         End If

      End If

      Return False

   End Function


   ''' <summary>
   ''' Shuts the session down: it finishes the engine, closes the SQL connection and clears
   ''' glbInformouSenha, so later log calls do nothing. Outside startup, it also sends message
   ''' &amp;H112 with &amp;HF060 to the main MDI window.
   ''' </summary>
   Public Sub sugFechaSistema(ByVal parInicializandoSistema As Boolean)

      'Deve voltar para a tela de acesso
      sugFinalizaEngrenagem(Nothing)

      sugFechaConexaoBancoDadosSQL()

      glbInformouSenha = 0

      If Not parInicializandoSistema Then
         SendMessage(mdiPrincipal.hWnd, &H112, &HF060, 0)
      End If

   End Sub

   Private Sub subRastreioRecordSetAbertos()
      Call clsRastreio.EnviaLogRecordSetAberto()
   End Sub

   ''' <summary>
   ''' Refuses to finish while any module of parSistema is open, returning False; otherwise it
   ''' always returns True. Errors while closing forms, and any later ones, are swallowed so the
   ''' shutdown continues. When a password was given, notifications end, the exit is logged and open
   ''' recordsets are traced before the connection closes; the engine is finished in every case.
   ''' </summary>
   Public Function fugFinalizaAcessoSistema(ByVal parSistema As enumSistema) As Boolean

      If fugVerificaExisteModuloAberto(parSistema, enumModulo.MODULO_NENHUM) Then
         Return False
      End If

      Try

         Try
            'Ao trocar uma base, deve fechar todos as telas, formularios, etc pois não é possível tratar toda a montagem, sendo necessário fechar tudo.
            funFechaFormsTrocaBase()
            ' Lets the closing forms process their pending messages before the connection is
            ' dropped.
            VB6Methods.DoEvents6()
         Catch
         End Try

         If glbInformouSenha Then
            subFinalizaNotificacoes(mdiPrincipal.Caption)
            FugRegistraEntradaSaidaLog(parEntrandoSistema:=False, parDescricaoAdicional:="")
            subRastreioRecordSetAbertos()
            sugFechaConexaoBancoDadosSQL()
         End If

         sugFinalizaEngrenagem(Nothing)

      Catch
      End Try

      Return True

   End Function


   ''' <summary>
   ''' Reapplies the licence configuration and reloads client data and parameters. Name, series,
   ''' user count and expiration are saved beforehand, and any change among them shows a notice that
   ''' other stations see it only after a restart. Errors are reported through
   ''' sugTrataMensagensSistema, not rethrown.
   ''' </summary>
   Public Sub sugAtualizaLicencaUso()

      Dim lNomePref As String
      Dim lnrSerie As String
      Dim lnrUsuarios As Short
      Dim ldtExpiracao As Date
      Dim WK As clsSeguranca

      WK = New clsSeguranca

      Try

         lNomePref = glbParametroDTO.nmPrefeitura
         lnrSerie = glbParametroDTO.nrSerie
         lnrUsuarios = glbParametroDTO.nrUsuarios
         ldtExpiracao = glbParametroDTO.dtExpiracao

         WK.ConfiguraLicencaUso(True)
         WK = Nothing

         sugCarregaDadosCliente()
         sugCarregaParametros()

         If (lNomePref <> glbParametroDTO.nmPrefeitura) Or _
            (lnrSerie <> glbParametroDTO.nrSerie) Or _
            (lnrUsuarios <> glbParametroDTO.nrUsuarios) Or _
            (ldtExpiracao <> glbParametroDTO.dtExpiracao) Then

            supSMsgBox("As alterações somente estarão disponíveis nas outras estações quando o Sistema for reinicializado em cada uma delas!", vbInformation)
         End If

      Catch e As Exception

         sugTrataMensagensSistema(e)

      End Try

   End Sub


End Module
