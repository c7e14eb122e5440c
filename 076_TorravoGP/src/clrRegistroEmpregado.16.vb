' Handles part of the employee registration screen: the employment-bond lookup, the contract-copy
' panel, full deletion of an employee contract, additional work locations, and payslip-location
' history. The methods share state through form-level globals (glb*, glf*, loc*) and the masked
' fields, so glfcdMatricula and mskSqContrato must hold the current contract before the delete or
' save paths run. Deletion first runs relationship and contest checks, then a confirmation and an
' authorization check. It then opens a transaction that removes the contract row and its related
' tables, commits, and only afterwards clears queued eSocial events. Additional locations are
' edited in a dialog, held in funcLocalAdicionalDTO, and written later with a log entry.
Imports GARMETIX.eSocial
Imports Torravo.GP.FilaEnvioeSocial.inclusaoFila
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GARMETIX.eSocial.Layouts
Imports GP.Dominio.eSocial
Imports GP.DAO

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    ''' <summary>
    ''' Panel holding the copy fields; cmdCopia_Click clears it, shows it, and centres it when
    ''' running on the desktop.
    ''' </summary>
    Public WithEvents panCopia As ISUPictureBox
    ''' <summary>
    ''' Payslip location field; subGravaHistoricoContraCheque compares its text with
    ''' locArmazenaContraCheque to detect a change.
    ''' </summary>
    Public WithEvents mskcdLocalCCheque As ISUMask

    ''' <summary>
    ''' Fills the shared glb* globals that supConsultaTabela reads to build and run the lookup, then
    ''' takes the chosen code back from glbItemSelect.
    ''' </summary>
    Public Sub mskCdVinculoEmpregaticio_ButtonClick()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Vínculo na Empresa"
            glbNomeTabela = "VinculoEmpregaticio"
            ' glbCampo and glbNomeColunas are bracketed lists matched by position, so the header
            ' Código shows CdVinculoEmpregaticio and Descrição shows DsVinculoEmpregaticio.
            glbCampo = "[CdVinculoEmpregaticio] [DsVinculoEmpregaticio]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdVinculoEmpregaticio"
            glbSQL = "SELECT * " & vbNewLine _
                   & "                        FROM VinculoEmpregaticio" & vbNewLine _
                   & "                    ORDER BY DsVinculoEmpregaticio"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, and the field keeps its previous
            ' value.
            If glbItemSelect <> "" Then
                mskCdVinculoEmpregaticio.Text = glbItemSelect
                ' The description is read again from the table by code rather than taken from the
                ' dialog.
                mskCdVinculoEmpregaticio.Description = ProcuraVinculoEmpregaticio(mskCdVinculoEmpregaticio.Text)
                supVoltaCampo(mskCdVinculoEmpregaticio)
                ' The TAB keystroke moves focus on from the field, as if the user had typed the
                ' code.
                SendKeys("{TAB}", False)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, "CAD_FUNCIONARIO.cmdVinculo.Click")

        End Try

    End Sub

    ''' <summary>
    ''' Clears every copy input so values from an earlier copy do not carry over, then opens the
    ''' panel with focus on the registration field.
    ''' </summary>
    Private Sub cmdCopia_Click()

        Try

            mskcdMatriculaCopia.Clear()
            mskcdDigitoCopia.Clear()
            msksqContCopia.Clear()
            mskcdMatriculaSubsCopia.Clear()
            msksqContSubsCopia.Clear()
            mskdtAdmissaoCopia.Clear()
            mskdtFimMovimentoCopia.Clear()

            ' The three fields for the substitute registration, contract and end-of-movement date
            ' are visible only when glfSuplementar is True.
            If glfSuplementar Then
                mskcdMatriculaSubsCopia.Visible = True
                msksqContSubsCopia.Visible = True
                mskdtFimMovimentoCopia.Visible = True
            Else
                mskcdMatriculaSubsCopia.Visible = False
                msksqContSubsCopia.Visible = False
                mskdtFimMovimentoCopia.Visible = False
            End If

            'verifica se está no desktop
            If supAmbienteDesktop() Then
                ' Centres the panel: a form 6000 high with a panel 2000 high gives Top = 2000. The
                ' CObj calls reach these members through late binding on the runtime object.
                CObj(panCopia).Top = (Me.Form.Height - CObj(panCopia).Height) / 2
                CObj(panCopia).Left = (Me.Form.Width - CObj(panCopia).Width) / 2
                CObj(panCopia).BringToFront()
            End If

            panCopia.Visible = True
            DesabilitaBotoesCopia()
            supVoltaCampo(mskcdMatriculaCopia)

        Catch ex As Exception
            supTrataErro(Err, "CAD_FUNCIONARIO.cmdCopia.Click")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the contract identified by glfcdMatricula and mskSqContrato. On Error routes every
    ''' runtime error, and each explicit GoTo, to Trata_Erro, where supVerificaErro decides what
    ''' happens next.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim rsConcurso As DAORecordset
        Dim rsFuncionario As DAORecordset
        Dim strLog As String = ""
        Dim pdtToday As String
        Dim intCdPessoa As Integer
        Dim intIndex As Short
        Dim blnEnvioeSocial As Boolean
        Dim objCadastroVariavelFunc As New clsCadastroVariavelFunc
        Dim datRotinas As New clseSocialValida

        On Error GoTo Trata_Erro

        ' Each relationship check exits before any data changes, so nothing needs rolling back at
        ' this stage.
        If ProcuraFuncRelacionamentos("Beneficiario") Then
            Call supSMsgBox("Existe Beneficiário cadastrado para este funcionário.", vbExclamation)
            Exit Sub
        End If

        If ProcuraFuncRelacionamentos("MovimentoFixo") Then
            Call supSMsgBox("Existe Movimento Fixo cadastrado para este funcionário.", vbExclamation)
            Exit Sub
        End If

        If ProcuraFuncRelacionamentos("FichaFinanceira") Then
            Call supSMsgBox("Existe Ficha Financeira cadastrada para este funcionário.", vbExclamation)
            Exit Sub
        End If

        If ProcuraFuncRelacionamentos("DependenteVerba") Then
            Call supSMsgBox("Existe Dependente cadastrado para este funcionário.", vbExclamation)
            Exit Sub
        End If

        If Not glfFactoryTriggerTCE.CriticaExcluir(locParametrosTCE) Then
            Exit Sub
        End If

        ' The loop starts at 1, so slot 0 of locArrayConcurso is never checked, and slots with a
        ' blank cdTipoConcurso are skipped.
        For intIndex = 1 To UBound6(locArrayConcurso, 1)
            If Trim(locArrayConcurso(intIndex).cdTipoConcurso) <> "" Then
                pdtToday = "SELECT * " & vbNewLine _
                         & "                             FROM CONC_Concurso " & vbNewLine _
                         & "                            WHERE cdTipoConcurso = " & locArrayConcurso(intIndex).cdTipoConcurso & vbNewLine _
                         & "                              AND cdNroAno       = " & locArrayConcurso(intIndex).cdNroAno
                If Not supCreateRecordset(pdtToday, tpConsultaPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenSnapshot, glbPlataforma, rsConcurso) Then
                    Exit Sub
                End If
                If Not rsConcurso.EOF Then
                    ' A prorrogation date, when present, takes precedence over the validity date.
                    ' Both are compared as yyyymm text, so the comparison follows calendar order:
                    ' reference 202405 against 202403 blocks the deletion.
                    If IsDate6(rsConcurso.Item("dtProrrogacao").Value) Then
                        If Format6(glbDtRef, "yyyymm", 0, 0) > Format6(rsConcurso.Item("dtProrrogacao").Value, "yyyymm", 0, 0) Then
                            Call supSMsgBox("Concurso com data de prorrogação menor que a data de competência.", vbExclamation)
                            rsConcurso.Close()
                            Exit Sub
                        End If
                    ElseIf IsDate6(rsConcurso.Item("dtValidade").Value) Then
                        If Format6(glbDtRef, "yyyymm", 0, 0) > Format6(rsConcurso.Item("dtValidade").Value, "yyyymm", 0, 0) Then
                            Call supSMsgBox("Concurso com data de validade menor que a data de competência.", vbExclamation)
                            rsConcurso.Close()
                            Exit Sub
                        End If
                    End If
                End If
                rsConcurso.Close()
            End If
        Next intIndex

        ' Evaluated before any delete runs, while the contract still exists. The result is passed
        ' to both eSocial queue cleanups after the commit.
        blnEnvioeSocial = TrabalhadorSemVinculoESocial(glfcdMatricula, CInt(mskSqContrato.Text))
        If supFMsgBox("Serão excluídos os Históricos e Tabelas que se relacionam à Matrícula (caso houver). Confirma?", _
                      vbYesNo + vbQuestion, 0) <> vbYes Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The transaction opens only after every check, the confirmation and the authorization
        ' have passed.
        supBeginTrans()

        ' cdPessoa is looked up only for registrations below 9999990. If the query fails,
        ' intCdPessoa stays 0.
        If glfcdMatricula < "9999990" Then
            pdtToday = "SELECT f.CdPessoa " & vbNewLine _
                     & "                         FROM FUNCIONARIO F " & vbNewLine _
                     & "                        WHERE F.cdMatricula = " & glfcdMatricula & " " & vbNewLine _
                     & "                          AND F.sqContrato  = " & Val(mskSqContrato.Text)
            If supCreateRecordset(pdtToday, tpConsultaPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenSnapshot, glbPlataforma, rsFuncionario) Then
                intCdPessoa = rsFuncionario.Item("cdPessoa").Value
            End If
        End If

        ' The TCE parameter fields are set from the current contract before Excluir reads them.
        locParametrosTCE.FieldByName("CdMatricula").Value = glfcdMatricula
        locParametrosTCE.FieldByName("SqContrato").Value = Val(mskSqContrato.Text)
        ' If Excluir fails, the transaction is rolled back before control jumps to the error
        ' handler.
        If Not glfFactoryTriggerTCE.Excluir(locParametrosTCE) Then
            supRollback()
            GoTo Trata_Erro
        End If

        strLog = "EXC FUNCIONARIO - Matricula:" & CStr(glfcdMatricula)
        strLog = strLog & " ;Contrato:" & mskSqContrato.Text
        strLog = strLog & " ;Cargo:" & mskCdCargo.Text
        strLog = strLog & " ;Faixa Salarial:" & mskCdFaixaSal.Text
        supLogAtualizacao(sbbButtonBar.Menu, strLog)

        ' The main row is deleted first, then the internship and process-history rows, then every
        ' table found by ExcluiTabelas.
        pdtToday = "DELETE FROM Funcionario " & vbNewLine _
                 & "                         WHERE cdMatricula = " & glfcdMatricula & " " & vbNewLine _
                 & "                           AND sqContrato  = " & Val(mskSqContrato.Text)
        If Not supCreateRecordset(pdtToday, tpConsultaPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecuteSQL, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        pdtToday = "DELETE FROM FuncionarioEstagio " & vbNewLine _
                 & "                         WHERE cdMatricula = " & glfcdMatricula & " " & vbNewLine _
                 & "                           AND sqContrato  = " & Val(mskSqContrato.Text)
        If Not supCreateRecordset(pdtToday, tpConsultaPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecuteSQL, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        pdtToday = "DELETE FROM HistoricoFuncionarioProcesso " & vbNewLine _
                 & "                         WHERE CD_MATRICULA = " & glfcdMatricula & " " & vbNewLine _
                 & "                           AND SQ_CONTRATO  = " & Val(mskSqContrato.Text)
        If Not supCreateRecordset(pdtToday, tpConsultaPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecuteSQL, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' ExcluiTabelas returns False on the first table it cannot clear.
        If Not ExcluiTabelas() Then
            GoTo Trata_Erro
        End If

        GeraNrFichaRegistro()
        glfExameToxicologicoBLL.ExcluiExames(glfcdMatricula, CShort(Val(mskSqContrato.Text)))

        If Not MolestiaGrave.ExcluiPelaMatricula(glfcdMatricula, CShort(Val(mskSqContrato.Text))) Then
            GoTo Trata_Erro
        End If

        ' This loop starts at 0 and skips empty slots. Each variable-registration object has its
        ' data deleted for the contract, and its slot is then set to Nothing.
        For intIndex = 0 To UBound6(objCadastrosVariavelVisual, 1)
            If Not objCadastrosVariavelVisual(intIndex) Is Nothing Then
                objCadastroVariavelVisual = objCadastrosVariavelVisual(intIndex)
                objCadastroVariavelFunc.ExcluiDados(objCadastroVariavelVisual.CadastroVariavel, _
                                                    glfcdMatricula, _
                                                    CShort(mskSqContrato.Text), _
                                                    objCadastrosVariavelVisual(intIndex).GridDados.Dados)
                objCadastrosVariavelVisual(intIndex) = Nothing
            End If
        Next intIndex

        objCadastroVariavelVisual = Nothing
        objCadastroVariavelFunc = Nothing

        locParametrosTCE.FieldByName("CdMatricula").Value = glfcdMatricula
        locParametrosTCE.FieldByName("SqContrato").Value = Val(mskSqContrato.Text)
        If Not glfFactoryTriggerTCE.Excluir(locParametrosTCE) Then
            supRollback()
            GoTo Trata_Erro
        End If

        'SIGEPWEB-3633 - Auditoria Cadastro Dados
        GravaLogCadastroAtualizacao(TpLog.tpcadastro, "EXC", TpSituacao.TPSituacao_Sucesso, _
                                    glfcdMatricula & " " & mskSqContrato.Text, "cdMatricula", _
                                    "Matr.=" & glfcdMatricula & "/" & mskSqContrato.Text, " ")

        FiltroResultadoDeleta(glfcdMatricula, mskSqContrato.Text, 0)

        ' Current additional locations and their history are removed inside the same transaction,
        ' before the commit.
        DeletarLocaisAdicionais()

        ' The eSocial queue deletions below run after this commit, outside the transaction.
        supCommitTrans()

        'Excluir Lote FilaESocial( Leiaute 2.0 ) com codigo da configuração 2200
        If funHabilitaeSocial("Empregado", False) AndAlso eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then
            ' Runs only when eSocial is enabled for Empregado and the initial load of event S2200
            ' has been sent. The S2400 block below follows the same rule for its own event.
            ExcluirFilaESocial(glfcdMatricula, CInt(mskSqContrato.Text), blnEnvioeSocial)
        End If

        'Excluir Lote FilaESocial( Leiaute 2.0 ) com codigo da configuração 2400
        If funHabilitaeSocial("Empregado", False) AndAlso eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2400, 0) Then
            ExcluirFilaESocial2400(glfcdMatricula, CInt(mskSqContrato.Text), blnEnvioeSocial)
        End If

        supLimpaForm(Me.Form)
        supLimpaForm(Me.Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' A supVerificaErro result of 1 retries the failing statement with Resume, and 2 clears the form.
' Any other value simply leaves the Sub.
Trata_Erro:

        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                Call supLimpaForm(Me.Form)
        End Select

    End Sub

    ''#Description       : Grava na tabela de Log apenas os dados que forem alterados no registro.
    Private Sub SubGravarDadosLog()

        Dim oHistorico As HistFuncLocalAdicional
        Dim dtmCompetencia As Date

        ' The log history is built for the reference month glbDtRef and receives the changes
        ' collected by the DAO. Clearing the DAO afterwards means the next save logs only its own
        ' changes.
        dtmCompetencia = glbDtRef

        oHistorico = New HistFuncLocalAdicional(dtmCompetencia)
        oHistorico.AdicionarLog(funcLocalAdicionalDAO.ObterDadosLog())
        funcLocalAdicionalDAO.LimparDados()

    End Sub

    ''' <summary>
    ''' Does nothing unless the location dialog has returned data. The DTO is set to Nothing after
    ''' saving, so the same edits are written only once.
    ''' </summary>
    Private Sub GravaDadosLocalAdicional()
        If funcLocalAdicionalDTO IsNot Nothing Then

            'Necessário deletar todos antes de salvar para caso de um local adicional 
            'de uma data de inicio for alterado para 02 (dois)
            If funcLocalAdicionalDTO.EhDeletarTodos Then
                'Caso seja atribuido dois locais adicionais sem data fim
                'e o primeiro seja alterado para 02(dois), somente deletar todos
                funcLocalAdicionalDAO.DeletarTodos(glfcdMatricula, mskSqContrato.Text)
            ElseIf funcLocalAdicionalDTO.Deletados.Count > 0 Then
                funcLocalAdicionalDAO.Deletar(funcLocalAdicionalDTO.Deletados)
            End If

            ' The save runs after the deletes, so a location that is removed and re-entered in one
            ' edit is not lost.
            funcLocalAdicionalDAO.Salvar(funcLocalAdicionalDTO.DadosSalvos)
            SubGravarDadosLog()
            funcLocalAdicionalDTO = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Opens the additional-location dialog for the current registration and contract. Any edits
    ''' not yet saved are passed in, so opening the dialog again keeps them.
    ''' </summary>
    Public Sub btnAdicionarLocal_Click()

        Dim abrirTela = New frmFuncLocalAdicional

        abrirTela.SetarMatriculaContrato(glfcdMatricula, mskSqContrato.Text)

        If funcLocalAdicionalDTO IsNot Nothing Then
            abrirTela.SetaDadosAnteriores(funcLocalAdicionalDTO)
        End If

        abrirTela.ShowDialog()

        ' Whatever the dialog returns replaces the pending DTO until GravaDadosLocalAdicional
        ' writes it.
        funcLocalAdicionalDTO = abrirTela.ObterDadosTela()

    End Sub

    ''' <summary>
    ''' Removes all additional locations and their history for the contract. The delete path calls
    ''' this inside its transaction.
    ''' </summary>
    Public Sub DeletarLocaisAdicionais()
        funcLocalAdicionalDAO.DeletarTodos(glfcdMatricula, mskSqContrato.Text)

        ' A history DAO is created on each call, using the company ODBC connection.
        Dim histFuncionarioLocalAdicional = New Global.GP.DAO.HistFuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)
        histFuncionarioLocalAdicional.DeletarTodos(glfcdMatricula, mskSqContrato.Text)
    End Sub

    ''' <summary>
    ''' Returns True only when the catalog query succeeds and every listed table accepts the delete.
    ''' </summary>
    Public Function ExcluiTabelas() As Boolean


        ' Lists every user table (Type 'U') that has both a cdmatricula and a sqcontrato column,
        ' except tables whose names start with DORVOLIX_EVENTO.
        If Not supCreateRecordset("SELECT sysobjects.name" & vbNewLine _
                                & "                        FROM syscolumns, sysobjects, syscolumns AS sys1" & vbNewLine _
                                & "                       WHERE syscolumns.Id   = sysobjects.Id" & vbNewLine _
                                & "                         AND syscolumns.id   = sysobjects.id" & vbNewLine _
                                & "                         AND syscolumns.name = 'cdmatricula'" & vbNewLine _
                                & "                         AND sysobjects.id   = syscolumns.id" & vbNewLine _
                                & "                         AND sys1.Id         = sysobjects.Id" & vbNewLine _
                                & "                         AND sys1.id         = sysobjects.id" & vbNewLine _
                                & "                         AND sys1.name       = 'sqcontrato'" & vbNewLine _
                                & "                         AND sysobjects.id   = sys1.id" & vbNewLine _
                                & "                         AND NOT(sysobjects.name LIKE 'DORVOLIX_EVENTO%')" & vbNewLine _
                                & "                         AND sysobjects.Type = 'U'", tpConsultaPadrao, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenSnapshot, glbPlataforma, snpWork) Then
            Return False

        End If

        ' Issues one DELETE per listed table name, on snpWork.
        Do Until snpWork.EOF
            ' The contract number comes from Val of the field text, so text that is not numeric
            ' gives 0.
            If Not supCreateRecordset("DELETE * " & vbNewLine _
                                    & "                         FROM " & snpWork.Item("Name").Value & vbNewLine _
                                    & "                        WHERE cdMatricula = " & glfcdMatricula & vbNewLine _
                                    & "                          AND sqContrato  = " & Val(mskSqContrato.Text), tpConsultaPadrao, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpExecuteSQL, _
                                    glbPlataforma, snpWork) Then
                snpWork.Close()
                Return False
            End If
            snpWork.MoveNext()
        Loop

        snpWork.Close()

        Return True

    End Function

    ''' <summary>
    ''' Returns the cdLocalCCheque stored on the contract row, or 0 when the query fails or finds no
    ''' row. Val turns the Object arguments into numbers, so "0012" becomes 12.
    ''' </summary>
    Private Function funVerificaContraChequeAtual(ByVal pcdMatricula As Object, ByVal pSqContrato As Object) As Short

        Dim uRs As DAORecordset
        Dim intcdLocalCCheque As Short
        intcdLocalCCheque = 0

        If supCreateRecordset("SELECT * " & vbNewLine _
                            & "                                   FROM Funcionario " & vbNewLine _
                            & "                                  WHERE cdMatricula = " & Val(pcdMatricula) & vbNewLine _
                            & "                                    AND SqContrato  = " & Val(pSqContrato), tpConsultaPadrao, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenSnapshot, glbPlataforma, uRs) = True Then
            If Not uRs.EOF Then
                intcdLocalCCheque = uRs.Item("cdLocalCCheque").Value
            End If
            uRs.Close()
        End If

        funVerificaContraChequeAtual = intcdLocalCCheque

    End Function

    ''' <summary>
    ''' Returns True when a payslip-location history row exists for the contract in the reference
    ''' month. The date is built from glbDtRef, month first, inside # delimiters.
    ''' </summary>
    Private Function funVerificaLocalHistoricoCCheque(ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal PdtCompetencia As Object) As Boolean

        Dim uRs As DAORecordset
        funVerificaLocalHistoricoCCheque = False

        If supCreateRecordset("SELECT * " & vbNewLine _
                            & "                                   FROM HistoricoLocalContraCheque " & vbNewLine _
                            & "                                  WHERE cdMatricula   = " & Val(pcdMatricula) & vbNewLine _
                            & "                                    AND SqContrato    = " & Val(pSqContrato) & vbNewLine _
                            & "                                    AND dtCompetencia = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#", _
                              tpConsultaPadrao, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpOpenSnapshot, _
                              glbPlataforma, _
                              uRs) = True Then

            If Not uRs.EOF Then
                funVerificaLocalHistoricoCCheque = True
            End If
            uRs.Close()
        End If

    End Function

    ''' <summary>
    ''' Records payslip-location history only when glfdtCopiaContrato differs from glbDtRef and the
    ''' location no longer matches locArmazenaContraCheque. The service string passed depends on
    ''' whether the month already has a history row.
    ''' </summary>
    Private Sub subGravaHistoricoContraCheque()

        Dim pcdMatriculaContrato As String

        ' Registration and check digit are joined as text; for example, "123" and "4" become
        ' "1234" before Val converts them.
        pcdMatriculaContrato = mskCdMatricula.Text & mskCdDigito.Text

        'Alteração Histórico Contra cheque
        If glfdtCopiaContrato <> glbDtRef AndAlso locArmazenaContraCheque <> mskcdLocalCCheque.Text Then
            If funVerificaLocalHistoricoCCheque(pcdMatriculaContrato, mskSqContrato.Text, glbDtRef) Then
                'sigepweb-960
                If Format6(mskDtAdmissao.Text, "yyyymm", 0, 0) > Format6(glbDtRef, "yyyymm", 0, 0) Then
                    glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
                Else
                    glfHistorico.DataInicioHistorico = glbDtRef
                End If
                glfHistorico.Servico(CStr(18) & "|" & CStr(3) & "|" & CStr(locArmazenaContraCheque), Nothing)
            Else
                'sigepweb-960
                If Format6(mskDtAdmissao.Text, "yyyymm", 0, 0) > Format6(glbDtRef, "yyyymm", 0, 0) Then
                    glfHistorico.DataInicioHistorico = Format6("01/" & Format6(mskDtAdmissao.Text, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
                Else
                    glfHistorico.DataInicioHistorico = glbDtRef
                End If
                glfHistorico.Servico(CStr(18) & "|" & CStr(1) & "|" & CStr(locArmazenaContraCheque), Nothing)
            End If
        End If

    End Sub

End Class
