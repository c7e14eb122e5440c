' Saves the institutional classification entry (órgão, unidade, departamento and change date)
' typed on the form when the button bar's save event fires. It validates the input and opens a
' transaction. It then loads any existing row with the same key through clsContainerDB, either
' inserting a new row or updating the loaded one, and writes every form field into it. If the
' managing unit (Unidade Gestora) differs from the stored or previous version,
' ClassificacaoInstSRV propagates the change to movements. A TCE log entry is then written and the
' transaction committed. Any failure after error trapping starts ends at L1, which rolls back and
' shows the collected message.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6DateTimeFile
Imports VisualBasic6_Support

Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports Torravo.CP.modFuncoesGerais
Imports Torravo.CP.modFuncoesMensagens
Imports Torravo.CP.modConstantesGerais
Imports SULibrary.modSUSQL
Imports Torravo.CP.modPROJCORP
Imports Torravo.CP.modGeral
Imports Torravo.CP.modFuncoes
Imports Torravo.CP.Geral
Imports GARMETIX.Financeira.Dominio

Imports GARMETIX.Financeira.Aplicacao
Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim db As New clsContainerDB
        Dim dbRec As DAORecordset
        Dim DtHoraAnterior As Date
        Dim gsMsg As String
        Dim regGravado As Boolean
        Dim TpUnidAdm As Short

        gsMsg = ""

        ' These checks run before error trapping and before the transaction begins, so exiting
        ' here leaves nothing to roll back.
        If Not supPermiteGravacao(Me, False, True) OrElse Not supCampoPreenchido(mskDsOrgao) Then Exit Sub

        If mskcdUnidadeGestora.Text = "" Then
            supSMsgBox("Não foi informada a Unidade Gestora da Classificação Institucional.", vbInformation + vbOKOnly)
            mskcdUnidadeGestora.Enabled = True
            subVoltaCampo(mskcdUnidadeGestora)
            Exit Sub
        Else
            ' A combo value of 1 is checked only when the classification is not already
            ' deactivated, so funConsistencia runs only on a change to that state; any text it
            ' puts in gsMsg is shown as the reason.
            If fugRetornaValorCombo(cboSituacaoClassificacao) = 1 AndAlso Not funClassificacaoDesativada() Then
                If Not funConsistencia(False, gsMsg) Then
                    supSMsgBox("Não é possível desativar o cadastro." & vbNewLine & vbNewLine & gsMsg, vbInformation + vbOKOnly)
                    Exit Sub
                End If
            End If
        End If

        ' From here on, any runtime error jumps to L1, which rolls back the transaction.
        On Error GoTo L1
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub
        Screen6.MousePointer = vbHourglass

        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()

        regGravado = False

        ' An empty field becomes 0; otherwise the text is implicitly converted to Short.
        TpUnidAdm = If(mskcdTipoUnidadeAdm.Text = "", 0, mskcdTipoUnidadeAdm.Text)

        With db
            Call .Inicializar("PPAOrgaoUnidade", enuBancoFinanceira.Financeiro, 512)
            .Servico = enumContainerDBServico.EnumContainerDBServicoAltera

            'define campos chave
            .CamposChave = "cdChavePrimaria,cdOrgao,cdUnidade,cdDepartamento,dtAlteracao,ehOrgaoExclusivo"   'define quais campos da chave na alteração

            .FieldByName("cdChavePrimaria").AsInteger = 0
            .FieldByName("cdOrgao").AsInteger = Val(mskcdOrgao.Text)
            .FieldByName("cdUnidade").AsInteger = Val(mskcdUnidade.Text)
            .FieldByName("cdDepartamento").AsInteger = Val(mskcdDepartamento.Text)
            .FieldByName("dtAlteracao").AsDate = VB6Methods.CDate6(mskdtAlteracao.Text)
            .FieldByName("ehOrgaoExclusivo").AsString = If(CheckOrgaoExclusivo.Value = 1, "S", "N")

            ' Fills the container with the row matching the key fields assigned just above, if
            ' any.
            Call .CarregaTodosRegistrosTabela("", True, False)

            'flag para gravação de dados no servidor batch
            glbServico = "Alteração: "
            ' A change date on or before 1/1/1900 after loading is taken to mean no row matched,
            ' so the save becomes an inclusion.
            If .FieldByName("dtAlteracao").AsDate <= #1/1/1900# Then
                glbServico = "Inclusão: "
                ' The two boolean flags tell the lookup whether the unit code and the department
                ' code are zero.
                DtHoraAnterior = funVerificaDataAnterior(mskdtAlteracao.Text, Val(mskcdUnidade.Text) = 0, Val(mskcdDepartamento.Text) = 0)

                ' A returned date different from the typed one means an earlier version exists;
                ' that version's managing unit is compared with the typed one.
                If DtHoraAnterior <> VB6Methods.CDate6(mskdtAlteracao.Text) Then
                    'Verifica se Houve alteração da UG
                    glbSQL = "SELECT * FROM PPAOrgaoUnidade "
                    glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                    glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(DtHoraAnterior)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuSomenteLeitura, glbPlataforma, dbRec) Then
                        GoTo L1
                    End If
                    If dbRec.EOF Then
                        regGravado = False
                    Else
                        If dbRec!cdUnidadeGestora.Value <> mskcdUnidadeGestora.Text Then
                            regGravado = True
                        End If
                    End If
                Else
                    regGravado = False
                End If

                ' The new row starts empty, so the key fields are assigned again below.
                Call .Data.Insert()
            Else
                'Verifica se Houve alteração da UG
                If .FieldByName("cdUnidadeGestora").AsInteger <> Val(mskcdUnidadeGestora.Text) Then
                    regGravado = True
                End If
            End If

            .FieldByName("cdChavePrimaria").AsInteger = 0
            .FieldByName("cdOrgao").AsInteger = Val(mskcdOrgao.Text)
            .FieldByName("cdUnidade").AsInteger = Val(mskcdUnidade.Text)
            .FieldByName("cdDepartamento").AsInteger = Val(mskcdDepartamento.Text)
            .FieldByName("dtAlteracao").AsDate = VB6Methods.CDate6(mskdtAlteracao.Text)

            .FieldByName("dsOrgaoUnidade").AsString = mskDsOrgao.Text
            .FieldByName("dsCampoAtuacao").AsString = mskDsCampoAtuacao.Text
            .FieldByName("dsLegislacao").AsString = mskDsLegislacao.Text
            .FieldByName("cdUnidadeGestora").AsInteger = Val(mskcdUnidadeGestora.Text)
            ' The exercise year comes from the typed change date, e.g. 15/03/2010 gives 2010.
            .FieldByName("dtExercicio").AsInteger = Year(mskdtAlteracao.Text)
            .FieldByName("idOperacao").AsString = "O"   'Produção
            .FieldByName("nrFundamentoLegal").AsString = "0"
            .FieldByName("nrCNPJ").AsString = Trim(mskCNPJ.Text)
            ' Stores the combo's zero-based list position rather than a looked-up code.
            .FieldByName("idUnidOrcam").AsInteger = cbotpUnidOrcam.ListIndex
            .FieldByName("cdTCE").AsString = mskEntidadeExecutoraTCE.Text
            .FieldByName("cdTipoUnidadeAdm_TC").AsInteger = TpUnidAdm
            .FieldByName("ehOrgaoExclusivo").AsString = If(CheckOrgaoExclusivo.Value = 1, "S", "N")
            .FieldByName("idSituacao").AsInteger = fugRetornaValorCombo(cboSituacaoClassificacao)

            ' If Executar returns False, the With block is skipped and control falls through to
            ' L1, rolling back.
            If .Executar() Then

                db = Nothing

                If regGravado Then

                    Dim regClass As New ClassificacaoInstDTO
                    Dim regClassidNeg As New ClassificacaoInstSRV


                    regClass.cdUnidadeGestora = Val(mskcdUnidadeGestora.Text)
                    regClass.cdOrgao = Val(mskcdOrgao.Text)
                    regClass.cdUnidade = Val(mskcdUnidade.Text)
                    regClass.cdDepartamento = Val(mskcdDepartamento.Text)
                    regClass.dtAlteracao = VB6Methods.CDate6(mskdtAlteracao.Text)

                    ' The propagation runs inside the same open transaction, so its failure also
                    ' undoes the row just saved.
                    If regClassidNeg.AlteraUG_Movimentacao(regClass, gsMsg) = False Then
                        GoTo L1
                    End If

                End If

                'flag para gravação de dados no servidor batch
                glbFuncao = Me.Caption
                ' Format6 with "00" pads single digits, e.g. órgão 3 and unidade 1 give "Inclusão:
                ' Órgão 03 Unidade 01" followed by the department caption and code.
                glbServico = glbServico & "Órgão " & VB6Methods.Format6(mskcdOrgao.Text, "00", 0, 0)
                glbServico = glbServico & " Unidade " & VB6Methods.Format6(mskcdUnidade.Text, "00", 0, 0)
                glbServico = glbServico & mskcdDepartamento.Caption & VB6Methods.Format6(mskcdDepartamento.Text, "00", 0, 0)
                'flag para gravação de dados no servidor batch, passado as variaveis para o log
                If Not funIncluiLogTCE(VariaveisGlobais.glbDtMovimento, glbServico, "OrgaoUnidade", Val(mskcdOrgao.Text) & "/&" & Val(mskcdUnidade.Text) & "/&") Then GoTo L1

                ' The commit happens only after the row, any managing-unit propagation and the TCE
                ' log have all succeeded.
                sugCommitTrans()

                Call SubEnviarLogRemoto()

                Screen6.MousePointer = vbDefault


                ' The form is cleared only on a successful save, leaving the user's input in place
                ' after a failure.
                Call subLimpaTudo()
                Screen6.MousePointer = vbDefault
                Exit Sub

            End If
        End With

' This point is reached by an explicit GoTo, a trapped runtime error, or a False result from
' Executar; gsMsg carries any message set by the failing step.
L1:     sugRollback()
        sugTrataMensagensSistema(gsMsg)

    End Sub

End Class
