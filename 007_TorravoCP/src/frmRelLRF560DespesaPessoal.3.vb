' Manages a data-entry form for personnel-expense records. The form shows one of five overlapping
' frames, chosen by the table combo, and looks up entities and expense-nature codes against the
' EntidadeLRF and RelLRFDespesaPessoal tables. Form_Load reads the Parametros table to set
' locInstituicao and locIdPoder and fills the combos. It also creates glfNaturezaDespesa, which
' mskcdNivel_Leave later uses to format codes and resolve ids. Form_Paint clears the form once, on
' the first paint after load, and Form_Unload releases the nature objects. The methods share
' global state such as glbSnapShot, glbSQL and glbItemSelect, plus the form-level locIdPoder.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary

Partial Public Class frmRelLRF560DespesaPessoal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Swaps the visible frame by table index: 0 expenses, 1 accounts payable, 2 deductions, and 3
    ''' or 4 social-security or contribution. Each branch hides the other four frames and moves its
    ''' own frame to Top 1410, Left 120, so all the frames occupy the same spot.
    ''' </summary>
    Private Sub cmbTabela_Click() Handles cmbTabela.Click

        ' The year field is locked whenever the table index or the poder index is 2, before any
        ' frame is chosen.
        If cmbTabela.ListIndex = 2 Or cmbidPoder.ListIndex = 2 Then
            mskdtAno.Enabled = False
        Else
            mskdtAno.Enabled = True
        End If
        'Seleciona qual tabela deve ser mostrada na tela, conforme a opção selecionada na frmRelLRF500RGF
        If cmbTabela.ListIndex = 0 Then
            fraDespesa.Visible = True
            fraDeducao.Visible = False
            FraPrevidenciaria.Visible = False
            fraContas.Visible = False
            fraContribuicao.Visible = False

            'Seta a posição do Despesas Executadas no Form
            fraDespesa.Top = 1410
            fraDespesa.Left = 120

            lblMes.Visible = True
            mskdtMes.Visible = True
            SpndtMes.Visible = True
            lbldsMesExtenso.Visible = True

            ' Captions and row 11 are adjusted only for exercises up to 2017; from 2018 on the
            ' labels keep whatever text they already hold.
            If glbExercicio <= 2017 Then
                If cmbidPoder.ListIndex = 0 Then
                    lbl9.Caption = "Subsídio dos Vereadores:"
                    lbl10.Caption = "Subsídio por Sessão Extraordinária:"
                    lbl11.Visible = False
                    txtvlDespesa(11).Visible = False

                    ' The to-be-liquidated box of row 11 is hidden only when the movement year is
                    ' 2008 or later; earlier years leave it as it was.
                    If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2008 Then
                        txtvlALiquidar(11).Visible = False
                    End If
                Else
                    If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2005 Then
                        lbl9.Caption = "Subsídio do Prefeito e Vice:"
                        lbl10.Caption = "Subsídio Secretários Municipais:"
                    Else
                        lbl9.Caption = "Subsídio do Prefeito:"
                        lbl10.Caption = "Subsídio Secretários Municipais:"
                        lbl11.Visible = True
                        txtvlDespesa(11).Visible = True
                    End If
                End If
            End If

        ElseIf cmbTabela.ListIndex = 1 Then
            fraContas.Visible = True
            fraDespesa.Visible = False
            FraPrevidenciaria.Visible = False
            fraDeducao.Visible = False
            fraContribuicao.Visible = False

            'Seta a posição do Contas a Pagar no Form
            fraContas.Top = 1410
            fraContas.Left = 120

            'Procedimento para setar itens do combo Conta
            subSetItensConta()
            lblMes.Visible = False
            mskdtMes.Visible = False
            SpndtMes.Visible = False
            lbldsMesExtenso.Visible = False

            ' Accounts payable defaults the year to the movement year, while deductions use the
            ' previous year. For example, a movement date in 2010 gives 2010 here and 2009 in the
            ' deductions branch.
            mskdtAno.Text = CType(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento), String)

        ElseIf cmbTabela.ListIndex = 2 Then
            fraContas.Visible = False
            fraDespesa.Visible = False
            FraPrevidenciaria.Visible = False
            fraContribuicao.Visible = False
            fraDeducao.Visible = True

            'Seta a posição das deduções no Form
            fraDeducao.Top = 1410
            fraDeducao.Left = 120

            lblMes.Visible = True
            mskdtMes.Visible = True
            SpndtMes.Visible = True
            lbldsMesExtenso.Visible = True

            mskdtAno.Text = CType(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) - 1, String)

        ElseIf cmbTabela.ListIndex = 3 Or cmbTabela.ListIndex = 4 Then
            ' Indexes 3 and 4 share this branch, and the frame is picked by the item's exact text
            ' rather than its position. Renaming that combo item would therefore send it to the
            ' social-security frame instead.
            If cmbTabela.List(cmbTabela.ListIndex) <> "5-Contribuição Patronal Exercício Anterior" Then
                fraDespesa.Visible = False
                fraContas.Visible = False
                fraDeducao.Visible = False
                fraContribuicao.Visible = False
                FraPrevidenciaria.Visible = True

                'Seta a posição do Restos Pagar no Form
                FraPrevidenciaria.Top = 1410
                FraPrevidenciaria.Left = 120


                lblMes.Visible = True
                mskdtMes.Visible = True
                SpndtMes.Visible = True
                lbldsMesExtenso.Visible = True
            Else
                fraContas.Visible = False
                fraDespesa.Visible = False
                FraPrevidenciaria.Visible = False
                fraDeducao.Visible = False
                fraContribuicao.Visible = True


                'Seta a posição do Restos Pagar no Form
                fraContribuicao.Top = 1410
                fraContribuicao.Left = 120


                lblMes.Visible = True
                mskdtMes.Visible = True
                SpndtMes.Visible = True
                lbldsMesExtenso.Visible = True

                ' Contribution boxes 1 to 5 are read-only for poder index 0 and editable
                ' otherwise. The loop uses the global glbInd as its counter, so any value held
                ' there is overwritten.
                If cmbidPoder.ListIndex = 0 Then
                    For glbInd = 1 To 5
                        txtVlContribuicao(glbInd).Enabled = False
                    Next glbInd
                Else
                    For glbInd = 1 To 5
                        txtVlContribuicao(glbInd).Enabled = True
                    Next glbInd
                End If
            End If
        End If


        ' Month controls are re-enabled for every table except 1, whose month controls were hidden
        ' above. Text2 is editable only for table 1.
        If Not cmbTabela.ListIndex = 1 Then
            mskdtMes.Enabled = True
            SpndtMes.Enabled = True
        End If

        If cmbTabela.ListIndex = 1 Then
            Text2.Enabled = True
        Else
            Text2.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Repeats the enable rules from the Click handler when focus leaves the combo, so the state
    ''' also holds if the index changed without a click.
    ''' </summary>
    Private Sub cmbTabela_Leave() Handles cmbTabela.Leave

        If Not cmbTabela.ListIndex = 1 Then
            mskdtMes.Enabled = True
            SpndtMes.Enabled = True
        End If

        If cmbTabela.ListIndex = 1 Then
            Text2.Enabled = True
        Else
            Text2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Opens the expense-nature lookup, limited to natures already stored in RelLRFDespesaPessoal
    ''' for the current poder, account, entity, idTipo 1, dtMes 0 and the typed year.
    ''' </summary>
    Private Sub cmdConsultaConta_Click() Handles cmdConsultaConta.Click

        Dim Consulta As clsConsulta
        Dim NDConta As String
        Dim n As Short

        Try
            Consulta = New clsConsulta

            Consulta.Tipo = enuTipoConsulta.NaturezaDespesa
            Consulta.DataVigencia = "01/01/" & glbExercicio
            Consulta.SelecaoMultipla = False

            ' The table is qualified with the exercise database, built from glbPrefixoSql, "cpe"
            ' and glbExercicio; with exercise 2010 the name contains cpe2010.
            NDConta = "PPANATDES.idNaturezaDespesa in (SELECT RelDP.idNaturezaDespesa FROM " & glbPrefixoSql & "cpe" & glbExercicio & ".dbo.RelLRFDespesaPessoal AS RelDP WHERE idPoder = " & locIdPoder
            ' The account code is normally the combo position plus one, so the third item gives
            ' cdConta 3. The MG "Despesas de Exercícios Anteriores" item is forced to 13 and the
            ' Rio PASEP item to 14, whatever their position. This mapping must stay identical to
            ' the one in mskcdNivel_Leave.
            If (glbUFPrefeitura = "MG") And (cmbConta.Text = "Despesas de Exercícios Anteriores") Then
                NDConta = NDConta & " AND cdConta = 13"
            ElseIf funIsPrefeituraRioJaneiro() And (cmbConta.Text = "PASEP") Then
                ' cd conta alterada para 14
                NDConta = NDConta & " AND cdConta = 14"
            Else
                NDConta = NDConta & " AND cdConta = " & (cmbConta.ListIndex + 1)
            End If
            NDConta = NDConta & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " AND idTipo = 1"
            NDConta = NDConta & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text) & ")"
            Consulta.Where = NDConta

            ' On a selection, the unmasked code goes into mskcdNivel and glbItemSelect is reset. A
            ' TAB is then sent to move focus onward.
            If Consulta.Consultar(0) Then
                mskcdNivel.Text = supTiraMascara(Consulta.Registros.FieldByName("cdNaturezaDespesa").AsString, n)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            Consulta = Nothing
        Catch excr As Exception
            ' Any failure in building or running the lookup is reported as a translated error
            ' message with icon code 16, and the form stays as it was.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub cmdConsultaConta_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles cmdConsultaConta.MouseDown
    End Sub

    ''' <summary>
    ''' The PASEP label and box appear only for the Rio prefecture. The extra account item is
    ''' appended at the end of cmbConta only for MG with a movement year of 2008 or later, which is
    ''' why that item is matched by text elsewhere.
    ''' </summary>
    Private Sub subAjustarForm()

        If funIsPrefeituraRioJaneiro() Then
            lblPASEP.Visible = True
            txtValorPASEP.Visible = True
        End If

        If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" Then
            cmbConta.AddItem("Despesas de Exercícios Anteriores", -1)
        End If

    End Sub

    ''' <summary>
    ''' The combos are filled before the year default and the Parametros read. subAjustarForm runs
    ''' after subSetItensConta, so its appended account item follows the standard items.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subSetHelpContextID()
        Call subSetItensPoder()

        Call subSetItensTabela()

        mskdtAno.Text = CType(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) - 1, String)


        'Inicializa a variável global com o código do Poder
        locIdPoder = 0

        ' Everything below runs only when Parametros opens. That includes creating the nature
        ' objects that mskcdNivel_Leave depends on and setting the Tag that triggers clearing.
        If supCreateRecordset("Parametros", enuSnapShot, glbDatabaseCP, glbDataBaseCPODBC, enuReadOnly, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' If Parametros has no rows, locInstituicao keeps its previous value.
                locInstituicao = glbSnapShot("idTipoInstituicao").Value
            End If

            glbSnapShot.Close()

            'Tirar as labels e as máscaras se a instituição não for do poder executivo
            If locInstituicao <> 1 Then
                Label1.Visible = False
                cmbidPoder.Visible = False
                Label2.Visible = False
                mskcdEntidade.Visible = False
            End If

            'Inicializa o código do Poder de acordo com o tipo de instituição
            If locInstituicao = 2 Then
                locIdPoder = 1
                cmbidPoder.ListIndex = 0
                locIdPoder = 1
            ElseIf locInstituicao > 2 Then
                locIdPoder = 3
                cmbidPoder.ListIndex = 0
                locIdPoder = 3
            End If

            subSetItensConta()
            subSetLabelConta()

            'Método para ajustes no form
            subAjustarForm()

            'Nova regra de máscara da Natureza da Despesa
            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2005 Then
                'Adaptar a máscara para o exercício de 2004 
                mskcdNivel.MaxLength = 8
                mskcdNivel.Mask = "########"
            End If

            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2008 Then
                Label15.Caption = "Valor Liquidado"
            End If


            ' The nature object is loaded with the validity in force on 1 January of the exercise.
            ' mskcdNivel_Leave reads its mask formatting and its validity id.
            glfNaturezaDespesa = New clsNaturezaDespesa
            glfBDNaturezaDespesa = New clsObjBancoDados
            Call glfBDNaturezaDespesa.Inicializar(glfNaturezaDespesa, enuBancoFinanceira.CP)
            Call glfNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & glbExercicio)

            Call supTornaLabelTransparente(Me)
            Call supAtribuiPermissaoBotoes(Me)
            Call supCentralizaForm(Me)

            ' Marks the first paint: Form_Paint clears the form, then empties Tag so later
            ' repaints do not clear the fields again.
            Tag = "#LIMPAR#"

        End If

    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        If Tag = "#LIMPAR#" Then
            Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Releases the two nature objects created in Form_Load; the form is hidden first.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()

        glfNaturezaDespesa = Nothing
        glfBDNaturezaDespesa = Nothing

    End Sub

    ''' <summary>
    ''' Fills the global lookup settings and then calls sugConsultaTabela. Platform 1 uses the
    ''' database name, and any other platform uses the ODBC connect string. Entities with
    ''' institution type 2 are excluded from the list.
    ''' </summary>
    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick

        If glbPlataforma <> 1 Then
            glbConnect = glbDataBaseCPODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseCP
        End If

        glbTituloConsulta = "Entidade"
        glbNomeTabela = "EntidadeLRF"
        glbCampo = "cdEntidade @nmEntidade"
        glbRetorno = "cdEntidade"
        glbSQL = "SELECT cdEntidade, nmEntidade FROM EntidadeLRF WHERE idTipoInstituicao <> 2 ORDER BY cdEntidade"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"
        Call sugConsultaTabela(glbSQL)

        ' A non-empty selection becomes the entity code and is cleared. TAB then moves focus, so
        ' the entity is validated on leave.
        If glbItemSelect <> "" Then
            mskcdEntidade.Text = CType(glbItemSelect, String)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Shows the entity name for the typed code. An unknown code raises a message, returns focus to
    ''' the field and stops. The snapshot is closed on both paths.
    ''' </summary>
    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave
        Dim locUnidadeGestora As Integer

        If supValidaCampo(mskcdEntidade) Then
            If supCampoPreenchido(mskcdEntidade) Then
                glbSQL = "Select cdUnidadeGestora, nmEntidade From EntidadeLRF Where cdEntidade = " & Val(mskcdEntidade.Text)
                If supCreateRecordset(glbSQL, enuSnapShot, glbDatabaseCP, glbDataBaseCPODBC, enuReadOnly, glbPlataforma) Then
                    If Not glbSnapShot.EOF Then
                        lbldsEntidade.Caption = CType(glbSnapShot("nmEntidade").Value, String)
                        locUnidadeGestora = glbSnapShot("cdUnidadeGestora").Value
                    Else
                        glbSnapShot.Close()
                        supSMsgBox("M1161 - Entidade não cadastrada!", 48)
                        supVoltaCampo(mskcdEntidade)
                        Exit Sub
                    End If

                    glbSnapShot.Close()

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' The lookup admits only codes whose level 1 is 3, whose level 2 is 1 or 3, and whose level 4
    ''' is one of the listed values. For example, a code with levels 3, 1, x, 11 passes, but one
    ''' with level 2 equal to 2 is rejected.
    ''' </summary>
    Private Sub mskcdNivel_ButtonClick() Handles mskcdNivel.ButtonClick

        Dim Consulta As clsConsulta
        Dim NDR As String

        Dim n As Short

        Try
            Consulta = New clsConsulta

            Consulta.Tipo = enuTipoConsulta.NaturezaDespesa
            Consulta.DataVigencia = "01/01/" & glbExercicio
            Consulta.SelecaoMultipla = False

            NDR = "dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3 And (dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1 Or dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 3) And "

            ' Versão para 12 níveis
            NDR = NDR & "(dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 01 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 03 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 04 OR "
            NDR = NDR & "dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 07 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 09 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 11 OR "
            NDR = NDR & "dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 13 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 16 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 91 OR "
            NDR = NDR & "dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 92 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 94 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 96 OR "
            NDR = NDR & "dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 34 OR dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 47) "

            Consulta.Where = NDR

            If Consulta.Consultar(0) Then
                mskcdNivel.Text = supTiraMascara(Consulta.Registros.FieldByName("cdNaturezaDespesa").AsString, n)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            Consulta = Nothing
        Catch excr As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Formats the typed code and checks whether a row already exists for this poder, year, entity,
    ''' account and nature; if so, it enables Exclui. It then validates the category, description
    ''' and level. On success it locks the account choice and enables Grava.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave

        Dim Resultado As String
        Dim locResult As Integer

        If supValidaCampo(mskcdNivel) Then
            If supCampoPreenchido(mskcdNivel) Then
                Resultado = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(mskcdNivel.Text)

                'Atribui a Máscara ao controle
                mskcdNivel.Text = Resultado

                ' locResult acts as a found flag: it is 0 when no row was found, and assigning
                ' True stores -1.
                locResult = 0

                glbSQL = "Select * FROM RelLRFDespesaPessoal WHERE idPoder = " & locIdPoder & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 "
                If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                    glbSQL = glbSQL & " AND cdConta = 13"
                ElseIf funIsPrefeituraRioJaneiro() And cmbConta.Text = "PASEP" Then
                    glbSQL = glbSQL & " AND cdConta = 14"
                Else
                    glbSQL = glbSQL & " AND cdConta = " & (cmbConta.ListIndex + 1)
                End If
                ' The nature id is resolved from the typed code, the validity id of the loaded
                ' nature object and today's date.
                glbSQL = glbSQL & " AND idNaturezaDespesa = " & (fugRetornaidNaturezaDespesa(CType(mskcdNivel.Text, String), CType(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger, Integer), CType(Date.Now, Date)))
                glbSQL = glbSQL & " ORDER BY cdConta"


                If supCreateRecordset(glbSQL, enuSnapShot, glbDatabaseMvto, glbDatabaseMvtoODBC, enuReadOnly, glbPlataforma, snpRelTabela) Then

                    ' When a row exists, the field is rewritten from the stored id, so it shows
                    ' the stored code in mask form.
                    If Not snpRelTabela.EOF Then
                        locResult = True
                        sbbButtonBar.ButtonEnabled("Exclui") = True

                        mskcdNivel.Text = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(fugRetornacdNaturezaDespesa(CInt(snpRelTabela.Item("idNaturezaDespesa").Value)))

                    End If

                    ' All checks below run only when the query opened. If it fails to open, the
                    ' field keeps its formatted text without validation.
                    snpRelTabela.Close()

                    ' The category test uses Resultado, the formatted typed code, rather than the
                    ' field text that may have just been rewritten. A level 1 other than 3 empties
                    ' the field.
                    If funRetornaNivel(Resultado, 1) <> 3 Then
                        supSMsgBox("Categoria ecônomica inválida para despesa.", 48)
                        mskcdNivel.Text = ""
                        supVoltaCampo(mskcdNivel)
                        Exit Sub
                    End If

                    'Procedimento para setar label que irá mostrar descrição
                    lbldsCatEconomica.Caption = CType(fugRetornadsCatNaturezaDespesa(mskcdNivel.Text, ""), String)

                    ' An empty description is rejected only when no row was found, so an existing
                    ' row passes even without a description.
                    If lbldsCatEconomica.Caption = "" Then
                        If locResult = 0 Then
                            supSMsgBox("Natureza da Despesa inexistente.", 48)
                            supVoltaCampo(mskcdNivel)
                            Exit Sub
                        End If
                    End If

                    ' Verifica se o menor nível da natureza de despesa corresponde ao nível que a conta requere.
                    If funVerificaNivelSupInfCadastrado(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(mskcdNivel.Text)) Then
                        supVoltaCampo(mskcdNivel)
                        Exit Sub
                    End If

                    ' Once the nature is accepted, the account combo and its lookup button are
                    ' disabled, so the account cannot change under the chosen nature.
                    cmbConta.Enabled = False
                    cmdConsultaConta.Enabled = False

                    'Habilita ícone gravar
                    sbbButtonBar.ButtonEnabled("Grava") = True

                End If
            End If
        End If

    End Sub


End Class
