' Saves the works-and-services product shown on the form. Checks run first, and each one leaves
' the method with focus on the field at fault: the required fields, the RS family and subfamily
' link, a duplicate unique description with the same unit, and a blocked classification change.
' Under UF 11, a changed description or unit on a loaded material first needs a justification from
' the history screen. After the permission check the transaction writes the product row, the
' optional history row, the log entry, the requesting bodies and the documents, in that order. A
' failed write rolls back and jumps to the shared ending, which clears the form.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class clrObras

    ''' <summary>
    ''' Saves the work or service on the form as clrBens saves an asset (tpMaterial of works and
    ''' services): the product row (new code by the system's numbering when new), the history
    ''' of a change for UF 11, the requesting bodies, the attached documents and the change log,
    ''' in one transaction; the form is then cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        ' Stays 0 unless the system assigns the code below; -1 then tells the ending to announce
        ' the new number.
        Dim cdSequencia As Integer
        Dim Cont As Short
        Dim lcTmp As String = ""
        Dim lcNomeTabela As String
        Dim locSQL As String

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub


        ' Switching to the data tab first means a failed check below leaves the user on the tab
        ' holding the field.
        tabPrincipal.Tab = CShort(enuTabs.Dados)
        ' A blank description gets its own message before the generic required-field checks.
        If Trim(txtdsProduto.Text) = "" Then
            supSMsgBox("Favor informar os dados do material!", vbExclamation)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(txtdsProduto, tabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub
        If Not supCampoPreenchidoTab(txtdaProduto, tabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdClasseReduzido, tabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdUnidadeMedida, tabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub

        ' An empty table name means the code is not on file yet, and it selects the INSERT branch
        ' below; a blank code is looked up as 0.
        lcNomeTabela = funProcuraDaProduto(IIf(mskcdProduto.Text <> "", Val(mskcdProduto.Text), 0), 3, 0)

        ' In RS a chosen TCE family requires a subfamily that belongs to that family.
        If glbPrefeitura.sgUF = "RS" Then
            If Val(mskFamiliaTCE.Text) > 0 Then
                If supCampoPreenchidoTab(mskSubFamiliaTCE, tabPrincipal, CShort(enuTabs.TCE)) = False Then Exit Sub
                If funSubfamiliaTCEVinculadoFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False) = False Then
                    tabPrincipal.Tab = CShort(enuTabs.TCE)
                    supVoltaCampoComSSTab(tabPrincipal, mskSubFamiliaTCE, CShort(enuTabs.TCE))
                    Exit Sub
                End If
            End If
        End If

        ' The normalised description is kept in glfDsProduto; it is compared for duplicates and
        ' written to descricao_unica.
        glfDsProduto = clsMaterialRepository.RetornaDescricaoUnica(txtdsProduto.Text)


        ' The duplicate check runs only when the description or unit differs from what was loaded,
        ' so re-saving an unchanged record does not match itself.
        If Not UCase(Trim(glfDescricaoUnica)) = UCase(glfDsProduto) Or
            Not glfCdUnidadeMedida = Val(mskcdUnidadeMedida.Text) Then
            If ExisteMaterialComMesmaDescricaoUnidadeMedida(enuTipoFonteReferencia.Proprio, CInt(Val(mskcdProduto.Text)), 0, glfDsProduto, CInt(Val(mskcdUnidadeMedida.Text))) Then
                supVoltaCampo(txtdsProduto)
                Exit Sub
            End If
        End If


        ' For a loaded product, a new classification is refused when the product does not allow
        ' it; the field is restored to the stored class before focus returns.
        If glfProduto IsNot Nothing Then
            If glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) Then
                If Not glfProduto.inPermiteAlteracaoClassificacao Then
                    supSMsgBox("Existe registro de movimentação para a obra ou serviço, alteração de classificação não permitida.", vbExclamation)
                    tabPrincipal.Tab = CShort(enuTabs.Dados)
                    mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                End If
            End If
        End If


        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Under UF 11, changing the description or unit of a loaded material needs a
        ' justification. When none has been given, the history grid is filled and the last change
        ' date is passed to the TCE-MG screen; a False result stops the save.
        If glbcdUF = "11" And glfMaterial.Count > 0 Then
            If Not (glfMaterial.FieldByName("dsMaterial").AsString = Trim(txtdsProduto.Text) And
               glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = mskcdUnidadeMedida.Text) Then
                If Trim(glbdsJustificativa) = "" Then
                    subCarregaHistorico(CInt(mskcdProduto.Text))

                    trgHistorico.Rows = glbHistorico.Count
                    trgHistorico.Refresh(GridRefresh.FetchFromBuffer)

                    If glbHistorico.Count > 0 Then
                        glbHistorico.MoveLast()
                        glbdtAlteracao = glbHistorico.FieldByName("dtAlteracao").AsString
                    End If

                    If funCarregaTelaDadosTCEMG(glbdtAlteracao) = False Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Authorization is checked before the transaction starts, so refusing here leaves nothing
        ' to roll back.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' From here on, errors go to the transaction handler instead of the plain message.
        On Error GoTo TrataErroTransacao

        supBeginTrans()

        'Verifica se é Inclusão de Produto ou Alteração do mesmo.
        If lcNomeTabela = "" Then
            ' inOrdemSistema 2 means the user types the code, and an empty code cancels the save.
            ' With 0 the next number comes from funProximoNumero, and with 1 it comes from
            ' funNovoMaterial.
            If Val(funLeParametro("inOrdemSistema")) = 2 Then
                If Not supCampoPreenchido(mskcdProduto) Then
                    supRollback()
                    Exit Sub
                End If
            Else
                cdSequencia = -1
                If Val(funLeParametro("inOrdemSistema")) = 0 Then
                    mskcdProduto.Text = funProximoNumero()
                ElseIf Val(funLeParametro("inOrdemSistema")) = 1 Then
                    mskcdProduto.Text = funNovoMaterial(0)
                End If
            End If
        End If

        ' Same condition as the check before the transaction. The old description and unit are
        ' written to the history with the next sequence after the last history row; a last row of
        ' 3 gives 4.
        If glbcdUF = "11" And glfMaterial.Count > 0 Then
            If Not (glfMaterial.FieldByName("dsMaterial").AsString = Trim(txtdsProduto.Text) And
               glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = mskcdUnidadeMedida.Text) Then
                glbHistorico.MoveLast()

                locSQL = "INSERT INTO PRODUTO_HISTORICO (NrSequencia, cdMaterial, dsMaterial, cdUnidadeMedida, dsJustificativa, dtAlteracao, cdUsuario)"
                locSQL = locSQL & " VALUES" & _
                         " (" & glbHistorico.FieldByName("nrSequencia").AsInteger + 1
                locSQL = locSQL & ", " & CInt(mskcdProduto.Text)
                locSQL = locSQL & ", " & """" & supDuplicaAspas(glfMaterial.FieldByName("dsMaterial").AsString) & """"
                locSQL = locSQL & ", " & glfMaterial.FieldByName("cdUnidadeMedida").AsInteger
                locSQL = locSQL & ", " & """" & supDuplicaAspas(Trim(glbdsJustificativa)) & """"
                ' The change date goes between # signs, as a year-month-day date literal.
                locSQL = locSQL & ", " & "#" & VB6Methods.Format6(glbdtAlteracao, "YYYY-MM-DD", 0, 0) & "#"
                locSQL = locSQL & ", " & glbCdUsuario & ")"

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaGravacao
                End If
            End If
        End If


        ' The UPDATE always rewrites both TCE keys, setting them to NULL when no family is chosen.
        If lcNomeTabela <> "" Then
            locSQL = "UPDATE Produto SET "

            locSQL = locSQL & "tpMaterial = " & enuTpMaterial.enuObrasServicos
            locSQL = locSQL & ", dsMaterial = " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            locSQL = locSQL & ", daMaterial = " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            locSQL = locSQL & ", cdUnidadeMedida = " & Val(mskcdUnidadeMedida.Text)
            locSQL = locSQL & ", CdClasseReduzido = " & Val(mskcdClasseReduzido.Text)
            ' A checked box (Value 1) is stored as -1 and an unchecked one as 0.
            locSQL = locSQL & ", inBloqueio = " & chkInBloqueado.Value * -1
            locSQL = locSQL & ", dsCaracteristica = " & """" & supDuplicaAspas(txtdsCaracteristica.Text) & """"
            locSQL = locSQL & ", FK_TIPO_FAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDFamiliaTCE(Val(mskFamiliaTCE.Text)), "NULL")
            locSQL = locSQL & ", FK_TIPO_SUBFAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text)), "NULL")
            locSQL = locSQL & ", descricao_unica = " & clsSQL.StringToSQL(glfDsProduto, False)
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & "cdMaterial = " & CInt(mskcdProduto.Text)

        Else

            ' A new product starts with zero balances, costs and flags and with null dates; only
            ' the form's fields carry values.
            locSQL = "INSERT INTO Produto ("

            locSQL = locSQL & "cdMaterial, "
            locSQL = locSQL & "tpMaterial, "
            locSQL = locSQL & "dsMaterial, "
            locSQL = locSQL & "daMaterial, "
            locSQL = locSQL & "cdUnidadeMedida, "
            locSQL = locSQL & "CdClasseReduzido, "
            locSQL = locSQL & "sldQuantidade, "
            locSQL = locSQL & "sldValor, "
            locSQL = locSQL & "vlCustoMedio, "
            locSQL = locSQL & "dtUltimaCompra, "
            locSQL = locSQL & "vlUltimaCompra, "
            locSQL = locSQL & "nrLancamentoUltimaCompra, "
            locSQL = locSQL & "dtUltimoMovimento, "
            locSQL = locSQL & "inControleVencimento, "
            locSQL = locSQL & "inControleLocalFisico, "
            locSQL = locSQL & "inEstocavel, "
            locSQL = locSQL & "cdLocalFisico, "
            locSQL = locSQL & "inLiberaAF, "
            locSQL = locSQL & "cdtpMaterialAF, "
            locSQL = locSQL & "inIncideIPI, "
            locSQL = locSQL & "perIPI,"
            locSQL = locSQL & "inBloqueio, "
            locSQL = locSQL & "dsCaracteristica "


            ' The TCE key columns are listed only when a family is chosen, and the VALUES part
            ' below adds their two values under the same condition so the lists stay aligned.
            If (Val(mskFamiliaTCE.Text) > 0) Then
                locSQL = locSQL & ",FK_TIPO_FAMILIA_TCE, "
                locSQL = locSQL & "FK_TIPO_SUBFAMILIA_TCE"
            End If

            locSQL = locSQL & ", descricao_unica "
            locSQL = locSQL & " ) "
            locSQL = locSQL & "VALUES ("

            locSQL = locSQL & CInt(mskcdProduto.Text)
            locSQL = locSQL & ", " & enuTpMaterial.enuObrasServicos
            locSQL = locSQL & ", " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            locSQL = locSQL & ", " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            locSQL = locSQL & ", " & Val(mskcdUnidadeMedida.Text)
            locSQL = locSQL & ", " & Val(mskcdClasseReduzido.Text)
            locSQL = locSQL & ", " & 0  'sldQuantidade
            locSQL = locSQL & ", " & 0  'sldValor
            locSQL = locSQL & ", " & 0  'vlCustoMedio
            locSQL = locSQL & ",  Null"   'dtUltimaCompra
            locSQL = locSQL & ", " & 0  'vlUltimaCompra
            locSQL = locSQL & ", " & 0  'nrLancamentoUltimaCompra
            locSQL = locSQL & ",  Null"   'dtUltimoMovimento
            locSQL = locSQL & ", " & 0  'inControleVencimento
            locSQL = locSQL & ", " & 0  'inControleLocalFisico
            locSQL = locSQL & ", " & 0  'inEstocavel
            locSQL = locSQL & ", " & 0  'cdLocalFisico
            locSQL = locSQL & ", " & 0  'inLiberaAF
            locSQL = locSQL & ", " & 0  'cdtpMaterialAF
            locSQL = locSQL & ", " & 0  'inIncideIPI
            locSQL = locSQL & ", " & 0  'perIPI
            locSQL = locSQL & ", " & chkInBloqueado.Value * -1
            locSQL = locSQL & ", " & """" & supDuplicaAspas(txtdsCaracteristica.Text) & """"
            If Val(mskFamiliaTCE.Text) > 0 Then
                locSQL = locSQL & ", " & funRetornaPKIDFamiliaTCE(Val(mskFamiliaTCE.Text))
                locSQL = locSQL & ", " & funRetornaPKIDSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text))
            End If
            locSQL = locSQL & ", " & clsSQL.StringToSQL(glfDsProduto, False)
            locSQL = locSQL & ")"

        End If

        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo TerminaGravacao
        End If

        ' The log marks a change (ALT) when the delete button is enabled, meaning a record was
        ' loaded, and an insertion (INC) otherwise.
        lcTmp = If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " Produto Obras:" & mskcdProduto.Text


        lcTmp = lcTmp & ",  dsMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdsProduto.Text, False))
        lcTmp = lcTmp & ", daMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdaProduto.Text, False))
        lcTmp = lcTmp & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)

        ' A failed log entry undoes the product write as well.
        If Not supLogAtualizacao(sbbButtonBar.Menu, lcTmp) Then
            supRollback()
            GoTo TerminaGravacao
        End If

        'Apagar todos órgãos existentes do produto, pois, grid sempre refresh no FetchFromBuffer, consequentemente,
        'mesmo que o usuario exclua uma linha, a exclusão do ambiente não deletará o local excluido via grid.
        locSQL = "DELETE" & _
                 " FROM ProdutoOrgao" & _
                 " WHERE cdMaterial = " & CInt(mskcdProduto.Text)
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo TerminaGravacao
        End If

        'Incluir no banco os locais informados pelo usuario. A exclusao ocorreu ante.


        For Cont = 1 To UBound(locProdutoLocal)
            ' Rows are read from index 1, and rows whose local code is empty or 0 are skipped.
            If Val(locProdutoLocal(Cont).cdLocalReduzido) <> 0 Then
                'Incluir dados na tabela
                locSQL = "INSERT INTO ProdutoOrgao ("
                locSQL = locSQL & "cdMaterial, "
                locSQL = locSQL & "cdLocalReduzido) "
                locSQL = locSQL & "VALUES ("
                locSQL = locSQL & CInt(mskcdProduto.Text)
                locSQL = locSQL & ", " & Val(locProdutoLocal(Cont).cdLocalReduzido)
                locSQL = locSQL & ")"
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaGravacao
                End If
            End If
        Next

        'EXCLUI DOCUMENTOS APAGADOS PELO USUARIO
        If locinInclusao Then
            For Cont = 1 To UBound(locDocumentosExcluidos)
                locSQL = "DELETE FROM DocumentosAnexados"
                locSQL = locSQL & " WHERE cdMaterial = " & CInt(mskcdProduto.Text)
                locSQL = locSQL & " AND nrSequencia = " & locDocumentosExcluidos(Cont)
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaGravacao
                End If
            Next
        End If
        ' Reset so that the next save does not run the document deletions again.
        locinInclusao = False

        'ALTERANDO E INCLUINDO DOCUMENTOS INCLUIDOS OU ALTERADOS PELO USUARIO.
        For Cont = 1 To UBound(locDocumentos)
            ' Documents already on file are only updated, and only when their description changed;
            ' the rest go to funDocGravaArquivoAnexo with their position in the array.
            If locDocumentos(Cont).inCarregado Then
                'DOCUMENTO JA INCLUIDO NO BANCO INTERNO
                If locDocumentos(Cont).inAlterado Then
                    'DOCUMENTO FOI ALTERADO PELO USUARIO
                    locSQL = "UPDATE DocumentosAnexados SET"
                    locSQL = locSQL & " dsDocumento = " & """" & supDuplicaAspas(locDocumentos(Cont).dsDocumento) & """"
                    locSQL = locSQL & " WHERE cdMaterial = " & Val(mskcdProduto.Text)
                    locSQL = locSQL & " AND nrSequencia = " & locDocumentos(Cont).nrSequencia
                    If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        GoTo TerminaGravacao
                    End If
                End If
                Continue For
            End If

            If Not funDocGravaArquivoAnexo(Cont, CInt(mskcdProduto.Text), locDocumentos) Then
                supRollback()
                GoTo TerminaGravacao
            End If
        Next

        ' Everything above commits together; any failed step has already rolled back and skipped
        ' this line.
        supCommitTrans()

' Reached after the commit and after each rollback. Both paths clear the form, and the number
' message depends only on cdSequencia.
TerminaGravacao:
        If cdSequencia = -1 Then
            supSMsgBox("Produto cadastrado sob número " & mskcdProduto.Text & ".", vbInformation)
        End If
        supLimpaForm(Form)
        Exit Sub

TrataErroTransacao:
        ' With supVerificaErro, 1 retries the failing statement, 2 clears the form and leaves, and
        ' any other value leaves with the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select
' Errors raised before the transaction only show the translated message.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

End Class
