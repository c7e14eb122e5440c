' Event handlers for a material registration form. The Enter and Leave handlers check and format
' dates, family and subfamily codes, document sequence numbers and a four-decimal value, and send
' focus back to the field (and its tab page) when a check fails. The document handlers read from
' and fill the form with the shared glfDocumentos array, and the change-date check compares
' against the last row of glbHistorico. sbbButtonBar_Exclui first registers dependent tables of
' each integrated system in a clsValidacao and stops if any reference exists. It then asks for
' confirmation, deletes the material's rows inside one transaction, and commits only after the
' deletion is logged.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMaterial
  Inherits SUControlador

  ' Verifica a Data de Alteração informada
  Public Sub mskdtAlteracao_Leave()

    ' Any runtime error, such as the Year conversion failing on text that is not a date, jumps to
    ' TrataErro and is shown as a translated critical message.
    On Error GoTo TrataErro
    ' Nothing is checked when supValidaCampo returns False, and an empty field is accepted without
    ' any date checks.
    If Not supValidaCampo(Me.mskdtAlteracao) Then Exit Sub
    If String.IsNullOrEmpty(Me.mskdtAlteracao.Text) Then Exit Sub
    ' Ano tem que ser maior que 1753
    If DateAndTime.Year(mskdtAlteracao.Text) < 1753 Then
      ' Years before 1753 are refused; for example 01/01/1700 shows this message and keeps focus
      ' on the field.
      supSMsgBox("Ano inválido.", vbExclamation)
      supVoltaCampo(Me.mskdtAlteracao)
      Exit Sub
    End If
    ' Verifica se a data de alteração é inferior a data da última alteração
    If glbHistorico.Count > 0 Then
      ' The last history row is taken as the most recent change, so the check relies on
      ' glbHistorico being ordered by change date.
      glbHistorico.MoveLast()
      ' DateDiff("d", typed, last) is positive when the typed date is earlier; typed 10/03 against
      ' a last change of 15/03 gives 5 and is refused, while the same day gives 0 and passes.
      If DateDiff("d", mskdtAlteracao.Text, glbHistorico.FieldByName("dtAlteracao").AsDate) > 0 Then
        supSMsgBox("Data de Alteração não pode ser inferior a última alteração.", vbExclamation)
        ' The field is reset to the last change date before focus returns, so leaving it again
        ' passes the check.
        Me.mskdtAlteracao.Text = glbHistorico.FieldByName("dtAlteracao").AsString
        supVoltaCampo(Me.mskdtAlteracao)
      End If
    End If
    ' Deu tudo certo
    Exit Sub
' Reached only through On Error; the normal path exits above.
TrataErro:
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
  End Sub

  Public Sub mskdtDocumento_Enter()
    ' Each entry into the field overwrites it with today's date, discarding any value typed
    ' earlier.
    Me.mskdtDocumento.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
  End Sub

  Public Sub mskdtDocumento_Leave()
    If supValidaCampo(Me.mskdtDocumento) Then
      ' Tab index 2 is passed so that focus can come back to the page that holds this field.
      supCampoPreenchidoTab(Me.mskdtDocumento, Me.SSTab, 2)
    End If
  End Sub

  Public Sub mskdtImplantacao_Leave()
    If supValidaCampo(Me.mskdtImplantacao) Then
      If supValidaData(Me.mskdtImplantacao) Then
        ' Each check runs only if the previous one passed; funDataMaior returning True sends focus
        ' back to the field on tab 0.
        If supCampoPreenchidoTab(Me.mskdtImplantacao, Me.SSTab, 0) Then
          If funDataMaior(Me.mskdtImplantacao) Then
            supVoltaCampoComSSTab(Me.SSTab, Me.mskdtImplantacao, 0)
          End If
        End If
      End If
    End If
  End Sub

  Public Sub mskFamiliaTCE_ButtonClick()
    Dim strAux As String

    ' Recupera a descrição
    strAux = funConsultaFamiliaTCE(glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)
    ' An empty result leaves the field unchanged and does not move focus.
    If strAux <> String.Empty Then
      Me.mskFamiliaTCE.Text = strAux
      ' Volta ao form
      modRotinas.SendKeys("{TAB}", False)
    End If
  End Sub

  Public Sub mskFamiliaTCE_Leave()
    If supValidaCampo(Me.mskFamiliaTCE) Then
      ' Val of empty or non-numeric text is 0, so such input skips the description lookup and is
      ' accepted as it is.
      If Val(Me.mskFamiliaTCE.Text) > 0 Then
        mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(Val(Me.mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
        ' Verifica se pode deixar passar
        If String.IsNullOrEmpty(mskFamiliaTCE.Description) Then
          ' A code with no description keeps focus on the field in tab 6.
          supVoltaCampoComSSTab(Me.SSTab, Me.mskFamiliaTCE, 6)
        End If
      End If
    End If
  End Sub

  Public Sub mskNrSequencia_Enter()
    Dim iLoop As Integer, nrMaiorSequencia As Integer
    Try
      ' Selecting the first format and running its validation resets the format combo before a
      ' document is shown.
      If cmbTpFormato.ListCount > 0 Then
        Me.cmbTpFormato.ListIndex = 0
        cmbTpFormato_Validate()
      End If
      mskdtDocumento.Clear()
      mskcamArquivo.Clear()
      mskdsDocumento.Clear()
      mskNrSequencia.Enabled = True
      cmbTpFormato.Enabled = True
      mskcamArquivo.Enabled = True
      mskdtDocumento.Enabled = True
      cmdVisualizaDoc.Enabled = True
      ' A sequence already typed is kept; only an empty field gets a new number.
      If Me.mskNrSequencia.Text <> "" Then Exit Sub
      ' Pega o sequencial do documento
      For iLoop = 1 To VB6ArrayMethods.UBound6(glfDocumentos, 1)
        If glfDocumentos(iLoop).nrSequencia > nrMaiorSequencia Then
          nrMaiorSequencia = glfDocumentos(iLoop).nrSequencia
        End If
      Next iLoop
      mskNrSequencia.Text = VB6Methods.Str6(nrMaiorSequencia + 1)
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try
  End Sub

  Public Sub mskNrSequencia_Leave()
    Dim iLoop As Integer, lLoop As Integer, rs As DAORecordset
    Try
      ' A zero or empty sequence moves to tab 3 and skips validation and loading.
      If Val(mskNrSequencia.Text) = 0 Then
        SSTab.Tab = 3
        Exit Sub
      End If
      If Not supValidaCampo(Me.mskNrSequencia) Then Exit Sub
      ' Verifica o documento
      For iLoop = 1 To UBound(glfDocumentos)
        ' Every matching entry is loaded in turn, so if a sequence appears twice the last entry's
        ' values remain on the form.
        If glfDocumentos(iLoop).nrSequencia = mskNrSequencia.Text Then
          ' Verifica se existe algum tipo Formato de Arquivo
          glbSQL = "Select dsArquivo, dsExtensao from TipoArquivo where cdTipoFormato = " & Val(glfDocumentos(iLoop).inTipoFormato)
          ' If the recordset cannot be created, the handler ends without loading the document
          ' fields.
          If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) = False Then
            Exit Sub
          End If
          ' Without a TipoArquivo row for the format, the combo keeps its previous text.
          If rs.EOF = False Then
            Me.cmbTpFormato.Text = rs("dsArquivo").Value & " (" & rs("dsExtensao").Value & ")"
          End If
          rs.Close()
          Me.mskdtDocumento.Text = glfDocumentos(iLoop).dtGravaDoc
          Me.mskdsDocumento.Text = glfDocumentos(iLoop).dsDocumento
          ' For a document already loaded, the path, format and date fields are locked and the
          ' path is cleared, leaving only the description editable.
          If (glfDocumentos(iLoop).inCarregado = True) Then
            Me.mskcamArquivo.Enabled = False
            Me.cmbTpFormato.Enabled = False
            Me.mskdtDocumento.Enabled = False
            Call supVoltaCampo(Me.mskdsDocumento)
            Me.mskcamArquivo.Clear()
          Else
            Me.cmbTpFormato.Enabled = True
            Me.mskdtDocumento.Enabled = True
            Me.mskcamArquivo.Enabled = True
            ' A document not yet loaded shows its stored file path, and its fields stay editable.
            Me.mskcamArquivo.Text = glfDocumentos(iLoop).endArquivo
          End If
        End If
      Next iLoop
      Exit Sub
    Catch
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Public Sub mskSubFamiliaTCE_ButtonClick()
    Dim strAux As String

    ' The family code is needed because it is passed to funConsultaSubFamiliaTCE to limit the
    ' lookup.
    If Val(mskFamiliaTCE.Text) = 0 Then
      supSMsgBox("Para consultar a Subfamília é necessário que seja informado primeiro a Família.", vbExclamation)
      supVoltaCampoComSSTab(Me.SSTab, Me.mskSubFamiliaTCE, 6)
      Exit Sub
    End If

    ' Recupera a descrição
    strAux = funConsultaSubFamiliaTCE(Val(mskFamiliaTCE.Text), glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)
    If Not String.IsNullOrEmpty(strAux) Then
      Me.mskSubFamiliaTCE.Text = strAux
      ' Volta ao form
      modRotinas.SendKeys("{TAB}", False)
    End If
  End Sub

  Public Sub mskSubFamiliaTCE_Leave()
    If supValidaCampo(Me.mskSubFamiliaTCE) Then
      ' When a family is given, the subfamily must be filled before its description is checked.
      If Val(mskFamiliaTCE.Text) > 0 Then
        If Not supCampoPreenchidoTab(Me.mskSubFamiliaTCE, Me.SSTab, 6) Then Exit Sub
      Else
        If Val(mskSubFamiliaTCE.Text) > 0 Then
          supSMsgBox("Necessário que seja informado primeiro a Família.", vbExclamation)
          supVoltaCampoComSSTab(Me.SSTab, Me.mskSubFamiliaTCE, 6)
          Exit Sub
        Else
          ' With neither code filled, the field is accepted and focus goes to the button bar when
          ' saving is enabled.
          If Me.sbbButtonBar.Buttons("Grava").Enabled Then
            supVoltaCampo(Me.sbbButtonBar)
          End If
          Exit Sub
        End If
      End If
      ' Pega a descrição do arquivo
      mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
      ' A subfamily with a description must still be linked to the chosen family; otherwise focus
      ' returns to tab 6.
      If mskSubFamiliaTCE.Description <> "" Then
        If funSubfamiliaTCEVinculadoFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False) = False Then
          supVoltaCampoComSSTab(Me.SSTab, Me.mskSubFamiliaTCE, 6)
          Exit Sub
        End If
      Else
        ' A nonzero code with no description is refused, while zero is let through.
        If Val(mskSubFamiliaTCE.Text) > 0 Then
          supVoltaCampoComSSTab(Me.SSTab, Me.mskSubFamiliaTCE, 6)
          Exit Sub
        End If
      End If
    End If
  End Sub

  Public Sub mskvlCadastro_Enter()
    ' The value is shown with four decimals on both Enter and Leave, e.g. 12.5 becomes 12.5000.
    Me.mskvlCadastro.Text = VB6Methods.Format6(mskvlCadastro.Text, "0.0000", 0, 0)
  End Sub

  Public Sub mskvlCadastro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    supVerificaTeclasEspeciais(mskvlCadastro, KeyCode)
  End Sub

  Public Sub mskvlCadastro_Leave()
    If supValidaCampo(Me.mskvlCadastro) Then
      Me.mskvlCadastro.Text = VB6Methods.Format6(mskvlCadastro.Text, "0.0000", 0, 0)
    End If
  End Sub

  Public Sub sbbButtonBar_Exclui()
    Dim rs As DAORecordset
    Dim validacao As clsValidacao
    ' Errors raised before the transaction go to MsgBoxErr; the handler switches to TrataErro once
    ' the deletes begin.
    On Error GoTo MsgBoxErr
    Dim sql As String = ""
    Dim msgBox As String = ""

    ' Deletion stops here when supPermiteExclusao returns False.
    If Not supPermiteExclusao(Form, False, True) Then Exit Sub

    ' INICIO DA VALIDAÇÃO DE CHAVES ESTRANGEIRAS
    validacao = New clsValidacao()
    validacao.Sistema = glbSistema

    ' Each integrated system registers its own dependent tables; the message names the other
    ' system only when the running system is a different one.
    If glbSistema.IntegracaoAF.Integrado Then
      ' Tanque de combustíveis associado com este Material
      msgBox = "Não é possível excluir." & vbCrLf & "Existem Tanques de Combustível cadastrados com este Material" & If(glbSistema.Sistema <> enuSistemas.AF, String.Format(" no {0}", "GARMETIX AF"), Nothing) & "."
      validacao.AdicionaTabela(enuSistemas.AF, "TanqueCombustivel", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
      ' Validação com itens deste material
      msgBox = "Não é possível excluir." & vbCrLf & "Existem Itens deste Material cadastrados" & If(glbSistema.Sistema <> enuSistemas.AF, String.Format(" no {0}", "GARMETIX AF"), Nothing) & "."
      validacao.AdicionaTabela(enuSistemas.AF, "ItemDeMaterial", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
      ' Validação com Movimentação
      msgBox = "Não é possível excluir." & vbCrLf & "Existe movimento deste Material" & If(glbSistema.Sistema <> enuSistemas.AF, String.Format(" no {0}", "GARMETIX AF"), Nothing) & "."
      validacao.AdicionaTabela(enuSistemas.AF, "MovtoMaterial", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
      ' Validação com Ordem de Serviço
      msgBox = "Não é possível excluir." & vbCrLf & "Existem movimentos de manutenção para este Material" & If(glbSistema.Sistema <> enuSistemas.AF, String.Format(" no {0}", "GARMETIX AF"), Nothing) & "."
      validacao.AdicionaTabela(enuSistemas.AF, "OSManutencaoMater", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
      ' Validação com Veículos
      msgBox = "Não é possível excluir." & vbCrLf & "Este Material está sendo utilizado por algum Veículo" & If(glbSistema.Sistema <> enuSistemas.AF, String.Format(" no {0}", "GARMETIX AF"), Nothing) & "."
      ' In VEICULO the material code is matched against CDCOMBUSTIVEL rather than cdMaterial.
      validacao.AdicionaTabela(enuSistemas.AF, "VEICULO", "CDCOMBUSTIVEL = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
    End If

    If glbSistema.IntegracaoCM.Integrado Then
      ' Itens de Pedido
      msgBox = "Não é possível excluir." & vbCrLf & "Existem informações cadastradas para este Material" & If(glbSistema.Sistema <> enuSistemas.CM, String.Format(" no {0}", "GARMETIX CM"), Nothing) & "."
      validacao.AdicionaTabela(enuSistemas.CM, "ItemPedido", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
      ' Movimento
      msgBox = "Não é possível excluir." & vbCrLf & "Existe movimento para este Material" & If(glbSistema.Sistema <> enuSistemas.CM, String.Format(" no {0}", "GARMETIX CM"), Nothing) & "."
      validacao.AdicionaTabela(enuSistemas.CM, "Movimento", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)
    End If

    If glbSistema.IntegracaoLC.Integrado Then
      ' Processos
      msgBox = "Não é possível excluir." & vbCrLf & "Existem processos para este Material" & If(glbSistema.Sistema <> enuSistemas.LC, String.Format(" no {0}", "GARMETIX LC"), Nothing) & "."
      ' The same processes message is reused for the InsCon_Item and ItemPesquisa checks below.
      validacao.AdicionaTabela(enuSistemas.LC, "ItemObjeto", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)

      validacao.AdicionaTabela(enuSistemas.LC, "InsCon_Item", "Codigo_Material = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)

      ' Pesquisa de preço
      validacao.AdicionaTabela(enuSistemas.LC, "ItemPesquisa", "cdMaterial = " & Val(Me.mskcdProduto.Text), msgBox, Nothing, False)

      ' Tabela de Preço
      ' Criação de SQL para exibir detalhes da integridade - CADFOR/CADDOC/CADLIC/CADINSCON
      sql = String.Empty
      sql &= "SELECT DISTINCT TP.CD_TABELA AS 'Tabela de Preço',"
      sql &= "       TP.DT_INICIO_VIGENCIA AS 'Início da Vigência',"
      sql &= "       TP.DT_FINAL_VIGENCIA AS 'Final da Vigência',"
      sql &= "       TP.DS_TABELA AS 'Descrição'"
      ' The LC database name prefixes the tables so the query reads from that database; the
      ' aliased columns are the details listed to the user.
      sql &= "  FROM " & glbSistema.IntegracaoLC.NomeBase & ".dbo.TABELA_PRECO_ITEM T"
      sql &= " INNER JOIN " & glbSistema.IntegracaoLC.NomeBase & ".dbo.TABELA_PRECO TP"
      sql &= "    ON T.FK_TABELA_PRECO = TP.PKID"
      sql &= " WHERE CD_PRODUTO = " & Val(Me.mskcdProduto.Text)

      ' This entry passes its own query instead of a key condition, with True as the last
      ' argument.
      msgBox = vbCrLf & "Não será possível excluir o Material pois está relacionado às seguintes Tabelas de Preço" & If(glbSistema.Sistema <> enuSistemas.LC, String.Format(" do {0}", "GARMETIX LC"), Nothing) & "." & vbCrLf & "Para exclui-lo é necessário excluir o Material da Tabela de Preço." & vbCrLf

      ' Chegou a SQL não imprime a chave estrangeira
      validacao.AdicionaTabela(enuSistemas.LC, "TABELA_PRECO_ITEM", Nothing, msgBox, sql, True)
    End If

    ' Se devido a alguma integração o material não pode ser excluído, sair da rotina de exclusão
    If Not validacao.ValidaIntegridade(True, True) Then
      ' Any reference found ends the deletion before the confirmation prompt.
      validacao = Nothing
      Exit Sub
    Else
      validacao = Nothing
    End If

    ' FIM DA VALIDAÇÃO DE CHAVES ESTRANGEIRAS

    If supConfirmaExclusao Then
      Dim sLog As String = ""

      glbSQL = "SELECT * FROM MaterialFornecedor WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
      ' If the supplier query cannot run, the handler ends without deleting anything.
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) = False Then Exit Sub

      If Not rs.EOF Then
        ' Supplier links do not block deletion; the user decides, and answering No clears the
        ' form.
        If supFMsgBox("Existe(m) Fornecedor(es) apto(s) a fornecer este Material." & vbCr & "Continuar com a exclusão? ", vbQuestion + vbYesNo, 0) = vbNo Then
          rs.Close()
          supLimpaForm(Form)
          Exit Sub
        End If
      End If
      rs.Close()

      ' The hourglass is set before the authorization check, so leaving on a failed check does not
      ' restore it here.
      VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
        Exit Sub
      End If

      On Error GoTo TrataErro

      ' From here all deletes share one transaction; any failure rolls back and jumps to
      ' LimpaTela, so none of the earlier deletes persist.
      supBeginTrans()

      ' Excluindo o Produto do Orgão
      glbSQL = "DELETE FROM ProdutoOrgao WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
        supRollback()
        GoTo LimpaTela
      End If

      ' Excluindo o Produto
      glbSQL = "DELETE FROM Produto WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
        supRollback()
        GoTo LimpaTela
      End If

      If glbSistema.IntegracaoCM.Integrado Then
        ' Excluindo o Documento Anexado por este Material
        glbSQL = "DELETE FROM DocumentosAnexados WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
          supRollback()
          GoTo LimpaTela
        End If
      End If

      ' Excluindo o Material x Fornecedor
      glbSQL = "DELETE FROM MaterialFornecedor WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
        supRollback()
        GoTo LimpaTela
      End If

      ' Excluindo o Material
      If glbSistema.IntegracaoAF.Integrado Then
        ' The Material row is deleted only when AF is integrated.
        glbSQL = "DELETE FROM Material WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
          supRollback()
          GoTo LimpaTela
        End If
      End If

      If glbPrefeitura.UF = enuUF.MG Then
        ' PRODUTO_HISTORICO rows are deleted only for the MG state.
        glbSQL = "DELETE FROM PRODUTO_HISTORICO WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
          supRollback()
          GoTo LimpaTela
        End If
      End If

      If glbSistema.IntegracaoLC.Integrado Or glbSistema.IntegracaoCM.Integrado Then
        ' Excluindo o Fabricante x Material
        glbSQL = "DELETE FROM FabricanteMaterial WHERE cdMaterial = " & Val(Me.mskcdProduto.Text)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ActionQuery, glbPlataforma) = False Then
          supRollback()
          GoTo LimpaTela
        End If
      End If

      ' The log line is built from the form fields, with enters and tabs removed from the texts.
      sLog = "EXC Produto:" & Me.mskcdProduto.Text
      sLog = sLog & ",  dsMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(Me.txtdsProduto.Text, False))
      sLog = sLog & ", daMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(Me.txtdaProduto.Text, False))
      sLog = sLog & ", cdUnidadeMedida: " & Val(Me.mskcdUnidadeMedida.Text)

      ' The deletes are committed only if the log is written; a failed log rolls them all back.
      If Not supLogAtualizacao(Me.sbbButtonBar.Menu, sLog) Then
        supRollback()
      Else
        supCommitTrans()
      End If

LimpaTela:
      ' The form is cleared after a commit, a rollback or a failed delete alike.
      supLimpaForm(Form)
    End If
    Exit Sub

TrataErro:
    ' A result of 1 retries the failing statement, 2 falls through to clear the form, and any
    ' other value leaves without clearing.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
      Case Else
        Exit Sub
    End Select
    supLimpaForm(Form)
    Exit Sub

MsgBoxErr:
    ' Handles errors raised before the transaction began, showing them as a translated critical
    ' message.
    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
  End Sub

End Class
