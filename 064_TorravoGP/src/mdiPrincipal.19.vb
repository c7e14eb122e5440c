' Menu click handlers of the main MDI window that gate each feature and then open its form. Most
' handlers follow the same order: supVerificaAutorizacao returning False stops the handler,
' supLePermissoesFuncao loads the permissions for the menu item, supLog records the use, and then
' the target form is shown. Several eSocial entries first check the company's grouping through the
' ValidaEmpresaAgrupadora* helpers, which share one lookup and differ only in the message they
' show. The two diagnostic entries keep one form instance each in global fields and pump events
' until a global completion flag becomes True. The form receives callbacks that clear those
' fields.
Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc
Imports System.Math
Imports Torravo.GP.Modulos
Imports Torravo.GP.Modulos.Layout.Cargas.CargaFinal
Imports Torravo.GP.Modulos.Dominio.Utils
Imports System.IO.Compression
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class mdiPrincipal
	Inherits GPMdiForm
	
    ''' <summary>
    ''' Passes an empty second argument to the authorization check and has no Try block, so an
    ''' exception here propagates to the caller instead of being shown.
    ''' </summary>
    Private Sub menu2_CP_I_Click() Handles menu2_CP_I.Click
        If supVerificaAutorizacao(menu2_CP_I, "") = False Then Exit Sub
        supLePermissoesFuncao(menu2_CP_I)

        ' Logs the item's Enabled state as text ("True" or "False") rather than the menu item
        ' itself, which is what the other handlers pass to supLog.
        supLog(CStr(menu2_CP_I.Enabled))

        ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
        'Abrir formulário
        ConcursoPublicoForms.frmConcursoImportacao.Show()
    End Sub
    ''' <summary>
    ''' The grouping check runs before authorization, so a company that is grouped under another one
    ''' is stopped with the grouping message before any authorization or permission step runs.
    ''' </summary>
    Private Sub mnueSocialAgrupada_Click() Handles mnueSocialAgrupada.Click
        Try
            If Not ValidaEmpresaAgrupadoraAgrupamentoDeEmpresas() Then Exit Sub
            If supVerificaAutorizacao(mnueSocialAgrupada) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialAgrupada)

            supLog(mnueSocialAgrupada)

            eSocialForms.frmeSocialAgrupamentoEmpresa.Show()
        Catch ex As Exception
            ' In VB.NET, entering a Catch block sets Err from the exception, so the translated
            ' message describes the exception that was caught.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mnueSocialResp_Click() Handles mnueSocialResp.Click
        Try
            If supVerificaAutorizacao(mnueSocialResp) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialResp)

            supLog(mnueSocialResp)

            GPForms.frmResponsavel.Show()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mnueSocialRubricas_Click() Handles mnueSocialRubricas.Click
        Try
            If supVerificaAutorizacao(mnueSocialRubricas) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialRubricas)

            supLog(mnueSocialRubricas)

            eSocialForms.frmeSocialRubrica.Show()
        Catch ex As Exception
            ' Uses the generic error handler instead of the translated message box that some
            ' sibling handlers use.
            supTrataErro(Err())
        End Try
    End Sub
    Private Sub mnueSocialBaseLegal_Click() Handles mnueSocialBaseLegal.Click
        Try
            If supVerificaAutorizacao(mnueSocialBaseLegal) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialBaseLegal)

            supLog(mnueSocialBaseLegal)

            eSocialForms.frmeSocialRubricaBaseLegal.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub
    Private Sub mnueSocialCD_Click() Handles mnueSocialCD.Click
        Try
            If Not ValidaEmpresaAgrupadora() Then Exit Sub
            If supVerificaAutorizacao(mnueSocialCD) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialCD)

            supLog(mnueSocialCD)

            eSocialForms.frmeSocialCertificadoDigital.Show()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' The grouping check runs before On Error GoTo is armed, so an error raised inside it is not
    ''' routed to L0.
    ''' </summary>
    Private Sub mnueSocialAE_Click() Handles mnueSocialAE.Click
        'Validar se existe empresa agrupadora
        If Not ValidaEmpresaAgrupadoraAmbienteEsocial() Then Exit Sub

        Dim rsEmpresa As DAORecordset
        Dim iRet As Integer
        Dim strSQL As String
        Dim i As Short

        On Error GoTo L0

        ' If the ambient form is already open, it is focused and brought to the front, and the
        ' handler exits. No second instance is created, and no authorization or parameter check is
        ' repeated.
        For i = 0 To Forms6.Count - 1
            If Forms6(i).Name = "frmeSocialAmbiente" Then
                Forms6(i).SetFocus()
                Forms6(i).ZOrder()
                Exit Sub
            End If
        Next

        'Verifica se existe na Tabela de Parametros
        strSQL = "SELECT TOP 1 * FROM eSocial_Parametros" & _
                     " WHERE tpInscricao = " & modeSocial.glbTpInscricao & _
                     " AND nrInscricao = " & modeSocial.glbNrInscricao

        ' The query only tests whether a parameter row exists for the current inscription type and
        ' number; TOP 1 limits it to at most one row. The two global values are concatenated
        ' straight into the SQL text.
        iRet = supCreateRecordset((strSQL), 0, glbDatabase, _
              glbDataBaseODBC, tipoRecordset.Dinaset, glbPlataforma, rsEmpresa)
        ' Not on an Integer is bitwise, so this is true only when iRet is -1. For example, iRet =
        ' -1 gives Not -1 = 0 and the block runs, while iRet = 0 gives Not 0 = -1 and the code
        ' falls through to the message at L0.
        If (Not iRet) = 0 Then
            ' EOF right after opening means no parameter row matched, so the user is told the
            ' grouping parameters must be configured first, and the recordset is closed before
            ' exiting.
            If rsEmpresa.EOF Then
                'Não existe Parametrização do Agrupamento de Empresas
                supSMsgBox("Não há parametrização do Agrupamento de Empresas. É necessária esta parametrização para Habilitar Funcionalidades para o eSocial.", 64)
                rsEmpresa.Close()
                Exit Sub
            Else
                'Existe Parametrização do Agrupamento de Empresas
                rsEmpresa.Close()

                ' Authorization is requested only once the parameter row is known to exist, and
                ' the recordset has already been closed by this point.
                If supVerificaAutorizacao(mnueSocialAE) = False Then Exit Sub

                ' A second, token-based authorization must also pass before permissions are
                ' loaded.
                If supVerificaAutorizacaoToken(mnueSocialAE, "", "", False) = False Then Exit Sub
                supLePermissoesFuncao(mnueSocialAE)

                supLog(mnueSocialAE)

                eSocialForms.frmeSocialAmbiente.Show()
                ' This exit is required so the success path does not continue into L0 and show an
                ' error message after opening the form.
                Exit Sub
            End If

        End If
' L0 is reached by runtime errors after On Error GoTo, and also by plain fall-through when the
' recordset call did not return -1.
L0:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Sub
    Private Sub mnueSocialQCGera_Click() Handles mnueSocialQCGera.Click
        Try
            If supVerificaAutorizacao(mnueSocialQCGera) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialQCGera)

            supLog(mnueSocialQCGera)

            eSocialForms.frmeSocialQualificacaoCadastralGera.Show()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try


    End Sub

    Private Sub mnueSocialQCRetorno_Click() Handles mnueSocialQCRetorno.Click
        Try
            If supVerificaAutorizacao(mnueSocialQCRetorno) = False Then Exit Sub
            supLePermissoesFuncao(mnueSocialQCRetorno)

            supLog(mnueSocialQCRetorno)

            eSocialForms.frmeSocialQualificacaoCadastralRetorno.Show()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mnuDiagnostico12_Click() Handles mnuDiagnostico12.Click
        Try
            If supVerificaAutorizacao(mnuDiagnostico12) = False Then Exit Sub
            supLePermissoesFuncao(mnuDiagnostico12)

            supLog(mnuDiagnostico12)
            
            ' Shared global set to "1" here and to "2" in the employee diagnostic handler, before
            ' either form is created or shown.
            modComum.glbParametro = "1"
            ' And does not short-circuit, so both operands are evaluated. A new form is built only
            ' when no instance is held and the previous run is marked finished. Otherwise the held
            ' instance is shown again.
            If glfFormDiagnosticoEmpregador Is Nothing And modeSocial.glbDiagnosticoEmpregadorFinalizado Then
                ' The flag is cleared before showing, so the wait loop below keeps running until
                ' something sets it back to True.
                modeSocial.glbDiagnosticoEmpregadorFinalizado = False
                glfFormDiagnosticoEmpregador = New frmeSocialDiagnosticoParametros()
                ' Each diagnostic form receives both clearing callbacks, so it can release either
                ' the employer or the employee global reference.
                glfFormDiagnosticoEmpregador.SubDestruirFormEmpregador = AddressOf DestruirFormEmpregador
                glfFormDiagnosticoEmpregador.SubDestruirFormEmpregado = AddressOf DestruirFormEmpregado

                glfFormDiagnosticoEmpregador.Show()
                ' The handler stays on the stack while DoEvents6 keeps the UI responsive. A second
                ' click during the wait finds the field set and the flag False, so it takes the
                ' Else branch and re-shows the same form.
                Do
                    DoEvents6()
                Loop Until modeSocial.glbDiagnosticoEmpregadorFinalizado
                 
                ' Clearing the reference after completion lets the next click pass the Nothing
                ' test and build a fresh form.
                DestruirFormEmpregador()
            Else
                glfFormDiagnosticoEmpregador.Show()
            End If


        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    ''' <summary>
    ''' Public so it can be handed out through AddressOf. It only drops the global reference and
    ''' does not close or dispose the form.
    ''' </summary>
    Public Sub DestruirFormEmpregador()
        glfFormDiagnosticoEmpregador = Nothing
    End Sub
    Public Sub DestruirFormEmpregado()
        glfFormDiagnosticoEmpregado = Nothing
    End Sub

    Private Sub mnuDiagnostico11_Click() Handles mnuDiagnostico11.Click
        Try
            If supVerificaAutorizacao(mnuDiagnostico11) = False Then Exit Sub
            supLePermissoesFuncao(mnuDiagnostico11)

            supLog(mnuDiagnostico11)
            
            ' Mirror of the employer diagnostic. It uses parameter "2", the employee form field
            ' and the employee completion flag.
            modComum.glbParametro = "2"
            If glfFormDiagnosticoEmpregado Is Nothing And modeSocial.glbDiagnosticoEmpregadoFinalizado Then
                modeSocial.glbDiagnosticoEmpregadoFinalizado = False
                glfFormDiagnosticoEmpregado = New frmeSocialDiagnosticoParametros()
                glfFormDiagnosticoEmpregado.SubDestruirFormEmpregador = AddressOf DestruirFormEmpregador
                glfFormDiagnosticoEmpregado.SubDestruirFormEmpregado = AddressOf DestruirFormEmpregado

                glfFormDiagnosticoEmpregado.Show()
                Do
                    DoEvents6()
                Loop Until modeSocial.glbDiagnosticoEmpregadoFinalizado

                DestruirFormEmpregado()
            Else
                glfFormDiagnosticoEmpregado.Show()
            End If
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    Private Sub mnuDelEvtProdRest_Click() Handles mnuDelEvtProdRest.Click
        Try
            If Not ValidaEmpresaAgrupadoraExclusaoProdRestrita() Then Exit Sub
            If supVerificaAutorizacao(mnuDelEvtProdRest) = False Then Exit Sub

            ' When the company is already in the eSocial production environment, the handler exits
            ' with no message from this code. Permissions and logging happen only after this check
            ' passes.
            If modeSocial.eSocial_EmpresaEstaNoAmbienteDeProducaoDoESocial(modComum.glbCdEmpresa) Then Exit Sub

            supLePermissoesFuncao(mnuDelEvtProdRest)

            supLog(mnuDelEvtProdRest)

            eSocialForms.frmExcluirEventosProducaoRestrita.Show()

        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    Private Sub mnuEventoCarga_Click() Handles mnuEventoCarga.Click
        Try
            If Not ValidaEmpresaAgrupadora() Then Exit Sub
            ' The obligation dates are validated after the grouping check and before
            ' authorization, so a blocked carga shows its warning without prompting for
            ' authorization.
            If Not modeSocial.eSocial_DatasValidasAmbienteeSocialProducao() Then
                supSMsgBox("Processo de Carga Inicial bloqueado. As datas de início de obrigatoriedade dos eventos devem ser parametrizadas. Parametrização>Ambiente do eSocial.", 48)
                Exit Sub
            End If

            If supVerificaAutorizacao(mnuEventoCarga) = False Then Exit Sub
            supLePermissoesFuncao(mnuEventoCarga)

            supLog(mnuEventoCarga)

            eSocialForms.frmeSocialCargaInicial.Show()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mnuEventoRemTrab_Click() Handles mnuEventoRemTrab.Click
        Try
            If supVerificaAutorizacao(mnuEventoRemTrab) = False Then Exit Sub
            supLePermissoesFuncao(mnuEventoRemTrab)

            supLog(mnuEventoRemTrab)

            eSocialForms.frmeSocialEventoPeriodico.Show()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub
    Private Sub mnuExtrator_Click() Handles mnuExtrator.Click
        Try
            ' This handler does not call supLePermissoesFuncao; it goes from authorization
            ' straight to logging and opening the extractor.
            If supVerificaAutorizacao(mnuExtrator) = False Then Exit Sub

            ' The hourglass pointer stays on while AbrirExtrator runs and is restored after it
            ' returns normally.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            supLog(mnuExtrator)

            modeSocial.AbrirExtrator(False, False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    ''' <summary>
    ''' Returns the result of eSocial_ValidaEmpresaAgrupadora unchanged. On False, it looks up the
    ''' grouping company for the current inscription, pads the code to four digits (7 becomes
    ''' "0007"), and names that code twice in the warning.
    ''' </summary>
    Private Function ValidaEmpresaAgrupadora() As Boolean
        ValidaEmpresaAgrupadora = modeSocial.eSocial_ValidaEmpresaAgrupadora()
        ' The return value is assigned before the message is shown, so showing the warning cannot
        ' change what the caller receives.
        If ValidaEmpresaAgrupadora = False Then
            Dim strCodigoEmpresaAgrupadora As String
            strCodigoEmpresaAgrupadora = Format6(modeSocial.eSocial_RetornaEmpresaAgrupadora(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao), "0000", 0, 0)
            supSMsgBox("Processo de Carga Inicial bloqueado. Esta Empresa está agrupada na Empresa " & strCodigoEmpresaAgrupadora & ". Execute o processo de Carga Inicial através da Empresa Agrupadora " & strCodigoEmpresaAgrupadora & ".", 48)
        End If
    End Function

    ''' <summary>
    ''' Same lookup and padding as ValidaEmpresaAgrupadora; only the opening of the warning text
    ''' differs, naming the grouping process.
    ''' </summary>
    Private Function ValidaEmpresaAgrupadoraAgrupamentoDeEmpresas() As Boolean
        ValidaEmpresaAgrupadoraAgrupamentoDeEmpresas = modeSocial.eSocial_ValidaEmpresaAgrupadora()
        If ValidaEmpresaAgrupadoraAgrupamentoDeEmpresas = False Then
            Dim strCodigoEmpresaAgrupadora As String
            strCodigoEmpresaAgrupadora = Format6(modeSocial.eSocial_RetornaEmpresaAgrupadora(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao), "0000", 0, 0)
            supSMsgBox("Processo de Agrupamento de empresas bloqueado. Esta Empresa está agrupada na Empresa " & strCodigoEmpresaAgrupadora & ". Execute o processo de Carga Inicial através da Empresa Agrupadora " & strCodigoEmpresaAgrupadora & ".", 48)
        End If
    End Function

    ''' <summary>
    ''' Same logic as the other grouping validators, with a message that names the eSocial ambient
    ''' configuration.
    ''' </summary>
    Private Function ValidaEmpresaAgrupadoraAmbienteEsocial() As Boolean
        ValidaEmpresaAgrupadoraAmbienteEsocial = modeSocial.eSocial_ValidaEmpresaAgrupadora()
        If ValidaEmpresaAgrupadoraAmbienteEsocial = False Then
            Dim strCodigoEmpresaAgrupadora As String
            strCodigoEmpresaAgrupadora = Format6(modeSocial.eSocial_RetornaEmpresaAgrupadora(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao), "0000", 0, 0)
            supSMsgBox("Processo de configuração do Ambiente do eSocial bloqueado. Esta Empresa está agrupada na Empresa " & strCodigoEmpresaAgrupadora & ". Execute o processo de Carga Inicial através da Empresa Agrupadora " & strCodigoEmpresaAgrupadora & ".", 48)
        End If
    End Function

    ''' <summary>
    ''' Same logic again, with a message that names the exclusion of restricted-production events.
    ''' </summary>
    Private Function ValidaEmpresaAgrupadoraExclusaoProdRestrita() As Boolean
        ValidaEmpresaAgrupadoraExclusaoProdRestrita = modeSocial.eSocial_ValidaEmpresaAgrupadora()
        If ValidaEmpresaAgrupadoraExclusaoProdRestrita = False Then
            Dim strCodigoEmpresaAgrupadora As String
            strCodigoEmpresaAgrupadora = Format6(modeSocial.eSocial_RetornaEmpresaAgrupadora(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao), "0000", 0, 0)
            supSMsgBox("Processo de Exclusão de eventos da Produção Restrita bloqueado. Esta Empresa está agrupada na Empresa " & strCodigoEmpresaAgrupadora & ". Execute o processo de Carga Inicial através da Empresa Agrupadora " & strCodigoEmpresaAgrupadora & ".", 48)
        End If
    End Function

    Private Sub mnuLogExtrator_Click() Handles mnuLogExtrator.Click
        Try
            If supVerificaAutorizacao(mnuLogExtrator) = False Then Exit Sub
            supLePermissoesFuncao(mnuLogExtrator)

            supLog(mnuLogExtrator)

            ' Standard sequence: authorize, load permissions, log, then show the extractor log
            ' form.
            eSocialForms.frmeSocialExtrator_log.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    Private Sub mnuPortalLoginPar_Click() Handles mnuPortalLoginPar.Click
        Try
            If supVerificaAutorizacao(mnuPortalLoginPar) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalLoginPar)

            ' Each portal handler below uses the same authorize, permissions, log and show order,
            ' and reports errors through supTrataErro.
            supLog(mnuPortalLoginPar)
            ' carrega para o portal
            PortalServidorForms.frmPortalParametrosLogin.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub

    Private Sub mnuPortalCCparam_Click() Handles mnuPortalCCparam.Click
        Try
            If supVerificaAutorizacao(mnuPortalCCparam) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalCCparam)

            ' Opens the pay-slip parameter form after the standard checks.
            supLog(mnuPortalCCparam)
            ' carrega para o portal
            PortalServidorForms.frmPortalParametroContraCheque.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub

    Private Sub mnuPortalAtuCadParam_Click() Handles mnuPortalAtuCadParam.Click
        Try
            If supVerificaAutorizacao(mnuPortalAtuCadParam) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalAtuCadParam)
            ' Permissions and logging follow directly after authorization, in the same order as
            ' the other portal entries.
            supLog(mnuPortalAtuCadParam)
            ' carrega para o portal
            PortalServidorForms.frmPortalAtualizaCadastroParametros.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    Private Sub mnuPortalAtuCadEmail_Click() Handles mnuPortalAtuCadEmail.Click
        Try
            If supVerificaAutorizacao(mnuPortalAtuCadEmail) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalAtuCadEmail)
            ' Opens the e-mail parameters form for the registration update feature.
            supLog(mnuPortalAtuCadEmail)
            ' carrega para o portal
            PortalServidorForms.frmPortalAtualizaCadastroParametrosEmail.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub

    Private Sub mnuPortalLoginRel_Click() Handles mnuPortalLoginRel.Click
        Try
            If supVerificaAutorizacao(mnuPortalLoginRel) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalLoginRel)
            ' Opens the login report form after the standard checks.
            supLog(mnuPortalLoginRel)
            ' carrega para o portal
            PortalServidorForms.frmPortalRelatorioLogin.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub
    Private Sub mnuPortalCCmod_Click() Handles mnuPortalCCmod.Click
        Try
            If supVerificaAutorizacao(mnuPortalCCmod) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalCCmod)
            ' Opens the pay-slip models form after the standard checks.
            supLog(mnuPortalCCmod)
            ' carrega para o portal
            PortalServidorForms.frmPortalContrachequeModelos.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub
    Private Sub mnuPortalCCLibera_Click() Handles mnuPortalCCLibera.Click
        Try
            If supVerificaAutorizacao(mnuPortalCCLibera) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalCCLibera)
            ' Opens the pay-slip release form after the standard checks.
            supLog(mnuPortalCCLibera)
            ' carrega para o portal
            PortalServidorForms.frmPortalLiberarContraCheque.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub
    Private Sub menuPortalAtuCadAtu_Click() Handles menuPortalAtuCadAtu.Click
        Try
            If supVerificaAutorizacao(menuPortalAtuCadAtu) = False Then Exit Sub
            supLePermissoesFuncao(mnuPortalLoginPar)
            ' Logs this item's use before the status form is opened.
            supLog(menuPortalAtuCadAtu)
            ' carrega para o portal
            PortalServidorForms.frmPortalAtualizaCadastroStatus.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub
    Private Sub menuPortalCtrlAcesso_Click() Handles menuPortalCtrlAcesso.Click
        Try
            If supVerificaAutorizacao(menuPortalCtrlAcesso) = False Then Exit Sub
            supLePermissoesFuncao(menuPortalCtrlAcesso)
            ' Opens the access control form after the standard checks.
            supLog(menuPortalCtrlAcesso)
            ' carrega para o portal
            PortalServidorForms.frmPortalControleAcesso.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try
    End Sub
    Private Sub menuPortalSenha_Click() Handles menuPortalSenha.Click
        Try
            If supVerificaAutorizacao(menuPortalSenha) = False Then Exit Sub
            supLePermissoesFuncao(menuPortalSenha)
            ' Opens the password initialization form after the standard checks.
            supLog(menuPortalSenha)
            ' carrega para o portal
            PortalServidorForms.frmPortalInicializaSenha.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub

    Private Sub mnuConversaoD_Click() Handles mnuConversaoD.Click
        Try

            ' This handler opens the conversion form after reading permissions only, with no
            ' authorization check and no supLog call.
            supLePermissoesFuncao(mnuConversaoD)

            ConverteForms.frmConversaoDados.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub
    Private Sub mnuGPES0001a_Click() Handles mnuGPES0001a.Click
        Try

            ' Authorization comes first; permissions and logging run only after it passes.
            If supVerificaAutorizacao(mnuGPES0001a) = False Then Exit Sub

            supLePermissoesFuncao(mnuGPES0001a)
            supLog(mnuGPES0001a)

            ' Opens the payroll date update form; any exception goes to supTrataErro.
            GPForms.frmAtualizaDataFolha.Show()
        Catch ex As Exception
            supTrataErro(Err())
        End Try

    End Sub

End Class
