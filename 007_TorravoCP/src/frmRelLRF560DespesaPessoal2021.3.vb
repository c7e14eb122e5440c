' Drives a form for entering personal-expense report rows: the user picks a table option, power,
' entity and year, then an expense-nature level that is checked against rows already stored in
' RelLRFDespesaPessoal. Form_Load reads the institution type, fixes locIdPoder and creates the
' shared natureza objects (glfNaturezaDespesa, glfBDNaturezaDespesa) that the level checks depend
' on; Form_Unload releases them. The key fields are validated on Leave in screen order, and once
' the year passes they are locked. The level check then enables Grava (and Exclui when the row
' already exists). Queries share the global glbSnapShot or snpRelTabela recordsets, so each read
' closes its recordset before the next query opens.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Constants
Imports VBLibrary.modVB6
Imports VBLibrary.VB6SpecialMethods
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

    'Objetos da agenda de Referência
    'Atributos
    'Variaveis  para plano de conta  

    Private Sub cmbTabela_Click() Handles cmbTabela.Click

        ' The year stays editable for every option except index 2, which unlocks it only when the
        ' power combo is also at index 2.
        mskdtAno.Enabled = (cmbTabela.ListIndex <> 2 OrElse cmbidPoder.ListIndex = 2)

        ' Each option shows one tab page and hides the other two. Option 1 hides the month and
        ' forces the current exercise year; option 2 forces the previous one, so with exercise
        ' 2021 the year becomes 2020.
        If cmbTabela.ListIndex = 0 Then
            TabPage4.Visible = True
            TabPage4.Enabled = True
            TabPage5.Visible = False
            TabPage5.Enabled = False
            TabPage6.Visible = False
            TabPage6.Enabled = False
            SuTab1.SelectTab(0)
            mskdtMes.Visible = True
            SpndtMes.Visible = True
        ElseIf cmbTabela.ListIndex = 1 Then
            TabPage4.Visible = False
            TabPage4.Enabled = False
            TabPage5.Visible = False
            TabPage5.Enabled = False
            TabPage6.Visible = True
            TabPage6.Enabled = True
            SuTab1.SelectTab(1)
            ' The account list is reloaded whenever option 1 is chosen.
            subSetItensConta()
            mskdtMes.Visible = False
            SpndtMes.Visible = False
            mskdtAno.Text = glbExercicio
        ElseIf cmbTabela.ListIndex = 2 Then
            TabPage4.Visible = False
            TabPage4.Enabled = False
            TabPage5.Visible = True
            TabPage5.Enabled = True
            TabPage6.Visible = False
            TabPage6.Enabled = False
            SuTab1.SelectTab(2)
            mskdtMes.Visible = True
            SpndtMes.Visible = True
            mskdtAno.Text = glbExercicio - 1
        End If
        ' The month re-enable and the Text2 rule repeat in cmbTabela_Leave, so both events leave
        ' the same state.
        If cmbTabela.ListIndex <> 1 Then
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
    ''' Applies the same enablement as the end of cmbTabela_Click, for when focus leaves the combo
    ''' without a click.
    ''' </summary>
    Private Sub cmbTabela_Leave() Handles cmbTabela.Leave
        If cmbTabela.ListIndex <> 1 Then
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
    ''' Runs once from Form_Load after the account list is filled.
    ''' </summary>
    Private Sub subAjustarForm()

        If funIsPrefeituraRioJaneiro() = True Then
            'RIO JANEIRO LINHA DE PASEP LINHA 54

            txtValorPASEP.Visible = True

        End If

        ' This added item is later recognised by its text and mapped to account 13 in the level
        ' queries.
        If glbExercicio >= 2008 And glbUFPrefeitura = "MG" Then
            cmbConta.AddItem("Despesas de Exercícios Anteriores", -1)
        End If

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        subSetItensPoder()
        subSetItensTabela()

        ' The year defaults to the previous exercise; cmbTabela_Click and mskdtAno_Leave may
        ' change it.
        mskdtAno.Text = glbExercicio - 1

        locIdPoder = 0

        ' If the Parametros read fails, Load stops here, so none of the setup below runs,
        ' including creation of the natureza objects.
        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF = False Then
            locInstituicao = glbSnapShot("idTipoInstituicao").Value
        End If
        glbSnapShot.Close()

        ' Only institution type 1 shows the power combo and the entity field; the other types use
        ' a fixed locIdPoder.
        If locInstituicao <> 1 Then 'Prefeitura
            Label1.Visible = False
            cmbidPoder.Visible = False
            mskcdEntidade.Visible = False
        End If
        If locInstituicao = 2 Then 'Camara

            ' locIdPoder is set again after ListIndex changes, so whatever runs on the index
            ' change, its final value is 1 (or 3 below).
            locIdPoder = 1
            cmbidPoder.ListIndex = 0
            locIdPoder = 1
        ElseIf locInstituicao > 2 Then
            locIdPoder = 3
            cmbidPoder.ListIndex = 0
            locIdPoder = 3
        End If
        'poe os itens em Conta sem estabelecer um índice porque
        'não tem data fixa definida
        subSetItensConta()

        subAjustarForm()

        If glbExercicio < 2005 Then
            mskcdNivel.MaxLength = 8
            mskcdNivel.Mask = "########"
        End If

        If glbExercicio >= 2008 Then
            Label15.Caption = "Valor Liquidado"
        End If

        'PASEP(MG)
        glfNaturezaDespesa = New clsNaturezaDespesa
        glfBDNaturezaDespesa = New clsObjBancoDados
        ' mskcdNivel_Leave and funVerificaNivelSupInfCadastrado read the vigência loaded on these
        ' objects, so they must exist before a level is typed.
        glfBDNaturezaDespesa.Inicializar(glfNaturezaDespesa, CType(6, enuBancoFinanceira))

        'Utiliza a data inicial da Agenda para Carregar Vigência
        glfNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & CStr(glbExercicio))


        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        ' The marker defers supLimpaForm to the first Paint, after Load has finished.
        Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        ' Clearing the tag makes the form clear only once, not on every repaint.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' The form is hidden before the shared natureza objects are released.
        Hide()
        'PASEP(MG)

        'Destroi objetos relacionados a Natureza da Despesa
        glfNaturezaDespesa = Nothing
        glfBDNaturezaDespesa = Nothing


    End Sub

    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick

        ' Platform 1 passes the database name to the lookup, and the other platforms pass the ODBC
        ' connect string; the unused one is blanked.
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
        ' The lookup lists every entity whose institution type is not 2.
        glbSQL = "SELECT cdEntidade, nmEntidade FROM EntidadeLRF WHERE idTipoInstituicao <> 2 ORDER BY cdEntidade"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"
        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            mskcdEntidade.Text = glbItemSelect
            ' The selection is reset so a later lookup does not reuse it, and TAB moves focus on
            ' so mskcdEntidade_Leave validates the chosen code.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave

        If supValidaCampo(mskcdEntidade) Then
            If supCampoPreenchido(mskcdEntidade) = True Then
                ' Val keeps only the leading number of the text, so the entity code always reaches
                ' the SQL as a number.
                glbSQL = "Select cdUnidadeGestora, " &
                          "nmEntidade From EntidadeLRF Where " &
                          "cdEntidade = " & Val(mskcdEntidade.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                Dim locUnidadeGestora As Integer

                If glbSnapShot.EOF = False Then
                    mskcdEntidade.Description = glbSnapShot("nmEntidade").Value
                    locUnidadeGestora = glbSnapShot("cdUnidadeGestora").Value
                Else
                    glbSnapShot.Close()
                    supSMsgBox("M1161 - Entidade não cadastrada!", vbExclamation)
                    supVoltaCampo(mskcdEntidade)
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the typed level in order: existing row, level-3 category, known description, no
    ''' registered parent or child. Only when every check passes are the account controls locked and
    ''' Grava enabled.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskcdNivel.Leave

        Dim locNivel As String = ""

        Dim locInclui As Short

        If supValidaCampo(mskcdNivel) Then
            If supCampoPreenchido(mskcdNivel) Then

                'Formata() Número de Nível
                locNivel = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(mskcdNivel.Text)
                mskcdNivel.Text = locNivel

                locInclui = VB_Zero
                ' Existing rows are matched by power, annual rows (dtMes = 0), year, entity,
                ' idTipo 1, account and natureza id.
                glbSQL = "Select * FROM RelLRFDespesaPessoal " &
                        "WHERE idPoder = " & locIdPoder & " " &
                        "AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)

                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 "

                ' Account 13 applies to the MG exercises-anteriores item and 14 to Rio's PASEP
                ' item; any other choice is mapped from the combo index.
                If glbExercicio >= 2008 And glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                    glbSQL = glbSQL & " AND cdConta = 13"
                ElseIf funIsPrefeituraRioJaneiro() = True And cmbConta.Text = "PASEP" Then
                    glbSQL = glbSQL & " AND cdConta = 14"
                Else
                    glbSQL = glbSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
                End If

                glbSQL = glbSQL & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(ByVal6(mskcdNivel.Text), ByVal6(CInt(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger)), #12/30/1899#)
                glbSQL = glbSQL & " ORDER BY cdConta"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpRelTabela) Then Exit Sub

                ' locInclui becomes -1 when the row exists. The field is then reformatted from the
                ' stored natureza id, and deleting is allowed.
                If snpRelTabela.EOF = False Then
                    locInclui = -1
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                    mskcdNivel.Text = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(fugRetornacdNaturezaDespesa(snpRelTabela("idNaturezaDespesa").Value))
                End If
                snpRelTabela.Close()

                ''verifica se nível é 3
                If funRetornaNivel(locNivel, 1) <> 3 Then
                    supSMsgBox("Categoria ecônomica inválida para despesa.", vbExclamation)
                    mskcdNivel.Text = ""
                    supVoltaCampo(mskcdNivel)
                    Exit Sub
                End If

                'verifica se existe
                mskcdNivel.Description = fugRetornadsCatNaturezaDespesa(mskcdNivel.Text, "")

                ' A blank description blocks only new rows. With locInclui 0, Not gives -1 and
                ' CBool gives True; with -1, Not gives 0, which is False.
                If String.IsNullOrWhiteSpace(mskcdNivel.Description) = True AndAlso CBool(Not locInclui) Then
                    supSMsgBox("Natureza da Despesa inexistente.", vbExclamation)
                    supVoltaCampo(mskcdNivel)
                    Exit Sub
                End If

                ''verifica se nível superior foi cadastrado
                If funVerificaNivelSupInfCadastrado(ByVal6(mskcdNivel.Text)) = True Then
                    supVoltaCampo(mskcdNivel)
                    Exit Sub
                End If

                ' Locking the account controls keeps the account used in these queries from
                ' changing before saving.
                cmbConta.Enabled = False
                cmdConsultaConta.Enabled = False

                sbbButtonBar.ButtonEnabled("Grava") = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True and shows a message when a parent, or else a child, of the chosen nature
    ''' already has a row under the same filters. It returns False when neither exists, and also
    ''' when a query cannot be opened.
    ''' </summary>
    Function funVerificaNivelSupInfCadastrado(ByRef parNaturezaDespesa As String) As Boolean

        Dim locSQL As String
        Dim locValor As String = ""
        Dim locIdPlanoConta As Integer

        locSQL = "Select cdNivel " &
               "FROM RelLRFDespesaPessoal "


        locIdPlanoConta = fugRetornaidNaturezaDespesa(parNaturezaDespesa, ByVal6(glfNaturezaDespesa.VigenciaBDNatDespesa.Dados.FieldByName(PPANaturezaDespesa.idNaturezaDespesaVigencia).AsInteger), #12/30/1899#)

        funVerificaNivelSupInfCadastrado = False

        ' Builds a comma-separated id list of the parent natures for the IN clause below.
        locValor = glfNaturezaDespesa.NaturezaDespesaPai(locIdPlanoConta).FieldByName("idNaturezaDespesa").Join(",")

        'PASEP (MG)

        locSQL = locSQL & " WHERE idPoder = " & locIdPoder & " " &
                        "AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)
        locSQL = locSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 "

        ' Unlike the caller, this branch tests only the state and the item text when choosing
        ' account 13.
        If glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
            locSQL = locSQL & " AND cdConta = 13"
        Else
            locSQL = locSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
        End If

        locSQL = locSQL & " AND idNaturezaDespesa in (" & locValor & ")"

        If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF = False Then
            If glbSnapShot.EOF = False Then
                supSMsgBox("A Natureza da Despesa escolhida tem nível superior cadastrado.", vbExclamation)
                glbSnapShot.Close()
                funVerificaNivelSupInfCadastrado = True
            End If
        Else
            glbSnapShot.Close()

            'verifica se há nível inferior cadastrado

            locValor = glfNaturezaDespesa(locIdPlanoConta).FieldByName("idNaturezaDespesa").Join(",")

            ' With no lower levels, "0" keeps the IN list from being empty, which would make the
            ' SQL invalid.
            If locValor = "" Then
                locValor = "0"
            End If

            locSQL = "Select cdNivel " &
                   "FROM RelLRFDespesaPessoal "

            locSQL = locSQL & " WHERE idPoder = " & locIdPoder & " " &
                            "AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)
            locSQL = locSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 "

            If glbUFPrefeitura = "MG" And cmbConta.Text = "Despesas de Exercícios Anteriores" Then
                locSQL = locSQL & " AND cdConta = 13"
            Else
                locSQL = locSQL & " AND cdConta = " & ObterCdContaDeCmbConta(cmbConta.ListIndex)
            End If

            locSQL = locSQL & " AND idNaturezaDespesa in (" & locValor & ")"

            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then

                Exit Function
            End If
            ' A child counts only when the first matching row's cdNivel is numerically greater
            ' than Val of the field text.
            If glbSnapShot.EOF = False AndAlso glbSnapShot("cdNivel").Value > Val(mskcdNivel.Text) Then
                supSMsgBox("A Natureza da Despesa escolhida tem nível inferior cadastrado.", vbExclamation)
                glbSnapShot.Close()

                funVerificaNivelSupInfCadastrado = True

            Else
                glbSnapShot.Close()
            End If
        End If

    End Function


    ''' <summary>
    ''' The year is validated only after the entity is filled, when power index 2 is selected
    ''' outside SP.
    ''' </summary>
    Private Sub mskdtAno_Leave() Handles mskdtAno.Leave
        If supValidaCampo(mskdtAno) Then
            If supCampoPreenchido(mskdtAno) = True Then
                If Not (cmbidPoder.ListIndex = 2 And glbUFPrefeitura <> "SP") OrElse supCampoPreenchido(mskcdEntidade) Then

                    ' A year before the exercise cannot use option 1, so the option falls back to
                    ' 0.
                    If cmbTabela.ListIndex = 1 And Val(mskdtAno.Text) < glbExercicio Then
                        cmbTabela.ListIndex = 0
                    End If
                    ' Only the exercise year or the one before it is accepted; with exercise 2021
                    ' the valid years are 2020 and 2021.
                    If Val(mskdtAno.Text) > glbExercicio Or Val(mskdtAno.Text) < glbExercicio - 1 Then
                        supSMsgBox("M1601 - Ano inválido!", vbExclamation)
                        supVoltaCampo(mskdtAno)
                        Exit Sub
                    End If
                    If cmbTabela.ListIndex = 2 AndAlso (Val(mskdtAno.Text) <> glbExercicio - 1 And Val(mskdtAno.Text) <> glbExercicio) Then
                        supSMsgBox("Ano inválido para opção selecionada!", vbExclamation)
                        supVoltaCampo(mskdtAno)
                        Exit Sub
                    End If
                    ' After a valid year, power, entity, option and year are locked, so the key
                    ' the level queries use stays fixed.
                    cmbidPoder.Enabled = False
                    mskcdEntidade.Enabled = False
                    cmbTabela.Enabled = False
                    mskdtAno.Enabled = False
                End If
            End If
        End If
    End Sub

End Class
