' Leave handlers for a material registration form. When the product code field loses focus, the
' code validates it and resolves factory codes into internal codes. It rejects patrimonial and
' works materials, copies the stored material into the form, and fills the shared arrays behind
' the location, stock-parameter and attached-document grids. The two stock-parameter helpers
' append rows to module-level arrays and size their grids from each recordset's RecordCount. The
' handlers for AF material type and unit of measure run later and rely on state the product
' handler left, above all glfProduto.
Imports [AS].Comum.clsMaterialValidacao
Imports [AS].Comum.clsSQL
Imports VBLibrary
Imports SULibrary

Partial Public Class clrMaterial
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Each early Exit Sub leaves the form partly filled. When a record is found, the code locks the
  ''' product code field, enables Grava, switches to tab 0 and moves focus to the description.
  ''' </summary>
  Public Sub mskcdProduto_Leave()

      ' Holds an integer counter here, used both as the location loop variable and as the running
      ' document index.
      Dim Cont As Object
      Dim rsdLocais As DAORecordset
      Dim rsdDocumentos As DAORecordset
      Dim Sql As String
      Dim rsdTP As DAORecordset

      ' Any runtime error jumps to the label at the end, where supTrataErro reports it. The normal
      ' path leaves through the Exit Sub just before that label.
      On Error GoTo Err_mskcdProduto_Leave

    'Executado quando o campo cdProduto perde o foco
    '-Verifica se o argumento foi preenchido
    'SE "cdProduto" nao foi preenchido RETURN
    If Not supValidaCampo(mskcdProduto) Then
      Exit Sub
    End If
    'Instancia glfProduto
    glfProduto = New clsMaterial
    ' When inOrdemSistema is 2, the code re-enables the field and resets the pointer, and an
    ' unfilled code ends the handler. In other modes the code goes on even when the field is
    ' empty.
    If Val(funLeParametro("inOrdemSistema")) = 2 Then
        mskcdProduto.Enabled = True
        Screen.MousePointer = vbDefault
        If Not supCampoPreenchido(mskcdProduto) Then Exit Sub
    End If
    mskcdProduto.Text = Trim(mskcdProduto.Text)
    'Verifica se o argumento possu mais de 6 digitos
    If Len(mskcdProduto.Text) > 6 Or (Not IsNumeric(mskcdProduto.Text) And Not String.IsNullOrEmpty(mskcdProduto.Text)) Then

        ' Text longer than six characters, or non-empty text that is not numeric, is taken as a
        ' factory code and replaced by the internal code found. For example, "1234567" and "AB12"
        ' are both looked up, while "123" is kept as typed.
        glbRetorno = funProcuraCdMaterialFabrica(mskcdProduto.Text)

        If glbRetorno <> "" Then
            mskcdProduto.Text = glbRetorno
        Else
            supSMsgBox("Produto não cadastrado.", vbExclamation)
            supVoltaCampo(mskcdProduto)
            Exit Sub
        End If
    End If
    'Integração AF
    If glbSistema.IntegracaoAF.Integrado And Val(mskcdProduto.Text) > 0 Then
        'Verifica se o material pode ter o indicador desmarcado
        ' 1 - TESTA SE TEM ITEM RELACIONADO =============================================
        Sql = "SELECT TOP 1 CDMATERIAL FROM ITEMDEMATERIAL WHERE CDMATERIAL=" & Val(mskcdProduto.Text)
        ' Each of the four probes runs only when AF integration is on and the code is positive.
        ' Any row found disables chkInLiberaAf, and this handler only ever sets it to False. A
        ' failed query ends the handler.
        If Not ConsultaSqlPadrao(Sql, rsdTP) Then
            Exit Sub
        End If
        If Not rsdTP.EOF Then
            Me.chkInLiberaAf.Enabled = False
        End If
        rsdTP.Close()
        ' 2 - TESTA SE TEM MOVIMENTACOES ALMOXARIFADO E PATRIMONIO ===============================
        Sql = "SELECT TOP 1 CDMATERIAL FROM MOVTOMATERIAL WHERE CDMATERIAL=" & Val(mskcdProduto.Text)
        If Not ConsultaSqlPadrao(Sql, rsdTP) Then
            Exit Sub
        End If
        If Not rsdTP.EOF Then
            Me.chkInLiberaAf.Enabled = False
        End If
        rsdTP.Close()
        ' 3 - TESTA SE TEM ORDENS DE SERVICO PATRIMONIO ============================================
        Sql = "SELECT TOP 1 CDMATERIAL FROM OSMANUTENCAOMATER WHERE CDMATERIAL=" & Val(mskcdProduto.Text)
        If Not ConsultaSqlPadrao(Sql, rsdTP) Then
            Exit Sub
        End If
        If Not rsdTP.EOF Then
            Me.chkInLiberaAf.Enabled = False
        End If
        rsdTP.Close()
        ' 4 - TESTA SE TEM VEICULOS AF =============================================================
        Sql = "SELECT TOP 1 CDCOMBUSTIVEL FROM VEICULO WHERE CDCOMBUSTIVEL=" & Val(mskcdProduto.Text)
        ' The fourth probe matches the material against the vehicle fuel column rather than
        ' against CDMATERIAL.
        If Not ConsultaSqlPadrao(Sql, rsdTP) Then
            Exit Sub
        End If
        If Not rsdTP.EOF Then
            Me.chkInLiberaAf.Enabled = False
        End If
        rsdTP.Close()
    End If

    'Posiciona registro ativo no Produto correto
    If Val(mskcdProduto.Text) Then
      If glfProduto.Inicializa(Val(mskcdProduto.Text)) Then
        ' Patrimonial and Obra materials cannot be edited on this form. The user gets a message
        ' and focus goes back to the code field.
        If glfProduto.tpMaterial = enuTpMaterial.Patrimonial Then
          supSMsgBox("Este produto é um Bem Patrimonial.", vbExclamation)
          supVoltaCampo(mskcdProduto)
          Exit Sub
        Else
          If glfProduto.tpMaterial = enuTpMaterial.Obra Then
            supSMsgBox("Este produto é Obras e Serviços.", vbExclamation)
            supVoltaCampo(mskcdProduto)
            Exit Sub
          End If
        End If
      End If
    End If

    'Verifica se existe Produto com o cdProduto digitado
    If Not glfProduto.EOF Then

      ' From here on the material exists. Deleting is allowed, and automatic balance implantation
      ' is locked for existing materials.
      sbbButtonBar.Buttons("Exclui").Enabled = True
      chkImplantaSaldoAut.Enabled = False
      '-Joga a descricao e a data nos objetos relacionados
      mskcdProduto.Text = glfProduto.cdMaterial

      ' This only warns. The text shown is cut at 700 characters, and saving keeps only what the
      ' field shows.
      If Len(glfProduto.dsMaterial) > typMaterial.dsMaterial_len Then
        supSMsgBox("Atenção! A descrição do Material ultrapassa o tamanho máximo permitido (" & typMaterial.dsMaterial_len & " caracteres). " & vbCr & "O campo ""Nome do Material de Consumo"" mostrará apenas a descrição contida até a posição máxima permitida." & vbCr & "Caso o botão <GRAVAR> seja pressionado, será gravado apenas o conteúdo atualmente apresentado no campo, sendo ignorado o restante da informação!", vbExclamation + vbOKOnly)
      End If
      txtdsProduto.Text = Left(glfProduto.dsMaterial, 700)
      txtdaProduto.Text = glfProduto.daMaterial
      mskcdUnidadeMedida.Text = glfProduto.cdUnidadeMedida
      mskcdUnidadeMedida.Description = glfProduto.dsUnidadeMedida
      lblsgUnidMedEstMinimo.Caption = glfProduto.sgUnidadeMedida
      lblsgUnidMedSaldo.Caption = glfProduto.sgUnidadeMedida
      mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
      mskcdClasseReduzido.Description = glfProduto.dsClassificacao
      txtdsCaracteristica.Text = glfProduto.dsCaracteristica
      ' IIf turns each boolean flag into vbChecked or vbUnchecked for the check boxes.
      chkinControleVencimento.Value = IIf(glfProduto.inControleVencimento, vbChecked, vbUnchecked)
      chkinIncideIPI.Value = IIf(glfProduto.inIncideIPI, vbChecked, vbUnchecked)
      txtpcIPI.Enabled = IIf(glfProduto.inIncideIPI, True, False)
      chkinControleLocalFisico.Value = IIf(glfProduto.inControleLocalFisico, vbChecked, vbUnchecked)
      chkinEstocavel.Value = IIf(glfProduto.inEstocavel, vbChecked, vbUnchecked)
      'Trecho inserido porque enter não está disparando evento padrão indicado nas conf.
      'do sistema em ambiente de desktop
      If Not supAmbienteDesktop() Then
          chkinIncideIPI_Click()
          chkinControleLocalFisico_Click()
          chkinEstocavel_Click()
      End If
      ' A Null inBloqueio becomes 0, which leaves the check box unchecked.
      chkInBloqueado.Value = IIf(IsNull(glfProduto.inBloqueio) = True, 0, glfProduto.inBloqueio)

      ' Null foreign keys become 0 before being turned into TCE codes. A description is fetched
      ' only for codes above 0, and the subfamily lookup also needs the family code just loaded.
      mskFamiliaTCE.Text = funRetornaCdFamiliaTCE(IIf(IsNull(glfProduto.FK_TIPO_FAMILIA_TCE), 0, glfProduto.FK_TIPO_FAMILIA_TCE))
      If Val(mskFamiliaTCE.Text) > 0 Then
          mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
      End If

      mskSubFamiliaTCE.Text = funRetornaCdSubFamiliaTCE(IIf(IsNull(glfProduto.FK_TIPO_SUBFAMILIA_TCE), 0, glfProduto.FK_TIPO_SUBFAMILIA_TCE))
      If Val(mskSubFamiliaTCE.Text) > 0 Then
          mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
      End If

      txtpcIPI.Text = glfProduto.perIPI
      mskcdLocalFisico.Text = glfProduto.cdLocalFisico
      mskcdLocalFisico.Description = funProcuraDsLocalFisico(glfProduto.cdLocalFisico)
      ' The last purchase value is shown with four decimals, so 12.5 becomes 12.5000 under the
      ' current culture's decimal separator.
      mskvlCadastro.Text = Format(glfProduto.vlUltimaCompra, "0.0000")
      glfCdUnidadeMedida = glfProduto.cdUnidadeMedida
      glfDescricaoUnica = glfProduto.DESCRICAO_UNICA
      'Se teve compra , o campo VLCADASTRO  passa a nao ser mais alterado
      If mskvlCadastro.Text <> 0 Then
        mskvlCadastro.Enabled = False
      End If
      'Integração AF
      If glbSistema.IntegracaoAF.Integrado Then
          chkInLiberaAf.Value = IIf(glfProduto.InLiberaAF, vbChecked, vbUnchecked)
          ' Keeps the AF release flag as it was loaded, apart from the check box the user may
          ' change.
          glfLiberadoAF = glfProduto.InLiberaAF
          mskCdTpMaterialAf.Text = glfProduto.cdTpMaterialAF
          mskCdTpMaterialAf.Description = funProcuraTpMaterialAF(Val(mskCdTpMaterialAf.Text))
          'Dados do Material TCE-PR
          Sql = "SELECT cdTpMaterial, QtSaldo, nrEstoqueMinimo, vlUnitUltEntrada, tpMaterialTCE FROM MATERIAL WHERE CDMATERIAL = " & Val(mskcdProduto.Text)
          If Not ConsultaSqlPadrao(Sql, rsdTP) Then
              Exit Sub
          End If
          If Not rsdTP.EOF Then
              ' Fuel quantities use three decimals and other materials use two. For example, a
              ' QtSaldo of 1234.5 shows as 1,234.500 for fuel and 1,234.50 otherwise, with
              ' separators following the current culture.
              If rsdTP("CdTpMaterial").Value = enuTipoMaterialAF.Combustivel Then
                  'Estoque minimo e saldo do combustivel tem 3 casas decimais
                  mskEstMinimo.Mask = "######0,000" 'Para forcar a reaplicação da mascara
                  lblSaldoMaterial.Caption = Format(rsdTP("QtSaldo").Value, "#,##0.000")
                  mskEstMinimo.Text = Format(rsdTP("nrEstoqueMinimo").Value, "#,##0.000")
              Else
                  'Estoque minimo e saldo tem 2 casas decimais
                  lblSaldoMaterial.Caption = Format(rsdTP("QtSaldo").Value, "#,##0.00")
                  mskEstMinimo.Text = Format(rsdTP("nrEstoqueMinimo").Value, "#,##0.00")
              End If
              lblValorUnitario.Caption = Format(rsdTP("vlUnitUltEntrada").Value, "#,##0.00") 'este valor não vem mais do NotasFiscaisES anterior
              ' The TCE type combo is cleared and reloaded for the loaded AF type before the
              ' stored tpMaterialTCE is selected. A Null or zero value leaves nothing selected.
              cbotpMateriaTCE.Clear()
              subCarregaTpoMaterial(mskCdTpMaterialAf.Text)
              If Not IsNull(rsdTP("tpMaterialTCE")) And rsdTP("tpMaterialTCE").Value <> 0 Then
                  funTrataOpcaoComboBox(cbotpMateriaTCE, rsdTP("tpMaterialTCE").Value)
              End If
          End If
          rsdTP.Close()
      End If

      ' The TCE-PR object-of-expense combo is set only for PR municipalities and only for a
      ' non-null, non-zero id.
      If Not IsNull(glfProduto.idTipoObjetoDespesa) And Val(glfProduto.idTipoObjetoDespesa) <> 0 And glbPrefeitura.UF = enuUF.PR Then
        funTrataOpcaoComboBox(cboTipoMaterialTCEPR, glfProduto.idTipoObjetoDespesa)
      End If

      ' When physical location control is checked, the location field is cleared and locked.
      ' Otherwise it is enabled.
      If chkinControleLocalFisico.Value = 1 Then
        Call Me.mskcdLocalFisico.Clear()
        mskcdLocalFisico.Enabled = False
      Else
        mskcdLocalFisico.Enabled = True
      End If

      ' A non-stockable material clears and locks the location field even if the previous block
      ' enabled it.
      If chkinEstocavel.Value = 0 Then
        Call Me.mskcdLocalFisico.Clear()
        mskcdLocalFisico.Enabled = False
      End If

      ' With CM integration, the material's locations are joined with their descriptions. They are
      ' filtered to the current CM year only when glbInControlaOrgaoAnoCM is set.
      If glbSistema.IntegracaoCM.Integrado Then
        Sql = "SELECT ProdutoOrgao.cdLocalReduzido, Localizacao.dsLocalizacao"
        Sql = Sql & " FROM ProdutoOrgao, Localizacao"
        Sql = Sql & " WHERE ProdutoOrgao.cdLocalReduzido = Localizacao.cdLocalReduzido"
        If glbInControlaOrgaoAnoCM Then
            Sql = Sql & " AND Localizacao.dtAno = " & CStr(glbdtAnoCorrenteCM)
        End If
        Sql = Sql & " AND cdMaterial = " & CStr(glfProduto.cdMaterial)
        If Not ConsultaSqlPadrao(Sql, rsdLocais) Then
          supVoltaCampo(mskcdProduto)
          Exit Sub
        End If
        If Not rsdLocais.EOF Then
          ' Moving to the last record and back makes RecordCount reliable before the array is
          ' sized. Entries are stored from index 1, and index 0 is left unused.
          rsdLocais.MoveLast(0)
          rsdLocais.MoveFirst()
          ReDim glfProdutoLocal(rsdLocais.RecordCount)

          For Cont = 1 To rsdLocais.RecordCount
            glfProdutoLocal(Cont).cdLocalReduzido = rsdLocais("cdLocalReduzido").Value
            glfProdutoLocal(Cont).dsLocalizacao = rsdLocais("dsLocalizacao").Value
            rsdLocais.MoveNext()
          Next Cont

          trgLocalizacao.Rows = rsdLocais.RecordCount
          trgLocalizacao.Refresh()
        Else
          ' With no locations, the array is given room for one entry and IncluiNovaLinha builds a
          ' blank row for the user to fill.
          ReDim glfProdutoLocal(1)
          'Monta um registro em branco
          Call IncluiNovaLinha()
        End If
        rsdLocais.Close()

        ' A failed quantity-parameter query returns focus to the code field and stops the handler.
        ' The months loader returns no status.
        If Not CarregarParametrosControleEstoqueEmQuantidade() Then
          Exit Sub
        End If

        CarregarParametrosControleEstoqueEmMeses()

        'Monta array de Documentos
        Sql = "SELECT * FROM DOCUMENTOSANEXADOS"
        Sql = Sql & " WHERE cdMaterial = " & Me.mskcdProduto.Text
        Sql = Sql & " ORDER BY nrSequencia"
            If Not ConsultaSqlPadrao(Sql, rsdDocumentos) Then
                supSMsgBox("Erro lendo Documentos Anexados", vbExclamation + vbOKOnly)
                supVoltaCampo(Me.mskcdProduto)
                Exit Sub

            End If
            Dim rstTipo As DAORecordset
            ' Each document grows glfDocumentos by one slot but is written at index Cont, starting
            ' at 1. The two agree only when the array arrives with upper bound 0.
            Cont = 1
            If Not rsdDocumentos.EOF Then
                Do While Not rsdDocumentos.EOF
                    ReDim Preserve glfDocumentos(UBound(glfDocumentos) + 1) 'Acrescenta um novo
                    glfDocumentos(Cont).dsDocumento = Trim(rsdDocumentos("dsDocumento").Value)
                    glfDocumentos(Cont).dtGravaDoc = rsdDocumentos("dtGravaDoc").Value
                    glfDocumentos(Cont).inTipoFormato = rsdDocumentos("cdTipoFormato").Value
                    glfDocumentos(Cont).nrSequencia = rsdDocumentos("nrSequencia").Value
                    ' The file extension comes from TipoArquivo for each document's format code.
                    ' If no row matches, dsTipoFormato is left unset.
                    Sql = "Select dsExtensao from TipoArquivo where cdTipoFormato = " & Val(rsdDocumentos("cdTipoFormato").Value)
                    If Not ConsultaSqlPadrao(Sql, rstTipo) Then
                        Exit Sub
                    End If
                    If Not rstTipo.EOF Then
                        glfDocumentos(Cont).dsTipoFormato = rstTipo("dsExtensao").Value
                    End If
                    rstTipo.Close()
                    ' These flags mark the entry as loaded from the database and unchanged, as
                    ' opposed to documents added during editing.
                    glfDocumentos(Cont).inCarregado = True
                    glfDocumentos(Cont).inAlterado = False
                    Cont = Cont + 1
                    rsdDocumentos.MoveNext()
                Loop
            End If
            rsdDocumentos.Close()
        End If

        Me.trgLocalizacao.Refresh()
      ' The grid shows one row per 1-based document entry, so its row count equals the array's
      ' upper bound.
      Me.trgSequencias.Rows = UBound(glfDocumentos)

      Me.trgSequencias.Refresh()

      If glbPrefeitura.UF = enuUF.MG Then
            ' For MG municipalities, a row with the trimmed description and unit is inserted into
            ' glfMaterial before the change history is loaded into trgHistorico.
            glfMaterial.Insert()
            glfMaterial.FieldByName("dsMaterial").AsString = Trim(txtdsProduto.Text)
            glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = glfProduto.cdUnidadeMedida
            subCarregaHistorico(mskcdProduto.Text)
            trgHistorico.Rows = glbHistorico.Count
            trgHistorico.Refresh()
        End If

      End If

      'Joga o foco para o primeiro campo apos mskcdProduto
      mskcdProduto.Enabled = False
      sbbButtonBar.Buttons("Grava").Enabled = True
      SSTab.Tab = 0
      supVoltaCampo(txtdsProduto)

      ' For code 0, glfProduto is released, so later handlers such as the unit-of-measure leave
      ' receive Nothing.
      If Val(mskcdProduto.Text) = 0 Then
        glfProduto = Nothing
      End If

      Exit Sub

Err_mskcdProduto_Leave:
      supTrataErro(Err, Me)

  End Sub

  ''' <summary>
  ''' Appends one glfControleEstoque entry per PARAMETROESTOQUE row for the current code. Each entry
  ''' goes at the new upper bound, and trgMaterial gets the recordset's RecordCount as its row
  ''' count. If the query fails, focus goes back to the product code and the function returns False,
  ''' which the caller uses to stop.
  ''' </summary>
  Private Function CarregarParametrosControleEstoqueEmQuantidade() As Boolean
    Dim rsdControleEstoque As DAORecordset

    If Not ConsultaSqlPadrao("SELECT * FROM PARAMETROESTOQUE " &
                                    " WHERE cdMaterial = " & Me.mskcdProduto.Text, rsdControleEstoque) Then
      supVoltaCampo(Me.mskcdProduto)
      Return False
    End If

    While Not rsdControleEstoque.EOF
      ReDim Preserve glfControleEstoque(UBound(glfControleEstoque) + 1) 'Acrescenta um novo
      glfControleEstoque(UBound(glfControleEstoque)).cdAlmoxarifado = rsdControleEstoque("cdAlmoxarifado").Value
      glfControleEstoque(UBound(glfControleEstoque)).QtdeEstoqueMaximo = rsdControleEstoque("QtdeEstoqueMaximo").Value
      glfControleEstoque(UBound(glfControleEstoque)).QtdeEstoqueMedio = rsdControleEstoque("QtdeEstoqueMedio").Value
      glfControleEstoque(UBound(glfControleEstoque)).QtdeEstoqueMinimo = rsdControleEstoque("QtdeEstoqueMinimo").Value
      glfControleEstoque(UBound(glfControleEstoque)).PerReposicao = rsdControleEstoque("PerReposicao").Value
      rsdControleEstoque.MoveNext()
    End While

    trgMaterial.Rows = rsdControleEstoque.RecordCount
    trgMaterial.Refresh()

    rsdControleEstoque.Close()
    rsdControleEstoque = Nothing

    Return True
  End Function

  ''' <summary>
  ''' Works like the quantity loader for PARAMETROESTOQUEMESES, reading the upper bound through
  ''' UBound6 on dimension 1. The query goes through clsSQL.Consulta and its outcome is not checked.
  ''' </summary>
  Private Sub CarregarParametrosControleEstoqueEmMeses()

    Dim rsdControleEstoqueEmMeses As DAORecordset
    Dim Sql As String

    Sql = "SELECT cdAlmoxarifado, numeroMesesEstoqueMaximo, numeroMesesEstoqueMinimo, numeroMesesCalculoMediaConsumo "
    Sql = Sql & "  FROM PARAMETROESTOQUEMESES "
    Sql = Sql & " WHERE cdMaterial = " & Me.mskcdProduto.Text

    clsSQL.Consulta(Sql, rsdControleEstoqueEmMeses, 0)

    While Not rsdControleEstoqueEmMeses.EOF
      ' The array grows by one slot, and every field of the new row is written at the new upper
      ' bound.
      ReDim Preserve glfControleEstoqueEmMeses(UBound6(glfControleEstoqueEmMeses, 1) + 1) 'Acrescenta um novo
      glfControleEstoqueEmMeses(UBound6(glfControleEstoqueEmMeses, 1)).cdAlmoxarifado = rsdControleEstoqueEmMeses("cdAlmoxarifado").Value
      glfControleEstoqueEmMeses(UBound6(glfControleEstoqueEmMeses, 1)).numeroMesesEstoqueMaximo = rsdControleEstoqueEmMeses("numeroMesesEstoqueMaximo").Value
      glfControleEstoqueEmMeses(UBound6(glfControleEstoqueEmMeses, 1)).numeroMesesEstoqueMinimo = rsdControleEstoqueEmMeses("numeroMesesEstoqueMinimo").Value
      glfControleEstoqueEmMeses(UBound6(glfControleEstoqueEmMeses, 1)).numeroMesesCalculoMediaConsumo = rsdControleEstoqueEmMeses("numeroMesesCalculoMediaConsumo").Value
      rsdControleEstoqueEmMeses.MoveNext()
    End While

    trgParametrosConsumoMensal.Rows = rsdControleEstoqueEmMeses.RecordCount
    trgParametrosConsumoMensal.Refresh(0)

    rsdControleEstoqueEmMeses.Close()

  End Sub

  ''' <summary>
  ''' The AF material type is required only while chkInLiberaAf is checked, and it is checked on tab
  ''' 4. A code with no description found shows a message and returns to that tab and field. The TCE
  ''' type combo is then reloaded whether or not the code changed.
  ''' </summary>
  Public Sub mskCdTpMaterialAf_Leave()
    Try
      If Not supValidaCampo(mskCdTpMaterialAf) Then Exit Sub
      If chkInLiberaAf.Value = 1 Then
        'Tipo de material é obrigatório
        If Not supCampoPreenchidoTab(mskCdTpMaterialAf, SSTab, 4) Then Exit Sub
      End If
      'Busca descrição do tipo de material
      mskCdTpMaterialAf.Description = ""
      If mskCdTpMaterialAf.Text <> "" Then
        Dim Descricao As String
        Descricao = funProcuraTpMaterialAF(mskCdTpMaterialAf.Text)
        If Descricao = "" Then
          supSMsgBox(String.Format("Tipo de Material não cadastrado no {0}.", "GARMETIX AF"), MsgBoxStyle.Exclamation)
          SSTab.Tab = 4
          supVoltaCampo((mskCdTpMaterialAf))
          Exit Sub
        Else
          mskCdTpMaterialAf.Description = Descricao
        End If
      End If
      cbotpMateriaTCE.Clear()

      'Sempre carrega, pois é possível ter sido mudada a seleção no tpMaterialAF
      subCarregaTpoMaterial(Val(mskCdTpMaterialAf.Text))
    Catch ex As Exception
      ' Exceptions are shown as a translated critical message instead of going through
      ' supTrataErro as in the product handler.
      supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Try
  End Sub

  ''' <summary>
  ''' The unit is required and checked on tab 0 before subCarregaUnidadeMedida(True) runs. For MG,
  ''' the change check compares against glfProduto as the product leave left it, which is Nothing
  ''' after a zero code.
  ''' </summary>
  Public Sub mskcdUnidadeMedida_Leave()
    If supValidaCampo(mskcdUnidadeMedida) Then
      If Not supCampoPreenchidoTab(mskcdUnidadeMedida, SSTab, 0) Then
        Exit Sub
      End If
      subCarregaUnidadeMedida(True)
      If glbPrefeitura.sgUF = "MG" Then
        ExecutaValidacaoAlteracaoUnidadeMedida(Me.mskcdProduto, Me.mskcdUnidadeMedida, glfProduto)
      End If
    End If
  End Sub

End Class
