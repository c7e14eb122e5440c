' Edits the payment-form records kept in the EntidadeExternaFormaPagamento table: the form's rate
' values, tax-table codes, IRRF options and the verba codes tied to each rate. The controller
' reacts to field enter/leave, lookup-button, tab and button-bar events. Leitura loads a record by
' code, and the first/previous/next/last buttons load neighbouring codes through it. Grava
' validates the fields and builds one INSERT or UPDATE inside a transaction, and Exclui deletes
' inside a transaction. Two flags shared across handlers steer the flow: glfInIncluir picks INSERT
' or UPDATE, and glfTemPagamento marks a form already used by EntidadeExternaPagamento rows.
' Lookup dialogs are driven by global glb* variables, which must be set before supConsultaTabela
' and are read back through glbItemSelect.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.Events

''' <summary>
''' Controller built on SUControlador for a single form passed to New. Only chkinDescontaIRRF_Click
''' carries a Handles clause. The other public subs follow the control_Event naming but are not
''' bound with Handles inside this class.
''' </summary>
Public Class clrEntidadeExternaFPagto
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Insert/update flag kept as a Short. Any nonzero value sends Grava down the INSERT branch.
    ''' Leitura and the navigation buttons set it to 0. When Leitura finds no row it assigns True,
    ''' which is stored as -1 in a Short.
    ''' </summary>
    Dim glfInIncluir As Short
    ''' <summary>
    ''' Passed as the second argument to every supTiraMascara call in the Enter handlers; no other
    ''' member of this class reads or assigns it.
    ''' </summary>
    Dim glfRetorno As Short
    ''' <summary>
    ''' True once Leitura finds EntidadeExternaPagamento rows for the loaded code; Limpa_form resets
    ''' it to False. While it is True, Grava's UPDATE writes only inRazaoSocial, the verba codes and
    ''' cdDirf, matching the fields Leitura leaves editable.
    ''' </summary>
    Dim glfTemPagamento As Boolean
    ''' <summary>
    ''' Instance created once in Form_Load; no other member of this class touches it.
    ''' </summary>
    Dim glfClsSocialValida As clseSocialValida

#Region " Controles do clrEntidadeExternaFPagto"
    ''' <summary>
    ''' Drives the IRRF section. Its Checked state decides whether mskcdDirf, mskcdIR, mskcdIRFis
    ''' and mskAliquotaBaseIRRF are shown, and Grava checks the base IRRF range only when it is
    ''' checked.
    ''' </summary>
    Public WithEvents chkinDescontaIRRF As ISUCheckBox
    Public WithEvents mskcdDirf As ISUMask
    ''' <summary>
    ''' Tax table code used when optJuridica is selected; optPessoaFisica_Click forces it to "0" and
    ''' disables it.
    ''' </summary>
    Public WithEvents mskcdIR As ISUMask
    ''' <summary>
    ''' Tax table code used when optPessoaFisica is selected; optJuridica_Click forces it to "0" and
    ''' disables it, and mskcdIRFis_Leave skips validation while it is 0.
    ''' </summary>
    Public WithEvents mskcdIRFis As ISUMask
    Public WithEvents mskAliquotaBaseIRRF As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskAliquotaBaseINSS As ISUMask
    ''' <summary>
    ''' Primary key field (cdFormaPagamento). It is disabled once a record is loaded, so the key
    ''' cannot be changed on an existing row; Limpa_form re-enables it and sequencia proposes the
    ''' next free code.
    ''' </summary>
    Public WithEvents mskcdForma As ISUMask
    Public WithEvents txtnmForma As ISUMask
    Public WithEvents mskVlTxExpediente As ISUMask
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents picINSS As ISUPictureBox
    Public WithEvents txtVlAliquotaINSS As ISUMask
    Public WithEvents picIRRF As ISUPictureBox
    Public WithEvents txtVlAliquotaISS As ISUMask
    Public WithEvents cmdFormaAnterior As ISUCommandButton
    Public WithEvents txtVlDesconto As ISUMask
    Public WithEvents txtVlAliquotaRat As ISUMask
    Public WithEvents txtVlAliquotaPis As ISUMask
    Public WithEvents txtVlAliquotaIrpj As ISUMask
    Public WithEvents txtVlAliquotaCofins As ISUMask
    Public WithEvents txtVlAliquotaCsll As ISUMask
    Public WithEvents optPessoaFisica As ISUOptionButton
    Public WithEvents mskvlAliquotaOutrasEntidades As ISUMask
    Public WithEvents cmdPrimeiroForma As ISUCommandButton
    Public WithEvents cmdProximoForma As ISUCommandButton
    Public WithEvents cmdUltimoForma As ISUCommandButton
    Public WithEvents optJuridica As ISUOptionButton
    ''' <summary>
    ''' Each mskcdVerbaDesconto* field pairs with one rate field. The rate's Leave handler enables
    ''' it when the rate is above 0, and clears and disables it when the rate is 0.
    ''' </summary>
    Public WithEvents mskcdVerbaDescontoContribuicaoINSS As ISUMask
    Public WithEvents mskcdVerbaDescontoIRRF As ISUMask
    Public WithEvents mskcdVerbaDescontoISS As ISUMask
    Public WithEvents mskcdVerbaDescontoPIS As ISUMask
    Public WithEvents mskcdVerbaDescontoIRPJ As ISUMask
    Public WithEvents mskcdVerbaDescontoCOFINS As ISUMask
    Public WithEvents mskcdVerbaDescontoCSLL As ISUMask
    Public WithEvents mskcdVerbaDescontoOutrasEntidades As ISUMask
    Public WithEvents mskcdVerbaDescontoTaxaExpediente As ISUMask
    ''' <summary>
    ''' Verba of category "P" (the other verba fields use "D"). Its enabled state follows
    ''' optPessoaFisica only, not any rate. It is left out of the NOT IN exclusion list built by
    ''' mskcdVerba_ButtonClick.
    ''' </summary>
    Public WithEvents mskcdVerbaPagamentoTerceiro As ISUMask

#End Region

    ''' <summary>
    ''' Keeps the IRRF controls consistent with the checkbox and the person-type option each time
    ''' the box is clicked.
    ''' </summary>
    Public Sub chkinDescontaIRRF_Click() Handles chkinDescontaIRRF.Click

        Try

            ' Unchecking zeroes the three codes so a later Grava writes 0 rather than stale values
            ' for cdDirf, cdTabelaIR and cdTabelaIRPessFis.
            If chkinDescontaIRRF.Checked = False Then
                mskcdDirf.Text = "0"
                mskcdIR.Text = "0"
                mskcdIRFis.Text = "0"
            End If

            ' Only one of the two IR table fields is editable at a time: mskcdIR for optJuridica
            ' and mskcdIRFis for optPessoaFisica.
            mskcdIR.Enabled = optJuridica.Value
            mskcdIRFis.Enabled = optPessoaFisica.Value
            mskcdDirf.Visible = chkinDescontaIRRF.Checked
            mskcdIR.Visible = chkinDescontaIRRF.Checked
            mskcdIRFis.Visible = chkinDescontaIRRF.Checked
            mskAliquotaBaseIRRF.Visible = chkinDescontaIRRF.Checked
            ' The IRRF verba needs both conditions. A checked box with optJuridica selected hides
            ' and disables it, the same rule that VisualizarCamposVerbas and
            ' HabilitarDesabilitarCamposVerbas apply.
            mskcdVerbaDescontoIRRF.Visible = chkinDescontaIRRF.Checked And optPessoaFisica.Value
            mskcdVerbaDescontoIRRF.Enabled = chkinDescontaIRRF.Checked And optPessoaFisica.Value
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only runs the generic supValidaCampo check on the checkbox; its result is ignored.
    ''' </summary>
    Public Sub chkinDescontaIRRF_Leave()

        Try
            supValidaCampo(chkinDescontaIRRF)
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leave handler for the INSS base rate. It first defers to supValidaCampo, then normalises an
    ''' empty value and enforces the upper limit of 100.
    ''' </summary>
    Public Sub mskAliquotaBaseINSS_Leave()

        Try


            If supValidaCampo(mskAliquotaBaseINSS) = False Then Exit Sub

            ' Blank or "0" becomes "0.00", which compares as 0 in the next test and passes it.
            ' Example: an empty field leaves as "0.00" with no message.
            If mskAliquotaBaseINSS.Text = "" Or mskAliquotaBaseINSS.Text = "0" Then mskAliquotaBaseINSS.Text = "0.00"
            ' The text is compared to the number 100 with an implicit conversion. "120" fails and
            ' focus goes back to the field; "100" passes.
            If Trim(mskAliquotaBaseINSS.Text) = "" Or Trim(mskAliquotaBaseINSS.Text) > 100 Or mskAliquotaBaseINSS.Text > 100 Then

                supSMsgBox("Valor da Alíquota Base do INSS não pode ser vazia ou maior que 100,00 % (" & mskAliquotaBaseINSS.Text & ").", 32 + 16)
                supVoltaCampo(mskAliquotaBaseINSS)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leave handler for the IRRF base rate. A blank value is always rejected. A non-blank value
    ''' must lie above 0 and at most 100, but only while chkinDescontaIRRF is checked.
    ''' </summary>
    Public Sub mskAliquotaBaseIRRF_Leave()

        Dim blfValido As Boolean = True

        Try

            ' Example: "0" with the box unchecked passes, "0" with it checked fails, and "" fails
            ' either way.
            If Trim(mskAliquotaBaseIRRF.Text) <> "" Then
                If (mskAliquotaBaseIRRF.Text <= 0 Or mskAliquotaBaseIRRF.Text > 100) And chkinDescontaIRRF.Checked Then
                    blfValido = False
                End If
            Else
                blfValido = False
            End If

            If blfValido = False Then
                supSMsgBox("Valor da Alíquota Base do IRRF (" & mskAliquotaBaseIRRF.Text & ") não pode ser vazia, menor que 0,00 % ou maior que 100,00 %.", 32 + 16)
                supVoltaCampo(mskAliquotaBaseIRRF)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup button for mskcdIR. It fills the shared glb* lookup globals, opens the generic dialog
    ''' through supConsultaTabela, and copies the chosen code and its description back.
    ''' </summary>
    Public Sub mskcdIR_ButtonClick()

        Try

            ' When glbPlataforma is 1 the dialog is given the DAO database name and an empty
            ' connect string; otherwise it is given the ODBC connect string and an empty name.
            ' Both point at the company database here.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            ' These globals are the only input supConsultaTabela receives, since it is called with
            ' empty arguments. They must all be set before the call, or values left by an earlier
            ' lookup would leak in.
            glbTituloConsulta = "Tabela IR"
            glbNomeTabela = "TabelaIR"
            glbCampo = "[cdTabelaIR][cdRetencao] [dsTabelaIR]"
            glbNomeColunas = "[Código] [Código Retenção] [Descrição]"
            glbRetorno = "cdTabelaIR"
            glbSQL = "Select * from TabelaIR order by cdTabelaIR"
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, and focus returns to the field.
            ' Otherwise the description is looked up again from TabelaIR through BuscaDescricao.
            If glbItemSelect <> "" Then
                mskcdIR.Text = glbItemSelect
                mskcdIR.Description = BuscaDescricao("TabelaIR", Me.mskcdIR.Text, "cdTabelaIR", "dsTabelaIR", "")
            Else
                supVoltaCampo(mskcdIR)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup button for mskcdIRFis against table IR. Unlike mskcdIR it uses glbDatabase /
    ''' glbDataBaseODBC and sets column widths.
    ''' </summary>
    Public Sub mskcdIRFis_ButtonClick()

        Try

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If

            glbTituloConsulta = "Código Tabela IRRF"
            glbNomeTabela = "IR"
            glbCampo = "[cdTabelaIR][DtReferencia]"
            glbNomeColunas = "[Código] [Data]"
            glbTamanhoColunas = "10 10"
            glbRetorno = "cdTabelaIR"
            ' With glbSQL empty, supConsultaTabela gets no explicit query for this lookup and
            ' works only from the table and field globals.
            glbSQL = ""
            supConsultaTabela("", Nothing)

            ' After a choice, a Tab keystroke is sent so focus moves on as if the user had tabbed
            ' out of the field.
            If glbItemSelect <> "" Then
                mskcdIRFis.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup button for mskcdForma. A chosen code is loaded through Leitura and focus then goes to
    ''' the description field.
    ''' </summary>
    Public Sub mskcdForma_ButtonClick()

        Try

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Forma de Pagamentos a Entidade Externa"
            glbNomeTabela = "EntidadeExternaFormaPagamento"
            glbCampo = "[cdFormaPagamento][dsFormaPagamento]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFormaPagamento"
            glbSQL = "SELECT * FROM EntidadeExternaFormaPagamento ORDER BY dsFormaPagamento"
            supConsultaTabela("", Nothing)

            ' Cancelling the dialog exits early, so Leitura does not run and the form keeps its
            ' current contents.
            If glbItemSelect <> "" Then
                mskcdForma.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdForma)
                Exit Sub
            End If

            ' Leitura needs a non-empty code, because it splices the code into SQL through Val and
            ' CType.
            If mskcdForma.Text = "" Then
                supVoltaCampo(mskcdForma)
            Else
                Call Leitura()
                supVoltaCampo(txtnmForma)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leave handler for the fee amount. A blank becomes "0.00", and the value decides the state of
    ''' mskcdVerbaDescontoTaxaExpediente.
    ''' </summary>
    Public Sub mskVlTxExpediente_Leave()
        Try

            If supValidaCampo(mskVlTxExpediente) = False Then Exit Sub
            If mskVlTxExpediente.Text = "" Then mskVlTxExpediente.Text = "0.00"

            ' Range is above 0 up to 100000. Example: "250" enables the verba field and moves
            ' focus to it so it can be filled, which Grava requires for optPessoaFisica.
            If mskVlTxExpediente.Text > 0 And mskVlTxExpediente.Text <= 100000 Then
                mskcdVerbaDescontoTaxaExpediente.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoTaxaExpediente)
            ElseIf mskVlTxExpediente.Text = 0 Then
                mskcdVerbaDescontoTaxaExpediente.Text = "0"
                mskcdVerbaDescontoTaxaExpediente.Description = ""
                mskcdVerbaDescontoTaxaExpediente.Enabled = False
            Else
                mskcdVerbaDescontoTaxaExpediente.Enabled = False
                supSMsgBox("Valor da Taxa de Expediente não pode ser maior que R$ 99.999,99  (" & mskVlTxExpediente.Text & ").", 32 + 16)
                supVoltaCampo(mskVlTxExpediente)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs after a tab switch and puts focus on the first usable field of the new page. Tab 0 is
    ''' INSS, 1 is IRRF and 2 is ISS.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        Try
            Select Case picTabs.Tab
                Case 0
                    ' On tab 0, focus moves only once a code is present and the INSS panel is
                    ' still enabled; Leitura disables that panel when payments exist.
                    If mskcdForma.Text <> "" Then
                        If picINSS.Enabled Then
                            supVoltaCampo(Me.txtVlAliquotaINSS)
                        End If
                    End If
                Case 1
                    If picIRRF.Enabled Then
                        If chkinDescontaIRRF.Enabled Then
                            supVoltaCampo(chkinDescontaIRRF)
                        Else
                            mskcdDirf.Enabled = True
                            If mskcdDirf.Visible Then
                                supVoltaCampo(mskcdDirf)
                            End If
                        End If
                    End If
                Case 2
                    If txtVlAliquotaISS.Enabled Then
                        supVoltaCampo(txtVlAliquotaISS)
                    End If
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the current payment form. It checks, in order: permission, a filled description, no
    ''' EntidadeExternaPagamento row using the code, user confirmation, and menu authorization. The
    ''' Finally block clears the screen on every exit, including each early Exit Sub.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim rstAux As DAORecordset

        Try

            'Critica Permissão de Acesso
            If supPermiteExclusao(Me.Form, False, True) = False Then Exit Sub

            ' A blank description means no record is loaded, so focus goes to that field and
            ' nothing is deleted.
            If Trim(txtnmForma.Text) = "" Then
                supVoltaCampo(txtnmForma)
                Exit Sub
            End If

            ' CType on the code throws for empty or non-numeric text. The outer Catch then passes
            ' the error to supTrataErro, and the Finally block still clears the form.
            If Not supCreateRecordset("SELECT cdFormaPagamento FROM EntidadeExternaPagamento WHERE cdFormaPagamento = " & CType(mskcdForma.Text, Integer) & "", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rstAux) Then Exit Sub

            ' Any referencing payment blocks the delete; the same check in Leitura is what sets
            ' glfTemPagamento.
            If rstAux.EOF = False Then
                supSMsgBox("Esta Forma de Pagamento está cadastrada nos Pagamentos.", 32 + 16)
                Exit Sub
            End If

            ' Confirmation comes before the authorization check, so the user is asked first and
            ' only then has the menu right verified.
            If Not supConfirmaExclusao() Then Exit Sub

            If supVerificaAutorizacao(sbbButtonBar.Menu(), "Exclui") = False Then Exit Sub

            Try

                ' The DELETE and the log entry share one transaction. A False return from
                ' supCreateRecordset rolls back and exits, and an exception rolls back and is
                ' rethrown to the outer Catch.
                supBeginTrans()

                If Not supCreateRecordset("DELETE FROM EntidadeExternaFormaPagamento WHERE cdFormaPagamento = " & CType(mskcdForma.Text, Integer) & "", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoTransacao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The log entry is written before commit, so a rollback also discards it if the
                ' log goes through the same transaction.
                supLogAtualizacao(sbbButtonBar.Menu(), "EXC Forma de Pagamento á Entidade Externa:" & mskcdForma.Text)

                supCommitTrans()

            Catch rsEx As Exception
                supRollback()
                Throw
            End Try

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' rstAux is Nothing when the sub leaves before the reference query. The following
            ' Limpa call resets the form after success, failure or refusal alike.
            If rstAux IsNot Nothing Then rstAux.Close()
            Call sbbButtonBar_Limpa()
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record with the greatest code below the current one. The subquery takes
    ''' max(cdFormaPagamento) under Val(mskcdForma.Text) and the outer query fetches that row.
    ''' </summary>
    Public Sub cmdformaAnterior_Click()

        Dim rstTabela As DAORecordset

        Try

            ' The button is disabled while the query and Leitura run, and re-enabled on both the
            ' end-of-table path and the success path.
            cmdFormaAnterior.Enabled = False

            ' Val of an empty field is 0, so from a cleared screen this only finds codes below
            ' zero. Example: from code 5 with codes 2, 4 and 7 stored, it loads 4.
            If Not supCreateRecordset("SELECT * FROM EntidadeExternaFormaPagamento WHERE cdFormaPagamento in " &
                                  "(SELECT max(cdFormaPagamento) FROM EntidadeExternaFormaPagamento WHERE cdFormaPagamento < " & Val(mskcdForma.Text) & ")",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rstTabela) Then Exit Sub

            ' No earlier row: focus returns to mskcdForma if it is still editable, or to the
            ' description if a record is already loaded.
            If rstTabela.EOF Then
                cmdFormaAnterior.Enabled = True
                If mskcdForma.Enabled = True Then
                    supVoltaCampo(mskcdForma)
                Else
                    supVoltaCampo(txtnmForma)
                End If
                Exit Sub
            End If
            ' Code and description are copied first because Leitura reads the row again by
            ' mskcdForma.Text and fills every other field.
            mskcdForma.Text = rstTabela("cdFormaPagamento").Value
            txtnmForma.Text = rstTabela("dsFormaPagamento").Value

            Call Leitura()
            ' Button states are refreshed from the permission checks, here called with the third
            ' argument False (Grava and Exclui pass True at their start).
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdForma.Enabled = False

            supVoltaCampo(txtnmForma)

            cmdFormaAnterior.Enabled = True

            ' A row was found, so the next Grava updates instead of inserting; Leitura has already
            ' set this, and it is repeated here.
            glfInIncluir = 0

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rstTabela IsNot Nothing Then rstTabela.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Saves the current form. Fields are validated in a fixed order; the first failure shows a
    ''' message, returns focus to that field and exits without touching the database. On success the
    ''' SQL is run in a transaction, the screen is cleared, and a success message is shown.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            'Critica Permissão de Acesso
            If supPermiteGravacao(Me.Form, False, True) = False Then Exit Sub

            ' The description is mandatory for both insert and update.
            If Trim(txtnmForma.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 32 + 16)
                supVoltaCampo(txtnmForma)
                Exit Sub
            End If

            ' The next four checks repeat the Leave-handler limits for INSS, contribution
            ' discount, RAT and INSS base, since a user may reach Grava without leaving those
            ' fields.
            If Trim(txtVlAliquotaINSS.Text) = "" Or Trim(txtVlAliquotaINSS.Text) > 100 Or txtVlAliquotaINSS.Text > 100 Then
                supSMsgBox("Valor na Alíquota do INSS da Empresa não pode ser maior que 100,00 % (" & txtVlAliquotaINSS.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaINSS)
                Exit Sub
            End If

            If Trim(txtVlDesconto.Text) = "" Or Trim(txtVlDesconto.Text) > 100 Or txtVlDesconto.Text > 100 Then
                supSMsgBox("Desconto de Contribuição não pode ser maior que 100,00 % (" & txtVlDesconto.Text & ").", 32 + 16)
                supVoltaCampo(txtVlDesconto)
                Exit Sub
            End If

            If Trim(txtVlAliquotaRat.Text) = "" Or Trim(txtVlAliquotaRat.Text) > 100 Or txtVlAliquotaRat.Text > 100 Then
                supSMsgBox("Valor na Alíquota do RAT não pode ser maior que 100,00 % (" & txtVlAliquotaRat.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaRat)
                Exit Sub
            End If

            If Trim(mskAliquotaBaseINSS.Text) = "" Or Trim(mskAliquotaBaseINSS.Text) > 100 Or mskAliquotaBaseINSS.Text > 100 Then
                supSMsgBox("Valor na Alíquota Base do INSS não pode ser maior que 100,00 % (" & mskAliquotaBaseINSS.Text & ").", 32 + 16)
                supVoltaCampo(mskAliquotaBaseINSS)
                Exit Sub
            End If

            ' The IRRF base check applies only while chkinDescontaIRRF is checked. Then 0 is also
            ' rejected, as in mskAliquotaBaseIRRF_Leave.
            If (Trim(mskAliquotaBaseIRRF.Text) = "" Or mskAliquotaBaseIRRF.Text = 0 Or Trim(mskAliquotaBaseIRRF.Text) > 100 Or mskAliquotaBaseIRRF.Text > 100) AndAlso chkinDescontaIRRF.Checked Then
                supSMsgBox("Valor na Alíquota Base do IRRF não pode ser maior que 100,00 % (" & mskAliquotaBaseIRRF.Text & ").", 32 + 16)
                supVoltaCampo(mskAliquotaBaseIRRF)
                Exit Sub
            End If

            ' Empty rate and code fields are set to "0" so the SQL below receives a number in
            ' every slot.
            If txtVlAliquotaRat.Text = "" Then txtVlAliquotaRat.Text = "0"
            If Me.mskcdIR.Text = "" Then Me.mskcdIR.Text = "0"
            If txtVlAliquotaISS.Text = "" Then txtVlAliquotaISS.Text = "0"
            If txtVlAliquotaPis.Text = "" Then txtVlAliquotaPis.Text = "0"
            If txtVlAliquotaIrpj.Text = "" Then txtVlAliquotaIrpj.Text = "0"
            If txtVlAliquotaCofins.Text = "" Then txtVlAliquotaCofins.Text = "0"
            If txtVlAliquotaCsll.Text = "" Then txtVlAliquotaCsll.Text = "0"

            ' For optPessoaFisica each verba field that is currently enabled must hold a code
            ' other than "" or "0"; the order of the checks sets which field gets focus first.
            ' Optional fields are the ones their rate's Leave handler or
            ' HabilitarDesabilitarCamposVerbas disabled.
            If Me.optPessoaFisica.Value Then
                ' PagamentoTerceiro must also be visible to be required; the other verba checks
                ' test only Enabled.
                If Me.mskcdVerbaPagamentoTerceiro.Visible And Me.mskcdVerbaPagamentoTerceiro.Enabled AndAlso (Me.mskcdVerbaPagamentoTerceiro.Text = "" Or Me.mskcdVerbaPagamentoTerceiro.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaPagamentoTerceiro.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaPagamentoTerceiro)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoContribuicaoINSS.Enabled AndAlso (Me.mskcdVerbaDescontoContribuicaoINSS.Text = "" Or Me.mskcdVerbaDescontoContribuicaoINSS.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoContribuicaoINSS.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoContribuicaoINSS)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoIRRF.Enabled AndAlso (Me.mskcdVerbaDescontoIRRF.Text = "" Or Me.mskcdVerbaDescontoIRRF.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoIRRF.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoIRRF)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoISS.Enabled AndAlso (Me.mskcdVerbaDescontoISS.Text = "" Or Me.mskcdVerbaDescontoISS.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoISS.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoISS)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoPIS.Enabled AndAlso (Me.mskcdVerbaDescontoPIS.Text = "" Or Me.mskcdVerbaDescontoPIS.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoPIS.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoPIS)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoIRPJ.Enabled AndAlso (Me.mskcdVerbaDescontoIRPJ.Text = "" Or Me.mskcdVerbaDescontoIRPJ.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoIRPJ.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoIRPJ)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoCOFINS.Enabled AndAlso (Me.mskcdVerbaDescontoCOFINS.Text = "" Or Me.mskcdVerbaDescontoCOFINS.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoCOFINS.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoCOFINS)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoCSLL.Enabled AndAlso (Me.mskcdVerbaDescontoCSLL.Text = "" Or Me.mskcdVerbaDescontoCSLL.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoCSLL.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoCSLL)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoOutrasEntidades.Enabled AndAlso (Me.mskcdVerbaDescontoOutrasEntidades.Text = "" Or Me.mskcdVerbaDescontoOutrasEntidades.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoOutrasEntidades.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoOutrasEntidades)
                    Exit Sub
                End If
                If Me.mskcdVerbaDescontoTaxaExpediente.Enabled AndAlso (Me.mskcdVerbaDescontoTaxaExpediente.Text = "" Or Me.mskcdVerbaDescontoTaxaExpediente.Text = "0") Then
                    supSMsgBox(String.Format("O campo [{0}] é obrigatório.", Me.mskcdVerbaDescontoTaxaExpediente.Caption.Replace(":", "")), 32 + 16)
                    supVoltaCampo(Me.mskcdVerbaDescontoTaxaExpediente)
                    Exit Sub
                End If
            End If

            ' Menu authorization is checked only after all field validation has passed.
            If supVerificaAutorizacao(sbbButtonBar.Menu(), "Grava") = False Then Exit Sub

            Dim inInsert As Short
            Dim stSQL As String

            ' glfInIncluir nonzero means Leitura found no row for this code. inInsert records the
            ' branch for the log text: 0 is insert and -1 is update.
            If glfInIncluir Then
                inInsert = 0
                stSQL = "INSERT INTO EntidadeExternaFormaPagamento "
                stSQL = stSQL & "(cdFormaPagamento, cdTabelaIR, dsFormaPagamento, vlAliquotaINSSEmpresa, inDescontaIRRF, cdDirf, vlAliquotaDescontoContribuicao, "
                stSQL = stSQL & "vlAliquotaRat, vlAliquotaISS, vlAliquotaPis, vlAliquotaIrpj, vlAliquotaCofins, vlAliquotaCsll, inRazaoSocial, cdTabelaIRPessFis, vlAliquotaOutrasEntidades, vlAliquotaBaseINSS, vlAliquotaBaseIRRF,VlTxExpediente, "
                stSQL = stSQL & "cdVerbaPagamentoTerceiro, cdVerbaDescontoINSS, cdVerbaDescontoIRRF, cdVerbaDescontoISS, cdVerbaDescontoPIS, cdVerbaDescontoIRPJ, "
                stSQL = stSQL & "cdVerbaDescontoCOFINS, cdVerbaDescontoCSLL, cdVerbaDescontoOutrasEntidades, cdVerbaDescontoTaxaExpediente) VALUES ("
                ' The INSERT lists 29 columns and appends 29 values in the same order; a column
                ' added to either list must be added to the other at the same position.
                stSQL = stSQL & CType(mskcdForma.Text, Integer) & ", "
                stSQL = stSQL & Val(mskcdIR.Text) & ","
                ' Doubling single quotes keeps a description such as D'Agua valid inside the SQL
                ' literal (it becomes D''Agua).
                stSQL = stSQL & "'" & txtnmForma.Text.Replace("'", "''") & "',"
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaINSS.Text) & ","
                ' CBool then CType to Integer turns a checked box into -1 and an unchecked one
                ' into 0, the same convention used for inRazaoSocial.
                stSQL = stSQL & CType(CBool(chkinDescontaIRRF.Value), Integer) & ","
                stSQL = stSQL & Val(mskcdDirf.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlDesconto.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaRat.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaISS.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaPis.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaIrpj.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaCofins.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(txtVlAliquotaCsll.Text) & ","
                ' inRazaoSocial stores -1 for optPessoaFisica and 0 for optJuridica, and Leitura
                ' reads it back by testing for -1.
                If Me.optPessoaFisica.Value Then
                    stSQL = stSQL & -1 & ","
                Else
                    stSQL = stSQL & 0 & ","
                End If
                stSQL = stSQL & supConverteNumeroFormatoAmericano(mskcdIRFis.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(mskvlAliquotaOutrasEntidades.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(mskAliquotaBaseINSS.Text) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(Val(mskAliquotaBaseIRRF.Text)) & ","
                stSQL = stSQL & supConverteNumeroFormatoAmericano(Val(mskVlTxExpediente.Text)) & ","
                ' Each verba code is written as NULL when its text is "" or "0". Example: "0"
                ' becomes NULL and "312" is written as the number.
                stSQL = stSQL & $"{If(Me.mskcdVerbaPagamentoTerceiro.Text <> "" And Me.mskcdVerbaPagamentoTerceiro.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaPagamentoTerceiro.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoContribuicaoINSS.Text <> "" And Me.mskcdVerbaDescontoContribuicaoINSS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoContribuicaoINSS.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoIRRF.Text <> "" And Me.mskcdVerbaDescontoIRRF.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoIRRF.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoISS.Text <> "" And Me.mskcdVerbaDescontoISS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoISS.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoPIS.Text <> "" And Me.mskcdVerbaDescontoPIS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoPIS.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoIRPJ.Text <> "" And Me.mskcdVerbaDescontoIRPJ.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoIRPJ.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoCOFINS.Text <> "" And Me.mskcdVerbaDescontoCOFINS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoCOFINS.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoCSLL.Text <> "" And Me.mskcdVerbaDescontoCSLL.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoCSLL.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoOutrasEntidades.Text <> "" And Me.mskcdVerbaDescontoOutrasEntidades.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoOutrasEntidades.Text), "NULL")}" & ","
                stSQL = stSQL & $"{If(Me.mskcdVerbaDescontoTaxaExpediente.Text <> "" And Me.mskcdVerbaDescontoTaxaExpediente.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoTaxaExpediente.Text), "NULL")}"
                stSQL = stSQL & ")"
            Else
                ' The UPDATE is keyed by the code in mskcdForma, which Leitura has already
                ' disabled so the key cannot change.
                inInsert = -1
                stSQL = "UPDATE EntidadeExternaFormaPagamento SET "
                ' Without referencing payments every column is rewritten. With payments, only the
                ' fields Leitura left editable are written, and rates, tax tables and the IRRF
                ' flag keep their stored values.
                If Not glfTemPagamento Then
                    stSQL = stSQL & "dsFormaPagamento = '" & txtnmForma.Text.Replace("'", "''") & "' "
                    stSQL = stSQL & ", vlAliquotaINSSEmpresa =" & supConverteNumeroFormatoAmericano(txtVlAliquotaINSS.Text)
                    stSQL = stSQL & ", inDescontaIRRF =" & CType(CBool(chkinDescontaIRRF.Value), Integer)
                    stSQL = stSQL & ", cdDirf =" & Val(mskcdDirf.Text)
                    stSQL = stSQL & ", cdTabelaIR =" & Val(mskcdIR.Text)
                    stSQL = stSQL & ", vlAliquotaDescontoContribuicao =" & supConverteNumeroFormatoAmericano(txtVlDesconto.Text)
                    stSQL = stSQL & ", vlAliquotaRat =" & supConverteNumeroFormatoAmericano(txtVlAliquotaRat.Text)
                    stSQL = stSQL & ", vlAliquotaISS =" & supConverteNumeroFormatoAmericano(txtVlAliquotaISS.Text)
                    stSQL = stSQL & ", vlAliquotaPis =" & supConverteNumeroFormatoAmericano(txtVlAliquotaPis.Text)
                    stSQL = stSQL & ", vlAliquotaIrpj =" & supConverteNumeroFormatoAmericano(txtVlAliquotaIrpj.Text)
                    stSQL = stSQL & ", vlAliquotaCofins =" & supConverteNumeroFormatoAmericano(txtVlAliquotaCofins.Text)
                    stSQL = stSQL & ", vlAliquotaCsll =" & supConverteNumeroFormatoAmericano(txtVlAliquotaCsll.Text)
                    If optPessoaFisica.Value Then
                        stSQL = stSQL & ", inRazaoSocial = -1 "
                    Else
                        stSQL = stSQL & ", inRazaoSocial = 0 "
                    End If
                    stSQL = stSQL & ", cdTabelaIRPessFis =" & Val(mskcdIRFis.Text)
                    stSQL = stSQL & ", vlAliquotaOutrasEntidades =" & supConverteNumeroFormatoAmericano(mskvlAliquotaOutrasEntidades.Text)
                    stSQL = stSQL & ", VlTxExpediente =" & supConverteNumeroFormatoAmericano(mskVlTxExpediente.Text)
                    stSQL = stSQL & ", vlAliquotaBaseINSS =" & supConverteNumeroFormatoAmericano(mskAliquotaBaseINSS.Text)
                    stSQL = stSQL & ", vlAliquotaBaseIRRF =" & supConverteNumeroFormatoAmericano(Val(mskAliquotaBaseIRRF.Text))
                    stSQL = stSQL & $", cdVerbaPagamentoTerceiro = {If(Me.mskcdVerbaPagamentoTerceiro.Text <> "" And Me.mskcdVerbaPagamentoTerceiro.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaPagamentoTerceiro.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoINSS = {If(Me.mskcdVerbaDescontoContribuicaoINSS.Text <> "" And Me.mskcdVerbaDescontoContribuicaoINSS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoContribuicaoINSS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoIRRF = {If(Me.mskcdVerbaDescontoIRRF.Text <> "" And Me.mskcdVerbaDescontoIRRF.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoIRRF.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoISS = {If(Me.mskcdVerbaDescontoISS.Text <> "" And Me.mskcdVerbaDescontoISS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoISS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoPIS = {If(Me.mskcdVerbaDescontoPIS.Text <> "" And Me.mskcdVerbaDescontoPIS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoPIS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoIRPJ = {If(Me.mskcdVerbaDescontoIRPJ.Text <> "" And Me.mskcdVerbaDescontoIRPJ.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoIRPJ.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoCOFINS = {If(Me.mskcdVerbaDescontoCOFINS.Text <> "" And Me.mskcdVerbaDescontoCOFINS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoCOFINS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoCSLL = {If(Me.mskcdVerbaDescontoCSLL.Text <> "" And Me.mskcdVerbaDescontoCSLL.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoCSLL.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoOutrasEntidades = {If(Me.mskcdVerbaDescontoOutrasEntidades.Text <> "" And Me.mskcdVerbaDescontoOutrasEntidades.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoOutrasEntidades.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoTaxaExpediente = {If(Me.mskcdVerbaDescontoTaxaExpediente.Text <> "" And Me.mskcdVerbaDescontoTaxaExpediente.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoTaxaExpediente.Text), "NULL")}"
                Else
                    ' This branch has no leading comma because inRazaoSocial is the first
                    ' assignment after SET.
                    If optPessoaFisica.Value Then
                        stSQL = stSQL & " inRazaoSocial = -1 "
                    Else
                        stSQL = stSQL & " inRazaoSocial = 0 "
                    End If
                    stSQL = stSQL & $", cdVerbaPagamentoTerceiro = {If(Me.mskcdVerbaPagamentoTerceiro.Text <> "" And Me.mskcdVerbaPagamentoTerceiro.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaPagamentoTerceiro.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoINSS = {If(Me.mskcdVerbaDescontoContribuicaoINSS.Text <> "" And Me.mskcdVerbaDescontoContribuicaoINSS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoContribuicaoINSS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoIRRF = {If(Me.mskcdVerbaDescontoIRRF.Text <> "" And Me.mskcdVerbaDescontoIRRF.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoIRRF.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoISS = {If(Me.mskcdVerbaDescontoISS.Text <> "" And Me.mskcdVerbaDescontoISS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoISS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoPIS = {If(Me.mskcdVerbaDescontoPIS.Text <> "" And Me.mskcdVerbaDescontoPIS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoPIS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoIRPJ = {If(Me.mskcdVerbaDescontoIRPJ.Text <> "" And Me.mskcdVerbaDescontoIRPJ.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoIRPJ.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoCOFINS = {If(Me.mskcdVerbaDescontoCOFINS.Text <> "" And Me.mskcdVerbaDescontoCOFINS.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoCOFINS.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoCSLL = {If(Me.mskcdVerbaDescontoCSLL.Text <> "" And Me.mskcdVerbaDescontoCSLL.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoCSLL.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoOutrasEntidades = {If(Me.mskcdVerbaDescontoOutrasEntidades.Text <> "" And Me.mskcdVerbaDescontoOutrasEntidades.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoOutrasEntidades.Text), "NULL")}"
                    stSQL = stSQL & $", cdVerbaDescontoTaxaExpediente = {If(Me.mskcdVerbaDescontoTaxaExpediente.Text <> "" And Me.mskcdVerbaDescontoTaxaExpediente.Text <> "0", supConverteNumeroFormatoAmericano(Me.mskcdVerbaDescontoTaxaExpediente.Text), "NULL")}"
                    ' cdDirf is still updated when payments exist, matching picTabs_Click and
                    ' Leitura, which keep mskcdDirf enabled in that state.
                    stSQL = stSQL & ", cdDirf =" & Val(mskcdDirf.Text)
                End If
                stSQL = stSQL & " WHERE cdFormaPagamento = " & CType(mskcdForma.Text, Integer)
            End If

            ' One statement per save. A False return rolls back and exits before Limpa, so the
            ' screen keeps the user's input.
            supBeginTrans()

            Try

                If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoTransacao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The log text starts with "INC" for an insert and "ALT" for an update, followed
                ' by the code.
                supLogAtualizacao(sbbButtonBar.Menu(), If(inInsert = 0, "INC", "ALT") & " Forma de Pagamento á Entidade Externa:" & mskcdForma.Text)

                supCommitTrans()

            Catch rsEx As Exception
                supRollback()
                Throw
            End Try

            ' Clearing runs only after a successful commit; sbbButtonBar_Limpa does not assign
            ' glfInIncluir, so the message below still reflects the branch that was taken.
            Call sbbButtonBar_Limpa()

            ' glfInIncluir nonzero gives "cadastrada", zero gives "atualizada".
            supSMsgBox($"Forma de Pagamento {If(glfInIncluir, "cadastrada", "atualizada")} com sucesso.", 64)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen for a new entry. Grava and Exclui are disabled, all fields are cleared,
    ''' sequencia proposes the next code, and focus goes to mskcdForma.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Call Limpa_form()
            Call sequencia()
            supVoltaCampo(mskcdForma)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record with the smallest code through TOP 1 ordered ascending, then fills the rest
    ''' through Leitura.
    ''' </summary>
    Public Sub cmdPrimeiroforma_Click()

        Dim rstTabela As DAORecordset

        Try

            cmdPrimeiroForma.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * FROM EntidadeExternaFormaPagamento ORDER BY cdFormaPagamento", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rstTabela) Then Exit Sub

            ' An empty table leaves the screen as it is and puts focus on the code field.
            If rstTabela.EOF Then
                supVoltaCampo(mskcdForma)
                cmdPrimeiroForma.Enabled = True
                Exit Sub
            End If

            mskcdForma.Text = rstTabela("cdFormaPagamento").Value
            txtnmForma.Text = rstTabela("dsFormaPagamento").Value
            ' Unlike the other navigation buttons, this one does not set the button-bar states
            ' itself; it relies on Leitura for Grava and Exclui and for locking mskcdForma.
            Call Leitura()

            supVoltaCampo(txtnmForma)

            cmdPrimeiroForma.Enabled = True

            glfInIncluir = 0

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rstTabela IsNot Nothing Then rstTabela.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Loads the record with the next higher code through TOP 1 above Val of the current code. From
    ''' an empty field Val gives 0, so it loads the first record with a code above zero.
    ''' </summary>
    Public Sub cmdProximoforma_Click()

        Dim rstTabela As DAORecordset

        Try

            cmdProximoForma.Enabled = False

            ' Example: from code 4 with codes 2, 4 and 7 stored, the query returns 7; from 7 it
            ' returns no row and the EOF branch runs.
            If Not supCreateRecordset("SELECT TOP 1 * FROM EntidadeExternaFormaPagamento WHERE cdFormaPagamento > " & Val(mskcdForma.Text) & " ORDER BY cdFormaPagamento ",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rstTabela) Then Exit Sub


            If rstTabela.EOF Then
                cmdProximoForma.Enabled = True
                If mskcdForma.Enabled = True Then
                    supVoltaCampo(mskcdForma)
                Else
                    supVoltaCampo(txtnmForma)
                End If
                Exit Sub
            End If
            mskcdForma.Text = rstTabela("cdFormaPagamento").Value
            txtnmForma.Text = rstTabela("dsFormaPagamento").Value

            Call Leitura()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdForma.Enabled = False

            supVoltaCampo(txtnmForma)

            cmdProximoForma.Enabled = True

            glfInIncluir = 0

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rstTabela IsNot Nothing Then rstTabela.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Loads the record with the largest code through TOP 1 ordered descending, then sets the
    ''' button bar and locks the code field as the previous/next buttons do.
    ''' </summary>
    Public Sub cmdUltimoforma_Click()

        Dim rstTabela As DAORecordset

        Try

            cmdUltimoForma.Enabled = False

            ' The largest code found here is the same value sequencia adds 1 to when proposing a
            ' new code.
            If Not supCreateRecordset("SELECT TOP 1 * FROM EntidadeExternaFormaPagamento ORDER BY cdFormaPagamento DESC",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rstTabela) Then Exit Sub

            If rstTabela.EOF Then
                supVoltaCampo(mskcdForma)
                cmdUltimoForma.Enabled = True
                Exit Sub
            End If

            mskcdForma.Text = rstTabela("cdFormaPagamento").Value
            txtnmForma.Text = rstTabela("dsFormaPagamento").Value
            Call Leitura()
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdForma.Enabled = False

            supVoltaCampo(txtnmForma)

            cmdUltimoForma.Enabled = True

            glfInIncluir = 0

        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rstTabela IsNot Nothing Then rstTabela.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Initial setup: default visual properties, first tab, empty fields with a proposed code, the
    ''' helper instance, and then sbbButtonBar_Limpa. That last call clears and numbers the form
    ''' again and leaves focus on mskcdForma.
    ''' </summary>
    Public Sub Form_Load()

        Try

            'Preenchendo padrões visuais para todos os formulários
            Call ajustaPropriedadesPadrao(Me.Form)

            TrocaTab(picTabs, 0)

            Call Limpa_form()
            Call sequencia()

            glfClsSocialValida = New clseSocialValida()

            ' Limpa runs after glfClsSocialValida is created, so the form is fully cleared only
            ' once setup is done.
            Call sbbButtonBar_Limpa()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the form from the row whose code is in mskcdForma, or prepares a new record when none
    ''' exists. It has no Catch, so errors go to the calling handler's supTrataErro while Finally
    ''' still closes the recordset.
    ''' </summary>
    Private Sub Leitura()

        Dim rsForma As DAORecordset

        Try

            ' The code field is locked and Grava enabled before the query, so they stay that way
            ' whether the row is found or not.
            glfInIncluir = 0
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            mskcdForma.Enabled = False

            If Not supCreateRecordset("SELECT * FROM EntidadeExternaFormaPagamento WHERE cdFormaPagamento = " & Val(mskcdForma.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rsForma) Then Exit Sub

            ' No row means a new code. Both base rates start at "100", and the early exit skips
            ' the payment check and the verba enable pass.
            If rsForma.EOF Then
                ' True assigned to the Short flag stores -1, which Grava treats as the insert
                ' case.
                glfInIncluir = True
                mskAliquotaBaseINSS.Text = "100"
                mskAliquotaBaseIRRF.Text = "100"
                Exit Sub
            End If

            txtnmForma.Text = rsForma("dsFormaPagamento").Value
            txtVlAliquotaINSS.Text = Format6(rsForma("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
            chkinDescontaIRRF.Checked = CType(rsForma("inDescontaIRRF").Value, Boolean)
            mskcdDirf.Text = rsForma("cdDirf").Value
            txtVlDesconto.Text = Format6(rsForma("vlAliquotaDescontoContribuicao").Value, "0.00", 0, 0)
            mskcdIR.Text = rsForma("cdTabelaIR").Value
            Me.mskcdIR.Description = BuscaDescricao("TabelaIR", rsForma("cdTabelaIR").Value, "cdTabelaIR", "dsTabelaIR", "")
            ' A stored table code of 0 gets a fixed description instead of an empty lookup result,
            ' the same rule mskcdIR_Leave applies.
            If rsForma("cdTabelaIR").Value = 0 Then
                Me.mskcdIR.Description = "Código não informado"
            End If
            txtVlAliquotaRat.Text = Format6(rsForma("vlAliquotaRat").Value, "0.00", 0, 0)
            txtVlAliquotaISS.Text = Format6(rsForma("vlAliquotaISS").Value, "0.00", 0, 0)
            txtVlAliquotaPis.Text = Format6(rsForma("vlAliquotaPIS").Value, "0.00", 0, 0)
            txtVlAliquotaPis.Text = Format6(rsForma("vlAliquotaPIS").Value, "0.00", 0, 0)
            txtVlAliquotaIrpj.Text = Format6(rsForma("vlAliquotaIRPJ").Value, "0.00", 0, 0)
            txtVlAliquotaCofins.Text = Format6(rsForma("vlAliquotaCofins").Value, "0.00", 0, 0)
            txtVlAliquotaCsll.Text = Format6(rsForma("vlAliquotaCsll").Value, "0.00", 0, 0)
            mskAliquotaBaseINSS.Text = Format6(rsForma("vlAliquotaBaseINSS").Value, "0.00", 0, 0)
            mskAliquotaBaseIRRF.Text = Format6(rsForma("vlAliquotaBaseIRRF").Value, "0.00", 0, 0)
            mskvlAliquotaOutrasEntidades.Text = Format6(rsForma("vlAliquotaOutrasEntidades").Value, "0.00", 0, 0)
            mskVlTxExpediente.Text = Format6(rsForma("VlTxExpediente").Value, "0.00", 0, 0)
            mskcdIRFis.Text = rsForma("cdTabelaIRPessFis").Value
            ' -1 is the stored value for optPessoaFisica (see Grava). It selects which IR code
            ' field is editable and whether the verba fields are shown.
            If rsForma("inRazaoSocial").Value = -1 Then
                optPessoaFisica.Value = True
                mskcdIR.Enabled = False
                mskcdIRFis.Enabled = True
                VisualizarCamposVerbas(True)
            Else
                optJuridica.Value = True
                mskcdIR.Enabled = True
                mskcdIRFis.Enabled = False
                VisualizarCamposVerbas(False)
            End If

            ' Verba codes are copied as stored. Their descriptions are then filled with
            ' inPerdaFocoCampoVerba False, so missing or unmatched codes leave an empty
            ' description without any message.
            mskcdVerbaPagamentoTerceiro.Text = rsForma("cdVerbaPagamentoTerceiro").Value
            mskcdVerbaDescontoContribuicaoINSS.Text = rsForma("cdVerbaDescontoINSS").Value
            mskcdVerbaDescontoIRRF.Text = rsForma("cdVerbaDescontoIRRF").Value
            mskcdVerbaDescontoISS.Text = rsForma("cdVerbaDescontoISS").Value
            mskcdVerbaDescontoPIS.Text = rsForma("cdVerbaDescontoPIS").Value
            mskcdVerbaDescontoIRPJ.Text = rsForma("cdVerbaDescontoIRPJ").Value
            mskcdVerbaDescontoCOFINS.Text = rsForma("cdVerbaDescontoCOFINS").Value
            mskcdVerbaDescontoCSLL.Text = rsForma("cdVerbaDescontoCSLL").Value
            mskcdVerbaDescontoOutrasEntidades.Text = rsForma("cdVerbaDescontoOutrasEntidades").Value
            mskcdVerbaDescontoTaxaExpediente.Text = rsForma("cdVerbaDescontoTaxaExpediente").Value
            preencherDescricaoCampoVerba(Me.mskcdVerbaPagamentoTerceiro, "P", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoContribuicaoINSS, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoIRRF, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoISS, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoPIS, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoIRPJ, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoCOFINS, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoCSLL, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoOutrasEntidades, "D", False)
            preencherDescricaoCampoVerba(Me.mskcdVerbaDescontoTaxaExpediente, "D", False)

            ' The same reference query used by Exclui. Any EntidadeExternaPagamento row using this
            ' code locks every rate field and the IR options, leaving only the description, person
            ' type, mskcdDirf and the verba codes editable.
            If Not supCreateRecordset("SELECT cdFormaPagamento FROM EntidadeExternaPagamento WHERE cdFormaPagamento = " & CType(mskcdForma.Text, Integer) & "", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rsForma) Then Exit Sub
            ' mskcdDirf stays enabled here because the restricted UPDATE in Grava still writes
            ' cdDirf.
            If rsForma.EOF = False Then
                picINSS.Enabled = False
                txtVlAliquotaINSS.Enabled = False
                txtVlDesconto.Enabled = False
                txtVlAliquotaRat.Enabled = False
                mskAliquotaBaseINSS.Enabled = False
                txtVlAliquotaISS.Enabled = False
                txtVlAliquotaPis.Enabled = False
                txtVlAliquotaIrpj.Enabled = False
                txtVlAliquotaCofins.Enabled = False
                txtVlAliquotaCsll.Enabled = False
                mskvlAliquotaOutrasEntidades.Enabled = False
                mskVlTxExpediente.Enabled = False
                picIRRF.Enabled = True
                mskcdDirf.Enabled = True
                chkinDescontaIRRF.Enabled = False
                mskcdIR.Enabled = False
                mskcdIRFis.Enabled = False
                mskAliquotaBaseIRRF.Enabled = False
                glfTemPagamento = True
            End If

            ' Verba enable states are recomputed from the loaded rates. This runs after the lock
            ' block and does not look at glfTemPagamento.
            HabilitarDesabilitarCamposVerbas()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        Finally
            If rsForma IsNot Nothing Then rsForma.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns every control to its empty default, unlocks the fields Leitura may have locked, and
    ''' selects optPessoaFisica. It does not assign glfInIncluir or propose a code; sequencia does
    ''' the latter.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            mskcdForma.Text = ""
            txtnmForma.Text = ""
            txtVlAliquotaINSS.Text = ""
            mskcdDirf.Text = ""
            txtVlDesconto.Text = ""
            txtVlAliquotaRat.Text = ""
            mskcdIR.Clear()
            txtVlAliquotaISS.Text = ""
            txtVlAliquotaPis.Text = ""
            txtVlAliquotaIrpj.Text = ""
            txtVlAliquotaCofins.Text = ""
            txtVlAliquotaCsll.Text = ""
            mskvlAliquotaOutrasEntidades.Text = ""
            mskVlTxExpediente.Text = ""
            mskAliquotaBaseINSS.Text = ""
            mskAliquotaBaseIRRF.Text = ""

            ' The IRRF fields are hidden because the checkbox is unchecked just below, matching
            ' what chkinDescontaIRRF_Click would show.
            mskcdDirf.Visible = False
            mskcdIR.Visible = False
            mskAliquotaBaseIRRF.Visible = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdIRFis.Visible = False

            mskcdForma.Enabled = True
            txtVlAliquotaISS.Enabled = True
            txtVlAliquotaPis.Enabled = True
            txtVlAliquotaIrpj.Enabled = True
            txtVlAliquotaCofins.Enabled = True
            txtVlAliquotaCsll.Enabled = True
            mskvlAliquotaOutrasEntidades.Enabled = True
            mskVlTxExpediente.Enabled = True
            picIRRF.Enabled = True
            mskcdDirf.Enabled = True
            chkinDescontaIRRF.Enabled = True
            chkinDescontaIRRF.Checked = False
            mskcdIR.Enabled = True
            mskcdIRFis.Enabled = True
            mskAliquotaBaseIRRF.Enabled = True
            picINSS.Enabled = True
            txtVlAliquotaINSS.Enabled = True
            txtVlDesconto.Enabled = True
            txtVlAliquotaRat.Enabled = True
            mskAliquotaBaseINSS.Enabled = True

            TrocaTab(picTabs, 0)

            ' Selecting optPessoaFisica here means VisualizarCamposVerbas below receives True and
            ' shows the verba fields.
            optPessoaFisica.Value = True
            mskcdIRFis.Text = "0"
            glfTemPagamento = False

            ' Verba fields are set to "0" rather than "" so the NOT IN list in
            ' mskcdVerba_ButtonClick always has a number in each slot.
            mskcdVerbaPagamentoTerceiro.Text = "0"
            mskcdVerbaDescontoContribuicaoINSS.Text = "0"
            mskcdVerbaDescontoIRRF.Text = "0"
            mskcdVerbaDescontoISS.Text = "0"
            mskcdVerbaDescontoPIS.Text = "0"
            mskcdVerbaDescontoIRPJ.Text = "0"
            mskcdVerbaDescontoCOFINS.Text = "0"
            mskcdVerbaDescontoCSLL.Text = "0"
            mskcdVerbaDescontoOutrasEntidades.Text = "0"
            mskcdVerbaDescontoTaxaExpediente.Text = "0"

            mskcdVerbaPagamentoTerceiro.Description = ""
            mskcdVerbaDescontoContribuicaoINSS.Description = ""
            mskcdVerbaDescontoIRRF.Description = ""
            mskcdVerbaDescontoISS.Description = ""
            mskcdVerbaDescontoPIS.Description = ""
            mskcdVerbaDescontoIRPJ.Description = ""
            mskcdVerbaDescontoCOFINS.Description = ""
            mskcdVerbaDescontoCSLL.Description = ""
            mskcdVerbaDescontoOutrasEntidades.Description = ""
            mskcdVerbaDescontoTaxaExpediente.Description = ""

            ' With every rate blank, HabilitarDesabilitarCamposVerbas leaves only
            ' mskcdVerbaPagamentoTerceiro enabled (optPessoaFisica is True), and the IRRF verba
            ' stays disabled because the box is unchecked.
            VisualizarCamposVerbas(optPessoaFisica.Value)
            HabilitarDesabilitarCamposVerbas()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the code field loads that code through Leitura, unless focus went to a navigation
    ''' button; that button then loads its own record instead.
    ''' </summary>
    Public Sub mskcdforma_Leave()

        Try
            ' These four checks keep Leitura from running on the typed code just before a
            ' navigation click replaces it.
            If Me.Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub
            If supValidaCampo(mskcdForma) = False Then Exit Sub

            ' An empty code is not loaded; supCampoPreenchido decides what counts as filled.
            If supCampoPreenchido(mskcdForma) = False Then
                Exit Sub
            End If
            Call Leitura()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the mskcdIR description from TabelaIR and rejects codes with no description,
    ''' except "0", which is accepted with a fixed text.
    ''' </summary>
    Public Sub mskcdIR_Leave()

        Try
            If supValidaCampo(Me.mskcdIR) = False Then Exit Sub

            Me.mskcdIR.Description = BuscaDescricao("TabelaIR", Me.mskcdIR.Text, "cdTabelaIR", "dsTabelaIR", "")
            ' Example: "0" gets "Código não informado" and passes the next test; an unknown code
            ' such as "99" gets "" and focus returns to the field.
            If Me.mskcdIR.Text = "0" Then
                Me.mskcdIR.Description = "Código não informado"
            End If
            If Me.mskcdIR.Description = "" Then
                supSMsgBox("Código não cadastrado.", 32 + 16)
                supVoltaCampo(Me.mskcdIR)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a non-zero mskcdIRFis against table IR for the reference date glbDtRef, closing
    ''' the recordset in Finally.
    ''' </summary>
    Public Sub mskcdIRFis_Leave()

        Dim rsIR As DAORecordset

        Try
            ' Zero is the "none" value written by Limpa_form and optJuridica_Click, so it is
            ' accepted without a query.
            If Val(Me.mskcdIRFis.Text) = 0 Then Exit Sub
            If supValidaCampo(mskcdIRFis) = False Then Exit Sub

            ' The date is formatted mm/dd/yyyy inside # delimiters, so only a row whose
            ' DtReferencia matches glbDtRef counts as registered.
            If Not supCreateRecordset("SELECT * FROM IR WHERE cdTabelaIR = " & Val(mskcdIRFis.Text) & " AND DtReferencia =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rsIR) Then Exit Sub

            If rsIR.EOF Then
                supSMsgBox("Código da Tabela IRRF de Pessoa Física não cadastrado.", 32 + 16)
                supVoltaCampo(mskcdIRFis)
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        Finally
            If rsIR IsNot Nothing Then rsIR.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Switching to optJuridica zeroes and disables mskcdIRFis, enables mskcdIR, and hides the
    ''' verba fields because optPessoaFisica is now False.
    ''' </summary>
    Public Sub optJuridica_Click()

        Try
            mskcdIRFis.Text = "0"
            mskcdIRFis.Enabled = False
            mskcdIR.Enabled = True
            VisualizarCamposVerbas(optPessoaFisica.Value)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' On leaving the option, after supValidaCampo passes, verba visibility is applied again from
    ''' the current option.
    ''' </summary>
    Public Sub optJuridica_Leave()
        Try
            If supValidaCampo(optJuridica) = False Then Exit Sub
            VisualizarCamposVerbas(optPessoaFisica.Value)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Switching to optPessoaFisica clears mskcdIR to "0" and disables it, enables mskcdIRFis, and
    ''' shows the verba fields.
    ''' </summary>
    Public Sub optPessoaFisica_Click()

        Try
            Me.mskcdIR.Clear()
            mskcdIR.Text = "0"
            mskcdIR.Enabled = False
            mskcdIRFis.Enabled = True
            VisualizarCamposVerbas(optPessoaFisica.Value)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same re-sync as optJuridica_Leave, but starting from the optPessoaFisica control.
    ''' </summary>
    Public Sub optPessoaFisica_Leave()
        Try
            If supValidaCampo(optPessoaFisica) = False Then Exit Sub
            VisualizarCamposVerbas(optPessoaFisica.Value)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Proposes the next code as MAX(cdFormaPagamento) + 1, or "1" when the table is empty and MAX
    ''' returns Null. Example: codes 1, 2 and 7 give "8".
    ''' </summary>
    Private Sub sequencia()

        Dim rsMaxForma As DAORecordset

        Try
            If Not supCreateRecordset("SELECT MAX(cdFormaPagamento) as Ultimoforma FROM EntidadeExternaFormaPagamento ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rsMaxForma) Then Exit Sub
            ' Null only occurs with no rows. The + 1 works on the numeric field value before it is
            ' turned into text.
            If Not IsNull(rsMaxForma("Ultimoforma").Value) Then
                mskcdForma.Text = rsMaxForma("Ultimoforma").Value + 1
            Else
                mskcdForma.Text = "1"
            End If
        Finally
            If rsMaxForma IsNot Nothing Then rsMaxForma.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Entering the description refreshes Exclui from the permission check without the third
    ''' argument used at delete time.
    ''' </summary>
    Public Sub txtnmforma_Enter()

        Try
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only the generic supValidaCampo check; Grava separately requires a non-blank description.
    ''' </summary>
    Public Sub txtNmforma_Leave()

        Try
            supValidaCampo(txtnmForma)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter handlers replace the text with supTiraMascara's result so the user edits the value
    ''' without its mask; the same pattern repeats for each rate field below.
    ''' </summary>
    Public Sub txtVlAliquotaCofins_Enter()

        Try

            txtVlAliquotaCofins.Text = supTiraMascara(txtVlAliquotaCofins.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' KeyDown handlers pass each key to supVerificaTeclasEspeciais along with the field; the Shift
    ''' argument is not used.
    ''' </summary>
    Public Sub txtVlAliquotaCofins_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaCofins, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leave handler for the COFINS rate: blank becomes "0.00", and the value decides the state of
    ''' the paired verba field.
    ''' </summary>
    Public Sub txtVlAliquotaCofins_Leave()

        Try
            If supValidaCampo(txtVlAliquotaCofins) = False Then Exit Sub

            If txtVlAliquotaCofins.Text = "" Then txtVlAliquotaCofins.Text = "0.00"
            ' Above 0 up to 100 enables the verba and moves focus to it; exactly 0 clears and
            ' disables it; any other value disables it and shows the range message. Example: "3"
            ' enables it, "" becomes "0.00" and disables it.
            If txtVlAliquotaCofins.Text > 0 And txtVlAliquotaCofins.Text <= 100 Then
                mskcdVerbaDescontoCOFINS.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoCOFINS)
            ElseIf txtVlAliquotaCofins.Text = 0 Then
                mskcdVerbaDescontoCOFINS.Text = "0"
                mskcdVerbaDescontoCOFINS.Description = ""
                mskcdVerbaDescontoCOFINS.Enabled = False
            Else
                mskcdVerbaDescontoCOFINS.Enabled = False
                supSMsgBox("Valor da Alíquota do COFINS não pode ser maior que 100,00 % (" & txtVlAliquotaCofins.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaCofins)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the CSLL rate: same unmasking as the other rate fields.
    ''' </summary>
    Public Sub txtVlAliquotaCsll_Enter()

        Try

            txtVlAliquotaCsll.Text = supTiraMascara(txtVlAliquotaCsll.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlAliquotaCsll_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaCsll, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' CSLL rate leave: same three-way rule as COFINS, applied to mskcdVerbaDescontoCSLL.
    ''' </summary>
    Public Sub txtVlAliquotaCsll_Leave()

        Try

            If supValidaCampo(txtVlAliquotaCsll) = False Then Exit Sub

            If txtVlAliquotaCsll.Text = "" Then txtVlAliquotaCsll.Text = "0.00"
            If txtVlAliquotaCsll.Text > 0 And txtVlAliquotaCsll.Text <= 100 Then
                mskcdVerbaDescontoCSLL.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoCSLL)
            ElseIf txtVlAliquotaCsll.Text = 0 Then
                mskcdVerbaDescontoCSLL.Text = "0"
                mskcdVerbaDescontoCSLL.Description = ""
                mskcdVerbaDescontoCSLL.Enabled = False
            Else
                mskcdVerbaDescontoCSLL.Enabled = False
                supSMsgBox("Valor da Alíquota do CSLL não pode ser maior que 100,00 % (" & txtVlAliquotaCsll.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaCsll)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the company INSS rate: unmasks through supTiraMascara.
    ''' </summary>
    Public Sub txtVlAliquotaINSS_Enter()

        Try

            txtVlAliquotaINSS.Text = supTiraMascara(txtVlAliquotaINSS.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlAliquotaINSS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaINSS, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Company INSS rate leave. Unlike the tax rates it has no paired verba, so it only normalises
    ''' and enforces the limit of 100.
    ''' </summary>
    Public Sub txtVlAliquotaINSS_Leave()

        Try
            If supValidaCampo(txtVlAliquotaINSS) = False Then Exit Sub

            ' Blank or "0" becomes "0.00", so an empty field leaves silently; "101" shows the
            ' message and keeps focus.
            If txtVlAliquotaINSS.Text = "" Or txtVlAliquotaINSS.Text = "0" Then txtVlAliquotaINSS.Text = "0.00"
            If Trim(txtVlAliquotaINSS.Text) = "" Or Trim(txtVlAliquotaINSS.Text) > 100 Or txtVlAliquotaINSS.Text > 100 Then

                supSMsgBox("Valor da Alíquota do INSS da Empresa não pode ser maior que 100,00  (" & txtVlAliquotaINSS.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaINSS)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the IRPJ rate: unmasks the text for editing.
    ''' </summary>
    Public Sub txtVlAliquotaIrpj_Enter()

        Try

            txtVlAliquotaIrpj.Text = supTiraMascara(txtVlAliquotaIrpj.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlAliquotaIrpj_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaIrpj, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' IRPJ rate leave: same three-way rule, applied to mskcdVerbaDescontoIRPJ.
    ''' </summary>
    Public Sub txtVlAliquotaIrpj_Leave()

        Try
            If supValidaCampo(txtVlAliquotaIrpj) = False Then Exit Sub
            If txtVlAliquotaIrpj.Text = "" Then txtVlAliquotaIrpj.Text = "0.00"
            If txtVlAliquotaIrpj.Text > 0 And txtVlAliquotaIrpj.Text <= 100 Then
                mskcdVerbaDescontoIRPJ.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoIRPJ)
            ElseIf txtVlAliquotaIrpj.Text = 0 Then
                mskcdVerbaDescontoIRPJ.Text = "0"
                mskcdVerbaDescontoIRPJ.Description = ""
                mskcdVerbaDescontoIRPJ.Enabled = False
            Else
                mskcdVerbaDescontoIRPJ.Enabled = False
                supSMsgBox("Valor da Alíquota do IRPJ não pode ser maior que 100,00 % (" & txtVlAliquotaIrpj.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaIrpj)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the ISS rate; picTabs_Click also sends focus here when tab 2 is opened.
    ''' </summary>
    Public Sub txtVlAliquotaISS_Enter()

        Try

            txtVlAliquotaISS.Text = supTiraMascara(txtVlAliquotaISS.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlAliquotaISS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaISS, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' ISS rate leave: same three-way rule, applied to mskcdVerbaDescontoISS.
    ''' </summary>
    Public Sub txtVlAliquotaISS_Leave()

        Try

            If supValidaCampo(txtVlAliquotaISS) = False Then Exit Sub

            If txtVlAliquotaISS.Text = "" Then txtVlAliquotaISS.Text = "0.00"
            If txtVlAliquotaISS.Text > 0 And txtVlAliquotaISS.Text <= 100 Then
                mskcdVerbaDescontoISS.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoISS)
            ElseIf txtVlAliquotaISS.Text = 0 Then
                mskcdVerbaDescontoISS.Text = "0"
                mskcdVerbaDescontoISS.Description = ""
                mskcdVerbaDescontoISS.Enabled = False
            Else
                mskcdVerbaDescontoISS.Enabled = False
                supSMsgBox("Valor da Alíquota do ISS não pode ser maior que 100,00 % (" & txtVlAliquotaISS.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaISS)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the PIS rate: unmasks the text for editing.
    ''' </summary>
    Public Sub txtVlAliquotaPis_Enter()

        Try

            txtVlAliquotaPis.Text = supTiraMascara(txtVlAliquotaPis.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlAliquotaPis_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaPis, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' PIS rate leave: same three-way rule, applied to mskcdVerbaDescontoPIS.
    ''' </summary>
    Public Sub txtVlAliquotaPis_Leave()

        Try

            If supValidaCampo(txtVlAliquotaPis) = False Then Exit Sub
            If txtVlAliquotaPis.Text = "" Then txtVlAliquotaPis.Text = "0.00"
            If txtVlAliquotaPis.Text > 0 And txtVlAliquotaPis.Text <= 100 Then
                mskcdVerbaDescontoPIS.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoPIS)
            ElseIf txtVlAliquotaPis.Text = 0 Then
                mskcdVerbaDescontoPIS.Text = "0"
                mskcdVerbaDescontoPIS.Description = ""
                mskcdVerbaDescontoPIS.Enabled = False
            Else
                mskcdVerbaDescontoPIS.Enabled = False
                supSMsgBox("Valor da Alíquota do PIS não pode ser maior que 100,00 % (" & txtVlAliquotaPis.Text & ").", 32 + 16)
                supVoltaCampo(txtVlAliquotaPis)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the RAT rate: unmasks the text for editing.
    ''' </summary>
    Public Sub txtVlAliquotaRat_Enter()

        Try
            txtVlAliquotaRat.Text = supTiraMascara(txtVlAliquotaRat.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlAliquotaRat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlAliquotaRat, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' RAT rate leave: no paired verba. Blank or "0" becomes "0.00", and only values above 100 are
    ''' rejected.
    ''' </summary>
    Public Sub txtVlAliquotaRat_Leave()

        Try
            If supValidaCampo(txtVlAliquotaRat) = False Then Exit Sub

            If txtVlAliquotaRat.Text = "" Or txtVlAliquotaRat.Text = "0" Then txtVlAliquotaRat.Text = "0.00"

            If Trim(txtVlAliquotaRat.Text) = "" Or Trim(txtVlAliquotaRat.Text) > 100 Or txtVlAliquotaRat.Text > 100 Then

                supSMsgBox("Valor da Alíquota do RAT não pode ser maior que 100,00 % (" & txtVlAliquotaRat.Text & ").", 32 + 16)

                supVoltaCampo(txtVlAliquotaRat)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enter for the contribution discount rate: unmasks the text for editing.
    ''' </summary>
    Public Sub txtVlDesconto_Enter()

        Try
            txtVlDesconto.Text = supTiraMascara(txtVlDesconto.Text, glfRetorno)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlDesconto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtVlDesconto, KeyCode)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Contribution discount leave: it drives mskcdVerbaDescontoContribuicaoINSS. A whitespace-only
    ''' value is also normalised to "0.00" because of the Trim.
    ''' </summary>
    Public Sub txtVlDesconto_Leave()

        Try

            If supValidaCampo(txtVlDesconto) = False Then Exit Sub
            ' After normalising, "0.00" falls into the "= 0" branch, so the INSS verba is cleared
            ' and disabled.
            If Trim(txtVlDesconto.Text) = "" Or txtVlDesconto.Text = "0" Then txtVlDesconto.Text = "0.00"
            If txtVlDesconto.Text > 0 And txtVlDesconto.Text <= 100 Then
                mskcdVerbaDescontoContribuicaoINSS.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoContribuicaoINSS)
            ElseIf txtVlDesconto.Text = 0 Then
                mskcdVerbaDescontoContribuicaoINSS.Text = "0"
                mskcdVerbaDescontoContribuicaoINSS.Description = ""
                mskcdVerbaDescontoContribuicaoINSS.Enabled = False
            Else
                mskcdVerbaDescontoContribuicaoINSS.Enabled = False
                supSMsgBox("Desconto de Contribuição não pode ser maior que 100,00 % (" & txtVlDesconto.Text & ").", 32 + 16)
                supVoltaCampo(txtVlDesconto)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Blocks a tab change whenever ValidaTab returns False for the current page, by setting
    ''' Cancel.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            If ValidaTab(Me.Form, Me.picTabs) = False Then Cancel = True

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Outras Entidades rate leave. It runs the range test directly on the text, with no
    ''' supValidaCampo call or blank default first; the three-way rule otherwise matches the other
    ''' rates.
    ''' </summary>
    Public Sub mskvlAliquotaOutrasEntidades_Leave()
        Try
            If mskvlAliquotaOutrasEntidades.Text > 0 And mskvlAliquotaOutrasEntidades.Text <= 100 Then
                mskcdVerbaDescontoOutrasEntidades.Enabled = True
                supVoltaCampo(mskcdVerbaDescontoOutrasEntidades)
            ElseIf mskvlAliquotaOutrasEntidades.Text = 0 Then
                mskcdVerbaDescontoOutrasEntidades.Text = "0"
                mskcdVerbaDescontoOutrasEntidades.Description = ""
                mskcdVerbaDescontoOutrasEntidades.Enabled = False
            Else
                mskcdVerbaDescontoOutrasEntidades.Enabled = False
                supSMsgBox("Valor da Alíquota de Outras Entidades não pode ser maior que 100,00 % (" & mskvlAliquotaOutrasEntidades.Text & ").", 32 + 16)
                supVoltaCampo(mskvlAliquotaOutrasEntidades)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows or hides every verba field together. The argument is optPessoaFisica.Value in every
    ''' call here, so optJuridica hides them all.
    ''' </summary>
    Private Sub VisualizarCamposVerbas(ByVal visualiza As Boolean)
        mskcdVerbaPagamentoTerceiro.Visible = visualiza
        Me.mskcdVerbaDescontoContribuicaoINSS.Visible = visualiza
        ' The IRRF verba also needs the checkbox checked and optPessoaFisica, the same rule
        ' chkinDescontaIRRF_Click applies.
        mskcdVerbaDescontoIRRF.Visible = visualiza And chkinDescontaIRRF.Checked And optPessoaFisica.Value
        Me.mskcdVerbaDescontoISS.Visible = visualiza
        Me.mskcdVerbaDescontoPIS.Visible = visualiza
        Me.mskcdVerbaDescontoIRPJ.Visible = visualiza
        Me.mskcdVerbaDescontoCOFINS.Visible = visualiza
        Me.mskcdVerbaDescontoCSLL.Visible = visualiza
        Me.mskcdVerbaDescontoOutrasEntidades.Visible = visualiza
        Me.mskcdVerbaDescontoTaxaExpediente.Visible = visualiza
    End Sub

    ''' <summary>
    ''' Recomputes each verba field's enabled state from its rate text; it is called after Leitura
    ''' loads a record and after Limpa_form.
    ''' </summary>
    Private Sub HabilitarDesabilitarCamposVerbas()
        mskcdVerbaPagamentoTerceiro.Enabled = optPessoaFisica.Value
        ' The test is on the text, not the number. "" and "0" disable the verba, while a formatted
        ' "0.00", as written by Leitura's Format6, leaves it enabled.
        mskcdVerbaDescontoContribuicaoINSS.Enabled = Me.txtVlDesconto.Text <> "" And Me.txtVlDesconto.Text <> "0"
        mskcdVerbaDescontoIRRF.Enabled = chkinDescontaIRRF.Checked And optPessoaFisica.Value
        mskcdVerbaDescontoISS.Enabled = Me.txtVlAliquotaISS.Text <> "" And Me.txtVlAliquotaISS.Text <> "0"
        mskcdVerbaDescontoPIS.Enabled = Me.txtVlAliquotaPis.Text <> "" And Me.txtVlAliquotaPis.Text <> "0"
        mskcdVerbaDescontoIRPJ.Enabled = Me.txtVlAliquotaIrpj.Text <> "" And Me.txtVlAliquotaIrpj.Text <> "0"
        mskcdVerbaDescontoCOFINS.Enabled = Me.txtVlAliquotaCofins.Text <> "" And Me.txtVlAliquotaCofins.Text <> "0"
        mskcdVerbaDescontoCSLL.Enabled = Me.txtVlAliquotaCsll.Text <> "" And Me.txtVlAliquotaCsll.Text <> "0"
        mskcdVerbaDescontoOutrasEntidades.Enabled = Me.mskvlAliquotaOutrasEntidades.Text <> "" And Me.mskvlAliquotaOutrasEntidades.Text <> "0"
        mskcdVerbaDescontoTaxaExpediente.Enabled = Me.mskVlTxExpediente.Text <> "" And Me.mskVlTxExpediente.Text <> "0"
    End Sub

    ''' <summary>
    ''' Lookup button shared by the verba fields. It lists VERBA rows of the given category that
    ''' have cdNaturezaRubrica above 0 and are not already used by one of the nine desconto fields,
    ''' then writes the chosen code and description into the field passed in.
    ''' </summary>
    Public Sub mskcdVerba_ButtonClick(ByVal VerbaDesconto As SUMask, ByVal CategoriaVerba As String)
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' Only the ODBC connect string is set here; glbPlataforma is not consulted, unlike the
            ' other lookups in this class.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = $"Verbas de {If(CategoriaVerba = "D", "desconto", "pagamento")} disponíveis com Natureza da Rubrica relacionada"
            glbNomeTabela = "VERBA"
            glbTamanhoColunas = "8 36 10"
            glbCampo = "[CdVerba][DsVerba][cdNaturezaRubrica]"
            glbNomeColunas = "[CÓDIGO] [DESCRIÇÃO] [NATUREZA DA RUBRICA]"
            ' glbRetorno names four columns, and the selection comes back in glbItemSelect as
            ' parts separated by "@".
            glbRetorno = "CdVerba DsVerba DsAbreviada cdNaturezaRubrica"
            glbSQL = "SELECT CdVerba, DsVerba, DsAbreviada, cdNaturezaRubrica" & vbCrLf
            glbSQL &= $"FROM VERBA WHERE TpCategoria = '{CategoriaVerba}'" & vbCrLf
            glbSQL &= "AND cdNaturezaRubrica > 0" & vbCrLf
            ' The NOT IN list is spliced from the nine desconto fields' text, so each must hold a
            ' number; Limpa_form seeds them with "0". mskcdVerbaPagamentoTerceiro is not part of
            ' the list.
            glbSQL &= $"AND CdVerba NOT IN ({Me.mskcdVerbaDescontoContribuicaoINSS.Text},{Me.mskcdVerbaDescontoIRRF.Text},{Me.mskcdVerbaDescontoISS.Text},{Me.mskcdVerbaDescontoPIS.Text},{Me.mskcdVerbaDescontoIRPJ.Text},{Me.mskcdVerbaDescontoCOFINS.Text},{Me.mskcdVerbaDescontoCSLL.Text},{Me.mskcdVerbaDescontoOutrasEntidades.Text},{Me.mskcdVerbaDescontoTaxaExpediente.Text})" & vbCrLf
            glbSQL &= "ORDER BY CdVerba" & vbCrLf
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' Part 0 becomes the code and part 1 the description. A cancelled dialog leaves
                ' the field unchanged, but focus still returns to it.
                Dim stAux As String() = glbItemSelect.ToString.Split("@"c)
                VerbaDesconto.Text = stAux(0)
                VerbaDesconto.Description = stAux(1)
            End If
            supVoltaCampo(VerbaDesconto)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leave entry point for a verba field: it runs the description lookup with messages turned on
    ''' and returns whether the field is acceptable.
    ''' </summary>
    Public Function mskcdVerba_Leave(ByVal VerbaDesconto As SUMask, ByVal CategoriaVerba As String) As Boolean
        Return preencherDescricaoCampoVerba(VerbaDesconto, CategoriaVerba, True)
    End Function

    ''' <summary>
    ''' Fills a verba field's description from VERBA by code and category, requiring
    ''' cdNaturezaRubrica above 0. With inPerdaFocoCampoVerba True it also enforces the mandatory
    ''' rule and reports unknown codes; with False, as from Leitura, it only fills or clears the
    ''' description.
    ''' </summary>
    Private Function preencherDescricaoCampoVerba(ByVal VerbaDesconto As SUMask, ByVal CategoriaVerba As String, inPerdaFocoCampoVerba As Boolean) As Boolean
        Dim rstAux As DAORecordset = Nothing
        Try
            ' On leave, an enabled field holding "" or "0" is reported as mandatory and returns
            ' False. Focus is not sent back here, unlike the not-found case.
            If inPerdaFocoCampoVerba AndAlso (VerbaDesconto.Text = "" Or VerbaDesconto.Text = "0") And VerbaDesconto.Enabled Then
                supSMsgBox($"O Campo [{VerbaDesconto.Caption.Replace(":", "")}] é obrigatório.", 32 + 16)
                Return False
            End If
            ' The description is cleared before the query, so a code that fails the lookup never
            ' keeps an old description.
            VerbaDesconto.Description = ""
            If Not supCreateRecordset($"SELECT * FROM VERBA WHERE cdVerba = {Val(VerbaDesconto.Text)} AND TpCategoria = '{CategoriaVerba}' AND cdNaturezaRubrica > 0",
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, PadraoLeitura, glbPlataforma, rstAux) Then
                Return False
            End If
            ' A match copies DsVerba and resets the mouse pointer that mskcdVerba_ButtonClick may
            ' have set to the hourglass.
            If Not rstAux Is Nothing And rstAux.EOF = False Then
                VerbaDesconto.Description = rstAux("DsVerba").Value
                Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                ' An unknown or unrelated code is reported only when the field is enabled and the
                ' call comes from leave; disabled fields and Leitura's calls pass silently with an
                ' empty description.
                If VerbaDesconto.Enabled And inPerdaFocoCampoVerba Then
                    supSMsgBox($"Verba de {If(CategoriaVerba = "D", "desconto", "pagamento")} não está cadastrada ou não possui Natureza da Rubrica relacionada." & vbCrLf & vbCrLf &
                               $"Campo [{VerbaDesconto.Caption.Replace(":", "")}].", 32 + 16)
                    supVoltaCampo(VerbaDesconto)
                    Return False
                End If
            End If
            ' True covers both a found code and a silent miss; False means a message was shown,
            ' the query failed, or an error was handled.
            Return True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return False
        Finally
            If rstAux IsNot Nothing Then rstAux.Close()
        End Try
    End Function

    ''' <summary>
    ''' Checks that the code in cdVerbaUtilizada is not already in one of the eight other verba
    ''' fields passed in. It reports the first matching field's caption without its colon, returns
    ''' focus, and returns False.
    ''' </summary>
    Public Function ValidarVerbaUtilizada(ByVal cdVerbaUtilizada As ISUMask, ByVal cdVerba1 As ISUMask, ByVal cdVerba2 As ISUMask, ByVal cdVerba3 As ISUMask, ByVal cdVerba4 As ISUMask, ByVal cdVerba5 As ISUMask, ByVal cdVerba6 As ISUMask, ByVal cdVerba7 As ISUMask, ByVal cdVerba8 As ISUMask) As Boolean
        Dim legenda As String
        If cdVerbaUtilizada.Text <> "" And cdVerbaUtilizada.Text <> "0" Then
            ' Select Case compares the text with each field in argument order and stops at the
            ' first equal one. Example: "15" matching cdVerba3 and cdVerba6 reports only
            ' cdVerba3's caption.
            Select Case cdVerbaUtilizada.Text
                Case cdVerba1.Text
                    legenda = cdVerba1.Caption
                Case cdVerba2.Text
                    legenda = cdVerba2.Caption
                Case cdVerba3.Text
                    legenda = cdVerba3.Caption
                Case cdVerba4.Text
                    legenda = cdVerba4.Caption
                Case cdVerba5.Text
                    legenda = cdVerba5.Caption
                Case cdVerba6.Text
                    legenda = cdVerba6.Caption
                Case cdVerba7.Text
                    legenda = cdVerba7.Caption
                Case cdVerba8.Text
                    legenda = cdVerba8.Caption
            End Select
            ' With no match legenda stays Nothing, which VB treats as equal to "" here, so the
            ' function falls through to True.
            If legenda <> "" Then
                supSMsgBox("Esta verba já está sendo utilizada pela Verba de Desconto abaixo:" & vbCrLf & vbCrLf &
                           $"{legenda.Replace(":", "")}", 32 + 16)
                supVoltaCampo(cdVerbaUtilizada)
                ValidarVerbaUtilizada = False
                Exit Function
            End If
        End If
        ' Blank or "0" codes are never checked against the others and always return True.
        ValidarVerbaUtilizada = True
    End Function

    ''' <summary>
    ''' Hands the form to SUControlador; all control fields above are expected to be attached to
    ''' that form by the base class or its caller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
