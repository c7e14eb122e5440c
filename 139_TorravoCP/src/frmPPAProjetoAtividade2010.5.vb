' Validates and saves one project/activity or subaction record of the PPA plan, then prints the
' matching report on request. The save handler checks the form fields, checks the chosen product
' when in ProjetoAtividade mode, and opens a transaction. It then inserts or updates the
' PPAProjetoAtividade row keyed by destination, project, subproject and change date. When the
' stored product differs from the form, it propagates the product through
' funAtualizaProdutoProjetoAtividade. It finally saves regions and writes two log entries,
' committing only if every step succeeds; any failure jumps to TrataCancela, which rolls back and
' clears the form.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' These checks run before the error handler is set, so a failed check just leaves the form
        ' as it is with nothing to roll back.
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not funCampoPreenchido(mskcdProjAtividade) Then Exit Sub
        If Not funCampoPreenchido(mskcdSubProjeto) Then Exit Sub
        If Not funCampoPreenchido(txtdsProjAtividade) Then Exit Sub

        On Error GoTo TrataCancela

        ' For PR from the 2015 exercise on, destination 0 is refused when the linkage combo sits
        ' at index 4. The key fields are re-enabled so the user can change them.
        If (glbExercicio >= 2015 And glbUFPrefeitura = "PR") Then
            If cboVinculadoFundef.ListIndex = 4 And mskcdDestino.Text = "0" Then
                supSMsgBox("Campo Destino deve ser diferente de Operações Especiais!", vbExclamation)
                mskcdDestino.Enabled = True
                mskcdProjAtividade.Enabled = True
                mskcdSubProjeto.Enabled = True
                mskdtAlteracao.Enabled = True
                supVoltaCampo(mskcdDestino)
                Exit Sub
            End If
        End If

        ' A blank objective is replaced by one space, so the quoted literal written to DsObjetivo
        ' always holds at least one character.
        If Trim(txtdsObjetivo.Text) = "" Then
            txtdsObjetivo.Text = " "
        End If

        ' In ProjetoAtividade mode a product is required unless the destination is 0, and SP
        ' requires it even then. A situation is always required in this mode.
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            If mskcdDestino.Text <> "0" Then
                If Not supCampoPreenchido(mskcdProduto) Then
                    Exit Sub
                End If
            Else
                If glbUFPrefeitura = "SP" Then
                    If Not supCampoPreenchido(mskcdProduto) Then
                        Exit Sub
                    End If
                End If
            End If

            If Not supCampoPreenchido(cboSituacao) Then
                Exit Sub
            End If
        Else
            ' Other modes force the first situation, so inSituacao is stored as 0.
            cboSituacao.ListIndex = 0
        End If

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            If cboSituacao.Text = "" Then
                supSMsgBox("Informe uma Situação!", vbExclamation)
                supVoltaCampo(cboSituacao)
                Exit Sub
            End If

            ' The product must exist in PPAProdutos and have a nonzero cdUnidade. Its description
            ' is copied into the mask's Description before the save goes on.
            glbSQL = " SELECT * FROM PPAProdutos "
            glbSQL = glbSQL & "WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfProjetoAtividade) Then
                Exit Sub
            End If

            If snfProjetoAtividade.EOF = False Then
                mskcdProduto.Description = snfProjetoAtividade("dsProduto").Value
                If snfProjetoAtividade("cdUnidade").Value = 0 Then
                    supSMsgBox("Produto sem unidade de medida cadastrada!", vbExclamation)
                    supVoltaCampo(mskcdProduto)
                    Exit Sub
                End If
            Else
                supSMsgBox("Produto não cadastrado!", vbExclamation)
                supVoltaCampo(mskcdProduto)
                Exit Sub
            End If
            snfProjetoAtividade.Close()
        End If

        ' somente verifica se pode gravar depois de passar pelos procimentos anteriores que não alteram dados
        If funPodeGravar() = False Then Exit Sub
        ' Authorization is checked against the menu and the button that was pressed. Nothing has
        ' been written yet, so exiting here needs no rollback.
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        ' Everything from here to sugCommitTrans runs in one transaction under the multi-user
        ' lock. Any GoTo TrataCancela undoes it.
        sugBeginTrans()

        SugBloqueiaAcessoMultiUsuario()

        glfAlteraProduto = False

        ' If the code typed for a new record already exists, the next free code replaces it. This
        ' happens before the key query below, so the insert uses the new code.
        If glfExisteRegistroProjetoAtividade = False Then
            If funExisteRegistroProjetoAtividade() = True Then
                mskcdProjAtividade.Text = funProximaSequenciaProjetoAtividade()
                supSMsgBox("Novo código do projeto e Atividade: " & mskcdProjAtividade.Text, vbExclamation)
            End If
        End If

        ' The key is cdChavePrimaria 0 plus destination, project, subproject and change date. No
        ' row means insert, and an existing row means update.
        glbSQL = " SELECT * FROM PPAProjetoAtividade"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
        glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfProjetoAtividade) Then GoTo TrataCancela

        If snfProjetoAtividade.EOF = True Then
            glbSQL = "INSERT INTO PPAProjetoAtividade ("
            glbSQL = glbSQL & "cdChavePrimaria, "
            glbSQL = glbSQL & "cdDestino, "
            glbSQL = glbSQL & "cdProjetoAtividade, "
            glbSQL = glbSQL & "cdSubprojetoSubatividade, "
            glbSQL = glbSQL & "DsProjetoAtividade, "
            glbSQL = glbSQL & "dtMesCriacao, "
            glbSQL = glbSQL & "DsObjetivo, "
            glbSQL = glbSQL & "cdProduto, "
            glbSQL = glbSQL & "inSituacao, "
            glbSQL = glbSQL & "AVALIA_LIQUIDACAO, "
            glbSQL = glbSQL & "nrVersao, "
            glbSQL = glbSQL & "idOperacao, "
            glbSQL = glbSQL & "nrFundamentoLegal, "
            glbSQL = glbSQL & "idFundamentoLegal "
            glbSQL = glbSQL & ",dsDetAcao "
            glbSQL = glbSQL & ", cdVinculacao "
            glbSQL = glbSQL & ", dtAlteracao "
            ' tarefa #151
            glbSQL = glbSQL & ", idAnaliseMetas "
            ' tarefa #2801 5011
            glbSQL = glbSQL & ", ID_TIPO_ACAO_GOVERNO"
            glbSQL = glbSQL & ") VALUES ("
            ' Values must follow the column list above one for one, 19 in all. A new column needs
            ' its value at the same position.
            glbSQL = glbSQL & 0
            glbSQL = glbSQL & ", " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & ", " & Val(mskcdProjAtividade.Text)
            glbSQL = glbSQL & ", " & Val(mskcdSubProjeto.Text)
            'projeto/atividades
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtdsProjAtividade.Text) & Chr(34)
            'tarefa #664 - mês de criação no campo dtMesCriacao.
            glbSQL = glbSQL & ", " & Month(Now) & ","
            'fim - tarefa #664
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtdsObjetivo.Text) & Chr(34) & ","
            ' The product goes in as Val of the mask, so an empty product is stored as 0.
            glbSQL = glbSQL & Val(mskcdProduto.Text) & ","
            ' inSituacao stores the combo position, not its text.
            glbSQL = glbSQL & cboSituacao.ListIndex & ", "
            ' Index 0 stores 'N'; any other index, including -1 with nothing chosen, stores 'S'.
            glbSQL = glbSQL & IIf(cboAvaliarSituacaoLiquidacaoEmp.ListIndex = 0, "'N'", "'S'") & ", "
            'nrVersao, idOperacao, nrFundamentoLegal, idFundamentoLegal
            glbSQL = glbSQL & "0, 'O', '0', 0 "
            'dsdetalhe
            glbSQL = glbSQL & "," & Chr(34) & supDuplicaAspas(txtdsDetalhamento.Text) & Chr(34)
            ' The match is on the trimmed, upper-cased combo text, so "fms" maps to 3 like "FMS".
            ' Unknown text maps to 0. Outside PR or before 2004 the column gets 0.
            If (glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2004) Then
                Select Case UCase(Trim(cboVinculadoFundef.List(cboVinculadoFundef.ListIndex)))
                    Case "FUNDEB"
                        'FUNDEB
                        glbSQL = glbSQL & ", 2"
                    Case "FMS"
                        'FMS
                        glbSQL = glbSQL & ", 3"
                    Case "FMDCA"
                        'FMDCA
                        glbSQL = glbSQL & ", 4"
                    Case "POLÍTICA MUNICIPAL DE RESÍDUOS SÓLIDOS"
                        'POLÍTICA MUNICIPAL DE RESÍDUOS SÓLIDOS
                        glbSQL = glbSQL & ", 5"
                    Case Else
                        'ESTADUAL
                        glbSQL = glbSQL & ", 0"
                End Select
            Else
                glbSQL = glbSQL & ", 0"
            End If
            'tarefa 224
            glbSQL = glbSQL & ", " & supRetornaDataSQL(mskdtAlteracao.Text)
            'dtAlteracao
            'fim tarefa 224
            ' tarefa #151
            glbSQL = glbSQL & ", 0"
            ' tarefa #2801 5011
            glbSQL = glbSQL & ", " & If(Val(mskTipoAcaoGoverno.Text) = 0, "NULL", funRetornaIDTipoAcao())
            glbSQL = glbSQL & ")"

            ' supCreateRecordset is called here without a recordset argument, purely to execute
            ' the INSERT.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataCancela

            ' The key recordset is closed before snfProjetoAtividade is reused for the query
            ' below.
            snfProjetoAtividade.Close()

            Dim datAno As DateTime

            ' The follow-up query filters on the date funVerificaDataAnterior returns for the
            ' change date, not on the date just inserted. Its ID and cdProduto feed SalvarRegiao
            ' and the product comparison further down.
            datAno = funVerificaDataAnterior(CDate(mskdtAlteracao.Text), True, False)

            glbSQL = " SELECT ID, cdProduto FROM PPAProjetoAtividade"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(datAno)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snfProjetoAtividade) Then GoTo TrataCancela

            glbServico = "Inclusão"
            glfProjetoAtividadeID = snfProjetoAtividade("ID").Value
        Else
            ' The update rewrites only descriptive columns. The key columns, nrVersao and
            ' dtMesCriacao keep their stored values.
            glbSQL = "UPDATE PPAProjetoAtividade SET "
            glbSQL = glbSQL & " dsProjetoAtividade = " & Chr(34) & supDuplicaAspas(txtdsProjAtividade.Text) & Chr(34)
            glbSQL = glbSQL & ", DsObjetivo = " & Chr(34) & supDuplicaAspas(txtdsObjetivo.Text) & Chr(34)
            glbSQL = glbSQL & ", cdProduto = " & Val(mskcdProduto.Text)

            glbSQL = glbSQL & ", inSituacao = " & cboSituacao.ListIndex
            glbSQL = glbSQL & ", AVALIA_LIQUIDACAO = " & IIf(cboAvaliarSituacaoLiquidacaoEmp.ListIndex = 0, "'N'", "'S'")

            ' tarefa #151
            glbSQL = glbSQL & ", idAnaliseMetas = 0"

            glbSQL = glbSQL & ", DsDetAcao = " & Chr(34) & supDuplicaAspas(txtdsDetalhamento.Text) & Chr(34)
            'FUNDEB
            If (glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2004) Then
                Select Case UCase(Trim(cboVinculadoFundef.List(cboVinculadoFundef.ListIndex)))
                    Case "FUNDEB"
                        'FUNDEB
                        glbSQL = glbSQL & ", cdVinculacao = 2"
                    Case "FMS"
                        'FMS
                        glbSQL = glbSQL & ", cdVinculacao = 3"
                    Case "FMDCA"
                        'FMDCA
                        glbSQL = glbSQL & ", cdVinculacao = 4"
                    Case "POLÍTICA MUNICIPAL DE RESÍDUOS SÓLIDOS"
                        'POLÍTICA MUNICIPAL DE RESÍDUOS SÓLIDOS
                        glbSQL = glbSQL & ", cdVinculacao = 5"
                    Case Else
                        'ESTADUAL
                        glbSQL = glbSQL & ", cdVinculacao = 0"
                End Select
            End If
            ' tarefa #2801 5011
            glbSQL = glbSQL & " , ID_TIPO_ACAO_GOVERNO = " & If(Val(mskTipoAcaoGoverno.Text) = 0, "NULL", funRetornaIDTipoAcao())

            glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            'tarefa 224
            glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(mskdtAlteracao.Text)
            'fim tarefa 224

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataCancela

            ' Here snfProjetoAtividade is still the key query, so the product comparison below
            ' uses the row as it was before this UPDATE.
            glbServico = "Alteração"
        End If

        If glfAlteraProduto = False Then
            ' A NULL stored product counts as 0. For example, a NULL product with product 5 on the
            ' form gives 0 <> 5 and sets the flag.
            If If(IsNull(snfProjetoAtividade("cdProduto").Value), 0, snfProjetoAtividade("cdProduto").Value) <> Val(mskcdProduto.Text) Then glfAlteraProduto = True
        End If

        snfProjetoAtividade.Close()

        ' se o produto foi alterado deve ser atualizado em todos os registos do projeto\atividade a partir do ano de alteração
        If glfAlteraProduto = True Then
            ' Product propagation runs inside the same transaction, so its failure rolls back the
            ' insert or update too.
            If funAtualizaProdutoProjetoAtividade(mskdtAlteracao.Text, mskcdProduto.Text) = False Then GoTo TrataCancela
        End If

        If UtilizaCadastroDeRegiao() Then
            ' glfProjetoAtividadeID is the one set by the insert branch. The update branch does
            ' not assign it in this method.
            SalvarRegiao(glfProjetoAtividadeID)
        End If

        glbFuncao = Me.Caption

        ' For destination 1, project 12 and subproject 5 this builds "Inclusão: código 1.012.005".
        ' With subproject 0 the last part is left off.
        glbServico = glbServico & ": código " & VB6Methods.Format6(Val(mskcdDestino.Text), "0", 0, 0) & "." & VB6Methods.Format6(mskcdProjAtividade.Text, "000", 0, 0)
        If Val(mskcdSubProjeto.Text) > 0 Then
            glbServico = glbServico & "." & VB6Methods.Format6(mskcdSubProjeto.Text, "000", 0, 0)
        End If

        If funIncluiLog(VB6Methods.Format6(Now(), "dd/mm/yyyy", 0, 0), glbFuncao, glbServico, "A") = False Then GoTo TrataCancela
        ' The TCE log key joins the three codes, each followed by "/&", for example "1/&12/&5/&".
        If funIncluiLogTCE(VariaveisGlobais.glbDtMovimento, glbServico, "ProjetoAtividade", Val(mskcdDestino.Text) & "/&" & Val(mskcdProjAtividade.Text) & "/&" & Val(mskcdSubProjeto.Text) & "/&") = False Then GoTo TrataCancela

        sugCommitTrans()
        supLimpaForm(Me)
        ' The Exit Sub keeps the successful path from falling into the rollback handler.
        Exit Sub

TrataCancela:

        sugRollback()

        sugTrataMensagensSistema()
        supLimpaForm(Me)

    End Sub

    ''' <summary>
    ''' Returns True only if all three UPDATEs succeed, since the function result stays False on any
    ''' early exit. Both arguments come from mask text, so text that does not convert to a Date or
    ''' Int16 raises an error in the caller's handler.
    ''' </summary>
    Private Function funAtualizaProdutoProjetoAtividade(ByVal pardtAlteracao As Date, _
                                                          ByVal parcdProduto As Int16) As Boolean

        Dim datProximoAno As Date
        Dim strSQL As String
        ' When the returned date equals the change date, no upper bound is applied and every later
        ' period is updated.
        datProximoAno = funVerificaProximaData(pardtAlteracao)

        'PPA SQL Server - 27/02/2018 chamado 24713
        strSQL = "UPDATE PPADefinicaoProjAtividade"
        ' Uses SQL Server's UPDATE ... FROM join. Rows are selected by destination and project
        ' across all subprojects.
        strSQL = strSQL & " SET cdProduto = " & parcdProduto
        strSQL = strSQL & "  FROM PPA"
        strSQL = strSQL & " WHERE PPADefinicaoProjAtividade.cdChavePrimaria = PPA.cdChavePrimaria"
        strSQL = strSQL & "   AND PPADefinicaoProjAtividade.cdDestino = " & Val(mskcdDestino.Text)
        strSQL = strSQL & "   AND PPADefinicaoProjAtividade.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        'tarefa 160 - 11/02/2004 - ajustar data
        strSQL = strSQL & "   AND PPA.dtFinalPPA   >= YEAR(" & funSQLAjustaData(pardtAlteracao) & ")"
        strSQL = strSQL & "   AND PPA.dtInicioPPA <= YEAR(" & funSQLAjustaData(pardtAlteracao) & ")"
        If datProximoAno <> pardtAlteracao Then
            strSQL = strSQL & "   AND PPA.dtFinalPPA < YEAR(" & funSQLAjustaData(datProximoAno) & ")"
        End If
        'fim tarefa 160 - 11/02/2004

        If supExecutaSQL(strSQL, 0, glbDataBasePAODBC) = False Then Exit Function

        'PPA SQL Server - 27/02/2018 chamado 24713
        strSQL = "UPDATE LDODefinicaoProjAtividade"
        ' The same year filter is applied to the LDO definitions. They are tied to a PPA through
        ' the PPA's versions and a reference year within the PPA's span.
        strSQL = strSQL & " SET cdProduto = " & parcdProduto
        strSQL = strSQL & "  FROM PPA, PPAVersao"
        strSQL = strSQL & " WHERE PPAVersao.cdChavePrimaria = PPA.cdChavePrimaria"
        strSQL = strSQL & "   AND LDODefinicaoProjAtividade.dtAnoReferencia BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"
        strSQL = strSQL & "   AND LDODefinicaoProjAtividade.nrVersao = PPAVersao.nrVersao"
        strSQL = strSQL & "   AND LDODefinicaoProjAtividade.cdDestino = " & Val(mskcdDestino.Text)
        strSQL = strSQL & "   AND LDODefinicaoProjAtividade.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        'tarefa 160 - 11/02/2004 - ajustar data
        strSQL = strSQL & "   AND PPA.dtFinalPPA  >= YEAR(" & funSQLAjustaData(pardtAlteracao) & ")"
        strSQL = strSQL & "   AND PPA.dtInicioPPA <= YEAR(" & funSQLAjustaData(pardtAlteracao) & ")"
        If datProximoAno <> pardtAlteracao Then
            strSQL = strSQL & "   AND PPA.dtFinalPPA < YEAR(" & funSQLAjustaData(datProximoAno) & ")"
        End If
        'fim tarefa 160 - 11/02/2004

        If supExecutaSQL(strSQL, 0, glbDataBasePAODBC) = False Then Exit Function

        'tarefa 160
        strSQL = "UPDATE PPAProjetoAtividade"
        ' Only version-0 subproject rows (cdSubProjetoSubAtividade > 0) whose change date falls
        ' from pardtAlteracao up to the next date are updated. The main row itself is excluded.
        strSQL = strSQL & " Set cdProduto = " & parcdProduto
        strSQL = strSQL & " Where cdChavePrimaria = 0"
        strSQL = strSQL & " AND nrVersao = 0"
        strSQL = strSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
        strSQL = strSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        strSQL = strSQL & " AND cdSubProjetoSubAtividade > 0"
        strSQL = strSQL & " AND dtAlteracao >= " & funSQLAjustaData(pardtAlteracao)
        If datProximoAno <> pardtAlteracao Then
            strSQL = strSQL & " AND dtAlteracao < " & funSQLAjustaData(datProximoAno)
        End If
        If supExecutaSQL(strSQL, 0, glbDataBasePAODBC) = True Then funAtualizaProdutoProjetoAtividade = True
        'fim tarefa 160

    End Function

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Only the ProjetoAtividade branch exits before the message. Every other path, including
        ' after the subaction report, shows the "no records" message and clears the form.
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            ImprimeRelatorioProjetoAtividade()
            Exit Sub
        Else
            If Me.Caption = "Subação de Governo" Then
                ImprimeRelatorioSubAcao()
            End If
        End If

        supSMsgBox("M9999 - Não existem registros a serem impressos!", vbExclamation)
        supLimpaForm(Me)
    End Sub

End Class
