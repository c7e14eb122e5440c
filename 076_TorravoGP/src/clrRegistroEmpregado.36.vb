' Handles focus entry and exit for the fields of the employee registration form controller. On
' entry, some fields are prefilled: the next registration number, or a default vacation type. On
' exit, a field's code is checked against the company database, its Description is filled from the
' lookup, and a failure shows a message and usually sends focus back to the field. The handlers
' share form-level glf values and compare the current cargo, faixa and payment fields with the
' earlier values stored in them. The code 999999 in mskCdMatricula calls TrataFuncionarioPadrao
' and skips several checks, and every exception goes to supTrataErro.
#Region "Option"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports"

Imports System.Data.Odbc
Imports GP.Comum
Imports SULibrary.clsWindowsSecurity
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUString
Imports SULibrary.modSUCriptografia
Imports VBLibrary
Imports SUControls

#End Region

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador


#Region "Objetos de controle"

    'Selecao funcionario automatica

    'Sustab1

    'Sequencia de Contrato

    'Button Bar

    'CBO Situacao Funcional

    'Matricula 
    'Cargo

    'Matricula - Copia 

    'Nivel - Faixa 

    'Classificacao

    'Matricula Titular 

    'Contrato titular

    'Verba de Salario

    'Tipo de Aposetadoria

    'Tipo de Pagamento

    'Ferias
    Public WithEvents chkInFerias As ISUCheckBox
    ''' <summary>
    ''' mskCdTipoFerias is only enabled and defaulted while chkInFerias is not unchecked; its Leave
    ''' handler requires a registered type in that state and accepts zero otherwise.
    ''' </summary>
    Public WithEvents mskCdTipoFerias As ISUMask

    'Aviso Previo - Digito 

    'Faixa Salarial

    'Situacao

    'Cod Sindicato

    'Turno
    Public WithEvents mskcdTurno As ISUMask

    'Motivo
    Public WithEvents mskCdMotivoAlteracao As ISUMask
    ''' <summary>
    ''' The code in this field is validated against the IR table for the current reference date
    ''' glbDtRef, not just by code.
    ''' </summary>
    Public WithEvents mskcdTabelaIRRF As ISUMask

#End Region

#Region "Variáveis Globais"

#End Region

#Region "Busca - ProximoCodigo"

#Region "mskCdMatricula"

    'UPGRADE_NOTE: mskCdMatricula.Enter foi atualizado para mskCdMatricula_Enter. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdMatricula_Enter()
        Try

            ' Prefill only when a person is loaded and the field holds no number; Val("") is 0, so
            ' a blank field counts as empty, and an existing matricula is never replaced.
            If glfcdpessoa > 0 And Val(mskCdMatricula.Text) = 0 Then

                ' Editing is enabled on the selection objects before the generated number is
                ' written into the field.
                SelecaoFuncionario.HabilitarAlterarDadosNosObjetos()

                ' Here only glfSuplementar varies, and the other arguments are fixed; the copy
                ' field below passes the current matricula, contract and digit instead.
                mskCdMatricula.Text = ProximaMatricula(glfSuplementar, 0, 0, 0, 1, 0)

            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    'UPGRADE_NOTE: mskCdMatricula.Leave foi atualizado para MskCdMatricula_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub MskCdMatricula_Leave()

        Try

            If Not supValidaCampo(mskCdMatricula) Then
                Exit Sub
            End If

            If mskCdMatricula.Text <> "" Then
                ' The matricula and check digit are joined as numbers and then as text: "001234"
                ' with digit "5" gives 1234 and 5, so "12345" and 12345. A blank digit gives Val
                ' 0, so the result is 12340.
                glfcdMatricula = CInt(CStr(Val(mskCdMatricula.Text)) & CStr(Val(mskCdDigito.Text)))
                ' This is an exact text comparison, made after glfcdMatricula has already been set
                ' from the field.
                If mskCdMatricula.Text = "999999" Then
                    TrataFuncionarioPadrao()
                End If

            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    'UPGRADE_NOTE: mskcdMatriculaCopia.Enter foi atualizado para mskcdMatriculaCopia_Enter. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdMatriculaCopia_Enter()

        Try

            ' Uses the same guard as matricula entry: a person must be loaded and the copy field
            ' must be blank or zero.
            If glfcdpessoa > 0 And Val(mskcdMatriculaCopia.Text) = 0 Then

                ' The next number is computed from the current matricula, contract sequence and
                ' digit read from the form.
                mskcdMatriculaCopia.Text = ProximaMatricula(glfSuplementar, Val(mskCdMatricula.Text), Val(mskSqContrato.Text), Val(mskCdDigito.Text), If(glfSuplementar = False, Not glfSuplementar, 1), 0)

            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#Region "mskcdMatriculaTit"

    'UPGRADE_NOTE: mskcdMatriculaTit.Leave foi atualizado para mskcdMatriculaTit_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskcdMatriculaTit_Leave()

        Dim strSQL As String = ""
        Dim ctnMatricula As New SULibrary.clsContainer

        Try

            ' A blank field is turned into "0" so that the zero test below treats "no titular" the
            ' same whether it was typed or left empty.
            If CStr(mskcdMatriculaTit.Text) = "" Then
                mskcdMatriculaTit.Text = "0"
            End If

            If Val(mskcdMatriculaTit.Text) = 0 Then
                Exit Sub
            End If

            ' When an entity code is set, the titular lookup is skipped and focus goes straight to
            ' the titular contract field.
            If Val(mskcdEntidade.Text) > 0 Then
                Call supVoltaCampo(msksqContratoTit)
                Exit Sub
            End If

            If Not supValidaCampo(mskcdMatriculaTit) Then
                Exit Sub
            End If

            ' Wrapping the field in Val makes the condition a plain number, so "00123" and "123"
            ' query the same matricula.
            strSQL = "SELECT sqContrato " & vbNewLine & _
                     "                        FROM Funcionario F   " & vbNewLine & _
                     "                       WHERE F.cdMatricula = " & Val(mskcdMatriculaTit.Text)


            ctnMatricula.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

            ' One contract row is copied directly. Several rows open the Contrato lookup with
            ' glbParametro carrying the matricula, and an empty glbItemSelect (nothing chosen)
            ' leaves the field unchanged. No rows means the matricula does not exist.
            If ctnMatricula.Count > 0 Then
                If ctnMatricula.Count = 1 Then
                    msksqContratoTit.Text = ctnMatricula.FieldByName("sqContrato").AsString
                Else
                    glbParametro = mskcdMatriculaTit.Text
                    Call ConsultaTabela("Contrato", "")
                    If CBool(glbItemSelect <> "") Then
                        msksqContratoTit.Text = CType(glbItemSelect, String)
                    End If
                End If

                Call supVoltaCampo(msksqContratoTit)
                ' After focus is placed on the contract field, a Tab keystroke moves on from it.
                Call SendKeys("{Tab}", False)
            Else
                Call supSMsgBox("Matrícula não cadastrada.", MB_ICONEXCLAMATION)
                Call supVoltaCampo(mskcdMatriculaTit)
                ctnMatricula = Nothing
                Exit Sub
            End If

            If CStr(msksqContratoTit.Text) <> "" Then
                ' Compared as trimmed text, matricula "1234" with digit "5" and contract "1"
                ' matches titular "12345" with contract "1", which is rejected as the same
                ' contract.
                If Trim(mskcdMatriculaTit.Text) = Trim(CStr(mskCdMatricula.Text) & CStr(mskCdDigito.Text)) And _
                          CStr(msksqContratoTit.Text) = CStr(mskSqContrato.Text) Then

                    Call supSMsgBox("Matrícula/Sequência de contrato deve ser diferente do contrato atual!", MB_ICONEXCLAMATION)
                    mskcdMatriculaTit.Clear()
                    msksqContratoTit.Clear()
                    Call supVoltaCampo(mskcdMatriculaTit)
                    ctnMatricula = Nothing
                    Exit Sub
                End If
            End If

            'Se for suplementar, verifica se a matrícula informada é da mesma pessoa (titular)
            If cboSituacaoFuncional.ListIndex = 2 Then

                ' The two contracts are linked through persons that share a CPF number. A row
                ' comes back only when the titular matricula belongs to the same CPF as the
                ' current contract and is not the same matricula and sequence. Placeholders {1}{2}
                ' join the matricula and digit text directly, e.g. "1234" and "5" become 12345.
                strSQL = String.Format("SELECT TOP 1 F.cdMatricula" & vbNewLine & _
                                       "                             FROM Funcionario F " & vbNewLine & _
                                       "                                 INNER JOIN Pessoa P       ON P.cdPessoa  = F.cdPessoa " & vbNewLine & _
                                       "                                 INNER Join Pessoa PE      ON PE.NrCPF    = P.NrCPF" & vbNewLine & _
                                       "                                 INNER JOIN Funcionario FP ON FP.cdPessoa = PE.cdPessoa" & vbNewLine & _
                                       "                            WHERE F.cdMatricula  = {0}" & vbNewLine & _
                                       "                              AND FP.cdMatricula = {1}{2}" & vbNewLine & _
                                       "                              AND FP.sqContrato  = {3}" & vbNewLine & _
                                       "                              AND (" & vbNewLine & _
                                       "                                     F.cdMatricula   <> FP.cdMatricula " & vbNewLine & _
                                       "                                     OR F.sqContrato <> FP.sqContrato" & vbNewLine & _
                                       "                                  )", _
                                            Me.mskcdMatriculaTit.Text, Me.mskCdMatricula.Text, Me.mskCdDigito.Text, Me.mskSqContrato.Text)

                ctnMatricula.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

                ' No row means the titular belongs to another CPF, so the sequence is cleared and
                ' focus goes back to the titular matricula.
                If ctnMatricula.Count = 0 Then

                    Call supSMsgBox("Matrícula informada é de uma pessoa diferente da pessoa do Contrato!", MB_ICONEXCLAMATION)
                    msksqContratoTit.Clear()
                    Call supVoltaCampo(mskcdMatriculaTit)

                End If

            End If

            ctnMatricula = Nothing
            Exit Sub

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Verifica Alteração Cargo/Faixa/Motivo"

    'UPGRADE_NOTE: mskCdMotivoAlteracao.Leave foi atualizado para mskCdMotivoAlteracao_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdMotivoAlteracao_Leave()
        Try


            ' For matricula 999999 none of the motive checks run.
            If Val(mskCdMatricula.Text) = 999999 Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdMotivoAlteracao) Then

                Exit Sub

            End If

            ' An unfilled motive field ends the check without a message.
            If Val(mskCdMatricula.Text) <> 999999 AndAlso Not supCampoPreenchido(mskCdMotivoAlteracao) Then
                Exit Sub
            End If

            'Se já foi chamado a validação não precisa chamar novamente
            If Val(mskCdMotivoAlteracao.Text) = 0 OrElse mskCdMotivoAlteracao.Text = glfMotivoEvolucaoSalarialEnter Then
                Exit Sub
            End If

            'Verifica se Alterou Cargo ou Faixa
            If Val(mskCdCargo.Text) = glfCdCargoAux And _
                                       Val(msknrNivelCargo.Text) = glfNrNivelCargoAnt And _
                                       Val(mskcdEstruturaSalarial.Text) = glfcdEstruturaFSant And _
                                       Val(mskcdGrupoFaixaSalarial.Text) = glfcdGrupoFSant And _
                                   Val(mskCdFaixaSal.Text) = glfCdFxaCargoAnt And _
                                       Val(mskCdFaixaSalLimite.Text) = glfCdFaixaLimiteAnt And glfTpPagamento = cboTpPagamento.ListIndex Then

                '  Verifica se Alterou Motivo
                If glfCdMotivoAnt <> Val(mskCdMotivoAlteracao.Text) And Val(mskCdMotivoAlteracao.Text) = 0 Then

                    Call supSMsgBox("Cargo/Faixa sem alteração! Motivo inválido.", MB_ICONEXCLAMATION)
                    Call supVoltaCampo(mskCdMotivoAlteracao)

                    Exit Sub

                Else



                    ' Mas existe descrição de motivo?
                    mskCdMotivoAlteracao.Description = ProcuraMotivo(mskCdMotivoAlteracao.Text, False)
                    If mskCdMotivoAlteracao.Description = "" Then
                        Call supSMsgBox("Motivo de alteração não cadastrado.", MB_ICONEXCLAMATION)
                        Call supVoltaCampo(mskCdMotivoAlteracao)
                    End If

                End If
            Else

                'Se Alterou Cargo/Faixa/Tipo de Pagamento o Motivo é obrigatório
                '
                If Val(mskCdMotivoAlteracao.Text) = 0 Then

                    Call supSMsgBox("Informe o motivo da alteração de Cargo/Faixa/Tipo de Pagamento.", MB_ICONEXCLAMATION)
                    Call supVoltaCampo(mskCdMotivoAlteracao)

                    Exit Sub

                Else

                    ' Uses the same lookup as the unchanged branch; a motive that is given must
                    ' exist in either case.
                    mskCdMotivoAlteracao.Description = ProcuraMotivo(mskCdMotivoAlteracao.Text, False)

                    If mskCdMotivoAlteracao.Description = "" Then
                        Call supSMsgBox("Motivo de alteração não cadastrado.", MB_ICONEXCLAMATION)
                        Call supVoltaCampo(mskCdMotivoAlteracao)
                    End If

                End If
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

    'UPGRADE_NOTE: mskCdSindicato.Leave foi atualizado para mskCdSindicato_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdSindicato_Leave()
        Try

            If Not supValidaCampo(mskCdSindicato) Then
                Exit Sub
            End If

            ' Only a non-zero code is looked up, and an empty Description after LeituraSindicato
            ' is read as not found. Here only a message is shown and focus is not sent back.
            If mskCdSindicato.Text <> "" And Val(mskCdSindicato.Text) <> 0 Then

                LeituraSindicato()

                If mskCdSindicato.Description = "" Then
                    Call supSMsgBox("Sindicato não cadastrado.", MB_ICONEXCLAMATION)

                End If
            Else

                ' A blank or zero union code clears both the description and the field.
                mskCdSindicato.Description = ""
                mskCdSindicato.Clear()

            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    'UPGRADE_NOTE: mskcdSituacaoContrato.Leave foi atualizado para mskcdSituacaoContrato_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskcdSituacaoContrato_Leave()

        Try

            If Not supValidaCampo(mskcdSituacaoContrato) Then
                Exit Sub
            End If

            ' When focus leaves for the button bar, the lookup is skipped, so a toolbar action is
            ' not interrupted by this check.
            If MyBase.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If CStr(mskcdSituacaoContrato.Text) = "" Then
                mskcdSituacaoContrato.Text = "0"
            End If

            If Val(mskcdSituacaoContrato.Text) = 0 Then
                mskcdSituacaoContrato.Description = ""
            Else
                ' The lookup reads SituacaoContrato keyed by cdSituacaoContrato and returns
                ' dsSituacaoContrato, or empty when there is no match.
                mskcdSituacaoContrato.Description = _
                    BuscaDescricao("SituacaoContrato", mskcdSituacaoContrato.Text, "cdSituacaoContrato", "dsSituacaoContrato", "")
                If mskcdSituacaoContrato.Description = "" Then
                    Call supSMsgBox("Situação do Contrato não cadastrada.", MB_ICONEXCLAMATION)
                    ' The form switches to tab 1 of SSTab1 before focus returns, so the field is
                    ' on the visible page.
                    TrocaTab(SSTab1, 1)
                    Call supVoltaCampo(mskcdSituacaoContrato)
                End If
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    'UPGRADE_NOTE: mskcdTabelaIRRF.Leave foi atualizado para mskcdTabelaIRRF_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskcdTabelaIRRF_Leave()

        Dim rsIR As DAORecordset

        Try

            ' Zero or blank means no IRRF table, so it is accepted without any lookup.
            If Val(CStr(mskcdTabelaIRRF.Text)) = 0 Then
                Exit Sub
            End If

            'Verifica se o código é válido
            If Not supValidaCampo(mskcdTabelaIRRF) Then
                Exit Sub
            End If

            'carrega a tabela de IR conforme o codígo e a data de referência
            If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                      "                             FROM IR " & vbCrLf & _
                                      "                            WHERE cdTabelaIR   =  {0}" & vbCrLf & _
                                      "                              AND DtReferencia =#{1}#", _
                                      Val(mskcdTabelaIRRF.Text), VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      supTipoSnapShot, glbPlataforma, rsIR) Then
                ' When the recordset cannot be created, the handler exits without a message of its
                ' own.
                Exit Sub
            End If


            ' EOF means no IR row matches this code and date, so the code is rejected.
            If rsIR.EOF Then
                supSMsgBox("Código da Tabela IRRF não cadastrado.", MB_ICONEXCLAMATION)
                supVoltaCampo(mskcdTabelaIRRF)
            End If

            rsIR.Close()

        Catch e As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    'UPGRADE_NOTE: mskCdTipoAposentadoria.Leave foi atualizado para mskCdTipoAposentadoria_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdTipoAposentadoria_Leave()
        Try

            If Not supValidaCampo(mskcdTipoAposentadoria) Then

                Exit Sub

            End If
            ' The description is cleared first, so a zero code leaves it blank rather than keeping
            ' an older text.
            mskcdTipoAposentadoria.Description = ""

            If Val(mskcdTipoAposentadoria.Text) = 0 Then

                Exit Sub

            End If
            mskcdTipoAposentadoria.Description = _
                                       BuscaDescricao("TipoAposentadoria", _
            mskcdTipoAposentadoria.Text, "cdTipoAposentadoria", "dsAbreviada", "")
            'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto BuscaDescricao(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If mskcdTipoAposentadoria.Description = "" Then

                Call supSMsgBox("Tipo de Aposentadoria não cadastrado.", MB_ICONEXCLAMATION)
                ' Tab 7 of SSTab1 is shown before focus returns to the retirement type.
                TrocaTab(SSTab1, 7)
                Call supVoltaCampo(mskcdTipoAposentadoria)

            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    'UPGRADE_NOTE: mskCdTipoFerias.Enter foi atualizado para mskCdTipoFerias_Enter. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdTipoFerias_Enter()

        Try

            ' A checked or indeterminate box enables the field and turns a blank or zero type into
            ' the default "1".
            If chkInFerias.Value <> System.Windows.Forms.CheckState.Unchecked Then
                mskCdTipoFerias.Enabled = True

                If Val(mskCdTipoFerias.Text) = 0 Then
                    mskCdTipoFerias.Text = "1"
                End If
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    'UPGRADE_NOTE: mskCdTipoFerias.Leave foi atualizado para mskCdTipoFerias_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdTipoFerias_Leave()
        Try

            If Not supValidaCampo(mskCdTipoFerias) Then
                Exit Sub
            End If

            ' With vacation marked and the field unfilled, the description is cleared and no
            ' message is shown.
            If chkInFerias.Value <> System.Windows.Forms.CheckState.Unchecked Then
                If Not supCampoPreenchido(mskCdTipoFerias) Then
                    mskCdTipoFerias.Description = ""
                    Exit Sub
                End If
            End If

            ' Matricula 999999 skips the vacation type lookup.
            If mskCdMatricula.Text = "999999" Then
                Exit Sub
            End If

            ' A non-zero type must exist through ProcuraTipoFerias. A zero type is rejected only
            ' while the vacation box is on, and with the box off, zero is accepted silently.
            If Val(mskCdTipoFerias.Text) > 0 Then
                mskCdTipoFerias.Description = ProcuraTipoFerias(mskCdTipoFerias.Text)
                If mskCdTipoFerias.Description = "" Then
                    Call supSMsgBox("Tipo de férias não cadastrado.", MB_ICONEXCLAMATION)
                    Call supVoltaCampo(mskCdTipoFerias)
                End If
            Else
                If chkInFerias.Value <> System.Windows.Forms.CheckState.Unchecked Then
                    Call supSMsgBox("Tipo de férias inválido.", MB_ICONEXCLAMATION)
                    ' Tab 5 is shown so the vacation field is visible when focus returns.
                    TrocaTab(SSTab1, 5)
                    Call supVoltaCampo(mskCdTipoFerias)
                End If
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    'UPGRADE_NOTE: mskCdTurno.Leave foi atualizado para mskCdTurno_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskCdTurno_Leave()
        Try

            If Not supValidaCampo(mskcdTurno) Then

                Exit Sub

            End If

            ' For normal matriculas an unfilled turno clears its description and ends. For 999999
            ' the handler goes on, and a blank value then stops at the zero test below.
            If Val(mskCdMatricula.Text) <> 999999 AndAlso Not supCampoPreenchido(mskcdTurno) Then
                mskcdTurno.Description = ""
                Exit Sub
            End If

            mskcdTurno.Description = ""

            If Val(mskcdTurno.Text) = 0 Then

                Exit Sub

            End If

            If Not supValidaCampo(mskcdTurno) Then
                Exit Sub
            End If

            ' The lookup reads table Turno by cdTurno and returns dsTurno, or empty when the code
            ' is not registered.
            mskcdTurno.Description = _
                         BuscaDescricao("Turno", _
                           mskcdTurno.Text, "cdTurno", "dsTurno", "")
            'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto BuscaDescricao(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

            If mskcdTurno.Description = "" Then

                Call supSMsgBox("Turno não cadastrado.", MB_ICONEXCLAMATION)
                Call supVoltaCampo(mskcdTurno)


            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    'UPGRADE_NOTE: mskcdVerbaSalario.Leave foi atualizado para mskcdVerbaSalario_Leave. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Public Sub mskcdVerbaSalario_Leave()
        Try

            ' Blank becomes "0", and zero is accepted without a lookup and without touching the
            ' Description.
            If CStr(mskcdVerbaSalario.Text) = "" Then
                mskcdVerbaSalario.Text = "0"
            End If

            If Val(mskcdVerbaSalario.Text) = 0 Then

                Exit Sub

            End If

            If Not supValidaCampo(mskcdVerbaSalario) Then
                Exit Sub
            End If

            ' Procuraverba with an empty second argument returns the verba description, and an
            ' empty result means not registered.
            mskcdVerbaSalario.Description = _
                Procuraverba(mskcdVerbaSalario.Text, "")
            'UPGRADE_WARNING: Não é possível resolver a propriedade padrão do objeto Procuraverba(). Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If mskcdVerbaSalario.Description = "" Then

                Call supSMsgBox("Verba de salário não cadastrada.", MB_ICONEXCLAMATION)
                Call supVoltaCampo(mskcdVerbaSalario)
            Else
                ' Called again with "C", Procuraverba returns the category. Only "P" passes, so a
                ' registered verba of any other category gets a message, its description cleared
                ' and focus back.
                If Procuraverba(mskcdVerbaSalario.Text, "C") <> "P" Then
                    Call supSMsgBox("Verba deve ser de categoria Provento.", MB_ICONEXCLAMATION)
                    mskcdVerbaSalario.Description = ""
                    Call supVoltaCampo(mskcdVerbaSalario)
                    Exit Sub

                End If
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region
End Class
