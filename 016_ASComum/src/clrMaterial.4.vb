' Saves the material record edited on the form. First it validates fields and asks for
' confirmation when a change affects stored movements, balances or the AF integration tables. Then
' it writes Produto and its related tables inside one transaction. sbbButtonBar_Grava works in two
' phases. The check phase reads the database and moves focus to the offending control, but issues
' no INSERT, UPDATE or DELETE of its own. The write phase runs between supBeginTrans and
' supCommitTrans, and its failures jump to labels that roll back. Flags set during checking decide
' which rebuilding steps the write phase runs. Form-level state such as glfProduto, glfMaterial
' and glfMaterialVencimento carries the stored values and pending lists into the save.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrMaterial
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs on the toolbar's save action. The order of work matters: the confirmations and most
    ''' validations run before the transaction starts, so declining a question never leaves a
    ''' half-written product. After supBeginTrans, a failing step jumps to Fim_sbbButtonBar_Grava or
    ''' Erro_supCriaRotinaSQL. Both of these roll back while glbInTransacao is set. strSiglaSistema,
    ''' computed once near the top, selects the existing-record path (UPDATE plus movement checks)
    ''' or the new-record path (INSERT plus code numbering).
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' General-purpose recordset. It is reused for the three AF fuel-type lookups and, during
        ' the local-físico rebuild, for each per-movement SaldoLocalFisico and
        ' SaldoLocalFisicoMensal lookup.
        Dim rs               As VBLibrary.DAORecordset
        Dim rs_IdMaterial    As VBLibrary.DAORecordset
        ' Until the handler is switched just before the transaction, any runtime error lands in
        ' Erro_sbbButtonBar_Grava. That block rolls back only if a transaction is open and then
        ' shows a translated message.
        On Error GoTo Erro_sbbButtonBar_Grava
        Dim mensagem         As String
        ' Next free code derived from MAX(cdMaterial) in Material for new materials released to
        ' AF. It stays 0 when that query returns no row, and 0 never exceeds a positive proposed
        ' code.
        Dim MaxSalvo         As Integer
        Dim ssIndice         As Short
        Dim ssIndice1        As Short
        Dim sql              As String
        Dim rs_Mat           As VBLibrary.DAORecordset
        ' Local físico used when rebuilding SaldoLocalFisico and MovimentoLocalFisico from
        ' Movimento. It is left at 0 on the path where the material stops being stockable, so that
        ' rebuild writes its rows under local 0.
        Dim cdLocalFisico    As Short
        ' Result of funProcuraDaProduto. An empty value sends the method down the new-record path
        ' (numbering, INSERT, optional implantation). A non-empty value sends it down the
        ' existing-record path (movement checks, locked Saldo read, UPDATE).
        Dim strSiglaSistema  As String
        ' Six-character month-and-year key for SaldoLocalFisicoMensal. It is built from the month
        ' before each replayed movement.
        Dim AMES             As String
        Dim rsSaldoVenc      As VBLibrary.DAORecordset
        Dim rsMovtoVenc      As VBLibrary.DAORecordset
        Dim rsSaldoMov       As VBLibrary.DAORecordset

        ' Reused for two purposes. For existing materials it holds the locked Saldo rows. For new
        ' materials with automatic implantation it walks the warehouses that receive a zero
        ' balance.
        Dim rsSaldoMesAnterior As VBLibrary.DAORecordset
        ' Set only when the system generated the product code, so the closing message tells the
        ' user which number was assigned.
        Dim inUniqueID         As Boolean
        Dim tmpDescricao       As String
        ' Requests deletion and a full replay of the local-físico tables from Movimento under
        ' cdLocalFisico. Three paths set it: becoming stockable, ceasing to be stockable, and
        ' losing local-físico control.
        Dim InRedefLocFisico   As Boolean
        ' Requests an in-place relabelling of cdLocalFisicoReduzido to the newly typed default
        ' local. Existing quantities and movements are kept as they are.
        Dim InRedefinicaoLocalFisicoPadrao As Boolean

        'D201908880
        Dim clsMaterialVencimento      As New clsMaterialVencimento
        ' Set only after the user confirms removing expiry control. The deletion it triggers
        ' happens inside the transaction, so a later failure undoes it.
        Dim excluirMaterialVencimento  As Boolean

        '==========================================================================
        '= Valida os valores do formulário
        '==========================================================================
        strSiglaSistema = vbNullString
        ' Nothing else is checked when supPermiteGravacao refuses, and at this point no
        ' transaction is open yet.
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

        ' Each supCampoPreenchidoTab call receives the tab index that holds the control. The first
        ' one that returns False ends the save with nothing written.
        If Not supCampoPreenchidoTab(txtdsProduto, SSTab, 0) Then Exit Sub
        If Not supCampoPreenchidoTab(txtdaProduto, SSTab, 0) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdClasseReduzido, SSTab, 0) Then Exit Sub

        If Not supCampoPreenchidoTab(mskcdUnidadeMedida, SSTab, 0) Then Exit Sub

        ' Looks up Val of the typed code, or 0 when the code field is empty. The returned text is
        ' the only test of new versus existing used for the rest of the method.
        strSiglaSistema = funProcuraDaProduto(IIf(mskcdProduto.Text <> "", Val(mskcdProduto.Text), 0), 1, 0)

        ' RS municipalities that chose a TCE family must also fill the subfamily on tab 6.
        ' funSubfamiliaTCEVinculadoFamiliaTCE must accept the subfamily/family pair, or focus
        ' returns to the subfamily.
        If (glbPrefeitura.sgUF = "RS") AndAlso (Val(mskFamiliaTCE.Text) > 0) Then
            If Not supCampoPreenchidoTab(mskSubFamiliaTCE, SSTab, 6) Then Exit Sub

            If Not funSubfamiliaTCEVinculadoFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, True) Then
                Call supVoltaCampoComSSTab(SSTab, mskSubFamiliaTCE, 6)
                Exit Sub
            End If
        End If

        ' Automatic balance implantation needs a date. That date is later compared with each
        ' warehouse's block date and passed to funImplantaMovtoSaldoZero.
        If chkImplantaSaldoAut.Value = 1 Then
            If Not supCampoPreenchidoTab(mskdtImplantacao, SSTab, 0) Then Exit Sub
        End If

        ' Materials released to the AF integration need an AF material type on tab 4. The TCE type
        ' combo is mandatory only while it is visible, and ListIndex < 0 means nothing is
        ' selected.
        If glbSistema.IntegracaoAF.Integrado And chkInLiberaAf.Value = 1 Then
            If Not supCampoPreenchidoTab(mskCdTpMaterialAf, SSTab, 4) Then Exit Sub

            If cbotpMateriaTCE.Visible And cbotpMateriaTCE.ListIndex < 0 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                SSTab.Tab = 4
                Call supVoltaCampo(cbotpMateriaTCE)
                Exit Sub
            End If
        End If

        '==========================================================================
        '= Caso a descrição do material tenha sido alterada, obriga a Digitação
        '= de um histórico
        '==========================================================================
        If glbPrefeitura.UF = enuUF.MG And glfMaterial.Count > 0 Then
            ' MG only, and only when a stored record was loaded into glfMaterial. A changed
            ' description or unit of measure requires a history date and justification on tab 5.
            ' The same test is repeated inside the transaction to insert the PRODUTO_HISTORICO
            ' row.
            If ((glfMaterial.FieldByName("dsMaterial").AsString <> Trim(txtdsProduto.Text)) Or (glfMaterial.FieldByName("cdUnidadeMedida").AsInteger <> mskcdUnidadeMedida.Text)) Then
                If glbHistorico.Count > 0 Then
                    ' A blank alteration date defaults to the date of the last history row. Only
                    ' the justification then has to be typed.
                    glbHistorico.MoveLast()
                    If String.IsNullOrEmpty(mskdtAlteracao.Text) Then
                        mskdtAlteracao.Text = glbHistorico.FieldByName("dtAlteracao").AsString
                    End If
                End If
                If Not supCampoPreenchidoTab(mskdtAlteracao, SSTab, 5) Then
                    Exit Sub
                End If
                If Not supCampoPreenchidoTab(mskdsJustificativa, SSTab, 5) Then
                    Exit Sub
                End If
            End If
        End If

        '==========================================================================
        '= Verifica se foi informada uma Classificação sintética
        '==========================================================================
        mensagem = funProcuraClassificacao_CM(mskcdClasseReduzido.Text)
        ' funProcuraClassificacao_CM returns one of three forms. An empty string means an unknown
        ' class, and a value starting with "S" means a synthetic class; both are rejected on tab
        ' 0. Anything else is treated as a code, a space and a description.
        If mensagem = "" Then
            supSMsgBox("Classificação não cadastrada.", vbExclamation)
            SSTab.Tab = 0
            supVoltaCampo(mskcdClasseReduzido)
            Exit Sub
        ElseIf Left(mensagem, 1) = "S" Then
            supSMsgBox("Não é possível cadastrar um Produto numa classificação sintética.", vbExclamation)
            SSTab.Tab = 0
            supVoltaCampo(mskcdClasseReduzido)
            Exit Sub
        Else
            ' Keeps the text after the first space as the field's description. Example: "A Papel"
            ' has length 7 and its first space at position 2, so Right$ takes 5 characters, giving
            ' "Papel". When the value has no space, InStr returns 0 and the whole string is kept.
            mskcdClasseReduzido.Description = Right$(mensagem, Len(mensagem) - InStr(mensagem, " "))
        End If

        If glbSistema.IntegracaoAF.Integrado And chkInLiberaAf.Value = 1 Then
            'Pelo controle atual, Integração CM/AF, MOVTOMATERIAL e MOVTOVEICULO podem entrar
            '  com o material inestocável, (por exemplos entrada de simples remessa açougue). Entao para não
            '  afetar a regra, forçaremos substituição no AF
            If chkinEstocavel.Value = 0 Then
                Call supSMsgBox("Esse material deve ser Estocável.", vbExclamation)
                Call supVoltaCampo(chkinEstocavel)
                Exit Sub
            Else
                ' Applies to an existing product that is not yet released to AF (glfLiberadoAF
                ' false) when Material already holds a row with the same code. That row's
                ' description is shown, and answering No stops the save. Answering Yes lets the
                ' later AF step overwrite that row instead of inserting a new one.
                If strSiglaSistema <> "" And Not glfLiberadoAF Then
                    glbSQL = "SELECT * FROM Material WHERE cdMaterial = " & mskcdProduto.Text
                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rs_Mat) Then
                        Exit Sub
                    End If

                    If Not rs_Mat.EOF Then
                        ' The question text is assembled in glbSQL before it is shown. glbSQL is
                        ' later reassigned for the next query, so nothing depends on this content
                        ' afterwards.
                        glbSQL = String.Format("Já existe material cadastrado no {0} com este código e contendo a seguinte descrição:", clsSistema.SistemaAF.Nome) & vbCr
                        glbSQL = glbSQL & rs_Mat!dsMaterial.Value & vbCr & Chr(13)
                        glbSQL = glbSQL & "Deseja substituir?"
                        If supFMsgBox(glbSQL, vbQuestion + vbYesNo, 0) = vbNo Then
                            rs_Mat.Close()
                            Call supVoltaCampo(chkinEstocavel)
                            Exit Sub
                        End If
                    End If
                    rs_Mat.Close()
                End If
            End If

        End If

        '==========================================================================
        '= Verifica preenchimento de Local Padrão
        '==========================================================================
        If chkinEstocavel.Value = 1 Then
            ' With local-físico control the default local is forced to 0. Without it, a stockable
            ' material must name a default local.
            If chkinControleLocalFisico.Value = 1 Then
                mskcdLocalFisico.Text = 0
            Else
                If Not supCampoPreenchido(mskcdLocalFisico) Then
                    SSTab.Tab = 0
                    Exit Sub
                End If
            End If
        End If

        '==========================================================================
        '= Valida preenchimento do Percentual do IPI
        '==========================================================================
        If chkinIncideIPI.Value = 1 Then
            ' Without IPI the percentage is zeroed, so the perIPI written to Produto is 0 rather
            ' than a leftover value from the form.
            If Not supNumericoPreenchido(txtpcIPI, True) Then
                Exit Sub
            End If
        Else
            txtpcIPI.Text = 0
        End If

        '==========================================================================
        '= Verifica se o controle de vencimento mudou para que os saldos do Produto
        '= possam ser reconstruídos ou zerados
        '==========================================================================
        If strSiglaSistema <> "" Then
            ' Removing expiry control from an existing product only asks for confirmation here.
            ' The lot records and MovimentoVencimento rows are deleted later, inside the
            ' transaction.
            If glfProduto.inControleVencimento = True And chkinControleVencimento.Value = 0 Then
                If supFMsgBox("Este Produto tinha controle de validade e foi retirado." & vbCr & _
                              "Confirma a alteração? ", vbYesNo + vbQuestion, 0) = vbYes Then
                    excluirMaterialVencimento = True
                Else
                    SSTab.Tab = 0
                    Call supVoltaCampo(chkinControleVencimento)
                    Exit Sub
                End If
            End If
        End If

        If strSiglaSistema <> "" And glbSistema.IntegracaoCM.Integrado Then
            '==========================================================================
            '= Verifica se o material não tinha controle de vencimento e agora tem.
            '= Só aceita caso o material não tenha movimentações além da
            '= Implantação de Saldo, pois assim podemos redefinir o lote e
            '= validade já que iniciaremos seu saldo agora.
            '==========================================================================
            If glfProduto.inControleVencimento = False And chkinControleVencimento.Value = 1 Then
                'Verifica se possui saldo
                glbSQL = "SELECT * FROM Saldo WHERE cdMaterial = " & mskcdProduto.Text
                ' Turning expiry control on is allowed only when nothing has moved beyond balance
                ' implantation. Each warehouse with a positive balance is checked for Movimento
                ' rows whose cdOperacao is not 0 and that carry an entry or exit quantity.
                glbSQL = glbSQL & " AND sldQuantidade > 0"

                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoVenc) Then Exit Sub

                ' Resets the pending lot list to one unused slot at index 0. The save loops start
                ' at index 1, so they do nothing unless entries are added after this reset.
                ReDim glfMaterialVencimento(0)

                If Not rsSaldoVenc.EOF Then
                    ' Handles one warehouse at a time. A blocking movement aborts the save.
                    ' Otherwise the user confirms for that warehouse, and funDigitaValidade is
                    ' called with its code. A False result from funDigitaValidade moves focus to
                    ' the description and stops the save.
                    While Not rsSaldoVenc.EOF
                        glbSQL = "SELECT * FROM Movimento "
                        glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & rsSaldoVenc!cdAlmoxarifado.Value
                        glbSQL = glbSQL & " AND cdMaterial = " & mskcdProduto.Text
                        glbSQL = glbSQL & " AND cdOperacao <> 0 "
                        glbSQL = glbSQL & " AND (qtdeSaida > 0 OR qtdeEntrada > 0)"

                        If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsMovtoVenc) Then Exit Sub

                        If Not rsMovtoVenc.EOF Then
                            supSMsgBox("Este Produto no Almoxarifado " & rsSaldoVenc!cdAlmoxarifado.Value & ", tem movimentações além da Implantação de Saldo, não sendo possível a reconstrução da movimentação!" & Chr(13) & _
                                    "Alteração não permitida.", vbExclamation)
                            rsSaldoVenc.Close()
                            rsMovtoVenc.Close()
                            SSTab.Tab = 0
                            Call supVoltaCampo(chkinControleVencimento)
                            Exit Sub
                        End If

                        If supFMsgBox("Este Produto não tinha controle de validade e foi alterado!" & vbCr & _
                                  "Confirma a alteração? ", vbYesNo + vbQuestion, 0) = vbYes Then

                            'Força digitação de vencimento
                            If Not funDigitaValidade(rsSaldoVenc!cdAlmoxarifado.Value) Then
                                Call supVoltaCampo(txtdsProduto)
                                Exit Sub
                            End If
                            rsMovtoVenc.Close()
                            rsSaldoVenc.MoveNext()
                        Else
                            SSTab.Tab = 0
                            Call supVoltaCampo(chkinControleVencimento)
                            Exit Sub
                        End If
                    End While
                    rsSaldoVenc.Close()
                Else
                    ' No warehouse has a positive balance. Any qualifying movement in any
                    ' warehouse blocks the change; with none found, expiry control is switched on
                    ' without asking for lots.
                    glbSQL = "SELECT * FROM Movimento "
                    glbSQL = glbSQL & " WHERE cdMaterial = " & mskcdProduto.Text
                    glbSQL = glbSQL & " AND cdOperacao <> 0 "
                    glbSQL = glbSQL & " AND (qtdeSaida > 0 OR qtdeEntrada > 0)"

                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsMovtoVenc) Then Exit Sub

                    If Not rsMovtoVenc.EOF Then
                        supSMsgBox("Este Produto tem movimentações além da Implantação de Saldo, não sendo possível a reconstrução da movimentação de vencimento!" & vbCr & _
                                    "Alteração não permitida.", vbExclamation)
                        rsSaldoVenc.Close()
                        rsMovtoVenc.Close()
                        SSTab.Tab = 0
                        Call supVoltaCampo(chkinControleVencimento)
                        Exit Sub
                    End If
                End If
            End If
        End If

        '==========================================================================
        '= Verifica se o IPI foi retirado para saber se há movimentações e possivelmente
        '= recalcular elas ou não
        '==========================================================================
        If strSiglaSistema <> "" And glbSistema.IntegracaoCM.Integrado Then
            ' Turning IPI off is questioned only when movements with cdOperacao 7 carry IPI,
            ' either through the flag or a positive percentage. Answering No restores the
            ' checkbox, so the form matches the stored value again.
            If glfProduto.inIncideIPI = True And chkinIncideIPI.Value = 0 Then
                'Verifica se possui movimentação
                glbSQL = "SELECT * FROM Movimento WHERE cdMaterial = " & mskcdProduto.Text
                glbSQL = glbSQL & " AND cdOperacao = 7"
                glbSQL = glbSQL & " AND (inIncideIPI = TRUE "
                glbSQL = glbSQL & " OR perIPI > 0)"

                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoMov) Then Exit Sub

                If Not rsSaldoMov.EOF Then
                    If supFMsgBox("Existe movimentação de Nota Fiscal com valor de IPI para este Material." & vbCr & _
                                  "Deseja realmente alterar?", vbQuestion + vbYesNo, 0) = vbNo Then
                        chkinIncideIPI.Value = 1
                        SSTab.Tab = 0
                        Call supVoltaCampo(chkinIncideIPI)
                        rsSaldoMov.Close()
                        Exit Sub
                    End If
                End If
                rsSaldoMov.Close()
            End If
        End If

        '==========================================================================
        '= Verifica se o inEstocavel mudou para verificar se há saldo e
        '= se o material possui movimentações,
        '= para caso o Estocável mude, a movimentação possa ser recalculada.
        '==========================================================================
        If strSiglaSistema <> "" And glbSistema.IntegracaoCM.Integrado Then
            ' The stockability checks apply only when the material has at least one Movimento row.
            ' Without movements the flag may change with no recalculation.
            glbSQL = "SELECT * FROM Movimento WHERE cdMaterial = " & mskcdProduto.Text

            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoMov) Then Exit Sub

            If Not rsSaldoMov.EOF Then
                rsSaldoMov.Close()

                ' A material that becomes stockable needs its local-físico data rebuilt. Without
                ' local-físico control the typed default local is used. Otherwise
                ' frmDigitaLocalFisico is shown and its choice is read back from glbSQL; an empty
                ' glbSQL means the user cancelled.
                If (glfProduto.inEstocavel = False) And (chkinEstocavel.Value = 1) Then
                    If supFMsgBox("Este Material não era estocável e foi alterado para ser." & vbCr & _
                                  vbCr & _
                                  "Se o usuário confirmar esta alteração, será efetuado o recálculo de toda movimentação do mesmo e isto pode demorar." & vbCr & _
                                  vbCr & _
                                  "Confirma a alteração?", vbYesNo + vbQuestion, 0) = vbYes Then
                        If chkinControleLocalFisico.Value = 0 Then
                            cdLocalFisico = mskcdLocalFisico.Text
                            InRedefLocFisico = True
                        Else
                            Dim clrDigitaLocalFisico As clrDigitaLocalFisico

                            clrDigitaLocalFisico = supInicializaFormModal(Of frmDigitaLocalFisico, clrDigitaLocalFisico)()
                            clrDigitaLocalFisico.lblNmProduto.Caption = txtdaProduto.Text

                            Call supAbreFormModal(clrDigitaLocalFisico, "", True)

                            If glbSQL = "" Then
                                Call supSMsgBox("Operação cancelada.", vbExclamation)
                                rsSaldoMov.Close()
                                Exit Sub
                            Else
                                ' Val converts the chosen code; text that is not numeric becomes
                                ' 0.
                                cdLocalFisico = Val(glbSQL)
                                InRedefLocFisico = True
                            End If
                        End If
                    Else
                        Exit Sub
                    End If
                End If

                ' A material can stop being stockable only when no warehouse holds value. The
                ' query returns only rows with sldValor > 0, so any row found blocks the change.
                ' After confirmation the rebuild runs with cdLocalFisico still 0.
                If (glfProduto.inEstocavel = True) And (chkinEstocavel.Value = 0) Then
                    'Verifica se possui saldo
                    glbSQL = "SELECT * FROM Saldo WHERE cdMaterial = " & mskcdProduto.Text
                    glbSQL = glbSQL & " and sldValor > 0"

                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoVenc) Then Exit Sub
                    If Not rsSaldoVenc.EOF Then
                        If rsSaldoVenc!sldValor.Value <> 0 Then
                            supSMsgBox("O saldo do material deve ser zero para efetuar a alteração.", vbExclamation)
                            rsSaldoVenc.Close()
                            Exit Sub
                        End If
                    End If
                    rsSaldoVenc.Close()

                    If supFMsgBox("Este Material era estocável e foi alterado para não ser." & vbCr & _
                                  vbCr & _
                                  "Se o usuário confirmar esta alteração, será efetuado o recálculo de toda movimentação do mesmo e isto pode demorar." & vbCr & _
                                  vbCr & _
                                  "Confirma a alteração?", vbYesNo + vbQuestion, 0) = vbYes Then
                        InRedefLocFisico = True
                    Else
                        Exit Sub
                    End If
                End If
            Else
                rsSaldoMov.Close()
            End If
        End If

        '==========================================================================
        '= Verifica se o inControleLocalFisico mudou para verificar se há movimentação
        '= possam ser reconstruídas.
        '==========================================================================
        If strSiglaSistema <> "" And chkinEstocavel.Value = 1 And glbSistema.IntegracaoCM.Integrado Then
            ' These checks run only for stockable materials that already have movements. Without
            ' movements, local-físico settings may change freely.
            glbSQL = "SELECT * FROM Movimento WHERE cdMaterial = " & mskcdProduto.Text

            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoMov) Then Exit Sub

            If Not rsSaldoMov.EOF Then
                rsSaldoMov.Close()
                ' Covers a material without local-físico control both before and after the edit
                ' whose default local changed. After confirmation the existing local-físico rows
                ' are relabelled in place rather than rebuilt.
                If (glfProduto.inControleLocalFisico = False) And (chkinControleLocalFisico.Value = 0) Then
                    If (glfProduto.cdLocalFisico <> mskcdLocalFisico.Text) Then
                        If supFMsgBox("O Local Físico Padrão deste Produto foi alterado!" & vbCr & _
                                      vbCr & _
                                      "Se o usuário confirmar esta alteração, será efetuado o recálculo de toda movimentação do mesmo e isto pode demorar.", vbYesNo + vbQuestion, 0) = vbYes Then
                            InRedefinicaoLocalFisicoPadrao = True
                        Else
                            Exit Sub
                        End If
                    End If
                End If

                ' Covers local-físico control being removed. After confirmation everything is
                ' rebuilt under the newly typed default local.
                If (glfProduto.inControleLocalFisico = True) And (chkinControleLocalFisico.Value = 0) Then
                    If supFMsgBox("Este material não continha Local Físico Padrão e foi alterado para ter!" & vbCr & _
                                  vbCr & _
                                  "Se o usuário confirmar esta alteração, será efetuado o recálculo de toda movimentação do mesmo e isto pode demorar." & vbCr & _
                                  vbCr & _
                                  "Confirma a alteração? ", vbYesNo + vbQuestion, 0) = vbYes Then
                        InRedefLocFisico = True
                        cdLocalFisico = mskcdLocalFisico.Text
                    Else
                        Exit Sub
                    End If
                End If
            Else
                rsSaldoMov.Close()
            End If
        End If

        '==========================================================================
        '= Identifica a descrição sem as partes variáveis
        '==========================================================================
        glfDsProduto = clsMaterialRepository.RetornaDescricaoUnica(txtdsProduto.Text)
        If (UCase(Trim(glfDescricaoUnica)) <> UCase(glfDsProduto)) Or (glfCdUnidadeMedida <> Val(mskcdUnidadeMedida.Text)) Then
            ' Passes this product's own code to the duplicate search. A True result puts focus
            ' back on the description and stops the save.
            If ExisteMaterialComMesmaDescricaoUnidadeMedida(enuTipoFonteReferencia.Proprio, Val(mskcdProduto.Text), Nothing, glfDsProduto, Val(mskcdUnidadeMedida.Text)) Then
                Call supVoltaCampo(txtdsProduto)
                Exit Sub
            End If
        End If

        '==========================================================================
        '= Verifica se o inPermiteAlteracaoClassificacao = True
        '= se Classificao foi alterada
        '= se foi alterada, verifica se existe registro de movimentação
        '==========================================================================
        If glfProduto IsNot Nothing AndAlso glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) Then
            If Not glfProduto.inPermiteAlteracaoClassificacao Then
                supSMsgBox("Existe registro de movimentação para o material, alteração de classificação não permitida.", vbExclamation)
                SSTab.Tab = 0
                mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
                supVoltaCampo(mskcdClasseReduzido)
                Exit Sub
            End If
        End If

        '==========================================================================
        '= Caso tenha sido alterado a indicação que o material é para o AF, deve ser verificado
        '= três possibilidades:
        '= - Caso o material esteja sendo retirado de Combustível nas movimentações, não permitir
        '= que seja alterado.
        '==========================================================================
        If glbSistema.IntegracaoAF.Integrado Then
            ' Only an existing product that stays released, whose stored AF type was 2 and now
            ' differs, reaches these checks. Each of the three queries on the AF database fetches
            ' at most one row, and finding any row blocks the change. A failed query also stops
            ' the save.
            If strSiglaSistema <> "" And chkInLiberaAf.Checked Then
                If glfProduto.InLiberaAF Then
                    If glfProduto.cdTpMaterialAF = 2 And mskCdTpMaterialAf.Text <> 2 Then
                        ' The {0}..TABLE prefix takes the database name from
                        ' IntegracaoAF.NomeBase, and the query runs on the AF connection
                        ' (glbDataBaseAF).
                        sql = String.Format("select TOP 1 * from {0}..MOVTOMATERIAL where CdMaterial={1} and CdTpMovto=5", glbSistema.IntegracaoAF.NomeBase, mskcdProduto.Text)
                        If supCreateRecordset(sql, RS0, glbDataBaseAF, glbDataBaseODBCAF, TS1, glbPlataforma, rs) Then
                            If Not rs.EOF Then
                                supSMsgBox("Este material estava com o Tipo Combustível e possui Abastecimentos em Posto Próprio, por isso o tipo não pode ser alterado.", vbExclamation)
                                rs.Close()
                                Exit Sub
                            End If
                            rs.Close()
                        Else
                            Exit Sub
                        End If

                        sql = String.Format("select TOP 1 * from {0}..MOVTOVEICULO where CdItemMaterial={1} and CdTpMovto=5", glbSistema.IntegracaoAF.NomeBase, mskcdProduto.Text)
                        If supCreateRecordset(sql, RS0, glbDataBaseAF, glbDataBaseODBCAF, TS1, glbPlataforma, rs) Then
                            If Not rs.EOF Then
                                supSMsgBox("Este material estava com o Tipo Combustível e possui Abastecimentos em Posto de Terceiro, por isso o tipo não pode ser alterado.", vbExclamation)
                                rs.Close()
                                Exit Sub
                            End If
                            rs.Close()
                        Else
                            Exit Sub
                        End If

                        ' This query looks for other movements with a negative InNatMovimento,
                        ' leaving out types 5 and 14.
                        sql = String.Format("select TOP 1 * from {0}..MOVTOMATERIAL where CdMaterial={1} and CdTpMovto not in (5,14) and InNatMovimento < 0", glbSistema.IntegracaoAF.NomeBase, mskcdProduto.Text)
                        If supCreateRecordset(sql, RS0, glbDataBaseAF, glbDataBaseODBCAF, TS1, glbPlataforma, rs) Then
                            If Not rs.EOF Then
                                supSMsgBox("Este material estava com o Tipo Combustível e possui Movimentações relacionadas, por isso o tipo não pode ser alterado.", vbExclamation)
                                rs.Close()
                                Exit Sub
                            End If
                            rs.Close()
                        Else
                            Exit Sub
                        End If

                    End If
                End If
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Authorisation for Grava is checked after validation but before any transaction exists,
        ' so a refusal needs no rollback.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' From here on, runtime errors go to Erro_supCriaRotinaSQL. That block rolls back and lets
        ' supVerificaErro choose between retrying the failing statement and clearing the form.
        On Error GoTo Erro_supCriaRotinaSQL

        tmpDescricao = vbNullString

        ' Everything written below belongs to one transaction, committed only after the
        ' attachments are saved. Jumps to Fim_sbbButtonBar_Grava before the commit leave
        ' glbInTransacao set, so that label rolls the work back.
        Call supBeginTrans()

        '==========================================================================
        '= Pelo Saldo selecionado, consegue selecionar qual almoxarifado deve ser
        '= gravado.
        '==========================================================================
        If glbSistema.IntegracaoCM.Integrado Then
            If strSiglaSistema <> vbNullString Then
                ' For an existing material, the updlock and rowlock hints take update locks on its
                ' Saldo rows in every registered warehouse. The locks last for the transaction, so
                ' those balances cannot be changed concurrently while the product is rewritten.
                glbSQL = "select * from Saldo with(updlock, rowlock)"
                glbSQL = glbSQL & " where cdAlmoxarifado in(select A.cdAlmoxarifado from Almoxarifado A)"
                glbSQL = glbSQL & "   and cdMaterial = " & mskcdProduto.Text

                If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoMesAnterior) Then GoTo Fim_sbbButtonBar_Grava
            End If
        End If

        If strSiglaSistema = vbNullString Then
            ' Code numbering follows the inOrdemSistema parameter. With 2 the user types the code,
            ' which must then be filled in. With 0 funProximoNumero supplies it, and with 1
            ' funNovoMaterial(0) does. For 0 and 1, inUniqueID makes the final message announce
            ' the number.
            If Val(funLeParametro("inOrdemSistema")) = 2 Then 'Fixo do usuário
                mskcdProduto.Enabled = True
                If Not supCampoPreenchido(mskcdProduto) Then
                    ' A rollback is needed here because the transaction is already open.
                    supRollback()
                    Exit Sub
                End If
            Else
                inUniqueID = True
                If Val(funLeParametro("inOrdemSistema")) = 0 Then ' Dinâmica do sistema
                    mskcdProduto.Text = funProximoNumero()
                ElseIf Val(funLeParametro("inOrdemSistema")) = 1 Then ' Dinâmica do sistema anterior
                    mskcdProduto.Text = funNovoMaterial(0)
                End If
            End If
        End If
        '==========================================================================
        '= Verifica se a descrição foi alterada. Caso tenha sido, obriga
        '= a digitação do Histórico
        '==========================================================================
        If glbPrefeitura.UF = enuUF.MG And glfMaterial.Count > 0 Then
            ' Stores the previous description and unit read from glfMaterial, not the new ones.
            ' NrSequencia is one past the last history row, so a last value of 3 gives 4. The
            ' alteration date goes in a # # literal formatted as YYYY-MM-DD.
            If (glfMaterial.FieldByName("dsMaterial").AsString <> Trim(txtdsProduto.Text)) Or (glfMaterial.FieldByName("cdUnidadeMedida").AsInteger <> mskcdUnidadeMedida.Text) Then
                glbHistorico.MoveLast()

                glbSQL = "INSERT INTO PRODUTO_HISTORICO (NrSequencia, cdMaterial, dsMaterial, cdUnidadeMedida, dsJustificativa, dtAlteracao, cdUsuario)"
                glbSQL = glbSQL & " VALUES (" & glbHistorico.FieldByName("nrSequencia").AsInteger + 1
                glbSQL = glbSQL & ", " & mskcdProduto.Text
                glbSQL = glbSQL & ", """ & supDuplicaAspas(glfMaterial.FieldByName("dsMaterial").AsString) & """"
                glbSQL = glbSQL & ", " & glfMaterial.FieldByName("cdUnidadeMedida").AsInteger
                glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(mskdsJustificativa.Text)) & """"
                glbSQL = glbSQL & ", #" & Format6(mskdtAlteracao.Text, "YYYY-MM-DD") & "#"
                glbSQL = glbSQL & ", " & glbCdUsuario & ")"

                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Fim_sbbButtonBar_Grava
            End If
        End If

        '==========================================================================
        '= Para material novo liberado ao AF, obtém o próximo código disponível
        '= na tabela Material
        '==========================================================================
        If glbSistema.IntegracaoAF.Integrado And chkInLiberaAf.Value = 1 Then
            ' A new material released to AF must also have a free code in Material.
            ' MAX(cdMaterial) + 1 is computed, and the result is 1 when MAX returns NULL on an
            ' empty table.
            If strSiglaSistema = "" Then
                glbSQL = "SELECT MAX(cdMaterial) AS PROXIMO FROM Material"

                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rs_IdMaterial) Then GoTo Fim_sbbButtonBar_Grava

                If Not rs_IdMaterial.EOF Then
                    If Not IsNull(rs_IdMaterial!Proximo) Then
                        MaxSalvo = Val(rs_IdMaterial!Proximo.Value) + 1
                    Else
                        MaxSalvo = 1
                    End If
                End If
                rs_IdMaterial.Close()

                ' funNovoMaterial is called only when Material is already ahead of the proposed
                ' code. Example: MAX 41 gives MaxSalvo 42. With a proposed code of 40,
                ' funNovoMaterial(41) supplies the code put in the field. With a proposed code of
                ' 50, nothing changes.
                If MaxSalvo > Val(mskcdProduto.Text) Then
                    MaxSalvo = funNovoMaterial(MaxSalvo - 1)
                    mskcdProduto.Text = MaxSalvo
                End If
            End If
        End If

        If strSiglaSistema <> vbNullString Then
            glbSQL = "UPDATE Produto SET "
            ' tpMaterial is written as 1 in both the UPDATE and the INSERT.
            glbSQL = glbSQL & "tpMaterial = " & 1

            ' Quotes inside the description are doubled, and the whole quoted literal passes
            ' through funRemoveEnterETab before it is added to the statement.
            glbSQL = glbSQL & ", dsMaterial = " & _
                            clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            glbSQL = glbSQL & ", daMaterial = " & _
                            clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            glbSQL = glbSQL & ", cdUnidadeMedida = " & Val(mskcdUnidadeMedida.Text)
            glbSQL = glbSQL & ", CdClasseReduzido = " & Val(mskcdClasseReduzido.Text)
            ' Checkbox values of 1 and 0 are multiplied by -1, giving -1 for checked and 0 for
            ' unchecked in every in... column written below.
            glbSQL = glbSQL & ", inControleVencimento = " & chkinControleVencimento.Value * -1
            glbSQL = glbSQL & ", inControleLocalFisico = " & chkinControleLocalFisico.Value * -1

            glbSQL = glbSQL & ", inEstocavel = " & chkinEstocavel.Value * -1
            glbSQL = glbSQL & ", inIncideIPI = " & chkinIncideIPI.Value * -1

            glbSQL = glbSQL & ", perIPI = " & supConverteNumeroFormatoAmericano(txtpcIPI.Text)

            ' An empty local-físico field is stored as 0.
            glbSQL = glbSQL & ", cdLocalFisico = " & If(String.IsNullOrEmpty(mskcdLocalFisico.Text), 0, mskcdLocalFisico.Text)

            glbSQL = glbSQL & ", inLiberaAF = " & chkInLiberaAf.Value * -1
            glbSQL = glbSQL & ", cdtpMaterialAF = " & Val(mskCdTpMaterialAf.Text)
            glbSQL = glbSQL & ", inBloqueio = " & chkInBloqueado.Value * -1
            glbSQL = glbSQL & ", vlUltimaCompra = " & supConverteNumeroFormatoAmericano(mskvlCadastro.Text)
            glbSQL = glbSQL & ", dsCaracteristica = """ & supDuplicaAspas(txtdsCaracteristica.Text) & """"

            ' ItemData of the selected TCE-PR entry is stored as idTipoObjetoDespesa; with nothing
            ' selected the column becomes NULL.
            If cboTipoMaterialTCEPR.ListIndex > -1 Then
                glbSQL = glbSQL & ", idTipoObjetoDespesa = " & cboTipoMaterialTCEPR.ItemData(cboTipoMaterialTCEPR.ListIndex)

            Else
                glbSQL = glbSQL & ", idTipoObjetoDespesa = NULL"
            End If

            ' The family and subfamily keys are looked up from the typed codes only when a family
            ' is given; otherwise both become NULL. The subfamily lookup needs both codes,
            ' matching the pairing test done for RS.
            glbSQL = glbSQL & ", FK_TIPO_FAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDFamiliaTCE(Val(mskFamiliaTCE.Text)), "NULL")
            glbSQL = glbSQL & ", FK_TIPO_SUBFAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text)), "NULL")

            glbSQL = glbSQL & ", descricao_unica = " & clsSQL.StringToSQL(glfDsProduto, False)
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdMaterial = " & mskcdProduto.Text

            ' A failed UPDATE jumps directly to the error block, which rolls back.
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Erro_supCriaRotinaSQL
        Else
            ' The column list and the VALUES list are built in parallel and must stay in the same
            ' order. The two TCE family columns appear in both lists only when a family code is
            ' given.
            glbSQL = "INSERT INTO Produto ("
            glbSQL = glbSQL & "cdMaterial, "
            glbSQL = glbSQL & "tpMaterial, "
            glbSQL = glbSQL & "dsMaterial, "
            glbSQL = glbSQL & "daMaterial, "
            glbSQL = glbSQL & "cdUnidadeMedida, "
            glbSQL = glbSQL & "CdClasseReduzido, "
            glbSQL = glbSQL & "inControleVencimento, "
            glbSQL = glbSQL & "inControleLocalFisico, "
            glbSQL = glbSQL & "inEstocavel, "

            glbSQL = glbSQL & "inIncideIPI, "
            glbSQL = glbSQL & "perIPI, "

            glbSQL = glbSQL & "cdLocalFisico, "

            glbSQL = glbSQL & "inLiberaAF, "
            glbSQL = glbSQL & "cdtpMaterialAF, "

            ' A new product starts with zero quantity, value and average cost, no last-purchase or
            ' last-movement date, and a last-purchase number of 0. Of these balance fields, only
            ' the last-purchase value comes from the form.
            glbSQL = glbSQL & "sldQuantidade, "
            glbSQL = glbSQL & "sldValor, "
            glbSQL = glbSQL & "vlCustoMedio, "
            glbSQL = glbSQL & "dtUltimaCompra, "
            glbSQL = glbSQL & "vlUltimaCompra, "
            glbSQL = glbSQL & "nrLancamentoUltimaCompra, "
            glbSQL = glbSQL & "dtUltimoMovimento,"
            glbSQL = glbSQL & "inBloqueio,"
            glbSQL = glbSQL & "dsCaracteristica,"
            glbSQL = glbSQL & "idTipoObjetoDespesa "

            If (Val(mskFamiliaTCE.Text) > 0) Then
                glbSQL = glbSQL & ",FK_TIPO_FAMILIA_TCE, "
                glbSQL = glbSQL & "FK_TIPO_SUBFAMILIA_TCE "
            End If

            glbSQL = glbSQL & ", descricao_unica "

            glbSQL = glbSQL & " )"

            glbSQL = glbSQL & " VALUES ("
            ' CInt raises an error for a code that is not numeric or is out of range. Under the
            ' handler in force, that error goes to the rollback block.
            glbSQL = glbSQL & CInt(mskcdProduto.Text)

            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & _
                            clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            glbSQL = glbSQL & ", " & _
                            clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            glbSQL = glbSQL & ", " & Val(mskcdUnidadeMedida.Text)
            glbSQL = glbSQL & ", " & Val(mskcdClasseReduzido.Text)
            glbSQL = glbSQL & ", " & chkinControleVencimento.Value * -1
            glbSQL = glbSQL & ", " & chkinControleLocalFisico.Value * -1

            glbSQL = glbSQL & ", " & chkinEstocavel.Value * -1
            glbSQL = glbSQL & ", " & chkinIncideIPI.Value * -1
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtpcIPI.Text)

            glbSQL = glbSQL & ", " & If(String.IsNullOrEmpty(mskcdLocalFisico.Text), 0, mskcdLocalFisico.Text)

            glbSQL = glbSQL & ", " & chkInLiberaAf.Value * -1
            glbSQL = glbSQL & ", " & Val(mskCdTpMaterialAf.Text)

            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ",  Null "
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(mskvlCadastro.Text)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ",  Null "
            glbSQL = glbSQL & ", " & chkInBloqueado.Value * -1
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsCaracteristica.Text) & """"

            If cboTipoMaterialTCEPR.ListIndex > -1 Then
                glbSQL = glbSQL & ", " & cboTipoMaterialTCEPR.ItemData(cboTipoMaterialTCEPR.ListIndex)
            Else
                glbSQL = glbSQL & ", NULL"
            End If

            If (Val(mskFamiliaTCE.Text) > 0) Then
                glbSQL = glbSQL & ", " & funRetornaPKIDFamiliaTCE(Val(mskFamiliaTCE.Text))
                glbSQL = glbSQL & ", " & funRetornaPKIDSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text))
            End If

            glbSQL = glbSQL & ", " & clsSQL.StringToSQL(glfDsProduto, False)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Erro_supCriaRotinaSQL

        End If

        '------------------------------------------------------------------------------------------
        If (strSiglaSistema = vbNullString) And (glbSistema.IntegracaoCM.Integrado) Then
            '==========================================================================
            '= Caso seja um material sendo criado foi selecionada a opção para implantar em todos os almoxarifados
            '=
            '==========================================================================
            If chkImplantaSaldoAut.Value = 1 Then
                ' Automatic implantation runs for new materials only. Each warehouse with
                ' inTransferencia = 0 receives a zero-balance implantation from
                ' funImplantaMovtoSaldoZero on the typed date, and any failure rolls back the
                ' whole save.
                glbSQL = "SELECT * FROM Almoxarifado WHERE inTransferencia = 0"
                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoMesAnterior) Then
                    supRollback()
                    GoTo Fim_sbbButtonBar_Grava
                End If

                If Not rsSaldoMesAnterior.EOF Then
                    While Not rsSaldoMesAnterior.EOF
                        If Not IsNull6(rsSaldoMesAnterior("DtBloqueio").Value) Then
                            ' DateDiff in days is positive when the warehouse's block date falls
                            ' after the implantation date. The user is warned, but the
                            ' implantation still goes ahead on the typed date.
                            If DateDiff("d", mskdtImplantacao.FormattedText, rsSaldoMesAnterior("dtBloqueio").Value) > 0 Then
                                supSMsgBox("Data informada para implantação de saldo é inferior a data de bloqueio do almoxarifado " & rsSaldoMesAnterior("cdAlmoxarifado").Value & " - " & rsSaldoMesAnterior("dsAlmoxarifado").Value & ". Este material será implantado na data " & mskdtImplantacao.Text, vbExclamation)
                            End If
                        End If

                        If Not funImplantaMovtoSaldoZero(rsSaldoMesAnterior("cdAlmoxarifado").Value, _
                                                     CInt(Val(mskcdProduto.Text)), _
                                                     mskdtImplantacao.FormattedText, _
                                                     False, _
                                                     0) Then
                            supRollback()
                            Exit Sub
                        End If

                        rsSaldoMesAnterior.MoveNext()
                    End While
                End If
                rsSaldoMesAnterior.Close()
            End If
        End If

        '------------------------------------------------------------------------------------------

        tmpDescricao = If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " Produto:" & mskcdProduto.Text
        tmpDescricao = tmpDescricao & ",  dsMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdsProduto.Text, False))
        tmpDescricao = tmpDescricao & ", daMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdaProduto.Text, False))
        tmpDescricao = tmpDescricao & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)

        If supLogAtualizacao(sbbButtonBar.Menu, tmpDescricao) = False Then
            GoTo Fim_sbbButtonBar_Grava
        End If

        ' Organ links are replaced wholesale. Every row for the material is deleted and then
        ' re-inserted from glfProdutoLocal, starting at index 1 and skipping entries whose code is
        ' 0.
        glbSQL = "DELETE FROM ProdutoOrgao WHERE cdMaterial = " & mskcdProduto.Text
        If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Fim_sbbButtonBar_Grava

        For ssIndice = 1 To UBound(glfProdutoLocal)
            If Val(glfProdutoLocal(ssIndice).cdLocalReduzido) <> 0 Then
                glbSQL = "INSERT INTO ProdutoOrgao ("
                glbSQL = glbSQL & "cdMaterial, "
                glbSQL = glbSQL & "cdLocalReduzido) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & mskcdProduto.Text
                glbSQL = glbSQL & ", " & Val(glfProdutoLocal(ssIndice).cdLocalReduzido)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Fim_sbbButtonBar_Grava
            End If
        Next

        ' Confirmed removal of expiry control. ExcluiMaterial deletes the material's lots, then
        ' its MovimentoVencimento rows are deleted, both inside the transaction.
        If excluirMaterialVencimento Then
            If Not clsMaterialVencimento.ExcluiMaterial(mskcdProduto.Text) Then GoTo Fim_sbbButtonBar_Grava

            glbSQL = "DELETE FROM MovimentoVencimento WHERE cdMaterial = " & mskcdProduto.Text

            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Fim_sbbButtonBar_Grava
        End If

        ' Processes each pending lot from index 1 upward that has a non-zero material. The lot is
        ' loaded by warehouse, material and lot number and given the typed validity. Its typed
        ' quantity is added to the sldQuantidade that Inicializa left in the object, and the lot
        ' is saved.
        If UBound(glfMaterialVencimento) > 0 Then
            For ssIndice = 1 To UBound(glfMaterialVencimento)
                If glfMaterialVencimento(ssIndice).cdMaterial <> 0 Then
                    If Not clsMaterialVencimento.Inicializa(glfMaterialVencimento(ssIndice).cdAlmoxarifado, glfMaterialVencimento(ssIndice).cdMaterial, glfMaterialVencimento(ssIndice).lote) Then GoTo Fim_sbbButtonBar_Grava
                    clsMaterialVencimento.dtValidade = glfMaterialVencimento(ssIndice).dtValidade
                    clsMaterialVencimento.sldQuantidade = clsMaterialVencimento.sldQuantidade + glfMaterialVencimento(ssIndice).qtdeMaterial
                    If Not clsMaterialVencimento.Grava() Then GoTo Fim_sbbButtonBar_Grava
                End If
            Next
        End If

        If UBound(glfMaterialVencimento) > 0 Then
            '==========================================================================
            '= Caso seja incluido um mátrial que possua controle de vencimento, os
            '= seus saldos podem ser redefinidos corretamente, pois não tem movimento.
            '==========================================================================
            glbSQL = "SELECT * FROM Movimento "
            ' Builds vencimento history for existing movements. For each Movimento row with a
            ' quantity, every pending lot with the same material and warehouse receives one
            ' MovimentoVencimento row. Each row carries the movement's number and date and
            ' cdOperacao 0.
            glbSQL = glbSQL & " WHERE cdMaterial = " & mskcdProduto.Text
            glbSQL = glbSQL & " AND (qtdeSaida > 0 or qtdeEntrada > 0)"

            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsMovtoVenc) Then GoTo Fim_sbbButtonBar_Grava
            Do While Not rsMovtoVenc.EOF
                For ssIndice = 1 To UBound(glfMaterialVencimento)
                    If (glfMaterialVencimento(ssIndice).cdMaterial <> 0) And _
                       (glfMaterialVencimento(ssIndice).cdMaterial = rsMovtoVenc!cdMaterial.Value And _
                        glfMaterialVencimento(ssIndice).cdAlmoxarifado = rsMovtoVenc!cdAlmoxarifado.Value) Then
                        glbSQL = "INSERT INTO MovimentoVencimento ("
                        glbSQL = glbSQL & "cdAlmoxarifado, "
                        glbSQL = glbSQL & "cdMaterial, "
                        glbSQL = glbSQL & "nrLote, "
                        glbSQL = glbSQL & "dtValidade, "
                        glbSQL = glbSQL & "nrLancamento, "
                        glbSQL = glbSQL & "sldQuantidade, "
                        glbSQL = glbSQL & "dtMovimento, "
                        glbSQL = glbSQL & "qtdeMovimentada, "
                        glbSQL = glbSQL & "cdOperacao) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & CInt(glfMaterialVencimento(ssIndice).cdAlmoxarifado)
                        glbSQL = glbSQL & ", " & glfMaterialVencimento(ssIndice).cdMaterial
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(glfMaterialVencimento(ssIndice).lote) & """"
                        ' Dates go into # # literals formatted as mm/dd/yyyy, the same form used
                        ' by the local-físico inserts.
                        glbSQL = glbSQL & ", #" & Format6(glfMaterialVencimento(ssIndice).dtValidade, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ", " & rsMovtoVenc!nrLancamento.Value

                        ' The quantity written is the smaller of the movement's entry quantity and
                        ' the lot quantity. Example: an entry of 100 against a lot of 30 gives 30,
                        ' and an entry of 20 gives 20. The same value fills both sldQuantidade and
                        ' qtdeMovimentada.
                        If rsMovtoVenc!qtdeEntrada.Value > CDec(glfMaterialVencimento(ssIndice).qtdeMaterial) Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDec(glfMaterialVencimento(ssIndice).qtdeMaterial))
                        Else
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rsMovtoVenc!qtdeEntrada.Value)
                        End If
                        glbSQL = glbSQL & ", #" & Format6(rsMovtoVenc!dtMovimento.Value, "mm/dd/yyyy") & "#"

                        If rsMovtoVenc!qtdeEntrada.Value > CDec(glfMaterialVencimento(ssIndice).qtdeMaterial) Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDec(glfMaterialVencimento(ssIndice).qtdeMaterial))
                        Else
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rsMovtoVenc!qtdeEntrada.Value)
                        End If

                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"

                        If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Fim_sbbButtonBar_Grava
                    End If
                Next
                rsMovtoVenc.MoveNext()
            Loop
            rsMovtoVenc.Close()
        End If

        '==========================================================================
        '= Caso tenha sido alterado a indicação que o material é para o AF, deve ser realizada
        '= a alteração também no banco da Integração ou a sua inclusão
        '==========================================================================
        If glbSistema.IntegracaoAF.Integrado And chkInLiberaAf.Value = 1 Then
            ' Mirrors the product into Material. An existing row is updated and the INSERT is
            ' skipped through Fim_IntegracaoAF; otherwise a new row is inserted. Material's
            ' dsMaterial is taken from txtdaProduto, not txtdsProduto.
            If strSiglaSistema <> "" Then
                glbSQL = "SELECT * FROM Material WHERE cdMaterial = " & mskcdProduto.Text
                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rs_Mat) Then
                    Exit Sub
                End If

                If Not rs_Mat.EOF Then
                    glbSQL = "UPDATE Material SET "
                    glbSQL = glbSQL & "cdTpMaterial = " & Val(mskCdTpMaterialAf.Text)

                    glbSQL = glbSQL & ", dsMaterial = """ & supDuplicaAspas(txtdaProduto.Text) & """"

                    glbSQL = glbSQL & ", cdUnMedida = " & Val(mskcdUnidadeMedida.Text)
                    ' Each UPDATE resets the balance, last-entry and recalculation fields to 0 or
                    ' Null, just as the INSERT initialises them.
                    glbSQL = glbSQL & ", QtSaldo = 0"
                    glbSQL = glbSQL & ", dtUltEntrada = Null"
                    glbSQL = glbSQL & ", vlunitultEntrada = 0"
                    glbSQL = glbSQL & ", inDeveRecalcular = 0"
                    glbSQL = glbSQL & ", NrSeqInicRefaz = 0"
                    glbSQL = glbSQL & ", nrSeqUltAtualizacao = 0"
                    ' IIf turns an empty minimum-stock field into 0 before the number is
                    ' formatted.
                    glbSQL = glbSQL & ", nrEstoqueMinimo = " & supConverteNumeroFormatoAmericano(IIf(String.IsNullOrEmpty(mskEstMinimo.Text), 0, mskEstMinimo.Text))

                    ' For PR, tpMaterialTCE comes from cboTipoMaterialTCEPR; otherwise it comes
                    ' from cbotpMateriaTCE. In this UPDATE the column keeps its stored value when
                    ' nothing is selected, whereas the INSERT writes NULL.
                    If glbPrefeitura.UF = enuUF.PR Then
                        ' Parana
                        If cboTipoMaterialTCEPR.ListIndex >= 0 Then
                            glbSQL = glbSQL & ", tpMaterialTCE = " & cboTipoMaterialTCEPR.ItemData(cboTipoMaterialTCEPR.ListIndex)
                        End If
                    Else
                        ' Rio Grande do Sul
                        If cbotpMateriaTCE.ListIndex >= 0 Then
                            glbSQL = glbSQL & ", tpMaterialTCE = " & cbotpMateriaTCE.ItemData(cbotpMateriaTCE.ListIndex)
                        End If
                    End If

                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & " cdMaterial = " & mskcdProduto.Text
                    ' The lookup recordset is closed before the UPDATE statement runs.
                    rs_Mat.Close()
                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                        GoTo Fim_sbbButtonBar_Grava
                    End If
                    GoTo Fim_IntegracaoAF
                End If
                rs_Mat.Close()
            End If

            glbSQL = "INSERT INTO Material ("
            glbSQL = glbSQL & "cdMaterial, "
            glbSQL = glbSQL & "cdTpMaterial, "
            glbSQL = glbSQL & "dsMaterial, "
            glbSQL = glbSQL & "cdUnMedida, "
            glbSQL = glbSQL & "QtSaldo, "
            glbSQL = glbSQL & "dtUltEntrada, "
            glbSQL = glbSQL & "vlunitultEntrada, "
            glbSQL = glbSQL & "nrEstoqueMinimo, "
            glbSQL = glbSQL & "inDeveRecalcular, "
            glbSQL = glbSQL & "NrSeqInicRefaz, "
            glbSQL = glbSQL & "nrSeqUltAtualizacao,"
            glbSQL = glbSQL & "tpMaterialTCE) "
            glbSQL = glbSQL & "VALUES ("
            ' CInt raises an error for a code that is not numeric, which sends control to the
            ' rollback block.
            glbSQL = glbSQL & CInt(mskcdProduto.Text)
            glbSQL = glbSQL & ", " & Val(mskCdTpMaterialAf.Text)

            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdaProduto.Text) & """"

            glbSQL = glbSQL & ", " & Val(mskcdUnidadeMedida.Text)
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", Null"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(mskEstMinimo.Text))
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"

            If glbPrefeitura.UF = enuUF.PR Then
                ' Parana
                If cboTipoMaterialTCEPR.ListIndex >= 0 Then
                    glbSQL = glbSQL & ", " & cboTipoMaterialTCEPR.ItemData(cboTipoMaterialTCEPR.ListIndex)
                Else
                    glbSQL = glbSQL & ", NULL"
                End If
            Else
                ' Rio Grande do Sul
                If cbotpMateriaTCE.ListIndex >= 0 Then
                    glbSQL = glbSQL & ", " & cbotpMateriaTCE.ItemData(cbotpMateriaTCE.ListIndex)
                Else
                    glbSQL = glbSQL & ", NULL "
                End If
            End If

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then GoTo Fim_sbbButtonBar_Grava
        End If

' Reached after the AF UPDATE succeeds, after the AF INSERT, and directly when the AF integration
' is not involved.
Fim_IntegracaoAF:
        '==========================================================================
        '= Caso seja necessário redefinir o local físico de um material
        '= Deverão ser modificadas as tabela SaldoLocalFisico e MovimentoLocalFisico.
        '==========================================================================
        If InRedefinicaoLocalFisicoPadrao Then
            ' Change of default local: rows in SaldoLocalFisico, SaldoLocalFisicoMensal and
            ' MovimentoLocalFisico for the material are relabelled to the typed local, with
            ' quantities untouched.
            glbSQL = "UPDATE SaldoLocalFisico SET cdLocalFisicoReduzido = " & _
                     mskcdLocalFisico.Text
            glbSQL = glbSQL & " WHERE cdMaterial = " & mskcdProduto.Text
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                GoTo Fim_sbbButtonBar_Grava
            End If
            glbSQL = "UPDATE SaldoLocalFisicoMensal SET cdLocalFisicoReduzido = " & _
                     mskcdLocalFisico.Text
            glbSQL = glbSQL & " WHERE cdMaterial = " & mskcdProduto.Text
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                GoTo Fim_sbbButtonBar_Grava
            End If

            glbSQL = "UPDATE MovimentoLocalFisico SET cdLocalFisicoReduzido = " & _
                     mskcdLocalFisico.Text
            glbSQL = glbSQL & " WHERE cdMaterial = " & mskcdProduto.Text
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                GoTo Fim_sbbButtonBar_Grava
            End If
        End If

        If InRedefLocFisico Then
            ' Full rebuild. The material's local-físico balances, monthly balances and movements
            ' are deleted, then regenerated by replaying Movimento under cdLocalFisico. The replay
            ' runs in date, entry-number and warehouse order, because each movement updates the
            ' running SaldoLocalFisico row left by the one before it.
            glbSQL = "DELETE * FROM SaldoLocalFisico WHERE cdMaterial = " & mskcdProduto.Text
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                GoTo Fim_sbbButtonBar_Grava
            End If

            glbSQL = "DELETE * FROM SaldoLocalFisicoMensal WHERE cdMaterial = " & mskcdProduto.Text
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                GoTo Fim_sbbButtonBar_Grava
            End If

            glbSQL = "DELETE * FROM MovimentoLocalFisico WHERE cdMaterial = " & mskcdProduto.Text
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                GoTo Fim_sbbButtonBar_Grava
            End If

            glbSQL = "SELECT * FROM Movimento WHERE cdMaterial = " & mskcdProduto.Text
            glbSQL = glbSQL & " ORDER BY dtMovimento, nrLancamento, cdAlmoxarifado, cdMaterial"
            If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rsSaldoMov) Then
                GoTo Fim_sbbButtonBar_Grava
            End If
            Do While Not rsSaldoMov.EOF
                ' Rows with neither an entry nor an exit quantity are skipped entirely. They
                ' produce no balance change, no MovimentoLocalFisico row and no monthly row.
                If rsSaldoMov!qtdeSaida.Value = 0 And rsSaldoMov!qtdeEntrada.Value = 0 Then
                    GoTo Prox_Movto
                End If

                glbSQL = "SELECT * FROM SaldoLocalFisico WHERE cdAlmoxarifado = " & rsSaldoMov!cdAlmoxarifado.Value
                glbSQL = glbSQL & " AND cdMaterial = " & rsSaldoMov!cdMaterial.Value
                glbSQL = glbSQL & " AND cdLocalFisicoReduzido = " & cdLocalFisico
                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rs) Then
                    GoTo Fim_sbbButtonBar_Grava
                End If
                ' When no balance row exists yet, an entry creates it from the movement's running
                ' quantity and value. An exit skips the balance step but still records the
                ' movement.
                If rs.EOF Then
                    If rsSaldoMov!qtdeEntrada.Value > 0 Then
                        glbSQL = "INSERT INTO SaldoLocalFisico ("
                        glbSQL = glbSQL & "cdAlmoxarifado, "
                        glbSQL = glbSQL & "cdMaterial, "
                        glbSQL = glbSQL & "cdLocalFisicoReduzido, "
                        glbSQL = glbSQL & "sldQuantidade, "
                        glbSQL = glbSQL & "sldValor) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & rsSaldoMov!cdAlmoxarifado.Value
                        glbSQL = glbSQL & ", " & rsSaldoMov!cdMaterial.Value
                        glbSQL = glbSQL & ", " & cdLocalFisico
                        ' Values are rounded to two decimals by Format6 before the number
                        ' conversion.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(CDec(rsSaldoMov!sldQuantidade.Value), "0.00"))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(CDec(rsSaldoMov!sldValor.Value), "0.00"))
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                            GoTo Fim_sbbButtonBar_Grava
                        End If
                    Else
                        GoTo Prox_SaldoLocFisico
                    End If
                Else
                    ' When a balance row exists, an entry adds its quantity. For an exit that
                    ' would bring the quantity to 0 or below, the row is deleted. Otherwise the
                    ' quantity is reduced and the value recomputed. Example: 5 in stock and an
                    ' exit of 2 leave 3, valued at 3 × vlCustoMedio; an exit of 5 deletes the row.
                    If rsSaldoMov!qtdeEntrada.Value > 0 Then
                        glbSQL = "UPDATE SaldoLocalFisico SET "
                        glbSQL = glbSQL & "sldQuantidade = " & supConverteNumeroFormatoAmericano(Format6(rs!sldQuantidade.Value + rsSaldoMov!qtdeEntrada.Value, "0.00"))
                        glbSQL = glbSQL & ", sldValor = " & supConverteNumeroFormatoAmericano(Format6(rs!sldQuantidade.Value + (rsSaldoMov!qtdeEntrada.Value * rsSaldoMov!vlCustoMedio.Value), "0.00"))
                        glbSQL = glbSQL & " WHERE cdMaterial = " & rsSaldoMov!cdMaterial.Value
                        glbSQL = glbSQL & " AND cdAlmoxarifado = " & rsSaldoMov!cdAlmoxarifado.Value
                        glbSQL = glbSQL & " AND cdLocalFisicoReduzido = " & cdLocalFisico
                    Else
                        If (rs!sldQuantidade.Value - rsSaldoMov!qtdeSaida.Value) <= 0 Then
                            glbSQL = "DELETE * FROM SaldoLocalFisico "
                            glbSQL = glbSQL & " WHERE cdMaterial = " & rsSaldoMov!cdMaterial.Value
                            glbSQL = glbSQL & " AND cdAlmoxarifado = " & rsSaldoMov!cdAlmoxarifado.Value
                            glbSQL = glbSQL & " AND cdLocalFisicoReduzido = " & cdLocalFisico
                        Else
                            glbSQL = "UPDATE SaldoLocalFisico SET "
                            glbSQL = glbSQL & "sldQuantidade = " & supConverteNumeroFormatoAmericano(Format6(rs!sldQuantidade.Value - rsSaldoMov!qtdeSaida.Value, "0.00"))
                            glbSQL = glbSQL & ", sldValor = " & supConverteNumeroFormatoAmericano(Format6((rs!sldQuantidade.Value - rsSaldoMov!qtdeSaida.Value) * rsSaldoMov!vlCustoMedio.Value, "0.00"))
                            glbSQL = glbSQL & " WHERE cdMaterial = " & rsSaldoMov!cdMaterial.Value
                            glbSQL = glbSQL & " AND cdAlmoxarifado = " & rsSaldoMov!cdAlmoxarifado.Value
                            glbSQL = glbSQL & " AND cdLocalFisicoReduzido = " & cdLocalFisico
                        End If
                    End If
                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                        GoTo Fim_sbbButtonBar_Grava
                    End If
                End If
Prox_SaldoLocFisico:

                ' rs is closed here on both routes: after a balance update and after jumping in
                ' for a first exit.
                rs.Close()
                ' Each movement with a quantity produces one MovimentoLocalFisico row. It copies
                ' the date, quantities, running balance and entry number, and keeps the average
                ' cost to four decimals.
                glbSQL = "INSERT INTO MovimentoLocalFisico ("
                glbSQL = glbSQL & "cdAlmoxarifado, "
                glbSQL = glbSQL & "cdMaterial, "
                glbSQL = glbSQL & "cdLocalFisicoReduzido, "
                glbSQL = glbSQL & "dtMovimento, "
                glbSQL = glbSQL & "qtdeEntrada, "
                glbSQL = glbSQL & "qtdeSaida, "
                glbSQL = glbSQL & "sldQuantidade, "
                glbSQL = glbSQL & "nrLancamento, "
                glbSQL = glbSQL & "vlCusto) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & rsSaldoMov!cdAlmoxarifado.Value
                glbSQL = glbSQL & ", " & rsSaldoMov!cdMaterial.Value
                glbSQL = glbSQL & ", " & cdLocalFisico
                glbSQL = glbSQL & ", #" & Format6(rsSaldoMov!dtMovimento.Value, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(rsSaldoMov!qtdeEntrada.Value, "0.00"))
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(rsSaldoMov!qtdeSaida.Value, "0.00"))
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(rsSaldoMov!sldQuantidade.Value, "0.00"))
                glbSQL = glbSQL & ", " & rsSaldoMov!nrLancamento.Value
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(rsSaldoMov!vlCustoMedio.Value, "0.0000"))
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                    GoTo Fim_sbbButtonBar_Grava
                End If

                ' AMES is the month and year of the month before the movement. They are taken from
                ' positions 4–5 and 7–10 of the date's text, which hold month and year when the
                ' date prints as dd/mm/yyyy. A March movement gives "02" followed by the year; a
                ' January one gives "12" and the previous year.
                AMES = Mid(DateAdd("m", -1, rsSaldoMov!dtMovimento.Value), 4, 2)
                AMES = AMES & Mid(DateAdd("m", -1, rsSaldoMov!dtMovimento.Value), 7, 4)

                glbSQL = "SELECT * FROM SaldoLocalFisicoMensal WHERE cdAlmoxarifado = " & rsSaldoMov!cdAlmoxarifado.Value
                glbSQL = glbSQL & " AND cdMaterial = " & rsSaldoMov!cdMaterial.Value
                glbSQL = glbSQL & " AND MesAnoSaldo = " & AMES
                glbSQL = glbSQL & " AND cdLocalFisicoReduzido = " & cdLocalFisico
                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS1, glbPlataforma, rs) Then
                    GoTo Fim_sbbButtonBar_Grava
                End If
                ' Only the first movement found for a warehouse and month creates that
                ' previous-month row. Later movements in the same month find the row and leave it
                ' alone.
                If rs.EOF Then
                    glbSQL = "INSERT INTO SaldoLocalFisicoMensal ("
                    glbSQL = glbSQL & "cdAlmoxarifado, "
                    glbSQL = glbSQL & "cdMaterial, "
                    glbSQL = glbSQL & "MesAnoSaldo, "
                    glbSQL = glbSQL & "cdLocalFisicoReduzido, "
                    glbSQL = glbSQL & "sldQuantidade, "
                    glbSQL = glbSQL & "sldValor) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & rsSaldoMov!cdAlmoxarifado.Value
                    glbSQL = glbSQL & ", " & rsSaldoMov!cdMaterial.Value
                    glbSQL = glbSQL & ", " & AMES
                    glbSQL = glbSQL & ", " & cdLocalFisico
                    ' The opening balance is rebuilt by undoing this movement: running balance +
                    ' exit − entry. Example: a balance of 10 after an entry of 4 gives 6, valued
                    ' at 6 × vlCustoMedio. A movement with cdOperacao 0 opens the month at zero
                    ' quantity and value.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(rsSaldoMov!cdOperacao.Value = 0, 0, rsSaldoMov!sldQuantidade.Value + rsSaldoMov!qtdeSaida.Value - rsSaldoMov!qtdeEntrada.Value))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(rsSaldoMov!cdOperacao.Value = 0, 0, (rsSaldoMov!sldQuantidade.Value + rsSaldoMov!qtdeSaida.Value - rsSaldoMov!qtdeEntrada.Value) * rsSaldoMov!vlCustoMedio.Value))
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                        GoTo Fim_sbbButtonBar_Grava
                    End If
                End If
                rs.Close()
' Skipped movements reach this label without opening rs in this pass, so only the cursor advances.
Prox_Movto:
                rsSaldoMov.MoveNext()
            Loop
            rsSaldoMov.Close()
        End If

        ' Deletes from DocumentosAnexados the sequence numbers held in glfDocumentosExcluidos,
        ' from index 1 upward, only while glfInInclusao is set. The flag is cleared afterwards in
        ' either case.
        If glfInInclusao Then
            For ssIndice1 = 1 To UBound(glfDocumentosExcluidos)
                glbSQL = "DELETE FROM DocumentosAnexados"
                glbSQL = glbSQL & " WHERE cdMaterial = " & mskcdProduto.Text
                glbSQL = glbSQL & " AND nrSequencia = " & glfDocumentosExcluidos(ssIndice1)
                If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                    supRollback()
                    GoTo Fim_sbbButtonBar_Grava
                End If
            Next
        End If

        glfInInclusao = False

        ' For attachments already loaded from the database, only the description is updated, and
        ' only when marked altered. Entries not loaded are written through
        ' funDocGravaArquivoAnexo. Either failure rolls back.
        For ssIndice = 1 To UBound(glfDocumentos)
            If glfDocumentos(ssIndice).inCarregado Then
                If glfDocumentos(ssIndice).inAlterado Then
                    glbSQL = "UPDATE DocumentosAnexados SET"
                    glbSQL = glbSQL & " dsDocumento = """ & supDuplicaAspas(glfDocumentos(ssIndice).dsDocumento) & """"
                    glbSQL = glbSQL & " WHERE cdMaterial = " & Val(mskcdProduto.Text)
                    glbSQL = glbSQL & " AND nrSequencia = " & glfDocumentos(ssIndice).nrSequencia
                    If Not supCreateRecordset(glbSQL, RS0, glbDatabase, glbDataBaseODBC, TS4, glbPlataforma) Then
                        supRollback()
                        GoTo Fim_sbbButtonBar_Grava
                    End If
                End If
            Else
                If Not funDocGravaArquivoAnexo(ssIndice, mskcdProduto.Text, glfDocumentos) Then
                    supRollback()
                    GoTo Fim_sbbButtonBar_Grava
                End If
            End If
        Next
        ' The commit is reached only when every step above returned success.
        Call supCommitTrans()

Fim_sbbButtonBar_Grava:
        ' Shared exit for success and for failed steps. An open transaction is rolled back, a
        ' system-assigned number is announced, and the form is cleared.
        If glbInTransacao Then
            supRollback()
        End If

        If inUniqueID Then
            supSMsgBox("Produto cadastrado sob o número " & mskcdProduto.Text & ".", vbInformation)
        End If

        Call supLimpaForm(Me.Form)
        Exit Sub

Erro_supCriaRotinaSQL:
        ' Failed SQL steps and runtime errors after the handler switch end here, and any open
        ' transaction is rolled back first.
        If glbInTransacao Then
            supRollback()
        End If

        ' supVerificaErro's result picks what happens next. A result of 1 runs Resume, which
        ' re-executes the statement that raised the error. A result of 2 clears the form. Any
        ' other result leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select

        Exit Sub

Erro_sbbButtonBar_Grava:
        ' Errors raised during validation end here. The text shown comes from
        ' supRetornaErroTraduzido, and the form keeps what the user typed.
        If glbInTransacao Then
            supRollback()
        End If

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub


End Class
