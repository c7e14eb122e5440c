' Menu click handlers on the main MDI form, most of which gate a child form behind one sequence:
' supVerificaAutorizacao, then supLePermissoesFuncao, then supLog, then Show. Some handlers add a
' licence or access check ahead of authorization, and most wrap the sequence in a Try that hands
' failures to supTrataErro. menuTribunalContas_Click instead reads the company's sgUF, tests for a
' framework folder and file, and launches an external executable registered in PROGRAMAESPECIFICO
' under "IA" plus that code. Because authorization comes first, a refused user never reaches
' permission loading, logging or the form.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary

Partial Class mdiPrincipal
    Inherits GPMdiForm

    ''' <summary>
    ''' Handlers without a Try block, such as this one, let an exception from any call propagate
    ''' instead of passing it to supTrataErro.
    ''' </summary>
    Private Sub menuAtosTpDoc_CSP_Click() Handles menuAtosTpDoc_CSP.Click
        ' Only when authorization passes are permissions read, supLog called and the form shown; a
        ' refusal skips all three.
        If supVerificaAutorizacao(menuAtosTpDoc_CSP, "") Then
            supLePermissoesFuncao(menuAtosTpDoc_CSP)

            supLog(menuAtosTpDoc_CSP, "")

            TceSPForms.frmTCSPTipoDocumentoAudesp.Show(0, Nothing)
        End If
    End Sub


    Private Sub menuAtosEscol_CSP_Click() Handles menuAtosEscol_CSP.Click
        If supVerificaAutorizacao(menuAtosEscol_CSP, "") Then
            supLePermissoesFuncao(menuAtosEscol_CSP)

            supLog(menuAtosEscol_CSP, "")

            TceSPForms.frmTCSPEscolaridadeAudesp.Show(0, Nothing)
        End If
    End Sub

    Private Sub menuAtosTpAp_CSP_Click() Handles menuAtosTpAp_CSP.Click
        If supVerificaAutorizacao(menuAtosTpAp_CSP, "") Then
            supLePermissoesFuncao(menuAtosTpAp_CSP)

            supLog(menuAtosTpAp_CSP, "")

            TceSPForms.frmTCSPTipoAposentadoriaAudesp.Show(0, Nothing)
        End If
    End Sub

    Private Sub menuAtosSHLot_CSP_Click() Handles menuAtosSHLot_CSP.Click
        If supVerificaAutorizacao(menuAtosSHLot_CSP, "") Then
            supLePermissoesFuncao(menuAtosSHLot_CSP)

            supLog(menuAtosSHLot_CSP, "")

            TceSPForms.frmTCSPMotivoAfastamentoAudesp.Show(0, Nothing)
        End If
    End Sub

    Private Sub mnuAudespAtosGerais_Click() Handles mnuAudespAtosGerais.Click
        Try

            ' The early Exit Sub has the same effect as the If block used above: permissions, log
            ' and Show are skipped on refusal.
            If Not supVerificaAutorizacao(mnuAudespAtosGerais, "") Then Exit Sub

            supLePermissoesFuncao(mnuAudespAtosGerais)

            supLog(mnuAudespAtosGerais, "")

            TceSPForms.frmTCSPAtosGeraisAudesp.Show(0, Nothing)
        Catch ex As Exception

            ' supTrataErro receives the Visual Basic Err object, which the Catch fills in, rather
            ' than ex.
            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub mnuAudespLFG_Click() Handles mnuAudespLFG.Click
        Try
            If Not supVerificaAutorizacao(mnuAudespLFG, "") Then Exit Sub

            supLePermissoesFuncao(mnuAudespLFG)

            supLog(mnuAudespLFG, "")

            TceSPForms.frmTCSPLotacaoPorFuncaodeGovernoAudesp.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub mnuAgruEmp_Click() Handles mnuAgruEmp.Click
        Try
            If Not supVerificaAutorizacao(mnuAgruEmp, "") Then Exit Sub

            supLePermissoesFuncao(mnuAgruEmp)

            supLog(mnuAgruEmp, "")

            ' RecebeParametros runs before Show, so the False and "TCE" values are set before the
            ' form is opened.
            TceSPForms.frmAgrupamentoEmpresa.RecebeParametros(False, "TCE")

            TceSPForms.frmAgrupamentoEmpresa.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub menuEnvioAUDESP_Click() Handles menuEnvioAUDESP.Click
        Try
            ' The licence check precedes authorization, so a user without the licence sees only
            ' the licence message, and neither authorization nor supLog runs.
            If Not VerificaLicAtoLegal() Then Exit Sub

            If Not supVerificaAutorizacao(menuEnvioAUDESP, "") Then Exit Sub

            supLePermissoesFuncao(menuEnvioAUDESP)

            supLog(menuEnvioAUDESP, "")

            TceSPForms.frmTCSPAudespBaixaLogica.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub menuGerAPCSP_Click() Handles menuGerAPCSP.Click
        Try
            If Not VerificaLicAtoLegal() Then Exit Sub

            If Not supVerificaAutorizacao(menuGerAPCSP, "") Then Exit Sub

            supLePermissoesFuncao(menuGerAPCSP)

            supLog(menuGerAPCSP, "")

            TceSPForms.frmGeraAtosPessoalAudesp.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub menuGerIAAUDESP_CSP_Click() Handles menuGerIAAUDESP_CSP.Click
        If supVerificaAutorizacao(menuGerIAAUDESP_CSP, "") Then
            supLePermissoesFuncao(menuGerIAAUDESP_CSP)

            supLog(menuGerIAAUDESP_CSP, "")

            TceSPForms.frmGeraTCESPXML.Show(0, Nothing)
        End If
    End Sub

    Private Sub menuRelatorioRAC_Click() Handles menuRelatorioRAC.Click
        Try
            If Not supVerificaAutorizacao(menuRelatorioRAC, "") Then Exit Sub

            supLePermissoesFuncao(menuRelatorioRAC)

            supLog(menuRelatorioRAC, "")

            TceSPForms.frmRelAlteracaoCadastral.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Public and without Handles, so it is called from other code rather than wired to a menu
    ''' event; authorization, permissions and the log all use mnuPT.
    ''' </summary>
    Public Sub menuTribunalContas_Click()
        Dim snpEmpresa As DAORecordset
        Try

            ' The hourglass is set inside the Try, and the Finally resets it on every exit,
            ' including each early Exit Sub.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(mnuPT, "") Then Exit Sub

            supLePermissoesFuncao(mnuPT)

            supLog(mnuPT, "")

            ' Joins Empresa to Filial to UnidadeFederacao, matching the state on both cdUF and
            ' cdPais; if the recordset cannot be created the handler exits with no message.
            If Not supCreateRecordset("" & vbCrLf &
                               "SELECT UnidadeFederacao.sgUF" & vbCrLf &
                               "FROM Empresa " & vbCrLf &
                               "  INNER JOIN Filial " & vbCrLf &
                               "    ON Empresa.CdFilial = Filial.CdFilial " & vbCrLf &
                               "  INNER JOIN UnidadeFederacao " & vbCrLf &
                               "    ON Filial.cdUF = UnidadeFederacao.cdUF " & vbCrLf &
                               "    and Filial.cdPais = UnidadeFederacao.cdPais",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEmpresa) Then _
                Exit Sub

            ' With no rows the recordset is closed and the handler leaves silently.
            If snpEmpresa.RecordCount = 0 Then
                snpEmpresa.Close()
                Exit Sub
            End If

            Dim strUF As String
            ' Only the first row's sgUF is read, and the recordset is closed once the value is
            ' copied.
            strUF = snpEmpresa("sgUF").Value
            snpEmpresa.Close()

            If String.IsNullOrEmpty(strUF) Then
                supSMsgBox("UF não informada para a empresa selecionada.", vbExclamation)
                Exit Sub
            End If

            ' Upper-casing makes "sp" and "SP" produce the same program name, "IASP".
            strUF = strUF.ToUpper

            ' Two tests decide whether to continue: the v4.0.30319 folder under systemroot must
            ' exist, and then the XML file in its Config subfolder; if either is missing, the
            ' update message is shown and the download page is opened through cmd start.
            Dim strDiretorio As String = Environ("systemroot") & "\Microsoft.NET\Framework\v4.0.30319"

            If VB6Methods.Dir6(strDiretorio, FileAttribute.Directory) = "" Then
                supSMsgBox("O Microsoft .NET Framework está desatualizado, é necessário atualizar para a verção 4.5 ou superior.", vbExclamation)
                Dim strLink As String = "http://www.microsoft.com/pt-br/download/details.aspx?id=30653"
                Shell("cmd /c start " & strLink, vbMinimizedFocus)

            ElseIf VB6Methods.Dir6(strDiretorio & "\Config\NetFx45_IIS_schema_update.XML", FileAttribute.Directory) = "" Then
                supSMsgBox("O Microsoft .NET Framework está desatualizado, é necessário atualizar para a verção 4.5 ou superior.", vbExclamation)
                Dim strLink As String = "http://www.microsoft.com/pt-br/download/details.aspx?id=30653"
                Shell("cmd /c start " & strLink, vbMinimizedFocus)
            Else

                ' Single quotes in the code are doubled before it goes into the SQL literal; this
                ' overload takes no output recordset, so the result is read from glbSnapShot.
                If Not supCreateRecordset(String.Format("SELECT * FROM PROGRAMAESPECIFICO WHERE nmExecutavel = 'IA{0}'", strUF.Replace("'", "''")), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then _
                    Exit Sub

                ' Only the first matching PROGRAMAESPECIFICO row is used.
                If Not glbSnapShot.EOF Then
                    ' dsCaminho is checked with Dir6 before it is launched; an empty result means
                    ' the path was not found.
                    If VB6Methods.Dir6(CStr(glbSnapShot("dsCaminho").Value), FileAttribute.Directory) <> "" Then
                        ' The command line is dsCaminho, then the application path with spaces
                        ' turned into "*" plus \GPCETIL.INI, then glbCdEmpresa. For example,
                        ' "C:\Meu App" becomes "C:\Meu*App\GPCETIL.INI", which keeps the INI path
                        ' as one space-free argument.
                        Shell(glbSnapShot("dsCaminho").Value & " " & Replace(VB6Methods.App6.Path, " ", "*") & "\GPCETIL.INI " & glbCdEmpresa)
                    Else
                        supSMsgBox("O caminho cadastrado no Progama Específico é inválido.", vbExclamation)
                    End If
                Else
                    ' No registered row yields a message that names the expected entry, e.g. IASP
                    ' for state SP.
                    supSMsgBox(String.Format("Para abrir este módulo é necessário cadastrá-lo no módulo Principal/Suporte/Programa Específico com nome de IA{0}, e adicionar o caminho do executável.", strUF), vbExclamation)
                End If
            End If

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when supLeLicencaModulos(1, False) succeeds; otherwise it shows the
    ''' licence message and returns False. No return type is declared, so callers receive an Object
    ''' and test it with Not.
    ''' </summary>
    Private Function VerificaLicAtoLegal()
        VerificaLicAtoLegal = False

        If Not supLeLicencaModulos(1, False) Then

            supSMsgBox("Para a prestação de contas de Atos de Pessoal, é necessário a licença de uso do módulo Ato Legal e Efetividade.", vbInformation)
            VerificaLicAtoLegal = False
        Else
            VerificaLicAtoLegal = True
        End If

    End Function

    ''' <summary>
    ''' Clears the status bar tooltip when the pointer leaves, so the last text does not stay
    ''' attached.
    ''' </summary>
    Private Sub stbMDI_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles stbMDI.MouseLeave
        Me.stbMDI.ToolTip1.SetToolTip(Me.stbMDI, String.Empty)
    End Sub

    Private Sub menuParametroAV_Click() Handles menuParametroAV.Click
        Try
            If Not supVerificaAutorizacao(menuParametroAV, "") Then Exit Sub

            supLePermissoesFuncao(menuParametroAV)

            supLog(menuParametroAV, "")

            AvaliacaoForms.frmAvaliacaoParametro.Show(0, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this handler goes from authorization straight to logging without
    ''' calling supLePermissoesFuncao.
    ''' </summary>
    Private Sub menuLeiComp17320_Click() Handles menuLeiComp17320.Click
        Try
            If Not supVerificaAutorizacao(menuLeiComp17320, "") Then Exit Sub

            supLog(menuLeiComp17320, "")

            TempoSerForms.frmParamLeiComp17320.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub ProgramacaoDoPagamento13FeriasLeiComplementar17320ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgramacaoDoPagamento13FeriasLeiComplementar17320ToolStripMenuItem.Click
        Try
            ' Authorization, permissions and the log all use menuProgramacoesN rather than the
            ' clicked item, so access follows that menu's rights.
            If Not supVerificaAutorizacao(menuProgramacoesN, "") Then Exit Sub

            supLePermissoesFuncao(menuProgramacoesN)

            supLog(menuProgramacoesN, "")

            FeriasForms.frmProgamacaoPagamentoUmTersoFerias.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub CálculoDeDiferençaSalarialRetroativoToolStripMenuItem_Click() Handles menuSalRetroativo.Click

        Try
            ' VerificaSePermiteAcesso runs twice, first with True and then with False, and both
            ' must pass before authorization is checked.
            If Not VerificaSePermiteAcesso(True) Then Exit Sub

            If Not VerificaSePermiteAcesso(False) Then Exit Sub

            If Not supVerificaAutorizacao(menuSalRetroativo, "") Then Exit Sub

            supLePermissoesFuncao(menuSalRetroativo)

            supLog(menuSalRetroativo, "")

            FolhaForms.frmCalculoSalarioRetroativo.Show(0, Nothing)

        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub ImportacaoDeAtosDePessoal_Click() Handles menuAudesp_Imp.Click

        Try
            If Not supVerificaAutorizacao(menuAudesp_Imp, "") Then Exit Sub

            supLePermissoesFuncao(menuAudesp_Imp)

            supLog(menuAudesp_Imp, "")

            TceSPForms.frmTCSPImportacaoAtosPessoal.Show(0, Nothing)

        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub MnSomatorioVerbas_Click() Handles MnSomatorioVerbas.Click

        ' With no Try here, an exception from any of these calls propagates out of the handler.
        If Not supVerificaAutorizacao(MnSomatorioVerbas, "") Then Exit Sub

        supLePermissoesFuncao(MnSomatorioVerbas)

        supLog(MnSomatorioVerbas, "")
        'Verifica os dados de rubricas e totais 

        TceROForms.frmSomatorioVerba.Show(0, Nothing)

    End Sub

    Private Sub menuTabelasGD_Click() Handles menuTabelasGD.Click
        Try
            If Not supVerificaAutorizacao(menuTabelasGD, "") Then Exit Sub

            supLePermissoesFuncao(menuTabelasGD)

            supLog(menuTabelasGD, "")

            frmTipoDesligamento.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub menuTabelasEV_Click() Handles menuTabelasEV.Click
        Try
            If Not supVerificaAutorizacao(menuTabelasEV, "") Then Exit Sub

            supLePermissoesFuncao(menuTabelasEV)

            supLog(menuTabelasEV, "")

            TabelasForms.frmVinculoEmpregaticio.Show(0, Nothing)
        Catch ex As Exception

            supTrataErro(VB.Err, Nothing)

        End Try
    End Sub

    Private Sub menuParametrosWS_Click() Handles menuParametrosWS.Click
        Try
            supLePermissoesFuncao(menuParametrosWS)

            supLog(menuParametrosWS, "")

            FenreTecForms.frmDORVOLIXParametrosWebService.Show(0, Nothing)
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub MenuES_CSC_Click() Handles MenuES_CSC.Click

        supLePermissoesFuncao(MenuES_CSC)

        supLog(MenuES_CSC, "")

        ' This Show overload takes Enums.DeParaFenreTec.de_para_sc ahead of the usual two
        ' arguments.
        FenreTecForms.frmDORVOLIXDePara.Show(Enums.DeParaFenreTec.de_para_sc, 0, Nothing)


    End Sub

    Private Sub TimerTransacaoAberta_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTransacaoAberta.Tick
        ' The timer disables itself on its first tick, so the handler runs once each time the
        ' timer is enabled.
        TimerTransacaoAberta.Enabled = False
    End Sub

End Class
