' Approves a pending registration update for the CPF in glfnrCPF and copies the proposed data into
' every company database where that person is registered. The request is first confirmed to still
' be pending. The user then confirms a summary of the person's contracts, and duplicate PIS/PASEP
' numbers and the proposed data are checked. Each company row from zzzMontaSqlPessoas is then
' handled in its own transaction on that company's database, after which the original company is
' reopened. On success the request gets status 3, an email is sent and the portal is notified;
' every abort path ends at the Finaliza label, which restores the form's controls.
#Region "Imports"

Imports System.data.OleDb
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Stimulsoft.Report
Imports Stimulsoft.Report.Dictionary
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Forms
Imports VBLibrary.Strings
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

#End Region

Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase
#Region "Declarações"


    ''' <summary>
    ''' Progress panel whose caption is rewritten before each step so the user can see which stage
    ''' or company is being processed.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents fraObservacao As SUControls.SUFrame
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    ''' <summary>
    ''' Grid that gets focus back through supVoltaCampo whenever a validation cancels the approval.
    ''' </summary>
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents trgAnexos As SUControls.SUGrid

#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' Runs the whole approval; it has no return value, and a failure shows a message and jumps to
    ''' Finaliza instead of raising an error.
    ''' </summary>
    Private Sub Aprovar()
        Dim ssql As String
        Dim rsPessoaCadastro As DAORecordset
        Dim rsVerificaParentesco As DAORecordset
        Dim ssqlCadastro As String = ""
        Dim sNotificaEmail As String = ""
        Dim sErroAtualizacao As String = ""
        Dim iEmpresa As Short
        ' Keeps the user's company because the update loop overwrites glbCdEmpresa for each target
        ' company; it is restored after the loop.
        iEmpresa = glbCdEmpresa

        pnlAviso.Visible = True
        pnlAviso.Caption = "Atualiza Cadastro"
        ' Checks that a portal request with status 2 still exists for this instance and CPF; if no
        ' row comes back, the request has been withdrawn and nothing is written.
        ssql = "SELECT * FROM PORTAL_PESSOA"
        ssql = ssql & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
        ssql = ssql & " AND NR_CPF = " & CStr(glfnrCPF)
        ssql = ssql & " AND IN_STATUS = 2"

        If Not supCreateRecordset(ssql, 128, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsVerificaParentesco) Then
            supSMsgBox("Atualização cancelada, ocorreu erro na leitura dos dados." & Err.Number, vbExclamation + vbOKOnly)
            glfGrid.Atualiza()
            supVoltaCampo(trgGrade)
            GoTo Finaliza
        End If

        If rsVerificaParentesco.EOF Then
            supSMsgBox("Esta atualização cadastral foi retirada de análise por solicitação do servidor." & Err.Number, vbExclamation + vbOKOnly)
            rsVerificaParentesco.Close()
            glfGrid.Atualiza()
            supVoltaCampo(trgGrade)
            GoTo Finaliza
        End If
        rsVerificaParentesco.Close()

        ' Builds the confirmation text, which starts with the CPF formatted with dots and a dash,
        ' followed by one line per contract.
        sNotificaEmail = "Será atualizado o cadastro vinculado ao CPF: " & VB6Methods.Format6(glfnrCPF, "000\.000\.000\-00", 0, 0) & vbCr

        glfPessoaLista.MoveFirst()
        While Not glfPessoaLista.EOF
            sNotificaEmail = sNotificaEmail & "Empresa: " & glfPessoaLista.FieldByName("cdEmpresa").AsInteger
            sNotificaEmail = sNotificaEmail & " Contrato: " & VB6Methods.Format6(glfPessoaLista.FieldByName("cdMatricula").AsInteger, "######0-0", 0, 0) & " / " & glfPessoaLista.FieldByName("sqContrato").AsInteger
            sNotificaEmail = sNotificaEmail & " De " & glfPessoaLista.FieldByName("dtAdmissao").AsDate
            ' An empty rescission date shows only as a time of midnight, so the end date is added
            ' only for contracts that have one.
            If glfPessoaLista.FieldByName("dtRescisao").AsDate <> "00:00:00" Then
                sNotificaEmail = sNotificaEmail & " até " & glfPessoaLista.FieldByName("dtRescisao").AsDate
            End If
            sNotificaEmail = sNotificaEmail & vbCr
            glfPessoaLista.MoveNext()

        End While
        ' Rewinds the list so later code reading glfPessoaLista starts again from the first
        ' contract.
        glfPessoaLista.MoveFirst()

        pnlAviso.Visible = False

        sNotificaEmail = sNotificaEmail & vbCr
        sNotificaEmail = sNotificaEmail & "Confirma?"
        ' Answering No stops the approval before any database write.
        If supFMsgBox(sNotificaEmail, MsgBoxStyle.YesNo, 0) = MsgBoxResult.No Then
            GoTo Finaliza
        End If

        pnlAviso.Visible = True
        pnlAviso.Caption = "Verificando Cadastro..."
        pnlAviso.Refresh()

        ' Returns this CPF's rows for the current employer when a nonzero PIS is also held by a
        ' different CPF of the same employer; for example, if CPF X and CPF Y share PIS P, a row
        ' comes back and the user must confirm the duplication.
        ssql = "Select * From GPview_eSocial_EmpresaPessoa A"
        ssql = ssql & " Where tpInscricao = " & glbTpInscricao
        ssql = ssql & " And NrInscricao = " & glbNrInscricao
        ssql = ssql & " And NrCpf = " & glfnrCPF
        ssql = ssql & " And NrPis > 0 "
        ssql = ssql & " And NrPis IN"
        ssql = ssql & " (Select NrPis from GPview_eSocial_EmpresaPessoa B"
        ssql = ssql & " Where tpInscricao = " & glbTpInscricao
        ssql = ssql & " And NrInscricao = " & glbNrInscricao
        ssql = ssql & " and B.NrPis = A.NrPis"
        ssql = ssql & " And B.NrCpf <> A.NrCpf)"

        If Not supCreateRecordset(ssql, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsVerificaParentesco) Then
            Exit Sub
        End If

        If Not rsVerificaParentesco.EOF Then
            If supFMsgBox("PIS/PASEP já informado para outro CPF, deseja duplicar?", MsgBoxStyle.YesNo, 0) = MsgBoxResult.No Then
                rsVerificaParentesco.Close()
                GoTo Finaliza
            End If
        End If
        rsVerificaParentesco.Close()


        pnlAviso.Caption = "Verificando dados não informados..."
        pnlAviso.Refresh()

        ' These two checks do not stop the approval here; only the two proposed-data validations
        ' that follow can cancel it.
        zzzValidaDadosNaoInformados()

        pnlAviso.Caption = "Verificando dados de referência..."
        pnlAviso.Refresh()

        zzzValidaDadosReferenciaUnica()

        pnlAviso.Caption = "Validando dados propostos"
        pnlAviso.Refresh()

        If Not zzzValidaDadosPropostos() Then
            supSMsgBox("Atualização cancelada verifique as críticas na grade.", vbExclamation + vbOKOnly)
            glfGrid.Atualiza()
            supVoltaCampo(trgGrade)
            GoTo Finaliza
        End If

        pnlAviso.Caption = "Validando dados de outras empresas..."
        pnlAviso.Refresh()

        If Not zzzValidaDadosPropostosPorEmpresa() Then
            supSMsgBox("Atualização cancelada verifique as críticas na grade.", vbExclamation + vbOKOnly)
            glfGrid.Atualiza()
            supVoltaCampo(trgGrade)
            GoTo Finaliza
        End If

        ' The full name is required even after the other validations have passed.
        If Trim(glfPessoaDadosPessoa.FieldByName("nmPessoa").AsString) = "" Then
            supSMsgBox("O Nome completo deve ser informado.", vbExclamation + vbOKOnly)
            glfGrid.Atualiza()
            supVoltaCampo(trgGrade)
            GoTo Finaliza
        End If


        pnlAviso.Caption = "Montando cadastro..."
        pnlAviso.Refresh()

        ' Each row of this query is one person in one company and supplies the cdEmpresa, cdPessoa
        ' and nmPessoa used by the loop.
        ssql = zzzMontaSqlPessoas()

        If Not supCreateRecordset(ssql, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsPessoaCadastro) Then
            GoTo Finaliza
        End If

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        pnlAviso.Caption = "Atualizando registro de pessoa..."
        pnlAviso.Refresh()
        ' The proposed values always come from the current row of glfPessoaDadosPessoa; the loop
        ' never advances it, so every company gets the same data.
        glfPessoaDadosPessoa.MoveFirst()
        Do While Not rsPessoaCadastro.EOF
            pnlAviso.Caption = "Atualizando registro de pessoa... " & rsPessoaCadastro.Fields("nmPessoa").Value & "Empresa: " & rsPessoaCadastro.Fields("cdEmpresa").Value
            pnlAviso.Refresh()
            ' The company connection is switched before supBeginTrans, so each transaction covers
            ' only that company's database.
            glbDatabaseEmpresaODBC.Close()
            Call zzzBancoDadosNomeFisico(rsPessoaCadastro.Fields("cdEmpresa").Value)
            glbCdEmpresa = rsPessoaCadastro.Fields("cdEmpresa").Value
            Call Abre_DataBaseEmpresaFisico()
            supBeginTrans()

            ssqlCadastro = MontaSQL_UPDATE(rsPessoaCadastro.Fields("cdPessoa").Value)
            If ssqlCadastro = "" Then
                sErroAtualizacao = "" & vbCr & "Não foi possível atualizar o cadastro na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                supRollback()
            ElseIf InStr(ssqlCadastro, " WHERE cdPessoa = " & rsPessoaCadastro.Fields("cdPessoa").Value) = 0 Then
                sErroAtualizacao = "" & vbCr & "Não foi possível atualizar o cadastro na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                supRollback()
            ElseIf Not supCreateRecordset(ssqlCadastro, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
                sErroAtualizacao = "" & vbCr & "Ocorreu erro na atualização cadastral na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                supRollback()

            Else


                pnlAviso.Caption = "Atualizando endereço... " & "Empresa: " & rsPessoaCadastro.Fields("cdEmpresa").Value & " Pessoa: " & rsPessoaCadastro.Fields("nmPessoa").Value
                pnlAviso.Refresh()

                ' A zero street code sends the address through zzzAtualizaEndereco, and any other
                ' value through zzzRemoveEndereco; a failure in either rolls back this company
                ' only.
                If glfPessoaDadosPessoa.FieldByName("CD_LOGRADOURO").AsInteger = 0 Then
                    If Not zzzAtualizaEndereco(rsPessoaCadastro.Fields("cdPessoa").Value, glbDatabaseEmpresaODBC) Then
                        sErroAtualizacao = "" & vbCr & "Ocorreu erro na atualização do endereço na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                        supRollback()
                        GoTo proximoRegistroPessoa
                    End If
                Else
                    If Not zzzRemoveEndereco(rsPessoaCadastro.Fields("cdPessoa").Value, glbDatabaseEmpresaODBC) Then
                        sErroAtualizacao = "" & vbCr & "Ocorreu erro na atualização do endereço na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                        supRollback()
                        GoTo proximoRegistroPessoa
                    End If
                End If

                pnlAviso.Caption = "Atualizando grau de instrução... " & "Empresa: " & rsPessoaCadastro.Fields("cdEmpresa").Value & " Pessoa: " & rsPessoaCadastro.Fields("nmPessoa").Value
                pnlAviso.Refresh()

                ' The education event is deleted and then inserted again, so each person keeps a
                ' single row for glbcdEventoInstrucao.
                ssql = "DELETE  FROM EventoFuncional WHERE cdPessoa = " & rsPessoaCadastro.Fields("cdPessoa").Value & " AND cdEvento = " & glbcdEventoInstrucao
                If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
                    sErroAtualizacao = "" & vbCr & "Ocorreu erro na atualização do grau de instrução na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                    supRollback()
                    GoTo proximoRegistroPessoa
                End If

                ssql = "INSERT INTO EventoFuncional ("
                ssql = ssql & "cdPessoa, "
                ssql = ssql & "dtEventoOcorrencia, "
                ssql = ssql & "cdEvento, "
                ssql = ssql & "cdOcorrencia, "
                ssql = ssql & "cdNivel, "
                ssql = ssql & "cdMatricula, "
                ssql = ssql & "sqContrato, "
                ssql = ssql & "dsObservacao) "
                ssql = ssql & " VALUES ("
                ssql = ssql & rsPessoaCadastro.Fields("cdPessoa").Value
                ' An invalid or empty conclusion date is written as a fixed fallback date, so the
                ' insert always has a date literal in the #mm/dd/yyyy# form.
                If VB6Methods.IsDate6(glfPessoaDadosPessoa.FieldByName("DT_CONCLUSAO_INSTRUCAO").AsString) Then
                    ssql = ssql & ", #" & VB6Methods.Format6(glfPessoaDadosPessoa.FieldByName("DT_CONCLUSAO_INSTRUCAO").AsDate, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    ssql = ssql & ", #" & VB6Methods.Format6("01/01/1900", "mm/dd/yyyy", 0, 0) & "#"
                End If

                ssql = ssql & ", " & glbcdEventoInstrucao
                ssql = ssql & ", " & glfPessoaDadosPessoa.FieldByName("CD_GRAUINSTRUCAO").AsInteger
                ssql = ssql & ", " & glfPessoaDadosPessoa.FieldByName("CD_CURSOINSTRUCAO").AsInteger
                ' Registration number and contract sequence are zero because the event belongs to
                ' the person, not to a contract.
                ssql = ssql & ", " & 0
                ssql = ssql & ", " & 0
                ssql = ssql & ", " & """" & supDuplicaAspas(" ") & """"
                ssql = ssql & ")"

                If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
                    sErroAtualizacao = "" & vbCr & "Ocorreu erro na atualização do grau de instrução na empresa " & rsPessoaCadastro.Fields("cdEmpresa").Value
                    supRollback()
                    GoTo proximoRegistroPessoa
                End If


                pnlAviso.Caption = "Registrando log da atualização..." & "Empresa:" & rsPessoaCadastro.Fields("cdEmpresa").Value & " Pessoa: " & rsPessoaCadastro.Fields("nmPessoa").Value
                pnlAviso.Refresh()

                ' The log is initialized for the Pessoa record before it is written, and both
                ' calls run inside the open transaction.
                Call modLOG.InicializaLogCadastro("Pessoa", "cdPessoa =" & rsPessoaCadastro.Fields("cdPessoa").Value)
                Call modLOG.GravaLogCadastro("Pessoa", "cdPessoa = " & rsPessoaCadastro.Fields("cdPessoa").Value, rsPessoaCadastro.Fields("cdPessoa").Value)


                ' Cached filter results for this person are removed before the commit, so they are
                ' discarded together with the rest of this company's changes.
                Call modFILTRO.DeletaFiltroResultadoPessoa(rsPessoaCadastro.Fields("cdPessoa").Value, 0)
                supCommitTrans()


            End If
' Every failure jumps here after its rollback; sErroAtualizacao is overwritten each time, so only
' the last failing company is reported.
proximoRegistroPessoa:
            rsPessoaCadastro.MoveNext()

        Loop

        rsPessoaCadastro.Close()

        glbDatabaseEmpresaODBC.Close()

        ' Reopens the user's original company database so the form keeps working against it after
        ' the loop.
        glbCdEmpresa = iEmpresa
        Call Abre_DataBaseEmpresaFisico()


        pnlAviso.Caption = "Finalizando a atualização cadastral..."
        pnlAviso.Refresh()

        ' Any company failure stops the process before the status changes, even though the other
        ' companies may already be committed. For example, with three rows where the second fails,
        ' the first and third stay updated and the request stays pending.
        If sErroAtualizacao <> "" Then
            supSMsgBox("Ocorreu erro na atualização cadastral." & sErroAtualizacao, vbExclamation + vbOKOnly)
            GoTo Finaliza
        End If

        ' The same text is saved with status 3 and then sent as the email body.
        sNotificaEmail = "Alteração cadastral aprovada em " & Now
        If Not zzzGravaStatus(glfnrCPF, 3, sNotificaEmail) Then
            supSMsgBox("Ocorreu erro na atualização cadastral.", vbExclamation + vbOKOnly)
            GoTo Finaliza
        End If

        pnlAviso.Caption = "Enviando email..."
        pnlAviso.Refresh()

        Call Email_Envia(True, sNotificaEmail)

        VB6Methods.Screen6.MousePointer = 0

        pnlAviso.Caption = "Registrando a atualização cadastral no portal do servidor..."
        pnlAviso.Refresh()

        Dim CAS As New clsPortalServidorControleAcesso

        ' Only a True result hides the panel and unloads the form; a False result falls through to
        ' Finaliza and leaves the form open.
        If CAS.AtualizacaoCadastralAprovacao(glfnrCPF) Then
            pnlAviso.Visible = False
            supSMsgBox("Atualização cadastral efetuada com sucesso.", vbInformation + vbOKOnly)
            VB6Methods.Unload6(Me)
            Exit Sub
        End If

' Shared exit path: it re-enables the button bar and both grids, hides the notes frame and resets
' the mouse pointer.
Finaliza:
        pnlAviso.Visible = False
        sbbButtonBar.Enabled = True
        trgGrade.Enabled = True
        trgAnexos.Enabled = True
        fraObservacao.Visible = False
        VB6Methods.Screen6.MousePointer = 0

    End Sub

#End Region


End Class
