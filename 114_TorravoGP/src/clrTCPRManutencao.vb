' Keeps one registration row per employee contract in TCPR2Cadastro. The user chooses a person, a
' matrícula and a contract sequence, and leaving the contract field fills read-only employment
' data, enables the tabs allowed by the functional situation, and calls LeCadastro to load any
' existing row. Lookup buttons share one pattern: they fill the glb* lookup globals, call
' supConsultaTabela, and read the choice back from glbItemSelect. Leave handlers check typed codes
' against their tables. Grava and Exclui run inside a transaction and depend on glfExiste, the
' shared flag that LeCadastro sets, LimpaCampo resets and Grava reads to choose between INSERT and
' UPDATE. The key fields stay locked after a load until Limpa runs Inicializacao_de_Campos.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Controller for the form passed to the constructor. The handlers are named after the public
''' WithEvents control fields at the end of the class, and lookups, validation, messages and
''' transactions go through routines this class does not define here.
''' </summary>
Public Class clrTCPRManutencao
    Inherits SUControlador

    ''' <summary>
    ''' Set to -1 by LeCadastro when a TCPR2Cadastro row exists for the current matrícula and
    ''' contract, and to 0 by LimpaCampo and Inicializacao_de_Campos. It must only ever hold 0 or
    ''' -1, because Not on a Short is bitwise: Not -1 = 0 selects UPDATE in Grava and Not 0 = -1
    ''' selects INSERT, but a value of 1 would give Not 1 = -2, which is nonzero and would also
    ''' select INSERT.
    ''' </summary>
    Private glfExiste As Short

    ''' <summary>
    ''' Form_Load sets this to True (-1) and the first Form_Paint sets it back to 0, so the clearing
    ''' in Form_Paint runs only on the first paint and not on every repaint.
    ''' </summary>
    Private glfPrimeiraVez As Short

    ''' <summary>
    ''' Scratch holder for codes read by BuscaInformacaoFuncionario in msksqContrato_Leave. Each
    ''' read overwrites it, so every use there depends on the order of the calls.
    ''' </summary>
    Private glfCdAux As String
    ''' <summary>
    ''' Recordset that LeCadastro opens on the TCPR2Cadastro row and MostraDados reads field by
    ''' field. MostraDados is only valid after LeCadastro has filled this field.
    ''' </summary>
    Private snpCadastro As DAORecordset

    'Controle da Alteração
    Private Sub AjustaPicTabs(ByVal PTipo As Short)
        ' Enables tab panels by functional situation. 1 (active) and 2 (inactive) enable general
        ' and retiree; 3 (pension) enables all three; any other value, including the 0 sent for an
        ' unknown situation, leaves only the general panel enabled.
        Select Case PTipo
            Case 1 'ativo
                picGeral.Enabled = True
                picAposentado.Enabled = True
                picPensionista.Enabled = False
            Case 2 'inativo
                picGeral.Enabled = True
                picAposentado.Enabled = True
                picPensionista.Enabled = False
            Case 3 'PENSÃO
                picGeral.Enabled = True
                picAposentado.Enabled = True
                picPensionista.Enabled = True
            Case Else 'OUTROS
                picGeral.Enabled = True
                picAposentado.Enabled = False
                picPensionista.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' When one of the two beneficiary boxes is checked, its handler clears the other, so at most
    ''' one is normally set. Grava still gives Indenização precedence if both are checked.
    ''' </summary>
    Sub chkBeneficiarioAuxPrev_Click()
        Try
            If chkBeneficiarioAuxPrev.Checked = True Then
                chkBeneficiarioIndenizacao.Checked = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of chkBeneficiarioAuxPrev_Click: checking Indenização clears Aux. Prev.
    ''' </summary>
    Sub chkBeneficiarioIndenizacao_Click()
        Try
            If chkBeneficiarioIndenizacao.Checked = True Then
                chkBeneficiarioAuxPrev.Checked = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup for the origin entity. Unlike the other lookups, it uses the glbDataBaseODBC
    ''' connection rather than the company one, and fills the mask's Description with
    ''' BuscaDescricaoGPG, which takes the numeric Val of the code.
    ''' </summary>
    Sub mskcdEntidadeOrigem_ButtonClick()
        Try
            glbTituloConsulta = "Entidade de Origem"
            glbNomeTabela = "TCPR_Entidade"
            ' Column spec and widths pair up by position: "7 120" sizes the code and description
            ' columns in that order.
            glbCampo = "[cdEntidade] @[dsEntidade]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdEntidade"
            glbSQL = "SELECT * FROM TCPR_Entidade"
            glbSQL = glbSQL & " ORDER BY cdEntidade, dsEntidade"

            glbNomeDatabase = "" 'traz conexão local
            glbConnect = glbDataBaseODBC.Connect
            ' supConsultaTabela reads the glb* values set just above, so all of them must be
            ' assigned before this call. An empty glbItemSelect afterwards means nothing was
            ' chosen.
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdEntidadeOrigem.Text = glbItemSelect
                mskcdEntidadeOrigem.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdEntidadeOrigem.Text), "cdEntidade", "dsEntidade", "")
            Else
                supVoltaCampo(mskcdEntidadeOrigem)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a typed origin entity. A code that fails supValidaCampo, or that is empty or zero
    ''' (Val gives 0), stops here with no lookup, so 0 means "no entity". Any other code must have a
    ''' description, otherwise the user is warned and focus goes back to the field.
    ''' </summary>
    Sub mskcdEntidadeOrigem_Leave()
        Try
            If supValidaCampo(mskcdEntidadeOrigem) = False Then
                Exit Sub
            End If
            If Val(mskcdEntidadeOrigem.Text) = 0 Then
                Exit Sub
            End If
            mskcdEntidadeOrigem.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdEntidadeOrigem.Text), "cdEntidade", "dsEntidade", "")
            If mskcdEntidadeOrigem.Description = "" Then
                supSMsgBox("Entidade de Origem não cadastrada.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdEntidadeOrigem)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Specific lookup that lists only people whose Funcionario contract already has a
    ''' TCPR2Cadastro row, so it finds existing registrations rather than every employee.
    ''' </summary>
    Sub CmdBotaoConsultaEspecifica_Click()
        Try

            glbNomeDatabase = "" 'traz conexão local
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Manutenção Cadastral"
            glbNomeTabela = "TCPR2Cadastro"
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato"
            ' Joins Pessoa to Funcionario on cdPessoa. The lookup shows name, matrícula and
            ' contract, and the code returns the last two.
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            ' Unless glbHabiltaConsultaDemAtivos is set, only contracts with no rescission date,
            ' or with one on or after glbDtRef, are listed. The date goes in as a #mm/dd/yyyy#
            ' literal, so the month comes first whatever the local format is.
            If Not glbHabiltaConsultaDemAtivos Then
                glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            End If

            ' The correlated EXISTS keeps a Funcionario row only when TCPR2Cadastro has the same
            ' matrícula and contract.
            glbSQL = glbSQL & " and EXISTS(select TCPR2Cadastro.cdMatricula from TCPR2Cadastro "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = TCPR2Cadastro.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = TCPR2Cadastro.sqContrato))"

            supConsultaTabela("", Nothing)
            ' glbRetorno asks for two values. The matrícula is taken through supRetiraRetorno
            ' first, and the contract number is then read from glbItemSelect. Keep this order.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect
            Else
                ' On cancel the key globals are reset, so the contract code cannot act on a stale
                ' selection.
                glbCdMatricula = ""
                glbSqContrato = 0
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If
            ' The matrícula is shown with the mask "######-#", which puts a dash before the last
            ' digit: 1234567 is shown as 123456-7.
            txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
            mskSqContrato.Text = glbSqContrato
            ' Focus is placed on the contract field. Leaving it then runs msksqContrato_Leave,
            ' which loads the record.
            supVoltaCampo(mskSqContrato)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the Fundef box only runs supValidaCampo on it, and the result is not used here.
    ''' </summary>
    Sub chkFundef_Leave()
        Try
            supValidaCampo(chkFundef)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup for the integration agent. It differs from the sibling lookups only in choosing the
    ''' connection by platform.
    ''' </summary>
    Sub mskAgenteIntegracao_ButtonClick()
        Try
            ' Lets pending window messages run before the lookup starts.
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

            glbTituloConsulta = "Código do Agente de Integração"
            glbNomeTabela = "TCPR2AgenteIntegracao"
            glbCampo = "[cdAgenteIntegracao][DsAgenteIntegracao]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAgenteIntegracao"
            glbSQL = "SELECT cdAgenteIntegracao, DsAgenteIntegracao FROM TCPR2AgenteIntegracao"
            glbSQL = glbSQL & " ORDER BY DsAgenteIntegracao"

            ' When glbPlataforma is 1, the lookup goes through the company database name with an
            ' empty connect string. Any other value uses the company ODBC connect string, which is
            ' how the other lookups in this class always connect.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = "" 'traz conexão local
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskAgenteIntegracao.Text = glbItemSelect
                ' After a selection the label is refreshed with BuscaDescricao, using the same
                ' table and columns that Grava checks against.
                lblAgenteIntegracao.Caption = BuscaDescricao("TCPR2AgenteIntegracao", mskAgenteIntegracao.Text, "cdAgenteIntegracao", "DsAgenteIntegracao", "")
                supVoltaCampo(mskAgenteIntegracao)
                ' After focus returns to the field, a Tab keystroke is sent so focus moves on as
                ' if the user had tabbed out of it, which lets the field's Leave handler run on
                ' the chosen code.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskAgenteIntegracao)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the percentage fields only runs supValidaCampo. The values are converted later, in
    ''' Grava.
    ''' </summary>
    Sub mskPercentual_Leave()
        Try
            supValidaCampo(mskPercentual)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskPercentualProv_Leave()
        Try
            supValidaCampo(mskPercentualProv)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Contract lookup is delegated to a shared routine that takes the form.
    ''' </summary>
    Sub mskSqContrato_ButtonClick()
        Try
            Objeto_cmdBotaoConsultaContrato(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a typed kinship code. Blank or zero codes skip the lookup and leave the label as
    ''' it is. Other codes must have a non-blank description after Trim, otherwise an error message
    ''' is shown and focus returns to the field.
    ''' </summary>
    Sub mskVinculoParentesco_Leave()
        Try
            If supValidaCampo(mskVinculoParentesco) = False Then
                Exit Sub
            End If
            If Val(mskVinculoParentesco.Text) > 0 Then
                lblVinculoParentesco.Caption = BuscaDescricao("TCPR2TipoVinculoParentesco", mskVinculoParentesco.Text, "cdtpVinParentesco", "DstpVinParentesco", "")
                If Trim(lblVinculoParentesco.Caption) = "" Then
                    supSMsgBox("Vínculo de Parentesco não cadastrado.", vbCritical + vbOKOnly)
                    supVoltaCampo(mskVinculoParentesco)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Moves focus to the first field of the selected tab: 0 general (class), 1 retiree (retirement
    ''' number), 2 pensioner (pension number). This only happens once a person name is loaded and
    ''' that tab's panel was enabled by AjustaPicTabs or LeCadastro.
    ''' </summary>
    Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            Select Case picTabs.Tab
                Case 0
                    If Trim(txtNmFuncionario.Text) <> "" And picGeral.Enabled = True Then
                        supVoltaCampo(mskcdClasse)
                    End If
                Case 1
                    If Trim(txtNmFuncionario.Text) <> "" And picAposentado.Enabled = True Then
                        supVoltaCampo(txtNrAposentadoria)
                    End If
                Case 2
                    ' The pension tab also requires txtNrPensao itself to be enabled before focus
                    ' is moved there.
                    If Trim(txtNmFuncionario.Text) <> "" Then
                        If txtNrPensao.Enabled = True And picPensionista.Enabled = True Then
                            supVoltaCampo(txtNrPensao)
                        End If
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Matrícula and person lookups are delegated to shared routines that take the form and the
    ''' screen title.
    ''' </summary>
    Sub txtCdMatricula_ButtonClick()
        Try
            Objeto_cmdBotaoConsultaMatricula(Form, 0, "Manutenção Cadastral")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNmFuncionario_ButtonClick()
        Try
            Objeto_cmdBotaoConsultaPessoa(Form, False, -1, "Manutenção Cadastral")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup for activity class. It follows the same fill-globals, query, read-glbItemSelect
    ''' pattern as the other code lookups, using the company ODBC connection.
    ''' </summary>
    Sub mskcdClasse_ButtonClick()
        Try
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

            glbTituloConsulta = "Classe de Atividade"
            glbNomeTabela = "TCPR2Classe"
            glbCampo = "[cdClasse][DsClasse]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdClasse"
            glbSQL = "SELECT cdClasse, DsClasse FROM TCPR2Classe"
            glbSQL = glbSQL & " ORDER BY DsClasse"

            glbNomeDatabase = "" 'traz conexão local
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdClasse.Text = glbItemSelect
                lbldsClasse.Caption = BuscaDescricao("TCPR2Classe", mskcdClasse.Text, "cdClasse", "DsClasse", "")
                supVoltaCampo(mskcdClasse)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdClasse)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup for pension regime. It follows the same pattern, sorted by description.
    ''' </summary>
    Sub mskcdRegime_ButtonClick()
        Try
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

            glbTituloConsulta = "Regime Previdência"
            glbNomeTabela = "TCPR2Regime"
            glbCampo = "[cdRegime][DsRegime]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdRegime"
            glbSQL = "SELECT cdRegime, DsRegime FROM TCPR2Regime"
            glbSQL = glbSQL & " ORDER BY DsRegime"

            glbNomeDatabase = "" 'traz conexão local
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdRegime.Text = glbItemSelect
                lbldsRegime.Caption = BuscaDescricao("TCPR2Regime", mskcdRegime.Text, "cdRegime", "DsRegime", "")
                supVoltaCampo(mskcdRegime)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdRegime)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the TCPR2Cadastro row for the current matrícula and contract, then clears the form.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Try
            ' The user confirms first and the menu permission is checked second. Either refusal
            ' exits before any transaction starts.
            If supConfirmaExclusao() = False Then Exit Sub
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

            ' The key comes from the globals glbCdMatricula and glbSqContrato that the loading
            ' path filled, not from the on-screen fields.
            Dim strSQL As String = String.Format(
"DELETE
                FROM TCPR2Cadastro
                WHERE CdMatricula = {0}
                	AND SqContrato = {1}", glbCdMatricula, glbSqContrato)
            ' The delete runs through supCreateRecordset inside a transaction. A False return
            ' rolls back and exits with the form untouched. An exception rolls back and is
            ' rethrown, so the outer handler reports it through supTrataErro.
            supBeginTrans()
            Try
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    ' The log line is written inside the transaction before commit, so a failure
                    ' while logging rolls back the delete as well.
                    supLogAtualizacao(sbbButtonBar.Menu, " EXC TCPR2Cadastro FUNCIONARIO - Matricula:" & glbCdMatricula & " ;Contrato:" & glbSqContrato)
                End If
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared only after a successful commit.
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The four employee-navigation buttons and the four person-navigation buttons further down
    ''' delegate to shared routines with the form and 0.
    ''' </summary>
    Sub cmdFuncionarioAnterior_Click()
        Try
            Objeto_cmdFuncionarioAnterior(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub cmdFuncionarioPrimeiro_Click()
        Try
            Objeto_cmdFuncionarioPrimeiro(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub cmdFuncionarioProximo_Click()
        Try
            Objeto_cmdFuncionarioProximo(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub cmdFuncionarioUltimo_Click()
        Try
            Objeto_cmdFuncionarioUltimo(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the current registration. It checks the key fields, checks each optional code against
    ''' its table, and then inserts or updates TCPR2Cadastro inside a transaction, choosing the
    ''' statement by glfExiste.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Try
            ' Name, matrícula and contract are required. The first one that is empty stops the
            ' save.
            If supCampoPreenchido(txtNmFuncionario) = False Then Exit Sub
            If supCampoPreenchido(txtCdMatricula) = False Then Exit Sub
            If supCampoPreenchido(mskSqContrato) = False Then Exit Sub

            ' Each optional code is checked only when Val gives more than 0. An empty or zero code
            ' is saved as 0, and an unknown code shows a message, returns focus to its field and
            ' aborts before any transaction starts.
            If Val(mskcdClasse.Text) > 0 Then
                lbldsClasse.Caption = BuscaDescricao("TCPR2Classe", mskcdClasse.Text, "cdClasse", "DsClasse", "")
                If lbldsClasse.Caption = "" Then
                    supSMsgBox("Classe não cadastrada.", vbCritical + vbOKOnly)
                    supVoltaCampo(mskcdClasse)
                    Exit Sub
                End If
            End If
            If Val(mskcdRegime.Text) > 0 Then
                lbldsRegime.Caption = BuscaDescricao("TCPR2Regime", mskcdRegime.Text, "cdRegime", "DsRegime", "")
                If lbldsRegime.Caption = "" Then
                    supSMsgBox("Regime não cadastrado.", vbCritical + vbOKOnly)
                    supVoltaCampo(mskcdRegime)
                    Exit Sub
                End If
            End If

            If Val(mskAgenteIntegracao.Text) > 0 Then
                lblAgenteIntegracao.Caption = BuscaDescricao("TCPR2AgenteIntegracao", mskAgenteIntegracao.Text, "cdAgenteIntegracao", "DsAgenteIntegracao", "")
                If lblAgenteIntegracao.Caption = "" Then
                    supSMsgBox("Agente de Integração não cadastrado.", vbCritical + vbOKOnly)
                    supVoltaCampo(mskAgenteIntegracao)
                    Exit Sub
                End If
            End If

            If Val(mskTipoBeneficio.Text) > 0 Then
                lblTipoBeneficio.Caption = BuscaDescricao("TCPR2TipoBeneficio", mskTipoBeneficio.Text, "cdtpBeneficio", "DsTpBeneficio", "")
                If lblTipoBeneficio.Caption = "" Then
                    supSMsgBox("Tipo de Benefício não cadastrado.", vbCritical + vbOKOnly)
                    supVoltaCampo(mskTipoBeneficio)
                    Exit Sub
                End If
            End If
            If Val(mskVinculoParentesco.Text) > 0 Then
                lblVinculoParentesco.Caption = BuscaDescricao("TCPR2TipoVinculoParentesco", mskVinculoParentesco.Text, "cdtpVinParentesco", "DstpVinParentesco", "")
                ' The kinship description is tested after Trim, so a blank description counts as
                ' missing. The other checks compare the caption directly with "".
                If Trim(lblVinculoParentesco.Caption) = "" Then
                    supSMsgBox("Vínculo de Parentesco não cadastrado.", vbCritical + vbOKOnly)
                    supVoltaCampo(mskVinculoParentesco)
                    Exit Sub
                End If
            End If

            ' The origin entity is looked up with BuscaDescricaoGPG on the numeric code, and its
            ' text goes into the mask's Description, not into a label.
            If Val(mskcdEntidadeOrigem.Text) > 0 Then
                mskcdEntidadeOrigem.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdEntidadeOrigem.Text), "cdEntidade", "dsEntidade", "")
                If mskcdEntidadeOrigem.Description = "" Then
                    supSMsgBox("Entidade de Origem não cadastrada.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskcdEntidadeOrigem)
                    Exit Sub
                End If
            End If

            ' Inner handler for the transactional part. Any exception rolls back and is rethrown
            ' to the outer handler.
            Try
                ' The permission check comes before supBeginTrans, so refusing it exits with no
                ' open transaction.
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

                supBeginTrans()
                Dim strSQL As String
                ' Not on the Short flag gives -1 (true) when glfExiste is 0, which selects INSERT,
                ' and 0 when glfExiste is -1, which selects UPDATE.
                If Not glfExiste Then
                    ' The 20 columns listed here must stay in the same order as the 20 values
                    ' appended below. Adding a column means adding its value in the matching
                    ' position.
                    strSQL = "INSERT INTO TCPR2Cadastro ("
                    strSQL = strSQL & "CdMatricula, "
                    strSQL = strSQL & "SqContrato, "
                    strSQL = strSQL & "CdPessoa, "
                    strSQL = strSQL & "CdSituacao, "
                    strSQL = strSQL & "CdRegime, "
                    strSQL = strSQL & "CdClasse, "
                    strSQL = strSQL & "InFundef, "
                    strSQL = strSQL & "IN_BENEFICIARIO_INDENIZACAO, "
                    strSQL = strSQL & "SgConselho, "
                    strSQL = strSQL & "NrInscricaoConselho, "
                    strSQL = strSQL & "NrProtocolo, "
                    strSQL = strSQL & "NrResolucao, "
                    strSQL = strSQL & "cdAgenteIntegracao, "
                    strSQL = strSQL & "NrAposentadoria, "
                    strSQL = strSQL & "cdTipoBeneficio, "
                    strSQL = strSQL & "NrPensao, "
                    strSQL = strSQL & "cdVincPar, "
                    strSQL = strSQL & "PercentualBeneficio, "
                    strSQL = strSQL & "PercentualProvento, "
                    strSQL = strSQL & "cdEntidadeOrigem) VALUES ("
                    ' Key values and the person code come from the globals set while loading, not
                    ' from the masks, and they are concatenated into the SQL without quotes.
                    strSQL = strSQL & glbCdMatricula & ", "
                    strSQL = strSQL & glbSqContrato & ", "
                    strSQL = strSQL & glbCdPessoa & ", "
                    ' CdSituacao is always written as 0. For each numeric code that follows, Val
                    ' of the mask text is written, so an empty or non-numeric field gives 0 and
                    ' "12" gives 12.
                    strSQL = strSQL & "0, "
                    'CdRegime
                    strSQL = strSQL & If(Val(mskcdRegime.Text) = 0, 0, Val(mskcdRegime.Text)) & ", "
                    'CdClasse
                    strSQL = strSQL & If(Val(mskcdClasse.Text) = 0, 0, Val(mskcdClasse.Text)) & ", "
                    'InFundef 
                    If chkFundef.Checked = True Then
                        ' InFundef is stored as -1 when checked and 0 otherwise. MostraDados ticks
                        ' the box only for -1.
                        strSQL = strSQL & -1 & ","
                    Else
                        strSQL = strSQL & 0 & ","
                    End If

                    ' IN_BENEFICIARIO_INDENIZACAO packs both boxes into one column: -1 for
                    ' Indenização, 1 for Aux. Prev., 0 for neither. Indenização is tested first
                    ' and wins if both are ticked.
                    If chkBeneficiarioIndenizacao.Checked = True Then
                        strSQL = strSQL & -1 & ","
                    ElseIf chkBeneficiarioAuxPrev.Checked = True Then
                        strSQL = strSQL & 1 & ","
                    Else
                        strSQL = strSQL & 0 & ","
                    End If
                    'SgConselho
                    strSQL = strSQL & If(IsNull(txtSgConselhoClasse.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtSgConselhoClasse.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtSgConselhoClasse.Text) & """")) & ", "
                    'NrInscricaoConselho
                    strSQL = strSQL & If(IsNull(txtNrRegistroConselho.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrRegistroConselho.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrRegistroConselho.Text) & """")) & ", "
                    'NrProtocolo
                    strSQL = strSQL & If(IsNull(txtNrProtocolo.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrProtocolo.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrProtocolo.Text) & """")) & ", "
                    'NrResolucao
                    strSQL = strSQL & If(IsNull(txtNrResolucao.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrResolucao.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrResolucao.Text) & """")) & ", "
                    'cdAgenteIntegracao
                    strSQL = strSQL & If(Val(mskAgenteIntegracao.Text) = 0, 0, Val(mskAgenteIntegracao.Text)) & ", "
                    'NrAposentadoria
                    strSQL = strSQL & If(IsNull(txtNrAposentadoria.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrAposentadoria.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrAposentadoria.Text) & """")) & ", "
                    'cdTipoBeneficio
                    strSQL = strSQL & If(Val(mskTipoBeneficio.Text) = 0, 0, Val(mskTipoBeneficio.Text)) & ", "
                    'NrPensão
                    strSQL = strSQL & If(IsNull(txtNrPensao.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrPensao.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrPensao.Text) & """")) & ", "
                    'cdVincParentesco
                    strSQL = strSQL & If(Val(mskVinculoParentesco.Text) = 0, 0, Val(mskVinculoParentesco.Text)) & ", "
                    'PercentualBeneficio 
                    strSQL = strSQL & If(Val(mskPercentual.Text) = 0, 0, supConverteNumeroFormatoAmericano(Val(mskPercentual.Text))) & ", "
                    'PercentualProvento
                    strSQL = strSQL & If(Val(mskPercentualProv.Text) = 0, 0, supConverteNumeroFormatoAmericano(Val(mskPercentualProv.Text))) & ", "
                    'cdEntidadeOrigem
                    strSQL = strSQL & Val(mskcdEntidadeOrigem.Text)
                    ' Each text column above is written as a double-quoted literal after passing
                    ' through supDuplicaAspas, and an empty box is written as a single space, not
                    ' as an empty string. The origin entity is written as Val of its text, so an
                    ' empty field gives 0.
                    strSQL = strSQL & ")"
                Else
                    ' The UPDATE sets the same data columns as the INSERT but leaves CdMatricula,
                    ' SqContrato and CdPessoa alone. It also forces CdSituacao to 0 and uses the
                    ' same 0/-1/1 encodings and text rules.
                    strSQL = "UPDATE TCPR2Cadastro SET "
                    strSQL = strSQL & "CdSituacao = 0, "
                    'CdRegime
                    strSQL = strSQL & "cdRegime = " & If(Val(mskcdRegime.Text) = 0, 0, Val(mskcdRegime.Text)) & ", "
                    'CdClasse
                    strSQL = strSQL & "CdClasse = " & If(Val(mskcdClasse.Text) = 0, 0, Val(mskcdClasse.Text)) & ", "
                    'InFundef 
                    If chkFundef.Checked = True Then
                        ' Same -1/0 encoding for InFundef as in the INSERT branch.
                        strSQL = strSQL & "InFundef =  " & -1 & ", "
                    Else
                        strSQL = strSQL & "InFundef =  " & 0 & ", "
                    End If
                    ' Same three-state encoding, in the same precedence, as in the INSERT branch.
                    If chkBeneficiarioIndenizacao.Checked = True Then
                        strSQL = strSQL & "IN_BENEFICIARIO_INDENIZACAO =  " & -1 & ", "
                    ElseIf chkBeneficiarioAuxPrev.Checked = True Then
                        strSQL = strSQL & "IN_BENEFICIARIO_INDENIZACAO =  " & 1 & ", "
                    Else
                        strSQL = strSQL & "IN_BENEFICIARIO_INDENIZACAO =  " & 0 & ", "
                    End If
                    'SgConselho
                    strSQL = strSQL & "SgConselho = " & If(IsNull(txtSgConselhoClasse.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtSgConselhoClasse.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtSgConselhoClasse.Text) & """")) & ", "
                    'NrInscricaoConselho
                    strSQL = strSQL & "NrInscricaoConselho = " & If(IsNull(txtNrRegistroConselho.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrRegistroConselho.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrRegistroConselho.Text) & """")) & ", "
                    'NrProtocolo
                    strSQL = strSQL & "NrProtocolo = " & If(IsNull(txtNrProtocolo.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrProtocolo.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrProtocolo.Text) & """")) & ", "
                    'NrResolucao
                    strSQL = strSQL & "NrResolucao = " & If(IsNull(txtNrResolucao.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrResolucao.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrResolucao.Text) & """")) & ", "
                    'cdAgenteIntegracao
                    strSQL = strSQL & "cdAgenteIntegracao = " & If(Val(mskAgenteIntegracao.Text) = 0, 0, Val(mskAgenteIntegracao.Text)) & ", "
                    'NrAposentadoria
                    strSQL = strSQL & "NrAposentadoria = " & If(IsNull(txtNrAposentadoria.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrAposentadoria.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrAposentadoria.Text) & """")) & ", "
                    'cdTipoBeneficio
                    strSQL = strSQL & "cdTipoBeneficio = " & If(Val(mskTipoBeneficio.Text) = 0, 0, Val(mskTipoBeneficio.Text)) & ", "
                    'NrPensão
                    strSQL = strSQL & "NrPensao = " & If(IsNull(txtNrPensao.Text), """" & supDuplicaAspas(Space(1)) & """", If(txtNrPensao.Text = "", """" & supDuplicaAspas(Space(1)) & """", """" & supDuplicaAspas(txtNrPensao.Text) & """")) & ", "
                    'cdVincParentesco
                    strSQL = strSQL & "cdVincPar = " & If(Val(mskVinculoParentesco.Text) = 0, 0, Val(mskVinculoParentesco.Text)) & ", "
                    'PercentualBeneficio
                    strSQL = strSQL & "PercentualBeneficio = " & If(Val(mskPercentual.Text) = 0, 0, supConverteNumeroFormatoAmericano(mskPercentual.Text)) & ", "
                    'PercentualProvento
                    strSQL = strSQL & "PercentualProvento = " & If(Val(mskPercentualProv.Text) = 0, 0, supConverteNumeroFormatoAmericano(mskPercentualProv.Text)) & ", "
                    'cdEntidadeOrigem
                    strSQL = strSQL & "cdEntidadeOrigem = " & Val(mskcdEntidadeOrigem.Text)
                    ' The row is found by the global matrícula and contract, the same key that
                    ' LeCadastro read it with.
                    strSQL = strSQL & " WHERE "
                    strSQL = strSQL & "CdMatricula = " & glbCdMatricula
                    strSQL = strSQL & " AND SqContrato = " & glbSqContrato
                End If

                ' The statement runs through supCreateRecordset. A False return rolls back and
                ' exits without clearing, so the user's entries stay on screen.
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                Else
                    ' strSQL is reused to build the log verb once the statement has run. For
                    ' example, an update of matrícula 123 contract 1 logs " ALT TCPR2Cadastro
                    ' FUNCIONARIO - Matricula:123 ;Contrato:1".
                    If Not glfExiste Then
                        strSQL = "INC "
                    Else
                        strSQL = "ALT "
                    End If
                    supLogAtualizacao(sbbButtonBar.Menu, " " & strSQL & "TCPR2Cadastro FUNCIONARIO - Matricula:" & glbCdMatricula & " ;Contrato:" & glbSqContrato)
                End If
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            ' The form is cleared only after the commit.
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clear button: resets the fields through Inicializacao_de_Campos, whose branch depends on the
    ''' current lock state of the key fields.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            Inicializacao_de_Campos()
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub cmdPessoaAnterior_Click()
        Try
            Objeto_cmdPessoaAnterior(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub cmdPessoaPrimeira_Click()
        Try
            Objeto_cmdPessoaPrimeira(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub cmdPessoaProxima_Click()
        Try
            Objeto_cmdPessoaProxima(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub cmdPessoaUltima_Click()
        Try
            Objeto_cmdPessoaUltima(Form, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup for benefit type. It follows the same pattern, with the description shown in
    ''' lblTipoBeneficio.
    ''' </summary>
    Sub mskTipoBeneficio_ButtonClick()
        Try
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

            glbTituloConsulta = "Tipo de Benefício"
            glbNomeTabela = "TCPR2TipoBeneficio"
            glbCampo = "[cdtpBeneficio][DstpBeneficio]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdtpBeneficio"
            glbSQL = "SELECT cdtpBeneficio, DstpBeneficio FROM TCPR2TipoBeneficio"
            glbSQL = glbSQL & " ORDER BY DstpBeneficio"

            glbNomeDatabase = "" 'traz conexão local
            'seta conexão
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskTipoBeneficio.Text = glbItemSelect
                lblTipoBeneficio.Caption = BuscaDescricao("TCPR2TipoBeneficio", mskTipoBeneficio.Text, "cdtpBeneficio", "DstpBeneficio", "")
                supVoltaCampo(mskTipoBeneficio)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskTipoBeneficio)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup for kinship type, sorted by description.
    ''' </summary>
    Sub mskVinculoParentesco_ButtonClick()
        Try
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

            glbTituloConsulta = "Vínculo de Parentesco"
            glbNomeTabela = "TCPR2TipoVinculoParentesco"
            glbCampo = "[cdtpVinParentesco][DstpVinParentesco]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdtpVinParentesco"
            glbSQL = "SELECT cdtpVinParentesco, DstpVinParentesco FROM TCPR2TipoVinculoParentesco"
            glbSQL = glbSQL & " ORDER BY DstpVinParentesco"

            glbNomeDatabase = "" 'traz conexão local
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskVinculoParentesco.Text = glbItemSelect
                lblVinculoParentesco.Caption = BuscaDescricao("TCPR2TipoVinculoParentesco", mskVinculoParentesco.Text, "cdtpVinParentesco", "DstpVinParentesco", "")
                supVoltaCampo(mskVinculoParentesco)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskVinculoParentesco)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the form on load. It arms the first-paint flag, applies default properties, clears
    ''' the form, selects the first tab and disables all three panels until a contract is loaded.
    ''' </summary>
    Sub Form_Load()
        Try
            glfPrimeiraVez = True
            ajustaPropriedadesPadrao(Form)
            LimpaFormNovo(Form)

            picTabs.Tab = 0

            picGeral.Enabled = False
            picAposentado.Enabled = False
            picPensionista.Enabled = False

            glbCdAtivo = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' On the first paint only, the form is cleared again and the first tab is reselected. Later
    ''' paints only let pending messages run.
    ''' </summary>
    Sub Form_Paint()
        Try
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                supLimpaForm(Form)
                picTabs.Tab = 0
            End If
            VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses one of four reset paths in a fixed order, and each path exits once done. The order
    ''' matters, because a loaded record leaves the key fields disabled and that case has to be
    ''' caught before the matrícula text is checked.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        '**************************************************************************************
        'Papel: estabelecer as condições iniciais para a maioria dos campos do formulário

        'DadoLocal: glfExiste (Nos casos em que já exista um funcionário, inviabilizando 
        ' a Alteração de seus dados cadastrais) - Boolean
        '**************************************************************************************
        VB6Methods.DoEvents6() 'apresenta status do form enquanto executa

        ' The employment data shown by msksqContrato_Leave is cleared and locked on every path,
        ' and the rescission date is hidden.
        mskDtAdmissao.Enabled = False
        mskDtRescisao.Enabled = False

        mskDtAdmissao.Clear()
        mskDtRescisao.Clear()

        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblLota.Caption = ""
        mskDtRescisao.Visible = False

        ' All tab panels are disabled and LimpaCampo clears the data fields, resets glfExiste and
        ' disables Grava and Exclui before the branching below.
        picGeral.Enabled = False
        picAposentado.Enabled = False
        picPensionista.Enabled = False
        LimpaCampo()

        picTabs.Tab = 0
        ' Keys locked means a record was loaded by LeCadastro. This branch unlocks the keys and
        ' navigation but keeps their values, so the same employee can be picked again or changed.
        If txtCdMatricula.Enabled = False Then 'Se o campo cdMatricula não estiver disp. para entrada de dados...
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True

            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True

            CmdBotaoConsultaEspecifica.Enabled = True
            glfExiste = False

            If txtCdMatricula.Text = "" Then
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
            Exit Sub
        End If
        ' Any non-empty matrícula lands here. The key fields and the shared globals for matrícula,
        ' contract, person and GlbDarExitSub are cleared, so later lookups start from nothing.
        If txtCdMatricula.Text <> "" Or (Val(txtCdMatricula.Text) > 0) Then 'Se o campo cdMatricula estiver cheio...
            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""
            glbCdPessoa = 0

            txtNmFuncionario.Enabled = True
            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True

            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            glfExiste = False

            supVoltaCampo(txtNmFuncionario)
            Exit Sub
        End If
        'Limpa campo Mask Pessoa
        If txtNmFuncionario.Enabled = False Then 'Se o campo de nome estiver cheio.
            txtNmFuncionario.Clear()
            txtNmFuncionario.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            supVoltaCampo(txtNmFuncionario)
            Exit Sub
        End If
        ' Fallback when nothing is locked or filled: clear the key fields and re-enable
        ' navigation.
        txtNmFuncionario.Clear() 'Se todos os campos já estiverem limpos...
        txtCdMatricula.Clear()
        mskSqContrato.Clear()
        glfExiste = False
        cmdFuncionarioPrimeiro.Enabled = True
        cmdFuncionarioAnterior.Enabled = True
        cmdFuncionarioProximo.Enabled = True
        cmdFuncionarioUltimo.Enabled = True
        CmdBotaoConsultaEspecifica.Enabled = True
        cmdPessoaPrimeira.Enabled = True
        cmdPessoaAnterior.Enabled = True
        cmdPessoaProxima.Enabled = True
        cmdPessoaUltima.Enabled = True
        supVoltaCampo(txtNmFuncionario)
    End Sub
    ''' <summary>
    ''' Reads the TCPR2Cadastro row for the current key, sets glfExiste, shows the data, then locks
    ''' the key fields and enables the save buttons allowed by permission.
    ''' </summary>
    Private Sub LeCadastro()
        VB6Methods.DoEvents6()
        ' The matrícula goes into the SQL as Val of the global, so any non-numeric characters from
        ' the first one onward are dropped.
        glbSQL = String.Format(
"SELECT * 
            FROM TCPR2Cadastro 
            WHERE CdMatricula = {0} 
                AND SqContrato = {1}", Val(glbCdMatricula), glbSqContrato)
        ' supCreateRecordset returns a truth value. Not True is False, and False compares equal to
        ' 0, so this block runs when the query succeeded. When it fails, nothing below runs and
        ' the keys stay unlocked.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Static_Renamed, glbPlataforma, snpCadastro)) = 0 Then
            With snpCadastro
                Try
                    ' An empty result (EOF) sets glfExiste to 0, so MostraDados shows nothing and
                    ' the next save inserts. If reading fails, the recordset is closed here; on
                    ' success it stays open in snpCadastro.
                    glfExiste = Not snpCadastro.EOF
                    MostraDados()
                Catch
                    snpCadastro.Close()
                End Try
                ' The key fields and navigation are locked even when no row exists, so the user
                ' registers against this exact contract until Limpa unlocks them.
                txtNmFuncionario.Enabled = False
                txtCdMatricula.Enabled = False
                mskSqContrato.Enabled = False
                cmdFuncionarioPrimeiro.Enabled = False
                cmdFuncionarioAnterior.Enabled = False
                cmdFuncionarioProximo.Enabled = False
                cmdFuncionarioUltimo.Enabled = False
                CmdBotaoConsultaEspecifica.Enabled = False

                cmdPessoaPrimeira.Enabled = False
                cmdPessoaAnterior.Enabled = False
                cmdPessoaProxima.Enabled = False
                cmdPessoaUltima.Enabled = False

                ' Grava follows supPermiteGravacao in both cases. Exclui is enabled only for an
                ' existing row; otherwise it keeps the disabled state that LimpaCampo set.
                If glfExiste Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                Else
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                End If

                ' The general panel is enabled and focus goes to the class field. The other panels
                ' keep the state that AjustaPicTabs gave them.
                picGeral.Enabled = True
                supVoltaCampo(mskcdClasse)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Builds a "masked code - name" text for the lotação of a local in the main organogram. For
    ''' example, cdLotacao under the row's dsMascara, followed by " - " and nmLotacao.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal) As String
        Dim rsLotacao As DAORecordset = Nothing
        VB6Methods.DoEvents6()
        If (Not supCreateRecordset(String.Format(
"SELECT *
            FROM Lotacao, Organograma
            WHERE Lotacao.CdOrganograma = {0}
            	AND cdLocal = {1}
            	AND Organograma.cdOrganograma = Lotacao.cdOrganograma", glbcdOrganogramaPrincipal, PLocal), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Static_Renamed, glbPlataforma, rsLotacao)) = 0 Then
            With rsLotacao
                Try
                    If Not .EOF Then
                        ' The first matching row wins. The recordset is closed in Finally on both
                        ' the found and not-found paths.
                        Return supEditaMascara(rsLotacao("cdLotacao").Value, rsLotacao("dsMascara").Value) & " - " & rsLotacao("nmLotacao").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            ' An empty string means the query ran but found no row.
            Return ""
        End If
        ' Nothing means the query itself failed, which is different from the empty string returned
        ' when no row is found.
        Return Nothing
    End Function
    ''' <summary>
    ''' Resets the save state: glfExiste goes to 0, Grava and Exclui are disabled, and every
    ''' registration field, description label and checkbox is cleared.
    ''' </summary>
    Private Sub LimpaCampo()
        '**************************************************************************************
        'Papel: estabelecer as condições iniciais para os campos quando não existir
        '**************************************************************************************
        glfExiste = 0
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        mskcdClasse.Clear()
        lbldsClasse.Caption = ""
        chkFundef.Checked = False

        chkBeneficiarioIndenizacao.Checked = False
        chkBeneficiarioAuxPrev.Checked = False

        mskcdRegime.Clear()
        lbldsRegime.Caption = ""
        lbldsVinculoEmpregaticio.Caption = ""

        txtSgConselhoClasse.Clear()
        txtNrRegistroConselho.Clear()
        txtNrProtocolo.Clear()
        txtNrResolucao.Clear()
        mskAgenteIntegracao.Clear()
        lblAgenteIntegracao.Caption = ""

        txtNrAposentadoria.Clear()
        mskTipoBeneficio.Clear()
        lblTipoBeneficio.Caption = ""
        txtNrPensao.Clear()
        mskPercentual.Clear()
        mskVinculoParentesco.Clear()
        lblVinculoParentesco.Caption = ""
        mskPercentualProv.Clear()

        mskcdEntidadeOrigem.Clear()
    End Sub
    ''' <summary>
    ''' Copies the loaded row into the controls, but only when glfExiste is set. Null columns clear
    ''' their control, and each coded column also refreshes its description label through
    ''' BuscaDescricao.
    ''' </summary>
    Private Sub MostraDados()
        VB6Methods.DoEvents6()
        'e exista rcd válido
        If glfExiste = True Then

            If IsNull(snpCadastro("SgConselho").Value) Then
                txtSgConselhoClasse.Clear()
            Else
                txtSgConselhoClasse.Text = snpCadastro("SgConselho").Value
            End If

            If IsNull(snpCadastro("NrInscricaoConselho").Value) Then
                txtNrRegistroConselho.Clear()
            Else
                txtNrRegistroConselho.Text = snpCadastro("NrInscricaoConselho").Value
            End If

            If IsNull(snpCadastro("NrProtocolo").Value) Then
                txtNrProtocolo.Clear()
            Else
                txtNrProtocolo.Text = snpCadastro("NrProtocolo").Value
            End If

            If IsNull(snpCadastro("NrResolucao").Value) Then
                txtNrResolucao.Clear()
            Else
                txtNrResolucao.Text = snpCadastro("NrResolucao").Value
            End If

            If IsNull(snpCadastro("cdClasse").Value) Then
                mskcdClasse.Clear()
                lbldsClasse.Caption = ""
            Else
                mskcdClasse.Text = snpCadastro("cdClasse").Value
                lbldsClasse.Caption = BuscaDescricao("TCPR2Classe", mskcdClasse.Text, "cdClasse", "DsClasse", "")
            End If

            If IsNull(snpCadastro("cdRegime").Value) Then
                mskcdRegime.Clear()
                lbldsRegime.Caption = ""
            Else
                mskcdRegime.Text = snpCadastro("cdRegime").Value
                lbldsRegime.Caption = BuscaDescricao("TCPR2Regime", mskcdRegime.Text, "cdRegime", "DsRegime", "")
            End If

            If IsNull(snpCadastro("InFundef").Value) Then
                chkFundef.Checked = False
            Else
                ' Only -1 ticks Fundef. Any other non-null value, such as 1, leaves it unticked.
                If snpCadastro("InFundef").Value = -1 Then
                    chkFundef.Checked = True
                Else
                    chkFundef.Checked = False
                End If
            End If

            If IsNull(snpCadastro("IN_BENEFICIARIO_INDENIZACAO").Value) Then
                chkBeneficiarioIndenizacao.Checked = False
                chkBeneficiarioAuxPrev.Checked = False
            Else
                ' The stored value decodes as -1 to Indenização, 1 to Aux. Prev., and anything
                ' else to neither box, mirroring the encoding Grava writes.
                If snpCadastro("IN_BENEFICIARIO_INDENIZACAO").Value = -1 Then
                    chkBeneficiarioIndenizacao.Checked = True
                ElseIf snpCadastro("IN_BENEFICIARIO_INDENIZACAO").Value = 1 Then
                    chkBeneficiarioAuxPrev.Checked = True
                Else
                    chkBeneficiarioIndenizacao.Checked = False
                    chkBeneficiarioAuxPrev.Checked = False
                End If
            End If

            If IsNull(snpCadastro("cdAgenteIntegracao").Value) Then
                mskAgenteIntegracao.Clear()
            Else
                mskAgenteIntegracao.Text = snpCadastro("cdAgenteIntegracao").Value
                lblAgenteIntegracao.Caption = BuscaDescricao("TCPR2AgenteIntegracao", mskAgenteIntegracao.Text, "cdAgenteIntegracao", "dsAgenteIntegracao", "")
            End If

            If IsNull(snpCadastro("nrAposentadoria").Value) Then
                txtNrAposentadoria.Clear()
            Else
                txtNrAposentadoria.Text = snpCadastro("nrAposentadoria").Value
            End If

            If IsNull(snpCadastro("cdTipoBeneficio").Value) Then
                mskTipoBeneficio.Clear()
            Else
                mskTipoBeneficio.Text = snpCadastro("cdTipoBeneficio").Value
                lblTipoBeneficio.Caption = BuscaDescricao("TCPR2TipoBeneficio", mskTipoBeneficio.Text, "cdtpBeneficio", "dstpBeneficio", "")
            End If

            If IsNull(snpCadastro("nrPensao").Value) Then
                txtNrPensao.Clear()
            Else
                txtNrPensao.Text = snpCadastro("nrPensao").Value
            End If

            ' Percentages are shown exactly as stored, with no formatting applied.
            If IsNull(snpCadastro("PercentualBeneficio").Value) Then
                mskPercentual.Clear()
            Else
                mskPercentual.Text = snpCadastro("PercentualBeneficio").Value
            End If

            If IsNull(snpCadastro("cdVincPar").Value) Then
                mskVinculoParentesco.Clear()
            Else
                mskVinculoParentesco.Text = snpCadastro("cdVincPar").Value
                lblVinculoParentesco.Caption = BuscaDescricao("TCPR2TipoVinculoParentesco", mskVinculoParentesco.Text, "cdtpVinParentesco", "dstpVinParentesco", "")
            End If

            If IsNull(snpCadastro("PercentualProvento").Value) Then
                mskPercentualProv.Clear()
            Else
                mskPercentualProv.Text = snpCadastro("PercentualProvento").Value
            End If

            ' The origin entity uses Val rather than a null test, so a stored 0 clears the field,
            ' matching the 0 that Grava writes for an empty entity.
            If Val(snpCadastro("cdEntidadeOrigem").Value) = 0 Then
                mskcdEntidadeOrigem.Clear()
            Else
                mskcdEntidadeOrigem.Text = snpCadastro("cdEntidadeOrigem").Value
                mskcdEntidadeOrigem.Description = BuscaDescricaoGPG("TCPR_Entidade", Val(mskcdEntidadeOrigem.Text), "cdEntidade", "dsEntidade", "")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates a typed agent code. An empty or zero code clears the label and is accepted as
    ''' "none". A code with no description shows an error and returns focus to the field.
    ''' </summary>
    Sub mskAgenteIntegracao_Leave()
        Try
            If supValidaCampo(mskAgenteIntegracao) = False Then
                Exit Sub
            End If
            If Val(mskAgenteIntegracao.Text) = 0 Then
                lblAgenteIntegracao.Caption = ""
                Exit Sub
            End If

            lblAgenteIntegracao.Caption = BuscaDescricao("TCPR2AgenteIntegracao", mskAgenteIntegracao.Text, "cdAgenteIntegracao", "DsAgenteIntegracao", "")
            If lblAgenteIntegracao.Caption = "" Then
                supSMsgBox("Código do Agente de Integração não cadastrado.", vbCritical + vbOKOnly)
                supVoltaCampo(mskAgenteIntegracao)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same validation for the class code: zero clears the label, and an unknown code is rejected
    ''' with focus returned.
    ''' </summary>
    Sub mskcdClasse_Leave()
        Try
            If supValidaCampo(mskcdClasse) = False Then
                Exit Sub
            End If
            If Val(mskcdClasse.Text) = 0 Then
                lbldsClasse.Caption = ""
                Exit Sub
            End If

            lbldsClasse.Caption = BuscaDescricao("TCPR2Classe", mskcdClasse.Text, "cdClasse", "DsClasse", "")
            If lbldsClasse.Caption = "" Then
                supSMsgBox("Classe não cadastrada.", vbCritical + vbOKOnly)
                supVoltaCampo(mskcdClasse)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same validation for the regime code.
    ''' </summary>
    Sub mskcdRegime_Leave()
        Try
            If supValidaCampo(mskcdRegime) = False Then
                Exit Sub
            End If
            If Val(mskcdRegime.Text) = 0 Then
                lbldsRegime.Caption = ""
                Exit Sub
            End If

            lbldsRegime.Caption = BuscaDescricao("TCPR2Regime", mskcdRegime.Text, "cdRegime", "DsRegime", "")
            If lbldsRegime.Caption = "" Then
                supSMsgBox("Regime não cadastrado.", vbCritical + vbOKOnly)
                supVoltaCampo(mskcdRegime)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Focus and key handling for the contract field are delegated to shared routines that take the
    ''' form and, for keys, the key code.
    ''' </summary>
    Sub mskSqContrato_Enter()
        Try
            Objeto_mskSqContrato_Enter(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Objeto_msksqContrato_KeyDown(Form, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the contract field loses focus: it fills the read-only employment details, sets
    ''' the tabs by functional situation and loads the registration through LeCadastro.
    ''' </summary>
    Sub msksqContrato_Leave()
        Dim Flag As Short
        Try
            ' Leaving toward the specific lookup button skips loading, so that button can supply
            ' the key itself.
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub
            ' When a record is already loaded, leaving again does not reload it.
            If glfExiste Then
                Exit Sub
            End If

            ' The general panel and the admission date are enabled before the shared check runs.
            ' They are disabled again only when the check returns true.
            mskDtAdmissao.Enabled = True
            picGeral.Enabled = True
            VB6Methods.DoEvents6()
            Flag = Objeto_msksqContrato_Leave(Form, "Manutenção Cadastral")
            ' Not on the Short result exits when it is 0. As with glfExiste, the result is
            ' expected to be 0 or -1.
            If Not Flag Then
                Exit Sub
            End If
            picGeral.Enabled = False
            mskDtAdmissao.Enabled = False

            ' The shared glbSQL global is reused here as scratch for the returned dates, so any
            ' previous query text in it is overwritten.
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
            mskDtAdmissao.Text = VB6Methods.Format6(glbSQL, "dd/mm/yyyy", 0, 0)

            ' The rescission date is shown only when the employee has one. An empty string hides
            ' the field.
            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")
            If glbSQL <> "" Then
                mskDtRescisao.Visible = True
                mskDtRescisao.Text = VB6Methods.Format6(glbSQL, "dd/mm/yyyy", 0, 0)
            Else
                mskDtRescisao.Visible = False
            End If

            glfCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdFilial")
            ' The filial code is padded with "000", so 7 is shown as "007 - " followed by its name
            ' from the Filial table.
            lblFilial.Caption = VB6Methods.Format6(glfCdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial", glfCdAux, "cdFilial", "nmFilial", "")

            glfCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "cdVinculoEmpregaticio")

            ' The employment-link code is formatted with "0", which shows it unpadded, for example
            ' "3 - " followed by its description.
            lbldsVinculoEmpregaticio.Caption = VB6Methods.Format6(glfCdAux, "0", 0, 0) & " - " & BuscaDescricao("VinculoEmpregaticio", glfCdAux, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

            glfCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdLocal")
            ' The local code in glfCdAux feeds both ProcuraLocal and LeituraLotacao, so the
            ' lotação has to be read before glfCdAux is overwritten with the situation code below.
            lblLocal.Caption = VB6Methods.Format6(glfCdAux, "000", 0, 0) & " - " & ProcuraLocal(glfCdAux)
            'Obtencao da Lotacao
            lblLota.Caption = LeituraLotacao(glfCdAux)

            'Leitura da situação funcional
            glfCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "inSituacaoFuncional")
            ' Situation 1, 2 or 3 sets the caption and calls AjustaPicTabs with the same number.
            ' Any other value, including an empty one (Val gives 0), blanks the caption and leaves
            ' only the general panel enabled.
            Select Case Val(glfCdAux)
                Case 1 'ATIVO
                    lblDsSituacaoFuncional.Caption = "Ativo"
                    AjustaPicTabs(1)
                Case 2 'INATIVO
                    lblDsSituacaoFuncional.Caption = "Inativo"
                    AjustaPicTabs(2)
                Case 3 'PENSÃO
                    lblDsSituacaoFuncional.Caption = "Pensão"
                    AjustaPicTabs(3)
                Case Else
                    lblDsSituacaoFuncional.Caption = ""
                    AjustaPicTabs(0)
            End Select
            ' LeCadastro runs after the tabs are set, and then the specific lookup is disabled
            ' while the record is loaded.
            LeCadastro()
            CmdBotaoConsultaEspecifica.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub mskTipoBeneficio_Leave()
        Try
            If supValidaCampo(mskTipoBeneficio) = False Then
                Exit Sub
            End If
            If Val(mskTipoBeneficio.Text) = 0 Then
                lblTipoBeneficio.Caption = ""
                Exit Sub
            End If

            lblTipoBeneficio.Caption = BuscaDescricao("TCPR2TipoBeneficio", mskTipoBeneficio.Text, "cdtpBeneficio", "DstpBeneficio", "")
            If lblTipoBeneficio.Caption = "" Then
                supSMsgBox("Tipo de Benefício não cadastrado.", vbCritical + vbOKOnly)
                supVoltaCampo(mskTipoBeneficio)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns dsLocal for a local code. It returns "" when no row matches and Nothing when the
    ''' query fails, and the recordset is closed in Finally in both found cases.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal) As String
        '**************************************************************************************
        'Papel: estabelecer onde estará deslocado determinado funcionário

        'Parametros: PLocal: variável com codigo do Local  - Integer
        '**************************************************************************************
        Dim rsLocal As DAORecordset = Nothing
        ' The code is concatenated into the SQL as is, so it has to be numeric text.
        If (Not supCreateRecordset("SELECT dsLocal FROM Local where cdLocal = " & PLocal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Static_Renamed, glbPlataforma, rsLocal)) = 0 Then
            With rsLocal
                Try
                    If Not .EOF Then
                        Return rsLocal("dsLocal").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
            Return ""
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Entering the matrícula or name field locks the admission date. Matrícula entry is then
    ''' handed to a shared routine.
    ''' </summary>
    Sub txtCdMatricula_Enter()
        Try
            mskDtAdmissao.Enabled = False
            Objeto_txtCdMatricula_Enter(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Objeto_txtCdMatricula_KeyDown(Form, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Lets through only Backspace (8) and the digits 0 to 9 (48 to 57). Any other key is replaced
    ''' with 0, which drops it. For example, "A" (65) becomes 0, and the change reaches the caller
    ''' because KeyAscii is ByRef.
    ''' </summary>
    Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short)
        Try
            'Verifica apenas se foram teclados números
            If KeyAscii = System.Windows.Forms.Keys.Back Then Exit Sub
            If KeyAscii < System.Windows.Forms.Keys.D0 Or KeyAscii > System.Windows.Forms.Keys.D9 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the matrícula field toward the specific lookup button skips the shared consistency
    ''' check. Otherwise the shared routine checks the typed matrícula.
    ''' </summary>
    Sub txtCdMatricula_Leave()
        Try
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub
            Objeto_Consistir_Campo_TxtCdMatricula(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNmFuncionario_Enter()
        Try
            mskDtAdmissao.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Objeto_txtNmFuncionario_KeyDown(Form, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The name field follows the same rule: the shared name check runs unless focus went to the
    ''' specific lookup button.
    ''' </summary>
    Sub txtNmFuncionario_Leave()
        Try
            If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then Exit Sub
            Objeto_TxtNmFuncionario(Form, 0, "Manutenção Cadastral")
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving each free-text field only runs supValidaCampo on it. Quoting and the single-space
    ''' default for empty fields are applied later, in Grava.
    ''' </summary>
    Sub txtNrAposentadoria_Leave()
        Try
            supValidaCampo(txtNrAposentadoria)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNrPensao_Leave()
        Try
            supValidaCampo(txtNrPensao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNrProtocolo_Leave()
        Try
            supValidaCampo(txtNrProtocolo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNrRegistroConselho_Leave()
        Try
            supValidaCampo(txtNrRegistroConselho)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtNrResolucao_Leave()
        Try
            supValidaCampo(txtNrResolucao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub txtSgConselhoClasse_Leave()
        Try
            supValidaCampo(txtSgConselhoClasse)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador, which the delegated Objeto_* routines receive back as
    ''' Form.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' Control references used by the handlers above, each handler named control_event after one of
    ''' these fields. The three picture boxes are the tab panels that AjustaPicTabs enables.
    ''' </summary>
    Public WithEvents picGeral As SUControls.ISUPictureBox
    Public WithEvents picAposentado As SUControls.ISUPictureBox
    Public WithEvents picPensionista As SUControls.ISUPictureBox
    Public WithEvents chkBeneficiarioAuxPrev As SUControls.ISUCheckBox
    Public WithEvents chkBeneficiarioIndenizacao As SUControls.ISUCheckBox
    Public WithEvents mskcdEntidadeOrigem As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents chkFundef As SUControls.ISUCheckBox
    Public WithEvents mskAgenteIntegracao As SUControls.ISUMask
    Public WithEvents lblAgenteIntegracao As SUControls.ISULabel
    Public WithEvents mskPercentual As SUControls.ISUMask
    Public WithEvents mskPercentualProv As SUControls.ISUMask
    Public WithEvents mskVinculoParentesco As SUControls.ISUMask
    Public WithEvents lblVinculoParentesco As SUControls.ISULabel
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskcdClasse As SUControls.ISUMask
    Public WithEvents txtNrAposentadoria As SUControls.ISUMask
    Public WithEvents txtNrPensao As SUControls.ISUMask
    Public WithEvents lbldsClasse As SUControls.ISULabel
    Public WithEvents mskcdRegime As SUControls.ISUMask
    Public WithEvents lbldsRegime As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFuncionarioAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdFuncionarioProximo As SUControls.ISUCommandButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.ISUCommandButton
    Public WithEvents mskTipoBeneficio As SUControls.ISUMask
    Public WithEvents lblTipoBeneficio As SUControls.ISULabel
    Public WithEvents txtSgConselhoClasse As SUControls.ISUMask
    Public WithEvents txtNrRegistroConselho As SUControls.ISUMask
    Public WithEvents txtNrProtocolo As SUControls.ISUMask
    Public WithEvents txtNrResolucao As SUControls.ISUMask
    Public WithEvents cmdPessoaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaPrimeira As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaProxima As SUControls.ISUCommandButton
    Public WithEvents cmdPessoaUltima As SUControls.ISUCommandButton
    Public WithEvents cmdGuiaAtivo As SUControls.ISUCommandButton
    Public WithEvents cmdGuiaGeral As SUControls.ISUCommandButton
    Public WithEvents cmdGuiaPensionista As SUControls.ISUCommandButton
    Public WithEvents cmdVoltaAtivo As SUControls.ISUCommandButton
    Public WithEvents cmdVoltaGeral As SUControls.ISUCommandButton
    Public WithEvents mskDtAdmissao As SUControls.ISUMask
    Public WithEvents mskDtRescisao As SUControls.ISUMask
    Public WithEvents lblFilial As SUControls.ISULabel
    Public WithEvents lblLocal As SUControls.ISULabel
    Public WithEvents lblLota As SUControls.ISULabel
    Public WithEvents lbldsVinculoEmpregaticio As SUControls.ISULabel
    Public WithEvents lblDsSituacaoFuncional As SUControls.ISULabel
End Class
