' Handles deletion of a PPA project/activity or subproject/subactivity record on this form, and
' holds two small validation helpers. The delete handler runs its checks in a fixed order:
' permission, PPA and LDO action goals, managers and child subprojects, then LOA expenses. Any
' failed check shows a message, clears the form and stops. Only after the user confirms and the
' record is found again does it open a transaction, delete the row, realign the prior version's
' product and write two log entries. It commits only when both log writes succeed; otherwise the
' shared vbError path rolls back.
Imports Torravo.VB6.Legado.Funcoes
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.CP.LOA
Imports GARMETIX.Financeira.Dominio.LOA
Imports GARMETIX.Financeira.Tecnologia.ORM
Imports GARMETIX.Financeira.PL.Dominio.CP.LDO
Imports GARMETIX.Financeira.Dominio.Basico

Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm


#Region "Exclusão"

#Region "Evento"
    ''' <summary>
    ''' Every query is built in the shared glbSQL string and read through snf or snf1. The entered
    ''' date mskdtAlteracao identifies the version being deleted. Most checks block deletion only
    ''' when dtAlteraPPAAnterior equals that date.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' Any runtime error jumps to vbError, which rolls back, reports and clears the form. The
        ' same label is also the target for explicit failures once the transaction has started.
        On Error GoTo vbError

        Dim snf As VBLibrary.DAORecordset
        Dim snf1 As VBLibrary.DAORecordset
        Dim dtAlteraPPAAnterior As Date
        Dim dtAlteraPPAProxima As Date
        Dim intAnoAte As Short
        Dim shtNrExercicioDespesa As Short
        Dim bytRetorno As Short

        'If the user has sufficient access permission to carry out this task
        If supPermiteExclusao(Me, False, True) = False Then
            Exit Sub
        End If

        ' The previous and next version dates bound the interval the entered date governs. Where
        ' the next date equals the entered date, the code adds no upper bound to the queries
        ' below.
        dtAlteraPPAAnterior = funVerificaDataAnterior(mskdtAlteracao.Text, True, False)
        dtAlteraPPAProxima = funVerificaProximaData(mskdtAlteracao.Text)

        'Verifica se é possível excluir Ação
        glbSQL = "SELECT MAX(pa.dtAlteracao) dtAlteracao"
        glbSQL = glbSQL & " from PPAProjetoAtividade pa,"
        glbSQL = glbSQL & " ("
        ' The derived table alt lists each distinct version date, on or after the entered date,
        ' from PPA action definitions. The outer query keeps the latest record date of these codes
        ' that is not after one of those version dates.
        glbSQL = glbSQL & "   SELECT distinct(CAST(v.dtAlteracao as Date)) as dtAlteracao, d.cdProduto, d.cdChavePrimaria, d.nrVersao, "
        glbSQL = glbSQL & "   d.cdDestino, d.cdProjetoAtividade, d.cdSubProjetoSubAtividade"
        glbSQL = glbSQL & "   FROM PPAVersao v,"
        glbSQL = glbSQL & "        PPADefinicaoProjAtividade d"
        glbSQL = glbSQL & "   Where v.cdChavePrimaria = d.cdChavePrimaria"
        glbSQL = glbSQL & "     and v.cdChavePrimaria <> 0"
        glbSQL = glbSQL & "     and v.nrVersao = d.nrVersao"
        glbSQL = glbSQL & "     and cast(v.dtAlteracao as DATE) >= " & supRetornaDataSQL(mskdtAlteracao.Text)
        glbSQL = glbSQL & " ) alt"
        glbSQL = glbSQL & " Where pa.cdChavePrimaria = 0"
        glbSQL = glbSQL & "   and pa.dtAlteracao <= alt.dtAlteracao"
        ' Caps the search at the next version so a later record with the same codes is not
        ' counted.
        If dtAlteraPPAProxima <> CDate6(mskdtAlteracao.Text) Then
            glbSQL = glbSQL & " and pa.dtAlteracao < " & supRetornaDataSQL(CStr(dtAlteraPPAProxima))
        End If
        glbSQL = glbSQL & " AND pa.cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " AND pa.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        glbSQL = glbSQL & " AND pa.cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
        glbSQL = glbSQL & " AND alt.cdDestino = pa.cdDestino"
        glbSQL = glbSQL & " AND alt.cdProjetoAtividade = pa.cdProjetoAtividade"
        glbSQL = glbSQL & " AND alt.cdSubProjetoSubAtividade = pa.cdSubprojetoSubatividade"

        '-- Verifica se há registros referenciados no banco
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbOpenSnapshot, glbPlataforma, snf) Then
            Exit Sub
        End If

        ' Deletion is blocked only when the latest matching record date is the entered date itself
        ' and the previous date equals it too. For example, a record at date D with a definition
        ' version on or after D returns MAX = D and stops here.
        If snf.EOF = False Then
            If IsNull(snf("dtAlteracao").Value) = False Then
                If (snf("dtAlteracao").Value = CDate6(mskdtAlteracao.Text)) And dtAlteraPPAAnterior = CDate6(mskdtAlteracao.Text) Then
                    MsgBox6(" Projeto Atividade possui Metas das Ações cadastradas no PPA, não é possível excluir. ", MsgBoxStyle.Information, "Exclusão")
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If
        End If

        snf.Close()

        'Verifica se é possível excluir Ação LDO
        glbSQL = "SELECT MAX(pa.dtAlteracao) dtAlteracao"
        glbSQL = glbSQL & " from PPAProjetoAtividade pa,"
        glbSQL = glbSQL & " ("
        ' Same test against LDO definitions. Here versions are linked by reference year instead of
        ' primary key, and alt carries no key or version columns.
        glbSQL = glbSQL & "   SELECT distinct(CAST(v.dtAlteracao as Date)) as dtAlteracao, d.cdProduto, "
        glbSQL = glbSQL & "   d.cdDestino, d.cdProjetoAtividade, d.cdSubProjetoSubAtividade"
        glbSQL = glbSQL & "   FROM PPAVersao v,"
        glbSQL = glbSQL & "        LDODefinicaoProjAtividade d"
        glbSQL = glbSQL & "   Where v.dtAnoReferencia = d.dtAnoReferencia"
        glbSQL = glbSQL & "     and v.dtAnoReferencia <> 0"
        glbSQL = glbSQL & "     and v.nrVersao = d.nrVersao"
        glbSQL = glbSQL & "     and cast(v.dtAlteracao as DATE) >= " & supRetornaDataSQL(mskdtAlteracao.Text)
        glbSQL = glbSQL & " ) alt"
        glbSQL = glbSQL & " Where pa.cdChavePrimaria = 0"
        glbSQL = glbSQL & "   and pa.dtAlteracao <= alt.dtAlteracao"
        If dtAlteraPPAProxima <> CDate6(mskdtAlteracao.Text) Then
            glbSQL = glbSQL & " and pa.dtAlteracao < " & supRetornaDataSQL(CStr(dtAlteraPPAProxima))
        End If
        glbSQL = glbSQL & " AND pa.cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " AND pa.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        glbSQL = glbSQL & " AND pa.cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
        glbSQL = glbSQL & " AND alt.cdDestino = pa.cdDestino"
        glbSQL = glbSQL & " AND alt.cdProjetoAtividade = pa.cdProjetoAtividade"
        glbSQL = glbSQL & " AND alt.cdSubProjetoSubAtividade = pa.cdSubprojetoSubatividade"

        '-- Verifica se há registros referenciados no banco
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbOpenSnapshot, glbPlataforma, snf) Then
            Exit Sub
        End If

        If snf.EOF = False Then
            If IsNull(snf("dtAlteracao").Value) = False Then
                If (snf("dtAlteracao").Value = CDate6(mskdtAlteracao.Text)) And dtAlteraPPAAnterior = CDate6(mskdtAlteracao.Text) Then
                    MsgBox6(" Projeto Atividade possui Metas das Ações cadastradas na LDO, não é possível excluir. ", MsgBoxStyle.Information, "Exclusão")
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If
        End If

        snf.Close()

        'Valida exclusão de Projeto/Subprojeto(Atividade)
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            ' Managers are checked only when the entered date equals both the previous and next
            ' dates. Any manager starting on or after the entered date blocks deletion.
            If dtAlteraPPAAnterior = CDate6(mskdtAlteracao.Text) And dtAlteraPPAProxima = CDate6(mskdtAlteracao.Text) Then
                'Verifica se está sendo utilizado em outra tabela
                'Verifica se os dados estão no PADs de Gerente de Projeto / Atividade
                glbSQL = "Select * FROM PPAGerenteProjetoAtividade "
                glbSQL = glbSQL & " Where cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                glbSQL = glbSQL & " AND dtInicial >= " & supRetornaDataSQL(mskdtAlteracao.Text)
                If dtAlteraPPAProxima <> CDate6(mskdtAlteracao.Text) Then
                    glbSQL = glbSQL & " AND dtInicial < " & supRetornaDataSQL(CStr(dtAlteraPPAProxima))
                End If
                'Verifica se há registros referenciados
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbOpenSnapshot, glbPlataforma, snf1) Then
                    Exit Sub
                End If
                If snf1.EOF = False Then
                    snf1.Close()
                    MsgBox6(" Projeto Atividade possui gerente cadastrado, não é possível excluir. ", MsgBoxStyle.Information, "Exclusão")
                    supLimpaForm(Me)
                    Exit Sub
                End If
                snf1.Close()
            End If

            'Verifica se os dados estão no PAD de Subprojeto / Subatividade
            If dtAlteraPPAAnterior = CDate6(mskdtAlteracao.Text) Then
                glbSQL = "Select * FROM PPAProjetoAtividade "
                glbSQL = glbSQL & " Where cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                glbSQL = glbSQL & " AND cdSubProjetoSubAtividade > 0"
                glbSQL = glbSQL & " AND dtAlteracao >= " & supRetornaDataSQL(mskdtAlteracao.Text)
                If dtAlteraPPAProxima <> CDate6(mskdtAlteracao.Text) Then
                    glbSQL = glbSQL & " AND dtAlteracao < " & supRetornaDataSQL(CStr(dtAlteraPPAProxima))
                End If
                'Verifica se há registros referenciados
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbOpenSnapshot, glbPlataforma, snf1) Then
                    Exit Sub
                End If
                If snf1.EOF = False Then
                    snf1.Close()
                    MsgBox6(" Projeto/Atividade possui Subprojeto/Subatividade cadastrado, não é possível excluir. ", MsgBoxStyle.Information, "Exclusão")
                    supLimpaForm(Me)
                    Exit Sub
                End If
                snf1.Close()
            End If
        End If

        'Verifica se execução orçamentária vigente
        If dtAlteraPPAAnterior = CDate6(mskdtAlteracao.Text) Then
            ' Sets the last year passed to the LOA check, which starts at the entered year. For
            ' example, entered year 2014 with the next version in 2018 checks 2014 through 2018.
            ' When the next date equals the entered date, the check runs through 2099.
            If dtAlteraPPAProxima = CDate6(mskdtAlteracao.Text) Then
                intAnoAte = 2099
            Else
                intAnoAte = Year(dtAlteraPPAProxima)
            End If
            If txtTipoOpcao.Text = "ProjetoAtividade" Then
                ' Per the messages, return 1 means expenses exist in exercise
                ' shtNrExercicioDespesa, and 2 means that exercise's LOA database could not be
                ' opened. Any positive value blocks deletion. The filter has no subproject code,
                ' so expenses on any of this project's subprojects also match.
                bytRetorno = funIntegridadeDespesaLOA(" cdDestino = " & Val(mskcdDestino.Text) & " AND cdProjetoAtividade =" & Val(mskcdProjAtividade.Text), shtNrExercicioDespesa, Year(CDate(mskdtAlteracao.Text)), intAnoAte)
                If bytRetorno > 0 Then
                    If bytRetorno = 1 Then 'Despesa cadastrado na LOA
                        supSMsgBox("Existem no exercício de " & shtNrExercicioDespesa & " despesas cadastradas para este Projeto Atividade, não será possível excluir este registro!", vbExclamation)
                    ElseIf bytRetorno = 2 Then
                        supSMsgBox("Não foi possível efetuar a abertura do banco de dados da LOA " & shtNrExercicioDespesa & " que consta na integração de exercícios. Este registro não poderá ser excluído!", vbExclamation)
                    End If
                    supLimpaForm(Me)
                    Exit Sub
                End If
            Else
                ' At subproject level the filter adds the subproject code, so only that
                ' subproject's expenses block deletion.
                bytRetorno = funIntegridadeDespesaLOA(" cdDestino = " & Val(mskcdDestino.Text) & " AND cdProjetoAtividade =" & Val(mskcdProjAtividade.Text) & " AND cdSubProjetoSubAtividade = " & Val(mskcdSubProjeto.Text), shtNrExercicioDespesa, Year(CDate(mskdtAlteracao.Text)), intAnoAte)
                If bytRetorno > 0 Then
                    If bytRetorno = 1 Then 'Despesa cadastrado na LOA
                        supSMsgBox("Existem no exercício de " & shtNrExercicioDespesa & " despesas cadastradas para este Subprojeto/Subatividade, não será possível excluir este registro!", vbExclamation)
                    ElseIf bytRetorno = 2 Then
                        supSMsgBox("Não foi possível efetuar a abertura do banco de dados da LOA " & shtNrExercicioDespesa & " que consta na integração de exercícios. Este registro não poderá ser excluído!", vbExclamation)
                    End If
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If

        End If

        'Exclui Registro ------------------------------------------------------------------------------------
        If supConfirmaExclusao() = True Then
            'Guarda produto anterior para atualização posterior (exclusão e inclusão em outra data)
            glbSQL = "SELECT * FROM PPAProjetoAtividade "
            ' Rechecks the exact record after confirmation, since another user may have removed it
            ' meanwhile. The subproject filter is added only when its field is visible.
            glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " And cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
            If mskcdSubProjeto.Visible = True Then
                glbSQL = glbSQL & " And cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            End If
            'Verifica se há registros referenciados
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbOpenSnapshot, glbPlataforma, snfProjetoAtividade) Then
                Exit Sub
            End If

            If snfProjetoAtividade.EOF = True Then
                snfProjetoAtividade.Close()
                'Projeto Atividade não encontrado! O mesmo pode ter sido excluído por outro usuário.
                MsgBox6(" Projeto Atividade não encontrado! O mesmo pode ter sido excluído por outro usuário. ", MsgBoxStyle.Information, "Exclusão")
                supVoltaCampo(txtdsProjAtividade)
                supLimpaForm(Me)
                Exit Sub
            Else
                snfProjetoAtividade.Close()
                ' Authorization is checked against the active button before any write. Failing it
                ' exits without opening a transaction.
                If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                    Exit Sub
                End If
                ' From here on, failed steps jump to vbError so this transaction is rolled back
                ' instead of left open.
                sugBeginTrans()
                SugBloqueiaAcessoMultiUsuario()

                glbSQL = "Delete from PPAProjetoAtividade "
                glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
                ' With the subproject field hidden, the delete targets only the project-level row
                ' with subproject code 0, so child rows are left alone.
                If mskcdSubProjeto.Visible = True Then
                    glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                Else
                    glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
                End If

                'Executa a exclusão
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbExecuteSQL, glbPlataforma) Then
                    GoTo vbError
                End If

                'Atualiza produto caso a exclusão for em uma data futura com outro produto para ela
                glbSQL = " SELECT cdProduto FROM PPAProjetoAtividade"
                ' Reads the product of the previous version after the delete. If it differs from
                ' the product on the form, funAtualizaProdutoProjetoAtividade is called with the
                ' previous date and that product inside the same transaction.
                glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
                glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
                glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(CStr(dtAlteraPPAAnterior))

                ' Not applied to a successful True gives False, which compares equal to 0, so this
                ' branch runs when the query opened. A failed open goes to vbError.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.SULdbOpenSnapshot, glbPlataforma, snf)) = 0 Then
                    ' No previous-version row, or the same product as the form, needs no update.
                    If snf.EOF = True Then
                        'Não Existem registros anteriores.
                    ElseIf snf("cdProduto").Value = Val(mskcdProduto.Text) Then
                        'Não Precisa Atalizar se os Produtos forem os mesmos.
                    Else
                        'Alterar produto mesmo efetuando com transação não "recuperando" o Select anterior.
                        'Chamando rotina em outro lugar
                        If funAtualizaProdutoProjetoAtividade(dtAlteraPPAAnterior, snf("cdProduto").Value) = False Then
                            GoTo vbError
                        End If
                    End If
                Else
                    GoTo vbError
                End If

                snf.Close()
                '---------------------------------------------------------

                glbFuncao = Me.Caption
                ' Builds the audit text from the destination and project codes, adding the
                ' subproject code only when it is above zero.
                glbServico = "Exclusão: código " & Format6(Val(mskcdDestino.Text), "0", 0, 0) & "." & Format6(mskcdProjAtividade.Text, "000", 0, 0) & If(Val(mskcdSubProjeto.Text) > 0, "." & Format6(mskcdSubProjeto.Text, "000", 0, 0), "")
                With Me
                    If funIncluiLog(Format6(Now, "dd/mm/yyyy", 0, 0), glbFuncao, glbServico, "A") = True Then
                        ' The TCE log key appends "/&" after each of the three codes. Commit
                        ' happens only when both log writes return True; otherwise control falls
                        ' through to vbError and the deletion is rolled back.
                        If funIncluiLogTCE(glbDtMovimento, glbServico, "ProjetoAtividade", CStr(Val(mskcdDestino.Text)) & "/&" & CStr(Val(mskcdProjAtividade.Text)) & "/&" & CStr(Val(mskcdSubProjeto.Text)) & "/&") = True Then
                            sugCommitTrans()
                            supLimpaForm(Me)
                            Exit Sub
                        End If
                    End If
                End With
            End If
        Else
            Exit Sub
        End If
' Reached by runtime errors, by explicit GoTo after a failed delete, product query or product
' update, and by falling through after a failed log write.
vbError:
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Treats a hidden or disabled control as filled, so only controls the user can edit are
    ''' required; otherwise it returns what supCampoPreenchido reports. The argument is late-bound,
    ''' so it must expose Visible and Enabled.
    ''' </summary>
    Private Function funCampoPreenchido(ByVal parCampo As Object) As Boolean
        funCampoPreenchido = False
        If parCampo.Visible And parCampo.Enabled Then
            If supCampoPreenchido(parCampo) = True Then
                funCampoPreenchido = True
            End If
        Else
            funCampoPreenchido = True
        End If
    End Function

    ''' <summary>
    ''' Returns True when no government action type is entered, since Val of the text is 0 and no
    ''' lookup is made, or when the entered code has a description. An empty description shows a
    ''' message and leaves the function's default False.
    ''' </summary>
    Private Function funPodeGravar() As Boolean
        Dim _TipoAcaoGoverno As TipoAcaoGoverno

        If Val(mskTipoAcaoGoverno.Text) > 0 Then
            _TipoAcaoGoverno = New TipoAcaoGovernoDAO().ObterTipoAcaoPorCodigo(Val(mskTipoAcaoGoverno.Text))
            If _TipoAcaoGoverno.DESCRICAO = "" Then
                supSMsgBox("Tipo de Ação de Governo não cadastrada.", vbInformation)
                Exit Function
            End If
        End If
        funPodeGravar = True
    End Function

End Class
