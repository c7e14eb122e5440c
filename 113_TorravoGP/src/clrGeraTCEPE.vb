' Writes text files for a set of selected categories (pensioners, positions, functional and
' personal history, payroll, dependents, placements, class/level/band, earnings and deductions and
' their codes) into a folder chosen with the drive and directory lists. Gera checks the screen and
' reads the managing-unit code from OrgaoTCEPE. It then locks the controls and calls each
' generation function whose checkbox is ticked, in a fixed order, testing locCancela between
' steps. cmdCancelaProcesso_Click is the only code here that sets that flag, and every checkbox
' click recomputes whether the Gera button is enabled. Queries made without an explicit recordset
' are read back through the shared glbSnapShot, so each caller closes it before another query
' reuses it.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeraTCEPE
    Inherits SULibrary.SUControlador
    Dim snpProcesso As DAORecordset
    Dim snpWk As DAORecordset
    Dim snpInstalTCEVerbas As DAORecordset
    Dim snpVerba As DAORecordset
    Dim snpVerbaSOLLERIO As DAORecordset
    Dim snpPessoa As DAORecordset
    Dim snpLogradouro As DAORecordset
    Dim snpFicha As DAORecordset
    Dim SnpEndereco As DAORecordset
    Dim snpBairro As DAORecordset
    Dim SnpEscolaridade As DAORecordset
    Dim snpMunicipio As DAORecordset
    Dim locNivelCabecalho As Short
    Dim locTabelaWork As String
    Dim locNumeroArquivo As Short
    Dim locNomeArquivo As String
    Dim LocRegistro As String
    ''' <summary>
    ''' Name of the file last opened by AbreArquivo; the cancel path of Gera deletes it, so it must
    ''' hold the current file's name when a step fails.
    ''' </summary>
    Dim locNmArquivo As String
    Dim LocTemErro As Object
    Dim LocInExiste As Short
    Dim LocMascara As String
    Dim LocTamanhoMascara As Short
    Dim LocContador As Short
    ''' <summary>
    ''' Cancellation flag shared between the cancel button and Gera; Gera clears it at the start of
    ''' each run and reads it after every generation step.
    ''' </summary>
    Dim locCancela As Short
    Dim LocNomeTabela As String
    Dim LocTotalReg As Integer
    Dim locinQuebra As Short
    Dim locTxtNomeArq As String
    ''' <summary>
    ''' When nonzero, snpProcesso is expected to be open, and both exits of Gera close it.
    ''' </summary>
    Dim locSelecionou As Short
    Dim x As Short
    Dim locTpCalculo As Short
    Dim locIdentificador As Double
    Dim LocInTransfer As String
    Dim LocDtInicio As String
    Dim LocDtFim As String
    Dim LocVerbasFicha As String
    Dim locNroArquivo As Short
    Dim locRetorno As Short
    Dim locprivez As Short
    Dim LocNome As String
    Dim locCPF As String
    Dim locDtCompetencia As Object
    Dim locDtCompetenciaAte As Object
    Dim LocOrganograma As String
    Dim locGeraAgrupado As Short
    Dim locTabWorkAgr As String
    ''' <summary>
    ''' Managing-unit code read from the first OrgaoTCEPE row in Gera; CarregaVariaveis resets it to
    ''' 0.
    ''' </summary>
    Dim glfcdUG As Double

    Public Event Notifica As NotificaEventHandler

    Public WithEvents DirArquivo As SUControls.SUDirListBox
    Public WithEvents pnlAviso As SUControls.ISULabel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents Frame3D12 As SUControls.ISUFrame
    Public WithEvents Frame3D2 As SUControls.ISUFrame
    Public WithEvents chkPensionista As SUControls.ISUCheckBox
    Public WithEvents chkCargos As SUControls.ISUCheckBox
    Public WithEvents ChkFuncional As SUControls.ISUCheckBox
    Public WithEvents chkfolha As SUControls.ISUCheckBox
    Public WithEvents chkPessoal As SUControls.ISUCheckBox
    Public WithEvents chkDependentes As SUControls.ISUCheckBox
    Public WithEvents chkLotacao As SUControls.ISUCheckBox
    Public WithEvents chkClasseNivelFaixa As SUControls.ISUCheckBox
    Public WithEvents chkVanDes As SUControls.ISUCheckBox
    Public WithEvents chkCodigoVanDes As SUControls.ISUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents DriveArquivo As SUControls.SUDriveListBox

    ''' <summary>
    ''' Returns a free file number opened for output, or -1 when the directory is missing or the
    ''' open fails; callers must test for -1 before writing.
    ''' </summary>
    Private Function AbreArquivo(ByVal PArquivo As Object) As Short
        Dim LocArquivo As Object
        LocArquivo = PArquivo
        AbreArquivo = -1
        ' Errors from here on do not raise, so the only failure detected is the one left in Err
        ' after the open.
        On Error Resume Next
        Dim lcNroArquivo As Short
        lcNroArquivo = VB6FileMethods.FreeFile6(0)
        ' Dir with vbDirectory returns an empty string when the selected path does not exist,
        ' which aborts before any file is touched.
        If Dir(DirArquivo.Path, vbDirectory) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbOKOnly + vbInformation)
            AbreArquivo = -1
            Exit Function
        End If
        locNmArquivo = LocArquivo
        If Dir(locNmArquivo, vbNormal) <> "" Then
            Kill(locNmArquivo)
        End If
        ' Output mode creates the file under the selected directory, or truncates it if it already
        ' exists.
        VB6FileMethods.FileOpen6(lcNroArquivo, DirArquivo.Path & "\\" & locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo, vbOKOnly + vbInformation)
            AbreArquivo = -1
        Else
            AbreArquivo = lcNroArquivo
        End If
    End Function
    ''' <summary>
    ''' Validates the pensioner checkbox when focus leaves it; any exception is passed to the shared
    ''' error handler.
    ''' </summary>
    Public Sub chkPessoal_Leave()
        Try
            supValidaCampo(chkPessoal)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Every checkbox click handler does the same thing: it recomputes whether Gera may be pressed.
    ''' </summary>
    Public Sub chkCargos_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the salary-band value of the first matching band row for a position, or 0 when the
    ''' query fails or finds nothing.
    ''' </summary>
    Private Function BuscaFaixasCargo(ByVal pCargo As Object) As Double
        BuscaFaixasCargo = 0
        Dim rs As DAORecordset
        Dim Sql As String
        Sql = "select Top 1 sf.vlFaixaSalarial"
        Sql = Sql & " from CARGOSALARIOFAIXA  CF"
        Sql = Sql & " left join SALARIOFAIXA  SF on SF.cdEstruturaSalarial = CF.cdEstruturaSalarial"
        Sql = Sql & " And SF.cdGrupoFaixaSalarial = CF.cdGrupoFaixaSalarial"
        Sql = Sql & " and SF.nrSequenciaFaixa = CF.nrSequenciaFaixa"
        ' Val makes the code numeric, so "12A" becomes 12 and a non-numeric value becomes 0, which
        ' matches no position.
        Sql = Sql & " Where CF.cdCargo = " & Val(Convert.ToString(pCargo))
        ' The left join leaves vlFaixaSalarial null when no band exists, so this filter keeps only
        ' positions that really have a band value.
        Sql = Sql & " and SF.vlFaixaSalarial is not null"

        ' The recordset is closed only inside this branch, because it exists only when the call
        ' returned 0.
        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TIPO, glbPlataforma, rs) = 0 Then
            If Not rs.EOF Then
                BuscaFaixasCargo = rs![vlFaixaSalarial].Value
            End If
            rs.Close()
        End If
    End Function
    ''' <summary>
    ''' Loads the main organization chart and the state abbreviation of the head branch into
    ''' locsgUF, then resets the counters used during generation.
    ''' </summary>
    Private Sub CarregaVariaveis()
        LocOrganograma = BuscaOrganogramaPrincipal()
        Dim sql1 As String
        'FILIAL MATRIZ
        sql1 = " Select * from Empresa,Filial "
        sql1 = sql1 + " where Filial.cdFilial = Empresa.cdFilial"
        ' Empresa is joined to Filial to find the company's head branch; its cdPais and cdUF
        ' select the state row in the next query.
        If supCreateRecordset(sql1, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TIPO, glbPlataforma, snpWk) = FUNCAO_FALHA Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call glbSnapShot.Close
            Exit Sub
        Else
            If Not snpWk.EOF Then
                Dim qry As String
                qry = "Select * from UnidadeFederacao"
                qry = qry + " where cdPais = " & Val(Convert.ToString(snpWk!cdPais.Value))
                qry = qry + " and   cdUF =" & Val(Convert.ToString(snpWk!cdUF.Value))
                If supCreateRecordset(qry, 0, glbDatabase, glbDataBaseODBC, TABELA_TIPO, glbPlataforma) = FUNCAO_FALHA Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    glbSnapShot.Close()
                    snpWk.Close()
                    Exit Sub
                End If
                ' With no matching state row, the head-branch address is treated as not
                ' registered.
                If Not glbSnapShot.EOF Then
                    locsgUF.Value = glbSnapShot![sgUF].Value
                Else
                    supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", vbExclamation)
                    snpWk.Close()
                    glbSnapShot.Close()
                    ' Ctrl+F4 is queued without waiting, so the window is asked to close after
                    ' this method returns.
                    SendKeys("^{F4}", False)
                End If
                Call glbSnapShot.Close
            Else
                supSMsgBox("Falta Cadastrar a Filial Matriz!", vbExclamation)
                snpWk.Close()
                SendKeys("^{F4}", False)
            End If
        End If
        Call snpWk.Close

        ' Reset on each load so identifiers and break control start from zero.
        locIdentificador = 0
        locinQuebra = 0

        glfcdUG = 0

    End Sub
    ''' <summary>
    ''' Runs the selected generation steps in order and ends through one of two exits that both
    ''' unlock the screen and reset it.
    ''' </summary>
    Public Sub Gera()
        If Not ValidaTela() Then
            Exit Sub
        End If
        Dim Sql As String
        Sql = "Select * from OrgaoTCEPE"
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TIPO, glbPlataforma) Then
            Exit Sub
        End If
        ' Without an OrgaoTCEPE row there is no managing-unit code, so the run stops before any
        ' control is locked.
        If glbSnapShot.EOF Then
            supSMsgBox("A Tabela de Órgão não foi informada." & vbCr & "Processo Cancelado!", vbExclamation)
            glbSnapShot.Close()
            Exit Sub
        End If
        ' Only the first row's code is used, even if the table holds several.
        glfcdUG = glbSnapShot![cdUnidadeGestora].Value
        glbSnapShot.Close()
        pnlAviso.Caption = "Aguarde... Gerando Arquivo "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        ' Gera, Limpa and Seleciona and both frames are disabled so the selection cannot change
        ' mid-run; the success and cancel exits re-enable them and call HabilitaBotaoGera.
        sbbButtonBar.Buttons("Gera").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        Frame3D12.Enabled = False
        Frame3D2.Enabled = False
        supVoltaCampo(cmdCancelaProcesso)
        locCancela = False
        If locCancela Then GoTo CancelaProcesso

        ' Each step follows one pattern: it runs only when its box is ticked. A False result shows
        ' an error message only if the user did not cancel, then jumps to CancelaProcesso. For
        ' example, if funGeraCargos returns False after the user confirmed cancel, no message is
        ' shown and the check that follows jumps to the cancel exit.
        If chkPensionista.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Servidores Pensionistas."
            If Not funGeraPensionista() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos Pensionistas!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkCargos.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Cargos."
            If Not funGeraCargos() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos Cargos!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If ChkFuncional.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Histórico Funcional."
            If Not funGeraHistoricoFuncional() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do Histórico Funcional!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkfolha.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Folha."
            If Not funGeraFolhaPagamento() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de dados da Folha de pagamento!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkPessoal.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Histórico Pessoal."
            If Not funGeraHistoricoPessoal() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos Históricos Pessoais!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkDependentes.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Dependentes."
            If Not funGeraDependentes() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos Dependentes!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkLotacao.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Lotação."
            If Not funGeraLotacao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração das Lotações!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkClasseNivelFaixa.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Classe Nivel Faixa."
            If Not funGeraClasseNivelFaixa() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração das Classes Níveis e Faixas!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkVanDes.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Vantagem e Desconto."
            If Not funGeraVantagemDesconto() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração das Vantagens e Descontos!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        If chkCodigoVanDes.Value Then
            pnlAviso.Caption = "Aguarde... Gerando Código Vantagem e Desconto."
            If Not funGeraCodigoVantagemDesconto() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos Códigos de Vantagens e Descontos!" & vbCr & "Processo Cancelado!", vbExclamation)
                    GoTo CancelaProcesso
                End If
            End If
        End If
        If locCancela Then GoTo CancelaProcesso

        ' Success exit: hides the progress controls, closes the selection recordset if one was
        ' opened, clears the form and re-enables the buttons.
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        If locSelecionou Then
            snpProcesso.Close()
        End If
        supSMsgBox("Processo de geração concluído.", vbInformation)
        Frame3D12.Enabled = True
        Frame3D2.Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        supLimpaForm(MyBase.Form)
        ' The competence field is refilled from the selection start date as a two-digit month, a
        ' slash and a four-digit year, because supLimpaForm has just cleared it.
        mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        HabilitaBotaoGera()
        Exit Sub

' Reached on failure or cancellation; it restores the screen the same way as the success path and
' also removes the output file.
CancelaProcesso:
        Frame3D12.Enabled = True
        Frame3D2.Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        If locSelecionou Then
            snpProcesso.Close()
        End If
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        ' Errors from Kill are ignored, for example when no file was ever created.
        On Error Resume Next
        Kill(locNmArquivo)
        supLimpaForm(MyBase.Form)
        mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        HabilitaBotaoGera()
    End Sub
    ''' <summary>
    ''' The Gera button is enabled when at least one of the ten category checkboxes is ticked.
    ''' </summary>
    Private Sub HabilitaBotaoGera()
        sbbButtonBar.Buttons("Gera").Enabled = chkPensionista.Value Or _
                chkCargos.Value Or ChkFuncional.Value Or chkfolha.Value Or _
                chkPessoal.Value Or chkDependentes.Value Or chkLotacao.Value Or _
                chkClasseNivelFaixa.Value Or chkVanDes.Value Or chkCodigoVanDes.Value
    End Sub
    ''' <summary>
    ''' Points the directory list at the newly chosen drive.
    ''' </summary>
    Public Sub DriveArquivo_Change()
        On Error GoTo TrataErro
        DirArquivo.Path = DriveArquivo.Drive
        Exit Sub
TrataErro:
        ' Error 68 means the device is unavailable. The drive is reset to the first entry in the
        ' list, and Resume Next continues after the failing assignment, which reaches Exit Sub.
        If Err.Number = 68 Then
            supSMsgBox("Unidade não está disponível!", vbExclamation)
            DriveArquivo.Drive = DriveArquivo.List(0)
            Resume Next
        Else
            supSMsgBox(Err.Description, vbExclamation)
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Answering Yes sets the flag; Gera acts on it only when the current step returns.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                locCancela = True
            Else
                locCancela = False
            End If
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Restores the default pointer while it is over the cancel button.
    ''' </summary>
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkClasseNivelFaixa_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkDependentes_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkfolha_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub ChkFuncional_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkLotacao_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkPensionista_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkPessoal_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkVanDes_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkCodigoVanDes_Click()
        Try
            HabilitaBotaoGera()
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Routes button-bar events by name. Only "Seleciona" and "Gera" are handled, other names are
    ''' ignored, and errors are shown as a translated message.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
                Case "Gera"
                    Call Gera()
            End Select
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the resource-source type code of a budget unit, or 0 when no row matches.
    ''' </summary>
    Public Function BuscaSOLLERIO_UnidadeOrcamentaria_GP(ByVal PLocal As Object) As Short
        ' Nothing assigned to a Short gives 0, which is the result whenever the lookup finds no
        ' row.
        BuscaSOLLERIO_UnidadeOrcamentaria_GP = Nothing
        Dim Sql As String
        Sql = "Select cdTipoFonteRecurso from SOLLERIO_UnidadeOrcamentaria_GP"
        Sql = Sql & " where SOLLERIO_UnidadeOrcamentaria_GP.cdUnidadeOrcamentariaGP = " & Val(Convert.ToString(PLocal))
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABELA_TIPO, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            BuscaSOLLERIO_UnidadeOrcamentaria_GP = glbSnapShot![cdTipoFonteRecurso].Value
        End If
        ' Closed here so the next query can reuse glbSnapShot.
        glbSnapShot.Close()
    End Function
End Class
