' Saves a PPA project/activity record when the button bar raises its save event. The checks run
' first: the PPA status must be unchanged since loading, saving must be permitted, the description
' must be valid, state-specific rules on the linkage combo and product must hold, and the product
' must exist in PPAProdutos for this PPA and version. The write then runs inside a transaction
' with multi-user locking. A row with the key PPA, version, destination, project/activity and
' subproject is inserted if no non-deleted row exists, and updated otherwise. A product change
' found against the stored row or PPADefinicaoProjAtividade calls subAtualizaProjAtividade, and
' the commit happens only after the log entry is written.
Imports VBLibrary

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPPAProjetoAtividade
  Inherits SUControls.SUForm

  ''' <summary>
  ''' Validation exits before sugBeginTrans leave the form filled in, so the user can correct the
  ''' field. Failures after the transaction opens go to Erro, which rolls back and clears the form.
  ''' </summary>
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

    If glbModuloPPA Then
      ' The status held in glfStatusPPA is compared with the current value for this PPA and
      ' version. A mismatch means another user changed it, so the form is cleared and nothing is
      ' saved.
      If glfStatusPPA <> funBuscaStatusPPA(glbDadosPPA.cdPPA, Val(mskNrVersao.Text)) Then
        supSMsgBox("A situação do PPA foi modificada por outro usuário e este processo será cancelado!", vbExclamation + vbOKOnly)
        supLimpaForm(Me)
        Return
      End If
    End If

    If supPermiteGravacao(Me, False, True) Then

      If supCampoPreenchido(txtdsProjAtividade) AndAlso _
      supValidaCampo(txtdsProjAtividade) Then
        ' From here any runtime error jumps to Erro, which calls sugRollback, reports through
        ' sugTrataMensagensSistema and clears the form.
        On Error GoTo Erro

        ' In PR from exercise 2008, list index 1 of the linkage combo is rejected for this option
        ' type.
        If txtTipoOpcao.Text = "Projeto Atividade" AndAlso (glbExercicio >= 2008 And _
        glbUFPrefeitura = "PR") AndAlso cboVinculadoFundef.ListIndex = 1 Then
          supSMsgBox("Campo Vinculado deve ser diferente de FUNDEF.", vbExclamation + vbOKOnly)
          supVoltaCampo(cboVinculadoFundef)
          Exit Sub
        End If

        ' An objective left blank is stored as a single space.
        If Trim(txtdsObjetivo.Text) = "" Then
          txtdsObjetivo.Text = " "
        End If

        ' For the ProjetoAtividade option the product is required when the destination is not 0,
        ' and in SP also when it is 0. The situation is required too. Other option types force
        ' situation index 0, and that index is what gets written to inSituacao.
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
          If mskcdDestino.Text <> "0" Then

            If supCampoPreenchido(mskcdProduto) Then
            Else
              Exit Sub
            End If
          Else
            If glbUFPrefeitura = "SP" Then
              If supCampoPreenchido(mskcdProduto) Then
              Else
                Exit Sub
              End If
            End If
          End If

          If supCampoPreenchido(cboSituacao) Then

          Else
            Exit Sub
          End If
        Else
          cboSituacao.ListIndex = 0
        End If

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
          If cboSituacao.Text = "" Then
            supSMsgBox("Informe uma Situação!", vbExclamation + vbOKOnly)
            supVoltaCampo(cboSituacao)
            Exit Sub
          End If

          ' The product must exist for this PPA and version and not be marked deleted (idOperacao
          ' 'E'). Val turns empty or non-numeric text into 0.
          glbSQL = " SELECT * FROM PPAProdutos "
          glbSQL &= "WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
          glbSQL &= " And nrVersao  = " & Val(mskNrVersao.Text)
          glbSQL &= " AND cdProduto = " & Val(mskcdProduto.Text)
          glbSQL &= " And idOperacao <> 'E'"

          'Ocorre erro quando o dado é exportado e nen todas as tabelas são exportadas
          'Ex: se existir configuração nas tabelas PPAProjetoAtividade - PPAProdutos e posteriormente exportar alguns não exportou PPAProdutos
          'e fica pendente em produto e do serviço SIAF.
          If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAORecordSet, glbPlataforma, snfProjetoAtividade) Then
            Exit Sub
          Else
            If Not snfProjetoAtividade.EOF Then
              ' The found product's description is shown on the product field.
              mskcdProduto.Description = snfProjetoAtividade("dsProduto").Value
              ' From DataInicial 2010 on, a product whose cdUnidade is 0 blocks the save.
              If glbDadosPPA.DataInicial >= 2010 And snfProjetoAtividade("cdUnidade").Value = 0 Then
                supSMsgBox("Produto sem unidade de medida cadastrada!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdProduto)
                Exit Sub
              End If
            Else
              supSMsgBox("Produto não cadastrado!", vbExclamation + vbOKOnly)
              supVoltaCampo(mskcdProduto)
              Exit Sub
            End If
          End If
          snfProjetoAtividade.Close()
        End If

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
          Exit Sub
        End If
        ' The transaction and lock start here. The success path ends in sugCommitTrans after
        ' logging, and the GoTo Erro paths roll back.
        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        ' The flag is reset so the product comparisons below alone decide whether
        ' subAtualizaProjAtividade runs. Because it is False here, the first Not glfAlteraProduto
        ' check in the update branch always passes.
        glfAlteraProduto = False

        ' A lookup by the full key, excluding deleted rows, decides between insert and update.
        glbSQL = " SELECT * FROM PPAProjetoAtividade"
        glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
        glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)
        glbSQL &= " AND cdDestino = " & Val(mskcdDestino.Text)
        glbSQL &= " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        glbSQL &= " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
        glbSQL &= " AND idOperacao <> 'E'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAORecordSet, glbPlataforma, snfProjetoAtividade) Then
          GoTo Erro
        Else
          If snfProjetoAtividade.EOF Then
            ' New rows get idOperacao 'O', nrFundamentoLegal '0', idFundamentoLegal 0, and the
            ' current month number as dtMesCriacao.
            glbSQL = "INSERT INTO PPAProjetoAtividade ("
            glbSQL &= "cdChavePrimaria, "
            glbSQL &= "cdDestino, "
            glbSQL &= "cdProjetoAtividade, "
            glbSQL &= "cdSubprojetoSubatividade, "
            glbSQL &= "DsProjetoAtividade, "
            glbSQL &= "dtMesCriacao, "
            glbSQL &= "DsObjetivo, "
            glbSQL &= "cdProduto, "
            glbSQL &= "inSituacao, "
            glbSQL &= "nrVersao, "
            glbSQL &= "idOperacao, "
            glbSQL &= "nrFundamentoLegal, "
            glbSQL &= "idFundamentoLegal "
            ' dsDetAcao appears in both the column list and the values only when glfNovoPPA is
            ' set, which keeps the two lists aligned.
            If glfNovoPPA Then
              glbSQL &= ",dsDetAcao "
            End If
            glbSQL &= ", cdVinculacao "
            glbSQL &= ") VALUES ("
            glbSQL &= glbDadosPPA.cdPPA
            glbSQL &= ", " & Val(mskcdDestino.Text)
            glbSQL &= ", " & Val(mskcdProjAtividade.Text)
            glbSQL &= ", " & Val(mskcdSubProjeto.Text)
            ' Text fields are passed through supDuplicaAspas and wrapped in double quotes.
            glbSQL &= ", " & Chr(34) & supDuplicaAspas(Me.txtdsProjAtividade.Text) & Chr(34)
            glbSQL &= ", " & DateAndTime.Month(DateAndTime.Now) & ","
            glbSQL &= Chr(34) & supDuplicaAspas(txtdsObjetivo.Text) & Chr(34) & ","
            glbSQL &= Val(mskcdProduto.Text) & ","
            glbSQL &= cboSituacao.ListIndex & ", "
            glbSQL &= Val(mskNrVersao.Text) & ", 'O', '0', 0 "
            If glfNovoPPA Then
              glbSQL &= "," & Chr(34) & supDuplicaAspas(txtdsDetalhamento.Text) & Chr(34)
            End If
            ' In PR with a movement year of 2004 or later, cdVinculacao comes from the combo
            ' index, shifted up by one when the selected item reads FUNDEB. For example, FUNDEB at
            ' index 2 stores 3, while any other item at index 2 stores 2. In all other cases 0 is
            ' inserted.
            If glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2004 Then
              If Trim(cboVinculadoFundef.List(cboVinculadoFundef.ListIndex)) = "FUNDEB" Then
                glbSQL &= ", " & cboVinculadoFundef.ListIndex + 1
              Else
                glbSQL &= ", " & cboVinculadoFundef.ListIndex
              End If
            Else
              glbSQL &= ", 0"
            End If
            glbSQL &= ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAOTableEdit, glbPlataforma) Then
              GoTo Erro
            End If
          Else
            ' For an existing row, the form's product is compared with the one in
            ' PPADefinicaoProjAtividade for this destination and project/activity, for any
            ' subproject. A null stored product counts as 0, so a form product of 0 against null
            ' is not a change.
            If Not glfAlteraProduto Then
              glbSQL = " SELECT * FROM PPADefinicaoProjAtividade"
              glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
              glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)
              glbSQL &= " AND cdDestino = " & Val(mskcdDestino.Text)
              glbSQL &= " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)

              If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAORecordSet, glbPlataforma, snfProduto) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
              Else
                If Not snfProduto.EOF Then
                  If If(IsNull(snfProduto("cdProduto").Value), 0, snfProduto("cdProduto").Value) <> Val(mskcdProduto.Text) Then
                    glfAlteraProduto = True
                  End If
                End If
              End If
            End If
            ' A change is also flagged when the stored row's own product differs, for example
            ' stored 12 against form 15.
            If If(IsNull(snfProjetoAtividade("cdProduto").Value), 0, snfProjetoAtividade("cdProduto").Value) <> Val(mskcdProduto.Text) Then
              glfAlteraProduto = True
            End If

            glbSQL = "UPDATE PPAProjetoAtividade SET "
            glbSQL &= " dsProjetoAtividade = " & Chr(34) & supDuplicaAspas(Me.txtdsProjAtividade.Text) & Chr(34)
            glbSQL &= ", DsObjetivo = " & Chr(34) & supDuplicaAspas(txtdsObjetivo.Text) & Chr(34)
            glbSQL &= ", cdProduto = " & Val(mskcdProduto.Text)
            glbSQL &= ", inSituacao = " & cboSituacao.ListIndex
            If glfNovoPPA Then
              glbSQL &= ", DsDetAcao = " & Chr(34) & supDuplicaAspas(txtdsDetalhamento.Text) & Chr(34)
            End If
            ' Outside PR, or before 2004, the UPDATE leaves cdVinculacao untouched, while the
            ' INSERT writes 0.
            If glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2004 Then
              If Trim(cboVinculadoFundef.List(cboVinculadoFundef.ListIndex)) = "FUNDEB" Then
                glbSQL &= ", cdVinculacao = " & cboVinculadoFundef.ListIndex + 1
              Else
                glbSQL &= ", cdVinculacao = " & cboVinculadoFundef.ListIndex
              End If
            End If
            glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL &= " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL &= " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
            glbSQL &= " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            glbSQL &= " AND idOperacao <> 'E'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAOTableEdit, glbPlataforma) Then
              GoTo Erro
            End If
          End If

          snfProjetoAtividade.Close()

          ' On the insert path no comparison has run yet, so the definition table is checked here.
          ' On the update path the earlier query is repeated only when no change was found.
          If Not glfAlteraProduto Then
            glbSQL = " SELECT * FROM PPADefinicaoProjAtividade"
            glbSQL &= " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL &= " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL &= " AND cdDestino = " & Val(mskcdDestino.Text)
            glbSQL &= " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.DAORecordSet, glbPlataforma, snfProduto) Then
              GoTo Erro
            Else
              If Not snfProduto.EOF Then
                If If(IsNull(snfProduto("cdProduto").Value), 0, snfProduto("cdProduto").Value) <> Val(mskcdProduto.Text) Then
                  glfAlteraProduto = True
                End If
              End If
            End If
          End If

          ' subAtualizaProjAtividade runs while the transaction is still open.
          If glfAlteraProduto Then
            subAtualizaProjAtividade()
          End If
          glbFuncao = Me.Caption
          ' A code is appended to glbServico: the destination, then the project/activity as three
          ' digits, then the subproject as three digits only when it is above 0. Destination 2,
          ' project 15 and subproject 0 give 2.015, and subproject 7 gives 2.015.007.
          glbServico = glbServico & ": código " & VB6Methods.Format6(Val(mskcdDestino.Text), "0", 0, 0) & "." & VB6Methods.Format6(mskcdProjAtividade.Text, "000", 0, 0) & If(Val(mskcdSubProjeto.Text) > 0, "." & VB6Methods.Format6(mskcdSubProjeto.Text, "000", 0, 0), "")
          ' The commit happens only after the log row is written with type A. If funIncluiLog
          ' returns False, control falls through to Erro and the whole save is rolled back.
          If funIncluiLog(VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0), glbFuncao, glbServico, "A") Then
            sugCommitTrans()
            supLimpaForm(Me)
            Exit Sub
          End If

        End If
' Reached by GoTo Erro, by the On Error handler, or by falling through after a failed log write.
Erro:

        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me)
      End If
    End If
  End Sub

End Class
