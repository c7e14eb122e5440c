' Sends clicks on the main MDI window's tax and statutory-report menu items to the screens that
' handle them. The areas covered are GPS, GFIP, CAGED, collection files, withholding extracts,
' RAIS, DIRF and miscellaneous routines. Nearly every handler runs the same chain:
' supVerificaAutorizacao gates the click and ends it quietly when it returns False,
' supLePermissoesFuncao reads the function's permissions, supLog records the access, and only then
' is the target form shown. A few handlers also set shared globals, a controller property or a
' license check before or instead of showing a form. Errors raised inside each Try block go to
' supTrataErro through the VB Err object.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports Torravo.GP.RotinasAForms

Partial Class mdiPrincipal

    Inherits GPMdiForm

    ''' <summary>
    ''' The menu item itself is the key handed to each helper, so authorization, permissions and the
    ''' log entry all refer to menuGpsV.
    ''' </summary>
    Private Sub menuGpsV_Click() Handles menuGpsV.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de verificação de GPS mensal
        '***********************************************************************
        Try
            ' Returning here skips the permission read, the log and the form, so a refused click
            ' leaves no log entry from this handler.
            If Not supVerificaAutorizacao(menuGpsV) Then
                Exit Sub
            End If

            ' Permissions are read before Show, so whatever state this call prepares is already
            ' set when the form starts loading.
            supLePermissoesFuncao(menuGpsV)

            ' Logging comes after the gate, so only authorized openings reach supLog here.
            supLog(menuGpsV)

            ' Show opens the default instance held by RotinasMForms without blocking; the handler
            ' returns at once and the MDI window stays usable.
            RotinasMForms.frmConvenios.Show()
        Catch ex As Exception
            ' Err, not ex, is passed on: in a VB.NET Catch block the runtime loads the caught
            ' exception into Err, so supTrataErro sees the same failure.
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same gate, permissions, log, show order as the GPS monthly handler, keyed on
    ''' menuGpsF.
    ''' </summary>
    Private Sub menuGpsF_Click() Handles menuGpsF.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de verificação de GPS Fpas
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuGpsF) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuGpsF)

            supLog(menuGpsF)

            ' If any earlier step throws, this line is never reached and the failure goes to the
            ' Catch block instead.
            RotinasMForms.frmFpas.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Payment confirmation is gated on its own item, menuGpsC, so its rights can differ from the
    ''' two GPS check screens.
    ''' </summary>
    Private Sub menuGpsC_Click() Handles menuGpsC.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Confirmação do Pagamento da Gps Mensal
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuGpsC) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuGpsC)

            supLog(menuGpsC)

            ' Opened without blocking, like the other screens; a second click shows the same
            ' default instance again rather than a new one.
            RotinasMForms.frmPagamentoGps.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#Region "GFIP"
    ''' <summary>
    ''' Each handler in this region repeats the four-step chain with its own menu item, so changing
    ''' the order in one should be mirrored in the others.
    ''' </summary>
    Private Sub menuSefipI_Click() Handles menuSefipI.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de instalação do GFIP
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuSefipI) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuSefipI)

            supLog(menuSefipI)

            ' The form name is written in lower case here; VB resolves identifiers without regard
            ' to case.
            RotinasMForms.frminstalacaogfip.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Keyed on menuSefipE for every helper call.
    ''' </summary>
    Private Sub menuSefipE_Click() Handles menuSefipE.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Recolhimento INSS
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuSefipE) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuSefipE)

            supLog(menuSefipE)

            ' Reached only after authorization, permission read and log have all completed without
            ' error.
            RotinasMForms.frmRecolhimento.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Keyed on menuSefipO for every helper call.
    ''' </summary>
    Private Sub menuSefipO_Click() Handles menuSefipO.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Recolhimento FGTS
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuSefipO) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuSefipO)

            supLog(menuSefipO)

            ' Reached only when the gate for menuSefipO passes.
            RotinasMForms.frmControleFgts.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' Keyed on menuSefipG; a refusal from supVerificaAutorizacao ends the click before anything is
    ''' logged.
    ''' </summary>
    Private Sub menuSefipG_Click() Handles menuSefipG.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Geração de Gfip
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuSefipG) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuSefipG)

            supLog(menuSefipG)

            ' Show does not wait for the user, so nothing after it depends on what the user does
            ' in the generation screen.
            RotinasMForms.frmGeracaoGfip.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuSefipT; the blank lines inside the Try do not change the flow.
    ''' </summary>
    Private Sub menuSefipT_Click() Handles menuSefipT.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de manutenção de modalidade
        '***********************************************************************
        Try

            If Not supVerificaAutorizacao(menuSefipT) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuSefipT)

            supLog(menuSefipT)

            ' Reached only after the three helper calls for menuSefipT succeed.
            RotinasMForms.frmManutencaoModalidade.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "IN 1031"
    ''' <summary>
    ''' The CAGED handlers below share the chain, each with its own menu item, so rights can be set
    ''' separately for setup, generation, checking and reporting.
    ''' </summary>
    Private Sub menuCagedP_Click() Handles menuCagedP.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de parametrizações do Caged 
        '***********************************************************************
        Try

            If Not supVerificaAutorizacao(menuCagedP) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuCagedP)

            supLog(menuCagedP)

            ' Opened from the RotinasMForms default instance without blocking.
            RotinasMForms.frmParametrizacaoCaged.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuCagedG.
    ''' </summary>
    Private Sub menuCagedG_Click() Handles menuCagedG.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de geração do caged
        '***********************************************************************
        Try

            If Not supVerificaAutorizacao(menuCagedG) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuCagedG)

            supLog(menuCagedG)

            ' Reached only when authorization for menuCagedG passes and the helpers do not throw.
            RotinasMForms.frmGeracaoCaged.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuCagedL.
    ''' </summary>
    Private Sub menuCagedL_Click() Handles menuCagedL.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de conferencia do caged
        '***********************************************************************
        Try

            If Not supVerificaAutorizacao(menuCagedL) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuCagedL)

            supLog(menuCagedL)

            ' Opened without blocking after logging.
            RotinasMForms.frmConferenciaCaged.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuCagedR.
    ''' </summary>
    Private Sub menuCagedR_Click() Handles menuCagedR.Click
        '***********************************************************************
        'DESCRICAO: Exibe o relatório de admitidos e demitidos do caged
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuCagedR) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuCagedR)

            supLog(menuCagedR)

            ' The report form opens like the input screens; this handler passes it no parameters.
            RotinasMForms.frmRelatorioAdmitidosDemitidos.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "Relatório de recolhimentos"
    ''' <summary>
    ''' Same chain keyed on mnuPF, with one extra step after the form is shown.
    ''' </summary>
    Private Sub mnuPF_Click() Handles mnuPF.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de geração de arquivos de recolhimento
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(mnuPF) Then
                Exit Sub
            End If

            supLePermissoesFuncao(mnuPF)

            supLog(mnuPF)

            ' The form opens before the pointer is reset below.
            RotinasMForms.frmGeraFundo.Show()

            ' Resets the mouse pointer to its default shape; it runs only when Show returns
            ' without throwing, and no other handler in this file does it.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    Private Sub mnuPT_Click() Handles mnuPT.Click
    End Sub
#End Region

#Region "Rotinas Anuais (impostos)"
#Region "Imposto retido na fonte"
    ''' <summary>
    ''' Keyed on MenuRRExcP for every helper call.
    ''' </summary>
    Private Sub MenuRRExcP_Click() Handles MenuRRExcP.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de parametrizaçao extrato rra CP 
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(MenuRRExcP) Then
                Exit Sub
            End If

            supLePermissoesFuncao(MenuRRExcP)

            supLog(MenuRRExcP)

            ' Opened without blocking after the log entry.
            RotinasMForms.frmExtContribParamVerba.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Keyed on MenuRRExcE.
    ''' </summary>
    Private Sub MenuRRExcE_Click() Handles MenuRRExcE.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de emissão do extrato de contribuição
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(MenuRRExcE) Then
                Exit Sub
            End If

            supLePermissoesFuncao(MenuRRExcE)

            supLog(MenuRRExcE)

            ' Reached only after authorization and logging for MenuRRExcE.
            RotinasMForms.frmExtContribEmissao.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Keyed on MenuRRD.
    ''' </summary>
    Private Sub MenuRRD_Click() Handles MenuRRD.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Demonstrativo de Arquivo INSS e SEFIP
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(MenuRRD) Then
                Exit Sub
            End If

            supLePermissoesFuncao(MenuRRD)

            supLog(MenuRRD)

            ' Opened without blocking.
            RotinasMForms.frmDemonstrativoINSSSEFIP.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on MenuRRF.
    ''' </summary>
    Private Sub MenuRRF_Click() Handles MenuRRF.Click
        '***********************************************************************
        'DESCRICAO: Exibe o demonstrativo de recolhimento do FGTS
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(MenuRRF) Then
                Exit Sub
            End If

            supLePermissoesFuncao(MenuRRF)

            supLog(MenuRRF)

            ' Reached only when the gate for MenuRRF passes.
            RotinasMForms.frmDemonstrativoFGTS.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

#End Region

#Region "RAIS"
    ''' <summary>
    ''' Keyed on menuRaisI for every helper call.
    ''' </summary>
    Private Sub menuRaisI_Click() Handles menuRaisI.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de instalação de arquivos de alvará e grau de instrução
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisI) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisI)

            supLog(menuRaisI)

            ' This form is named without a RotinasMForms or RotinasAForms prefix, unlike most of
            ' the screens above.
            frmInstalacaoRais.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuRaisV.
    ''' </summary>
    Private Sub menuRaisV_Click() Handles menuRaisV.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de definição dos parametros de natureza jurídica
        ' e ramo de atividade
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisV) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisV)

            supLog(menuRaisV)

            ' Qualified with RotinasAForms, which the file also imports.
            RotinasAForms.frmParametrosRais.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Keyed on menuRaisC.
    ''' </summary>
    Private Sub menuRaisC_Click() Handles menuRaisC.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de parametrização do Alvará
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisC) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisC)

            supLog(menuRaisC)

            ' Opened without blocking.
            frmAlvara.Show()

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuRaisU; the same item also gates the two third-party payment handlers further
    ''' down.
    ''' </summary>
    Private Sub menuRaisU_Click() Handles menuRaisU.Click

        '***********************************************************************
        'DESCRICAO: Exibe a tela de parametrização do Grau de Instrução
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisU) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisU)

            supLog(menuRaisU)

            ' Reached only after the three helper calls for menuRaisU succeed.
            frmGrauInstrucao.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuRaisT, with one extra setup step before the form opens.
    ''' </summary>
    Private Sub menuRaisT_Click() Handles menuRaisT.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de atualização de rotinas da rais
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisT) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisT)

            supLog(menuRaisT)

            ' Processo is assigned "RAIS" before Show so the value is already in place when the
            ' form opens. Assigning it after Show would let the form start with whatever value it
            ' held before.
            frmAtualizacaoRotinas.Controlador.Processo = "RAIS"
            frmAtualizacaoRotinas.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuRaisA.
    ''' </summary>
    Private Sub menuRaisA_Click() Handles menuRaisA.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de acerto da rais, alvarás e grau de 
        'Instrução
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisA) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisA)

            supLog(menuRaisA)

            ' Opened without blocking.
            RotinasAForms.frmAcertoRais.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' Keyed on menuRaisG.
    ''' </summary>
    Private Sub menuRaisG_Click() Handles menuRaisG.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Geração da Rais
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisG) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRaisG)

            supLog(menuRaisG)

            ' Reached only when authorization for menuRaisG passes.
            frmGeracaoRais.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "DIRF"


    ''' <summary>
    ''' Keyed on menuDirfP for every helper call.
    ''' </summary>
    Private Sub menuDirfP_Click() Handles menuDirfP.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de parâmetros para os rendimentos da dirf
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfP) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfP)

            supLog(menuDirfP)

            ' Opened without blocking.
            frmParametrosRendimento.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfD.
    ''' </summary>
    Private Sub menuDirfD_Click() Handles menuDirfD.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Dirf
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfD) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfD)

            supLog(menuDirfD)
            ' Show follows the log call directly; the order is the same as in the other handlers.
            RotinasAForms.frmParametrizacaoDirf.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' The helpers here use two different menu items.
    ''' </summary>
    Private Sub menuDirfF_Click() Handles menuDirfF.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de formatação do arquivo da Dirf
        '***********************************************************************
        Try
            ' Authorization and the permission read use menuDirfO, so that item's rights decide
            ' whether this screen opens, while supLog below records menuDirfF.
            If Not supVerificaAutorizacao(menuDirfO) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfO)

            supLog(menuDirfF)

            ' Two shared globals are set before Show. They stay set after the handler returns, so
            ' any later reader sees 7 and 3 until another assignment changes them.
            glbTipoRelatorio = 7
            glbTipoFormatacao = 3
            RotinasAForms.frmFormatacaoArquivoDirf.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfT, with a shared global set before the form opens.
    ''' </summary>
    Private Sub menuDirfT_Click() Handles menuDirfT.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de atualização de rotinas da Dirf
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfT) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfT)

            supLog(menuDirfT)

            ' glbSQL is given the text "Dirf" just before the form opens, and it keeps that value
            ' until other code overwrites it.
            glbSQL = "Dirf"
            frmAtualizacaoRotinasDirf.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfA.
    ''' </summary>
    Private Sub menuDirfA_Click() Handles menuDirfA.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de acerto doa rendimentos
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfA) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfA)

            supLog(menuDirfA)

            ' Opened without blocking.
            frmAcertoRendimento.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfG.
    ''' </summary>
    Private Sub menuDirfG_Click() Handles menuDirfG.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Geração da Dirf
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfG) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfG)

            supLog(menuDirfG)

            ' Reached only when the gate for menuDirfG passes.
            frmGeracaoDirf.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' This handler opens no screen and is neither gated nor logged. It asks supLeLicencaModulos
    ''' about module 5 and disables menuDirfW when the answer is False. It never sets Enabled back
    ''' to True, so the item stays off unless other code re-enables it.
    ''' </summary>
    Private Sub menuDirfOO_Click() Handles menuDirfOO.Click
        Try
            If Not supLeLicencaModulos(5) Then
                menuDirfW.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfL.
    ''' </summary>
    Private Sub menuDirfL_Click() Handles menuDirfL.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Parametros Comprovante
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfL) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfL)

            supLog(menuDirfL)

            ' Opened without blocking.
            frmParametrosComprovanteLaser.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfW; this item can be disabled by the menuDirfOO handler when the license
    ''' check fails, and then this handler cannot be reached by clicking.
    ''' </summary>
    Private Sub menuDirfW_Click() Handles menuDirfW.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de Parametros Comprovante
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfW) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfW)

            supLog(menuDirfW)

            ' Reached only after authorization and logging for menuDirfW.
            frmParametrosComprovanteWEB.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfO, the same item whose rights also govern the file-format handler above.
    ''' </summary>
    Private Sub menuDirfO_Click() Handles menuDirfO.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de geração de Arquivo de Texto da Dirf
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuDirfO) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfO)

            supLog(menuDirfO)

            ' Qualified with RotinasAForms and opened without blocking.
            RotinasAForms.frmComprovante.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuDirfEl for every helper call.
    ''' </summary>
    Private Sub menuDirfEl_Click() Handles menuDirfEl.Click
        Try
            If Not supVerificaAutorizacao(menuDirfEl) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuDirfEl)

            supLog(menuDirfEl)

            ' Opened without blocking after logging.
            frmComprovanteEletronico.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Has a data precondition besides authorization, and its helper calls use menuRaisU's entry,
    ''' not menuPagTerc's.
    ''' </summary>
    Private Sub menuPagTerc_Click() Handles menuPagTerc.Click
        '***********************************************************************
        'DESCRICAO: Exibe a tela de importação
        '***********************************************************************
        Try
            ' The gate uses menuRaisU, so the rights of that item decide whether this import
            ' screen can open.
            If Not supVerificaAutorizacao(menuRaisU) Then
                Exit Sub
            End If

            ' AuditaBaseDados is asked about the name ENTIDADEEXTERNAPAGAMENTOOUTROS in the "GP"
            ' base. Any result other than True shows the warning and stops, and on that path the
            ' permission read and log are skipped.
            If (AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS") <> True) Then
                ' The message sends the user to module GPES0015 to import third-party payments
                ' first; no form opens on this path.
                supSMsgBox("Para executar esta função, será necessário acessar o módulo específico GPES0015 e importar pagamentos de terceiros do CP.", MsgBoxStyle.Exclamation)
            Else

                ' The permission read and log also use menuRaisU, so the access is recorded under
                ' that item.
                supLePermissoesFuncao(menuRaisU)

                supLog(menuRaisU)

                frmEntidadeExternaPagtoDirf.Show()
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub menuRelaTerc_Click() Handles menuRelaTerc.Click
        '***********************************************************************
        'DESCRICAO: Exibe o relatório de pagtos de outras entidades
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRaisU) Then
                Exit Sub
            End If

            ' Same precondition as the import handler: the report opens only when the audit call
            ' returns True.
            If (AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS") <> True) Then
                supSMsgBox("Para executar este relatório, será necessário acessar o módulo específico GPES0015 e importar pagamentos de terceiros do CP.", MsgBoxStyle.Exclamation)
            Else

                supLePermissoesFuncao(menuRaisU)

                supLog(menuRaisU)

                ' Reached only when both the menuRaisU gate and the data check pass.
                frmImprimeEntidadeExternaA.Show()
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region

#Region "Rotinas diversas"
    ''' <summary>
    ''' Keyed on menuRotinasPC for every helper call.
    ''' </summary>
    Private Sub menuRotinasPC_Click() Handles menuRotinasPC.Click
        '***********************************************************************
        'DESCRICAO: Esta função exibe a tela de credenciamento PIS/PASEP'
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRotinasPC) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRotinasPC)

            supLog(menuRotinasPC)

            ' Opened from the RotinasPForms default instance without blocking.
            RotinasPForms.frmCredenciamentoPisPasep.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed on menuRotinasPG for every helper call.
    ''' </summary>
    Private Sub menuRotinasPG_Click() Handles menuRotinasPG.Click
        '***********************************************************************
        'DESCRICAO: Esta função exibe a tela de integração com folha de pagamento
        '***********************************************************************
        Try
            If Not supVerificaAutorizacao(menuRotinasPG) Then
                Exit Sub
            End If

            supLePermissoesFuncao(menuRotinasPG)

            supLog(menuRotinasPG)

            ' Reached only after the gate, permission read and log for menuRotinasPG succeed; any
            ' failure goes to supTrataErro.
            RotinasPForms.frmIntegracaoFolhaPagto.Show()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub
#End Region
#End Region

End Class
