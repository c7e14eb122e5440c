' Handles the supplier code field and its lookup fields on the supplier form. When the code field
' loses focus, a zero code is replaced by the next free code for the managing unit and the form
' goes into insert mode. A nonzero code is loaded from Fornecedor into the controls, with side
' queries for the activity description, for an extra address when no street code is stored, and
' for supply type and credit nature when glbUsaAudesp is set. locInclusao and the Grava/Exclui
' buttons hold the insert-or-edit state set here, and the glfFornecedor LostFocus check runs last,
' before the code field is locked. Lookup buttons fill their field from glbItemSelect after
' funConsultaTabela returns.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls

Partial Public Class frmFornecedor
    Inherits SUForm

    ''' <summary>
    ''' Returns one more than the highest cdFornecedor of unit glbCdUgCriacao, or 1 when the unit
    ''' has no suppliers, because COALESCE turns the NULL from MAX over no rows into 1; e.g. stored
    ''' codes 1, 2 and 7 give 8, so gaps below the maximum are never reused.
    ''' </summary>
    Private Function ObterUltimoCodigoFornecedorDisponivel() As Integer
        Dim SQL As VBLibrary.AutoStringBuilder

        SQL = " SELECT COALESCE(MAX(cdFornecedor+1),1) AS ProximoNumeroDisponivel"
        SQL = SQL & " FROM Fornecedor"
        SQL = SQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao

        ObterUltimoCodigoFornecedorDisponivel = supValorSQL(SQL.ToString(), 512, glbDataBaseCPODBC, "ProximoNumeroDisponivel", 1)
    End Function

    Private Sub mskCdFornecedor_Leave() Handles mskcdFornecedor.Leave
        Dim sql As String
        Dim vcr1, vcr2, vcr3 As VBLibrary.DAORecordset

        Dim ultimoCodigoDisponivel As Integer

        ' The whole handler runs only when supValidaCampo accepts the field; otherwise leaving the
        ' field changes nothing.
        If supValidaCampo(Me.mskcdFornecedor) Then

            ' The next free code is queried even when an existing code was typed, but it is used
            ' only in the zero branch.
            ultimoCodigoDisponivel = ObterUltimoCodigoFornecedorDisponivel()
            ' Val gives 0 for empty or non-numeric text, so a blank field is also treated as a new
            ' supplier and receives the next free code.
            If Val(Me.mskcdFornecedor.Text) = 0 Then
                Me.mskcdFornecedor.Text = CStr(ultimoCodigoDisponivel)
                locInclusao = True
                ' When glbCdFornecedor is 1, Grava is not touched here; it is set from
                ' supPermiteGravacao after the LostFocus check further down.
                If glbCdFornecedor <> 1 Then
                    Me.sbbButtonBar.set_ButtonEnabled("Grava", True)
                End If
            Else
                sql = "SELECT * FROM Fornecedor" & " WHERE cdUnidadeGestora = " & glbCdUgCriacao
                sql = sql & " And cdFornecedor = " & Val(Me.mskcdFornecedor.Text)
                ' If the recordset cannot be opened, the handler exits before the LostFocus check,
                ' so the code field stays enabled.
                If Not supCreateRecordset(sql, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpFornecedor) Then Exit Sub

                If Not Me.snpFornecedor.EOF Then
                    ' Suppliers whose type is above 13 are refused for editing: the recordset is
                    ' closed and focus goes back to the code field.
                    If Me.snpFornecedor!idTipoFornecedor.Value > 13 Then 'Inscrição Genérica
                        supSMsgBox("Credor pertence ao tipo de identificação ""Inscrição Genérica"", não pode ser alterado!", 48)
                        Me.snpFornecedor.Close()
                        supVoltaCampo(Me.mskcdFornecedor)
                        Exit Sub
                    End If
                    locInclusao = False

                    If glbCdFornecedor <> 1 Then
                        Me.sbbButtonBar.set_ButtonEnabled("Grava", False)
                    End If
                    If glbCdFornecedor = 1 Then Me.sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, True))
                    Me.txtnmFornecedor.Text = Me.snpFornecedor!nmFornecedor.Value
                    Me.txtNmFantasia.Text = Me.snpFornecedor!nmFantasia.Value

                    ' Selects the combo entry whose ItemData equals the stored type; if no entry
                    ' matches, ListIndex keeps its previous value.
                    For i As Short = 0 To CShort(Me.cbotpFornecedor.ListCount - 1)
                        If Me.cbotpFornecedor.ItemData(i) = Me.snpFornecedor!idTipoFornecedor.Value Then
                            Me.cbotpFornecedor.ListIndex = i
                            Exit For
                        End If
                    Next i

                    If Me.snpFornecedor!nrCGCCPF.Value = 0 Then Me.msknrDocumento.Text = ""

                    ' Type 1 gets the 11-digit mask and type 2 the 14-digit mask; a failed check
                    ' only shows a warning, and the stored number stays loaded.
                    If Me.snpFornecedor!idTipoFornecedor.Value = 1 Then 'CPF
                        Me.msknrDocumento.DataType = SUControls.SUMaskDataType.uscString
                        Me.msknrDocumento.Mask = "000000000-00"
                        Me.msknrDocumento.Text = Me.snpFornecedor!nrCGCCPF.Value
                        If Not supValidaCPF(Me.msknrDocumento, True) Then supSMsgBox("CPF inválido!", 48)
                    ElseIf Me.snpFornecedor!idTipoFornecedor.Value = 2 Then 'CNPJ
                        Me.msknrDocumento.DataType = SUControls.SUMaskDataType.uscString
                        Me.msknrDocumento.Mask = "00000000/0000-00"
                        Me.msknrDocumento.Text = Me.snpFornecedor!nrCGCCPF.Value
                        If Not supValidaCGC(Me.msknrDocumento) Then supSMsgBox("CNPJ inválido!", 48)
                    Else
                        Me.msknrDocumento.DataType = SUControls.SUMaskDataType.uscNONE
                        Me.msknrDocumento.Text = Me.snpFornecedor!nrCGCCPF.Value
                    End If

                    ' For types above 2, the document help context goes to the state registration
                    ' field; for types 1 and 2, it stays on the document field.
                    If Me.snpFornecedor!idTipoFornecedor.Value > 2 Then
                        Me.txtnrInscricaoEstadual.HelpContextID = locCgcCpfHelpContextId
                    Else
                        Me.msknrDocumento.HelpContextID = locCgcCpfHelpContextId
                        Me.txtnrInscricaoEstadual.HelpContextID = locOutrosHelpContextId
                    End If

                    ' The type and the document number are locked for natural and legal persons,
                    ' and for every type when glbUFPrefeitura is "SP".
                    If Me.snpFornecedor!idTipoFornecedor.Value = enumTipoFornecedor.PessoaFisica _
                        OrElse Me.snpFornecedor!idTipoFornecedor.Value = enumTipoFornecedor.PessoaJuridica _
                        OrElse glbUFPrefeitura = "SP" Then
                        Me.cbotpFornecedor.Enabled = False
                        Me.lblTipoCredor.Enabled = False
                        Me.msknrDocumento.Enabled = False
                    End If

                    ' Numeric columns stored as 0 are shown as empty text, so an unset value is
                    ' not displayed as "0".
                    Me.msknrPis.Text = If(Me.snpFornecedor!nrPIS.Value = 0, "", Me.snpFornecedor!nrPIS.Value)
                    Me.mskcdCI.Text = If(Me.snpFornecedor!cdCI.Value = 0, "", Me.snpFornecedor!cdCI.Value)
                    Me.mskcdGrupoCBO.Text = If(Me.snpFornecedor!cdGrupoCboCargo.Value = 0, "", Me.snpFornecedor!cdGrupoCboCargo.Value)
                    Me.mskcdCargoCBO.Text = If(Me.snpFornecedor!cdCboCargo.Value = 0, "", Me.snpFornecedor!cdCboCargo.Value)
                    Me.mskCdAtividade.Text = If(Me.snpFornecedor!CdAtividade.Value = 0, "", Me.snpFornecedor!CdAtividade.Value)
                    ' The activity description is looked up only for a positive code; a missing
                    ' row leaves the description unchanged, and a failed query closes
                    ' snpFornecedor and leaves the handler.
                    If Val(Me.mskCdAtividade.Text) > 0 Then
                        sql = "Select DsAtividade from AtividadeFornecedor where cdAtividade = " & Val(Me.mskCdAtividade.Text)
                        If Not supCreateRecordset(sql, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, vcr3) Then
                            Me.snpFornecedor.Close()
                            Exit Sub
                        End If
                        If Not vcr3.EOF Then
                            Me.mskCdAtividade.Description = vcr3!dsAtividade.Value
                        End If
                        vcr3.Close()
                    End If
                    Me.mskcdLogradouro.Text = If(Me.snpFornecedor!cdLogradouro.Value = 0, "", Me.snpFornecedor!cdLogradouro.Value)
                    Me.msknrSegmento.Text = If(Me.snpFornecedor!nrSegmento.Value = 0, "", Me.snpFornecedor!nrSegmento.Value)
                    ' Text columns stored as a single space are shown as empty text.
                    Me.txtnrLogradouro.Text = If(Me.snpFornecedor!NrLogradouro.Value = " ", "", Me.snpFornecedor!NrLogradouro.Value)
                    Me.txtnrTelefone.Text = If(Me.snpFornecedor!nrTelefone.Value = " ", "", Me.snpFornecedor!nrTelefone.Value)
                    Me.txtnrFax.Text = If(Me.snpFornecedor!nrFaxTelex.Value = " ", "", Me.snpFornecedor!nrFaxTelex.Value)
                    Me.txtnmContato.Text = If(Me.snpFornecedor!nmContato.Value = " ", "", Me.snpFornecedor!nmContato.Value)
                    Me.txtNrInscricaoMunicipal.Text = If(Me.snpFornecedor!nrInscricaoMunicipal.Value = " ", "", Me.snpFornecedor!nrInscricaoMunicipal.Value)
                    Me.txtnrInscricaoEstadual.Text = If(Me.snpFornecedor!nrInscricaoEstadual.Value = " ", "", Me.snpFornecedor!nrInscricaoEstadual.Value)
                    Me.txtDsEnderecoInternet.Text = If(Me.snpFornecedor!EdInternet.Value = " ", "", Me.snpFornecedor!EdInternet.Value)
                    ' With no street code, the address may be in LocalExtra. If a row exists, the
                    ' street panel is swapped for the extra-address panel, and the CEP is
                    ' zero-padded to eight digits; e.g. 1310100 becomes "01310100".
                    If Me.snpFornecedor!cdLogradouro.Value = 0 Then
                        sql = "Select * from LocalExtra where cdUnidadeGestora = " & glbCdUgCriacao & " And cdFornecedor = " & Val(Me.mskcdFornecedor.Text)
                        If Not supCreateRecordset(sql, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, vcr2) Then
                            Me.snpFornecedor.Close()
                            Exit Sub
                        End If
                        If Not vcr2.EOF Then
                            Me.panLogradouro.Visible = False
                            Me.panLocalExtra.Visible = True
                            Me.txtnmLogradouroLocalExtra.Text = If(IsNull(vcr2!NmLogradouro.Value), "", Trim(vcr2!NmLogradouro.Value))
                            Me.txtnmBairroLocalExtra.Text = If(IsNull(vcr2!nmBairro.Value), "", Trim(vcr2!nmBairro.Value))
                            Me.txtnmCidadeLocalExtra.Text = If(IsNull(vcr2!nmCidade.Value), "", Trim(vcr2!nmCidade.Value))
                            Me.msknrCepLocalExtra.Text = If(vcr2!cdCEP.Value = 0, "", VBLibrary.VB6Methods.Format6(vcr2!cdCEP.Value, "00000000", 0, 0))
                            Me.txtsgUnidadeLocalExtra.Text = If(IsNull(vcr2!sgUF.Value), "", Trim(vcr2!sgUF.Value))
                            Me.txtnrLogradouroLocalExtra.Text = If(IsNull(Me.snpFornecedor!NrLogradouro.Value), "", Trim(Me.snpFornecedor!NrLogradouro.Value))
                        End If
                        vcr2.Close()
                    End If

                    '-> Apto a Receber Recursos Antecipados
                    optAptoReceberRecursos.Item(0).Value = (Me.snpFornecedor!idAptoReceberRecursosAntecipados.Value = 1)
                    ' A value of 1 selects the first option and 2 the second; any other value sets
                    ' both options to False.
                    optAptoReceberRecursos.Item(1).Value = (Me.snpFornecedor!idAptoReceberRecursosAntecipados.Value = 2)

                    '-> Tipo Instituição Credora

                    subAjustaTipoInstituicaoCredora(CType(Me.snpFornecedor!ID_TIPO_INSTITUICAO_CREDORA.Value, Short))

                    ' These two routines run only when an existing supplier was loaded, not for
                    ' new codes.
                    SubInserirDadosGrid()
                    SubTratarBotoesBloqueio()

                Else
                    ' A typed code that is not found starts an insert that keeps the typed code.
                    locInclusao = True
                    If glbCdFornecedor <> 1 Then
                        Me.sbbButtonBar.set_ButtonEnabled("Grava", True)
                    End If
                End If
                ' The main recordset is closed whether or not a row was found, so it can be
                ' reopened by the Audesp block below.
                Me.snpFornecedor.Close()
            End If

            ' The Audesp query matches both code and current name text, with quotes doubled by
            ' supDuplicaAspas. It is not filtered by cdUnidadeGestora, and for a new supplier it
            ' uses whatever name is on the form.
            If glbUsaAudesp Then
                sql = "SELECT * FROM Fornecedor "
                sql = sql & " WHERE cdFornecedor = " & Val(Me.mskcdFornecedor.Text)
                sql = sql & " And nmFornecedor = """ & supDuplicaAspas(Me.txtnmFornecedor.Text) & """"

                If Not supCreateRecordset(sql, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpFornecedor) Then Exit Sub
                If Not Me.snpFornecedor.EOF Then
                    ' "F" selects the first entry; any other value selects the second.
                    If Me.snpFornecedor!idTipoFornecimento.Value = "F" Then
                        Me.cboIdTipoFornecimento.ListIndex = 0
                    Else
                        Me.cboIdTipoFornecimento.ListIndex = 1
                    End If
                    Me.mskCdNaturezaCredito.Text = Me.snpFornecedor!cdNaturezaCredito.Value
                End If

                Me.snpFornecedor.Close()

                ' This runs even when no supplier row matched. An empty credit nature field gives
                ' Val 0, so the description is filled only if code 0 exists for the unit.
                sql = "SELECT dsNaturezaCredito FROM NaturezaCredito "
                sql = sql & " WHERE cdNaturezaCredito = " & Val(Me.mskCdNaturezaCredito.Text)
                sql = sql & " And cdUnidadeGestora = " & Val(glbCdUgCriacao)

                If Not supCreateRecordset(sql, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, vcr1) Then Exit Sub

                If Not vcr1.EOF Then Me.mskCdNaturezaCredito.Description = vcr1!dsNaturezaCredito.Value

                vcr1.Close()
            End If

            ' If the form-level check fails, focus returns to the code field; otherwise the field
            ' is disabled, so the key cannot change during the same edit.
            If Not Me.glfFornecedor.LostFocus(typCadastroFornecedor.cdFornecedor) Then
                supVoltaCampo(Me.mskcdFornecedor)
            Else
                ' When glbCdFornecedor is 1, saving depends only on supPermiteGravacao.
                If glbCdFornecedor = 1 Then
                    Me.sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, True))
                End If
                Me.mskcdFornecedor.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Positions the institution combo on the given id. An id of 0 returns at once and leaves the
    ''' combo's enabled state unchanged. Otherwise the combo and its label are disabled when
    ''' ExisteDividaAtivaCredor reports true for the current code, and enabled when it reports
    ''' false.
    ''' </summary>
    Private Sub subAjustaTipoInstituicaoCredora(ByVal paridTipoInstituicacao As Short)
        Dim ClsCadDivida As clsCadDividaFundada

        Call modFuncoes.sugPosicionaCombo(cboTipoInstituicaoCredora, paridTipoInstituicacao)

        '-> Desabilitar combo de tipo de Instituição para credor que
        '   tenha vinculação de Dívida Fundada
        If paridTipoInstituicacao = 0 Then Exit Sub

        ClsCadDivida = New clsCadDividaFundada
        Me.cboTipoInstituicaoCredora.Enabled = Not ClsCadDivida.ExisteDividaAtivaCredor(VBLibrary.VB6VariantMethods.Val6(Me.mskcdFornecedor.Text))
        Me.lblTipoInstituicaoCredora.Enabled = Me.cboTipoInstituicaoCredora.Enabled
    End Sub
    ''' <summary>
    ''' A non-empty glbItemSelect after the lookup is taken as the chosen code, then reset to Null6
    ''' so a later lookup does not reuse it.
    ''' </summary>
    Private Sub mskcdLogradouro_ButtonClick() Handles mskcdLogradouro.ButtonClick
        Dim tabela As String = "Logradouro"
        Call funConsultaTabela(tabela, True)
        If glbItemSelect <> "" Then
            Me.mskcdLogradouro.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If
    End Sub

    Private Sub MskCdLogradouro_Leave() Handles mskcdLogradouro.Leave
        If Not Me.glfFornecedor.LostFocus(typCadastroFornecedor.cdLogradouro) Then
            supVoltaCampo(Me.mskcdLogradouro)
        End If
    End Sub
    ''' <summary>
    ''' glbWhere is set before the lookup so the list is limited to the current unit; the TAB
    ''' keystroke moves focus out, which triggers the Leave validation for the chosen code.
    ''' </summary>
    Private Sub mskCdNaturezaCredito_ButtonClick() Handles mskCdNaturezaCredito.ButtonClick

        glbWhere = " cdUnidadeGestora = " & Val(glbCdUgCriacao)

        Dim tabela As String = "NaturezaCredito"
        Call funConsultaTabela(tabela, True)
        If glbItemSelect <> "" Then
            Me.mskCdNaturezaCredito.Text = glbItemSelect
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdNaturezaCredito_Leave() Handles mskCdNaturezaCredito.Leave

        Dim cri As VBLibrary.DAORecordset

        On Error GoTo trataerro

        Me.mskCdNaturezaCredito.Text = Me.mskCdNaturezaCredito.Text
        ' An invalid or empty field exits quietly, so the credit nature may be left blank.
        If Not supValidaCampo(Me.mskCdNaturezaCredito) Then Exit Sub
        If Not supCampoPreenchido(Me.mskCdNaturezaCredito) Then Exit Sub
        glbSQL = "Select * From NaturezaCredito Where cdNaturezaCredito = " & Val(Me.mskCdNaturezaCredito.Text)
        glbSQL = glbSQL & " And cdUnidadeGestora = " & Val(glbCdUgCriacao)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, cri) Then Exit Sub
        ' An unknown code shows a warning, returns focus to the field and closes the recordset
        ' before leaving.
        If cri.EOF Then
            supSMsgBox("Código inexistente", 48)
            supVoltaCampo(Me.mskCdNaturezaCredito)
            cri.Close()
            Exit Sub
        Else
            Me.mskCdNaturezaCredito.Description = cri!dsNaturezaCredito.Value
            cri.Close()
        End If

        Exit Sub

' When supVerificaErro returns 1, Resume retries the failing statement; when it returns 2, the
' form is cleared; for any other result the sub simply ends.
trataerro:

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Call supLimpaForm(Me) : Exit Sub
        End Select
    End Sub

    Private Sub msknrCepLocalExtra_Leave() Handles msknrCepLocalExtra.Leave
        ' The LostFocus result is discarded, so a failed CEP check does not hold focus on the
        ' field.
        Call Me.glfFornecedor.LostFocus(typCadastroFornecedor.cdCEP)
    End Sub

    ''' <summary>
    ''' Returns the city hall CNPJ held in glbParametroDTO.nrCGCPrefeitura.
    ''' </summary>
    Private Function funRetornaCNPJEntidade() As String
        funRetornaCNPJEntidade = glbParametroDTO.nrCGCPrefeitura
    End Function

End Class
