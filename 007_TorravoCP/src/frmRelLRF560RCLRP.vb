' Maintains RelLRFRCLAnalitica, which links a 12-digit revenue nature code (cdNivel) and a
' previous code (cdNivelAnterior) to a type (idTipo, the cmbTabela index + 1) and an account
' (cdConta, derived from the cmbConta index). Choosing a type refills the account list through
' subPreencheComboConta. The nature code is then typed or picked, and leaving its field validates
' the code against the type, loads its description and any existing link, locks the key fields,
' and enables Grava and, when a link exists, Exclui. Grava inserts or updates the link after a
' parent/child consistency check, Exclui deletes it, and Imprime prints all links. Every query is
' built in the global glbSQL and the shared snpRelTabela recordset is reopened by each handler;
' when SISTEMA_ENTRADA equals "IAcetil" the form is pinned to the third type and its single
' account.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUTELA
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFuncoes
Imports SUControls
Imports GARMETIX.Financeira.CP.Aplicacao


Partial Public Class frmRelLRF560RCLRP
    Inherits SUForm

    ''' <summary>
    ''' Recordset shared by Exclui, Grava, Imprime and the nature-code Leave handler; each of them
    ''' reopens it through supCreateRecordset, replacing whatever the previous handler left in it.
    ''' </summary>
    Dim snpRelTabela As DAORecordset
    ''' <summary>
    ''' Passed as the second argument of every supTiraMascara call in the form; no shown code
    ''' assigns it.
    ''' </summary>
    Dim locNivelRetorno As Integer

    ''' <summary>
    ''' The constructor delegates to InitializeComponents, so designer setup runs between raising
    ''' and lowering ObjectIsInitializing.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Keeps the account combo from staying without a selection: a click that leaves ListIndex at
    ''' -1 falls back to the first item.
    ''' </summary>
    Private Sub cmbConta_Click() Handles cmbConta.Click
        If (cmbConta.ListIndex = -1) Then
            cmbConta.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' F2 opens the linked-natures lookup. Focus is moved to cmdConsultaTabela first because its
    ''' Click handler does nothing unless that button is the active control.
    ''' </summary>
    Private Sub cmbConta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cmbConta.KeyDown
        If (KeyCode = vbKeyF2) Then
            supVoltaCampo(cmdConsultaTabela)
            cmdConsultaTabela.Value = True
        End If
    End Sub

    ''' <summary>
    ''' Once supValidaCampo accepts the account, a missing selection defaults to the first item.
    ''' Outside "IAcetil" mode the combo is then locked so the account cannot change while the
    ''' nature is entered; sbbButtonBar_Limpa unlocks it again.
    ''' </summary>
    Private Sub cmbConta_Leave() Handles cmbConta.Leave
        If (supValidaCampo(cmbConta) = True) Then

            If (cmbConta.ListIndex = -1) Then
                cmbConta.ListIndex = 0
            End If

            If SISTEMA_ENTRADA <> "IAcetil" Then
                cmbConta.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the account list for the selected type. Item positions matter because other
    ''' handlers turn cmbConta.ListIndex into the stored cdConta, and the items added here depend on
    ''' the movement year and on glbUFPrefeitura.
    ''' </summary>
    Private Sub subPreencheComboConta()
        cmbConta.Clear()

        ' Type index 0 gets four fixed accounts, so cdConta 1 to 4 come straight from index + 1.
        If (cmbTabela.ListIndex = 0) Then
            cmbConta.AddItem("1-IPTU", -1)
            cmbConta.AddItem("2-ITBI", -1)
            cmbConta.AddItem("3-ISS", -1)
            cmbConta.AddItem("4-IRRF", -1)
        ElseIf (cmbTabela.ListIndex = 1) Then
            ' Transfer accounts go through sugInsereRegistroCombo with the account number as third
            ' argument; fugRetornaValorCombo later reads a value back from this combo to recognise
            ' account 6.
            sugInsereRegistroCombo(cmbConta, "1-Cota-Parte FPM", 1)
            sugInsereRegistroCombo(cmbConta, "2-Cota-Parte ICMS", 2)
            sugInsereRegistroCombo(cmbConta, "3-Cota-Parte IPVA", 3)
            ' Account 4 keeps its number; only its label changes from FUNDEF to FUNDEB from 2007
            ' on.
            If (Year(glbDtMovimento) >= 2007) Then
                sugInsereRegistroCombo(cmbConta, "4-Transferências do FUNDEB", 4)
            Else
                sugInsereRegistroCombo(cmbConta, "4-Transferências do FUNDEF", 4)
            End If

            ' In MG from 2006 on the list has no gaps: for example, MG in 2010 yields items 1 to
            ' 10 at indexes 0 to 9, so index + 1 equals the account number.
            If Year(glbDtMovimento) >= 2006 And (glbUFPrefeitura = "MG") Then
                sugInsereRegistroCombo(cmbConta, "5-Cota-Parte IPI", 5)
                sugInsereRegistroCombo(cmbConta, "6-Transferências de Convênios", 6)
                ' MG only receives accounts 7 to 10 from 2009 on.
                If Year(glbDtMovimento) >= 2009 Then
                    sugInsereRegistroCombo(cmbConta, "7-Cota Parte do ITR", 7)
                    sugInsereRegistroCombo(cmbConta, "8-Transferências da LC 87/1996", 8)
                    sugInsereRegistroCombo(cmbConta, "9-Transferências da LC 61/1989", 9)
                    sugInsereRegistroCombo(cmbConta, "10-Cota-Parte FPM (EC 55/2007)", 10)
                End If
            ElseIf Year(glbDtMovimento) >= 2007 Then
                ' Outside MG item 5 is never added, so from 2007 the list jumps from 4 to 6. For
                ' example, outside MG in 2010 index 4 is item 6 and index 8 is item 10, which is
                ' why the other handlers store index + 2 for index 4 and above.
                sugInsereRegistroCombo(cmbConta, "6-Transferências de Convênios", 6)
                ' Outside MG the ITR and the two LC transfers appear from 2008 on, and the EC
                ' 55/2007 item from 2009 on.
                If Year(glbDtMovimento) >= 2008 Then
                    sugInsereRegistroCombo(cmbConta, "7-Cota Parte do ITR", 7)
                    sugInsereRegistroCombo(cmbConta, "8-Transferências da LC 87/1996", 8)
                    sugInsereRegistroCombo(cmbConta, "9-Transferências da LC 61/1989", 9)
                End If
                If (Year(glbDtMovimento) >= 2009) Then
                    sugInsereRegistroCombo(cmbConta, "10-Cota-Parte FPM (EC 55/2007)", 10)
                End If
            End If

            ' Item 11 is appended in both branches from 2015 on. Outside MG it sits at index 9 (9
            ' + 2 = 11); in MG it sits at index 10 (10 + 1 = 11).
            If (Year(glbDtMovimento) >= 2015) Then
                sugInsereRegistroCombo(cmbConta, "11-Cota-Parte FPM (EC 84/2014)", 11)
            End If

        ElseIf (cmbTabela.ListIndex = 2) Then
            ' The third type has a single account, which is always stored as cdConta 1.
            cmbConta.Clear()
            cmbConta.AddItem("1-Aplicações Financeiras", -1)
        End If

    End Sub
    ''' <summary>
    ''' A new type makes the old account list meaningless, so the list is rebuilt and its first
    ''' account selected.
    ''' </summary>
    Private Sub cmbTabela_Click() Handles cmbTabela.Click

        subPreencheComboConta()

        cmbConta.ListIndex = 0
    End Sub
    ''' <summary>
    ''' The list is also refilled on entry, so it matches the type even before a click or Leave has
    ''' happened.
    ''' </summary>
    Private Sub cmbTabela_Enter() Handles cmbTabela.Enter

        subPreencheComboConta()

    End Sub

    ''' <summary>
    ''' Works like the account Leave handler. It defaults to the first type, refills the account
    ''' list and resets it to the first item. Outside "IAcetil" mode it then locks the type and
    ''' moves focus to the account combo.
    ''' </summary>
    Private Sub cmbTabela_Leave() Handles cmbTabela.Leave

        If (supValidaCampo(cmbTabela) = True) Then
            If (cmbTabela.ListIndex = -1) Then
                cmbTabela.ListIndex = 0
            End If

            subPreencheComboConta()

            cmbConta.ListIndex = 0

            If SISTEMA_ENTRADA <> "IAcetil" Then
                cmbTabela.Enabled = False
                supVoltaCampo(cmbConta)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the natures already linked to the current type and account through the generic lookup,
    ''' which is driven by the glb* settings assigned below. The body only runs when the button is
    ''' the active control, so a Click raised while focus is elsewhere has no effect.
    ''' </summary>
    Private Sub cmdConsultaTabela_Click() Handles cmdConsultaTabela.Click

        Dim locTipoRetorno As Short

        If (ActiveControl6 Is cmdConsultaTabela) Then
            ' Platform 1 opens the lookup by database name; other platforms pass the ODBC connect
            ' string instead.
            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            glbTituloConsulta = "Natureza da Receita"
            glbNomeTabela = "RelLRFRCLAnalitica"
            glbNomeColunas = "[Categoria] [Descrição]"
            glbCampo = "@Nivel dsCatEconomica"
            glbRetorno = "Nivel"
            glbTamanhoColunas = "22 40"

            ' The account index is saved before sugConsultaTabela so the account used to build the
            ' query can be put back afterwards.
            locTipoRetorno = cmbConta.ListIndex

            ' Platforms 1 and 3 format cdNivel with COMPLETA and a dotted mask; platform 2 returns
            ' its first 12 characters as text.
            If (glbPlataforma = 1) Or (glbPlataforma = 3) Then
                glbSQL = "SELECT COMPLETA(cdNivel, '####\.##\.##\.##\.##') AS Nivel, "
            ElseIf (glbPlataforma = 2) Then
                glbSQL = "SELECT SUBSTRING(CONVERT(varchar,cdNivel),1,12) AS Nivel, "
            End If
            glbSQL = glbSQL & "dsCatEconomica "
            glbSQL = glbSQL & "FROM RelLRFRCLAnalitica, QueryCatEconomica "
            glbSQL = glbSQL & "WHERE RelLRFRCLAnalitica.idTipo = " & cmbTabela.ListIndex + 1


            ' Turns the combo index into cdConta. For example, outside MG in 2010, index 4
            ' ("6-Transferências de Convênios") becomes 4 + 2 = 6, while index 2 becomes 3.
            If (cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG") Then
                'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
                'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
                'por isso pega o index do Combo de Receita + 2
                'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
                glbSQL = glbSQL & " AND RelLRFRCLAnalitica.cdConta = " & cmbConta.ListIndex + 2
            Else
                'Caso contrário, basta pegar o index do Combo de Receita + 1
                glbSQL = glbSQL & " AND RelLRFRCLAnalitica.cdConta = " & cmbConta.ListIndex + 1
            End If

            ' Joins each link to its description by splitting cdNivel into eight levels of 1, 1,
            ' 1, 1, 2, 2, 2 and 2 digits, which together cover all 12 digits.
            glbSQL = glbSQL & " AND cdCategoriaNivel1 = SUBSTRING(CONVERT(VARCHAR, cdNivel), 1,1) AND cdCategoriaNivel2 = SUBSTRING(CONVERT(VARCHAR, cdNivel),2,1)"
            glbSQL = glbSQL & " AND cdCategoriaNivel3 = SUBSTRING(CONVERT(VARCHAR, cdNivel), 3,1) AND cdCategoriaNivel4 = SUBSTRING(CONVERT(VARCHAR, cdNivel),4,1)"
            glbSQL = glbSQL & " AND cdCategoriaNivel5 = SUBSTRING(CONVERT(VARCHAR, cdNivel), 5,2) AND cdCategoriaNivel6 = SUBSTRING(CONVERT(VARCHAR, cdNivel), 7,2)"
            glbSQL = glbSQL & " AND cdCategoriaNivel7 = SUBSTRING(CONVERT(VARCHAR, cdNivel), 9,2) AND cdCategoriaNivel8 = SUBSTRING(CONVERT(VARCHAR, cdNivel), 11,2)"
            glbSQL = glbSQL & " ORDER BY cdNivel"

            Call sugConsultaTabela(glbSQL)

            ' An empty glbItemSelect means the lookup closed without a choice, so the fields stay
            ' as they were.
            If (glbItemSelect <> "") Then

                If SISTEMA_ENTRADA <> "IAcetil" Then
                    cmbConta.ListIndex = locTipoRetorno
                End If

                ' The selected row goes into the text box first and is then replaced by what
                ' supRetiraRetorno returns for the glbRetorno setting.
                txtcdCatEconomica.Text = glbItemSelect
                txtcdCatEconomica.Text = supRetiraRetorno()

                ' Reset so that a later lookup returning nothing is not mistaken for this
                ' selection.
                glbItemSelect = VB6VariantMethods.Null6

            End If
        End If
    End Sub
    Private Sub cmdConsultaTabela_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles cmdConsultaTabela.MouseDown
    End Sub

    ''' <summary>
    ''' In "IAcetil" mode every activation forces type index 2 and a one-item account list. The type
    ''' combo is enabled only long enough to set its index.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        If SISTEMA_ENTRADA = "IAcetil" Then
            cmbTabela.Enabled = True
            cmbTabela.ListIndex = 2
            cmbTabela.Enabled = False
            cmbConta.Clear()
            cmbConta.AddItem("1-Aplicações Financeiras", -1)
            cmbConta.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Registers button permissions, centres the form, gives the form and its entry controls one
    ''' help context, and loads the three types whose index + 1 becomes idTipo.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Me.HelpContextID = 3696
        cmbTabela.HelpContextID = 3696
        cmbConta.HelpContextID = 3696
        txtcdCatEconomica.HelpContextID = 3696
        txtCatAnterior.HelpContextID = 3696

        cmbTabela.AddItem("1-Receita Tributária", -1)
        cmbTabela.AddItem("2-Transferências Correntes", -1)
        cmbTabela.AddItem("3-Aplicações Financeiras", -1)

        Call supTornaLabelTransparente(Me)

        ' The tag marks the form so that the first Paint, not Load, clears it.
        Me.Tag = "#LIMPAR#"
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        ' The tag is removed before clearing, so supLimpaForm runs on the first paint only;
        ' KeyPreview is switched on at the same moment.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes the link for the current type, account and nature. The nature must be filled in, the
    ''' user must confirm and be authorised, and the row is looked up inside the transaction before
    ''' the DELETE runs.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' Verifica a digitação do campo atributo
        If supNumericoPreenchido(txtcdCatEconomica, False) = False Then Exit Sub

        On Error GoTo TrataErro

        If (Not (supConfirmaExclusao())) Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        Call sugBeginTrans()

        ' Val would read a dotted code such as 1721.01.01.00.00 as 1721.01, so the mask is removed
        ' before the text is used as cdNivel.
        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
        txtCatAnterior.Text = supTiraMascara(txtCatAnterior.Text, locNivelRetorno)

        glbSQL = "Select * From RelLRFRCLAnalitica "
        glbSQL = glbSQL & "WHERE idTipo = " & cmbTabela.ListIndex + 1

        If (cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG") Then
            'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
            'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
            'por isso pega o index do Combo de Receita + 2
            'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
            glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 2
        Else
            'Caso contrário, basta pegar o index do Combo de Receita + 1
            glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
        End If

        glbSQL = glbSQL & " AND cdNivel = " & Val(txtcdCatEconomica.Text)


        ' Read-only lookup of the exact link; if it cannot be opened, the transaction is rolled
        ' back before the shared error handler runs.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelTabela) Then
            Call sugRollBack()
            GoTo TrataErro
        End If

        ' The DELETE runs only when a matching row exists; otherwise the transaction is committed
        ' with no change.
        If Not (snpRelTabela.EOF) Then
            glbSQL = "DELETE FROM RelLRFRCLAnalitica "
            glbSQL = glbSQL & "WHERE idTipo = " & cmbTabela.ListIndex + 1

            If (cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG") Then
                'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
                'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
                'por isso pega o index do Combo de Receita + 2
                'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
                glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 2
            Else
                'Caso contrário, basta pegar o index do Combo de Receita + 1
                glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
            End If

            glbSQL = glbSQL & " AND cdNivel = " & Val(txtcdCatEconomica.Text)

            ' INSERT, UPDATE and DELETE statements go through supCreateRecordset with
            ' TipoRecordset.Dynaset and no target recordset.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Call sugRollBack()
                ' The recordset is closed here because the jump to TrataErro skips the Close
                ' below.
                snpRelTabela.Close()
                GoTo TrataErro
            End If

        End If

        snpRelTabela.Close()

        Call sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        ' A successful delete clears the form for the next entry.
        Call supLimpaForm(Me)

        Exit Sub

TrataErro:
        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, and 2
        ' clears the form and restores the pointer. Any other result ends the handler with nothing
        ' further done.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Saves the link for the current type, account and nature. First a consistency check against
    ''' natures already linked to the same type and account runs, outside any transaction, and can
    ''' abort the save. Then the code runs an INSERT, an UPDATE of cdNivelAnterior, or shows a
    ''' message when the nature already belongs to another type or account.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim locNaturezaFormatada As String = ""
        Dim locProcessar As Boolean
        Dim TCDespesa As New clsContainer
        Dim Flag As Boolean
        Dim FlagFilho As Boolean
        Dim FlagPai As Boolean
        Dim idx As Short
        Dim locDescricaoConta As String = ""
        Dim locDescricaoAnterior As String = ""

        ' Verifica a digitação do campo atributo
        If supNumericoPreenchido(txtcdCatEconomica, False) = False Then Exit Sub

        On Error GoTo TrataErro

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        ' The typed code is unmasked and reformatted to the revenue-nature mask; every prefix and
        ' level comparison below uses this formatted value.
        locNaturezaFormatada = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno), True, "")

        ' Creates the object and the recordset
        glbSQL = "SELECT cdNivel From RelLRFRCLAnalitica"
        ' Loads cdNivel for every link of this type and account that shares the first four levels
        ' of the new nature, which are the only rows the parent and child checks need.
        glbSQL = glbSQL & " Where RelLRFRCLAnalitica.idTipo = " & cmbTabela.ListIndex + 1
        glbSQL = glbSQL & " AND cdNivel Like '" & supTiraMascara(fugRetornaCdNaturezaReceitaDespesaAteNivel(locNaturezaFormatada, 4, False), locNivelRetorno) & "%'"

        If (cmbConta.ListIndex >= 4 And glbUFPrefeitura <> "MG") Then
            glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 2
        Else
            glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
        End If

        ' Retorna erro caso haja falha ao criar o recordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelTabela) Then
            Call sugRollBack()
            GoTo TrataErro
        End If

        ' The rows are copied into an in-memory container, and four computed columns are added so
        ' that LocateWhere can filter on formatted code, nature type and level.
        TCDespesa.LoadFromRecordset(snpRelTabela, False)
        TCDespesa.AddField("idTipo", enuContainerDataType.EngineInteger)
        TCDespesa.AddField("idNaturezaReceita", enuContainerDataType.EngineInteger)
        TCDespesa.AddField("cdNivelFormatado", enuContainerDataType.EngineText)
        TCDespesa.AddField("idNivel", enuContainerDataType.EngineInteger)

        TCDespesa.MoveFirst()

        ' For each loaded code, the loop formats it, looks up its nature id, derives the nature's
        ' type with fugRetornaidTipoNaturezaReceita, and derives its level under
        ' glbMascaraReceita.
        Do While Not (TCDespesa.EOF)
            TCDespesa.FieldByName("cdNivelFormatado").AsString = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, TCDespesa.FieldByName("cdNivel").AsString, True, "")
            TCDespesa.FieldByName("idNaturezaReceita").AsInteger = fugRetornaIdNaturezaReceita(VB6SpecialMethods.ByVal6(TCDespesa.FieldByName("cdNivelFormatado").AsString), 0, 0)
            TCDespesa.FieldByName("idTipo").AsInteger = fugRetornaidTipoNaturezaReceita(TCDespesa.FieldByName("idNaturezaReceita").AsInteger, "")
            TCDespesa.FieldByName("idNivel").AsInteger = fugRetornaNivelMascaraReceita(TCDespesa.FieldByName("cdNivelFormatado").AsString, glbMascaraReceita)

            TCDespesa.MoveNext()
        Loop

        ' Level of the nature being saved. A parent is a linked nature of lower level sharing one
        ' of its prefixes; a child or analytic match is one of higher level sharing its full
        ' prefix.
        Dim NivelReceita As Short = fugRetornaNivelMascaraReceita(locNaturezaFormatada, glbMascaraReceita)

        'Verifica se é Pai
        Dim tempLimite As Short = NivelReceita - 1
        ' Tests prefixes from level 3 up to one level below the new nature and stops at the first
        ' type-1 linked nature above it. For example, a level-6 nature tests its level 3, 4 and 5
        ' prefixes; at level 3 or below the loop does not run and FlagPai stays False.
        For idx = 3 To tempLimite

            FlagPai = TCDespesa.LocateWhere("cdNivelFormatado like '" & fugRetornaCdNaturezaReceitaDespesaAteNivel(locNaturezaFormatada, idx, False) & "%' AND idTipo = 1 AND idNivel < " & NivelReceita, True)

            If FlagPai = True Then
                Exit For
            End If

        Next

        'Verifica se é filho
        FlagFilho = TCDespesa.LocateWhere("cdNivelFormatado like '" & fugRetornaCdNaturezaReceitaDespesaAteNivel(locNaturezaFormatada, NivelReceita, False) & "%' " & _
                        " AND " & " idTipo = 1 AND idNivel > " & NivelReceita, True)

        'Verifica se é Analítica
        Flag = TCDespesa.LocateWhere("cdNivelFormatado like '" & fugRetornaCdNaturezaReceitaDespesaAteNivel(locNaturezaFormatada, NivelReceita, False) & "%' AND idTipo = 0 AND idNivel > " & NivelReceita, True)

        ' Se conta analítica, pai ou filho então avisar ao usuário
        If (FlagPai = True Or FlagFilho = True Or Flag = True) Then

            ' AVISAR que as alterações vão interferir!
            Call supSMsgBox("Existe natureza(s) de receita(s) analítica(s) e sintética(s) informada que poderá gerar inconsistências em relatórios.", vbExclamation)

            ' The warning ends the save before any transaction is opened, so there is nothing to
            ' roll back.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        ' The transaction covers only the existence check and the single INSERT or UPDATE that
        ' follows.
        Call sugBeginTrans()

        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
        txtCatAnterior.Text = supTiraMascara(txtCatAnterior.Text, locNivelRetorno)

        locProcessar = True

        'Verifica se registro pode ser inserido
        glbSQL = "Select * From RelLRFRCLAnalitica"
        ' The existence check filters on cdNivel alone, across every type and account, so a nature
        ' can be linked only once in the whole table.
        glbSQL = glbSQL & " WHERE cdNivel = " & Val(txtcdCatEconomica.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelTabela) Then
            Call sugRollBack()
            GoTo TrataErro
        End If

        ' No row means the nature is new, so it is inserted with the current type, the mapped
        ' account and the previous code. Val of an empty previous field gives 0, which Imprime
        ' prints as blank.
        If snpRelTabela.EOF = True Then
            'INSERT
            glbSQL = "INSERT INTO RelLRFRCLAnalitica ("
            glbSQL = glbSQL & "idTipo, cdConta, cdNivel, cdNivelAnterior) "

            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & cmbTabela.ListIndex + 1

            ' Uses the same index-to-account mapping: for example, outside MG in 2012, index 6
            ' ("8-Transferências da LC 87/1996") is stored as 8.
            If (cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG") Then
                'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
                'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
                'por isso pega o index do Combo de Receita + 2
                'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
                glbSQL = glbSQL & ", " & cmbConta.ListIndex + 2
            Else
                'Caso contrário, basta pegar o index do Combo de Receita + 1
                glbSQL = glbSQL & ", " & cmbConta.ListIndex + 1
            End If

            glbSQL = glbSQL & ", " & Val(txtcdCatEconomica.Text)
            glbSQL = glbSQL & ", " & Val(txtCatAnterior.Text)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Call sugRollBack()
                snpRelTabela.Close()
                GoTo TrataErro
            End If

        Else

            ' The nature already exists. It is updated only when the stored row has the current
            ' type and the account index + 1, and only cdNivelAnterior changes.
            If (snpRelTabela!idTipo.Value = (cmbTabela.ListIndex + 1) And snpRelTabela!cdConta.Value = (cmbConta.ListIndex + 1)) Then
                'UPDATE
                glbSQL = "UPDATE RelLRFRCLAnalitica SET cdNivelAnterior = " & Val(txtCatAnterior.Text)
                glbSQL = glbSQL & " WHERE idTipo = " & cmbTabela.ListIndex + 1

                If cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG" Then
                    'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
                    'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
                    'por isso pega o index do Combo de Receita + 2
                    'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
                    glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 2
                Else
                    'Caso contrário, basta pegar o index do Combo de Receita + 1
                    glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
                End If

                glbSQL = glbSQL & " AND cdNivel = " & Val(txtcdCatEconomica.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Call sugRollBack()
                    snpRelTabela.Close()
                    GoTo TrataErro
                End If
            Else
                ' Otherwise nothing is written. The stored type and account are turned back into
                ' combo labels for the message with the same -1 or -2 offset, and locProcessar
                ' keeps the form filled.
                locProcessar = False
                locDescricaoAnterior = cmbTabela.List(snpRelTabela!idTipo.Value - 1)
                If cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG" Then
                    'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
                    'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
                    'por isso pega o index do Combo de Receita + 2
                    'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
                    locDescricaoConta = cmbConta.List(snpRelTabela!cdConta.Value - 2)
                Else
                    locDescricaoConta = cmbConta.List(snpRelTabela!cdConta.Value - 1)
                End If
                Call supSMsgBox("Natureza já está vinculada ao Tipo: " & locDescricaoAnterior & " Receita: " & locDescricaoConta, vbExclamation)

            End If
        End If

        ' The insert, update and message paths all reach this point, so the transaction is
        ' committed even when nothing was written.
        snpRelTabela.Close()

        Call sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Only a real write clears the form; after the message the user can still change the
        ' entry.
        If (locProcessar = True) Then
            Call supLimpaForm(Me)
        End If

        Exit Sub

TrataErro:
        ' Recovery rules are the same as in sbbButtonBar_Exclui.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' Prints every link grouped by type and account, with nature code, description and previous
    ''' code. If a recordset cannot be opened, the handler ends without any message.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locListaAux As Short
        Dim locTituloTabela As String
        Dim locLinha As String

        locListaAux = 0
        locLinha = VB6Methods.String6(132, " ")
        locTituloTabela = ""

        ' In "IAcetil" mode the parameters row for report 296 is created when it is missing,
        ' before supInicializaRelatorio uses that report number.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbSQL = "SELECT * FROM ParametrosRelatorio "
            glbSQL = glbSQL & " WHERE cdRelatorio = 296"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
                GoTo TrataErro
            End If

            ' The query above was opened without a target recordset, and its result is read from
            ' glbSnapShot.
            If (glbSnapShot.EOF()) Then
                Call funParametrosRelatorio("IAcetil", 296, 13, "I", "Relação de Tabelas", "<@                                      @> Relação de Tabelas", "<@                                      @> ", "                                           ")
            End If

            glbSnapShot.Close()

        End If

        locTituloTabela = "Tabela de Relacionamento de Receita" & " - Exercício de " & Year(glbDtMovimento) & ""

        glbSQL = "SELECT RelLRFRCLAnalitica.*, dsCatEconomica "
        glbSQL = glbSQL & "FROM RelLRFRCLAnalitica, QueryCatEconomica "

        ' Platforms 1 and 3 split cdNivel with val(mid()), and platform 2 uses CAST over
        ' SUBSTRING; both compare the same eight level slices as the lookup query.
        If (glbPlataforma = 1) Or (glbPlataforma = 3) Then
            glbSQL = glbSQL & "WHERE val(mid(cdNivel,1,1)) = cdCategoriaNivel1 and val(mid(cdNivel,2,1)) =  cdCategoriaNivel2"
            glbSQL = glbSQL & " and val(mid(cdNivel,3,1)) = cdCategoriaNivel3 and val(mid(cdNivel, 4,1)) = cdCategoriaNivel4"
            glbSQL = glbSQL & " and val(mid(cdNivel,5,2)) = cdCategoriaNivel5 and val(mid(cdNivel, 7,2)) = cdCategoriaNivel6"
            glbSQL = glbSQL & " and val(mid(cdNivel, 9,2)) = cdCategoriaNivel7 "
            glbSQL = glbSQL & " and val(mid(cdNivel, 11,2)) = cdCategoriaNivel8 "
        ElseIf (glbPlataforma = 2) Then
            glbSQL = glbSQL & "WHERE CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),1,1) AS SMALLINT) = cdCategoriaNivel1 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),2,1) AS SMALLINT) =  cdCategoriaNivel2 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),3,1) AS SMALLINT) = cdCategoriaNivel3 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),4,1) AS SMALLINT) = cdCategoriaNivel4 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),5,2) AS SMALLINT) = cdCategoriaNivel5 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),7,2) AS SMALLINT) = cdCategoriaNivel6 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),9,2) AS SMALLINT) = cdCategoriaNivel7 "
            glbSQL = glbSQL & " and CAST(SUBSTRING(CONVERT(VARCHAR,cdNivel),11,2) AS SMALLINT) = cdCategoriaNivel8 "
        End If

        ' "IAcetil" mode prints only type 3 with account 1, the only pair that mode can create.
        If (SISTEMA_ENTRADA = "IAcetil") Then
            glbSQL = glbSQL & " AND RelLRFRCLAnalitica.idTipo = 3"
            glbSQL = glbSQL & " AND RelLRFRCLAnalitica.cdConta = 1"
        End If

        ' Ordering by type first lets the loop open a new type group only when idTipo changes.
        glbSQL = glbSQL & " ORDER BY RelLRFRCLAnalitica.idTipo, RelLRFRCLAnalitica.cdConta, cdNivel"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelTabela) Then
            Exit Sub
        End If

        ' An empty result gets an informational message and no report is started.
        If (snpRelTabela.EOF) Then
            snpRelTabela.Close()
            VB6Methods.MsgBox6("Tabela sem movimento! ", MsgBoxStyle.Information, Nothing)

            Exit Sub

        End If

        ' The header passes state, title and municipality inside <@ and @> markers. If
        ' initialisation returns False, the recordset is closed and nothing is printed.
        If (supInicializaRelatorio(296, "<@ " & glbnmEstado & "@>" & "<@ " & locTituloTabela & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<1/6>", Nothing)) Then

            Do While Not (snpRelTabela.EOF)
                ' A cancelled report stops the loop, and the footer and finalisation still run.
                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                ' Each row starts as a blank 132-character line, and supMontaLinha places each
                ' value at a fixed column.
                locLinha = VB6Methods.String6(132, " ")
                ' After a page break the column headings are printed again.
                If (glbSaltouPagina <> 0) Then
                    Call supImprimeLinha("  Tipo                       Receita                    Natureza da Receita                                        Categ. Anterior", "")
                End If

                ' locListaAux starts at 0, so the first row always opens a group. A blank line is
                ' printed and the type name is placed at column 3 of the current row.
                If locListaAux <> snpRelTabela!idTipo.Value Then
                    locListaAux = snpRelTabela!idTipo.Value

                    Call supImprimeLinha(locLinha, "")

                    Select Case locListaAux
                        Case 1
                            Call supMontaLinha(locLinha, "Tributos", 20, "E", 3)
                        Case 2
                            Call supMontaLinha(locLinha, "Transferências Correntes", 25, "E", 3)
                        Case 3
                            Call supMontaLinha(locLinha, "Aplicações Financeiras", 25, "E", 3)
                    End Select
                End If

                ' Account labels come from the stored cdConta rather than from the combo, so they
                ' follow the numbering Grava writes. Account 4 reads IRRF from 2009 on, and FUNDEB
                ' from 2007 on for transfers.
                If (locListaAux = 1) Then

                    Select Case (snpRelTabela!cdConta.Value)
                        Case 1
                            Call supMontaLinha(locLinha, "IPTU", 25, "E", 30)
                        Case 2
                            Call supMontaLinha(locLinha, "ITBI", 25, "E", 30)
                        Case 3
                            Call supMontaLinha(locLinha, "ISS", 25, "E", 30)
                        Case 4
                            If Year(glbDtMovimento) >= 2009 Then
                                Call supMontaLinha(locLinha, "IRRF", 25, "E", 30)
                            Else
                                Call supMontaLinha(locLinha, "IRPF", 25, "E", 30)
                            End If
                    End Select
                ElseIf (locListaAux = 2) Then

                    Select Case (snpRelTabela!cdConta.Value)
                        Case 1
                            Call supMontaLinha(locLinha, "Cota-Parte FPM", 25, "E", 30)
                        Case 2
                            Call supMontaLinha(locLinha, "Cota-Parte ICMS", 25, "E", 30)
                        Case 3
                            Call supMontaLinha(locLinha, "Cota-Parte IPVA", 25, "E", 30)
                        Case 4
                            If Year(glbDtMovimento) >= 2007 Then
                                Call supMontaLinha(locLinha, "Transferências do FUNDEB", 25, "E", 30)
                            Else
                                Call supMontaLinha(locLinha, "Transferências do FUNDEF", 25, "E", 30)
                            End If
                        Case 5
                            Call supMontaLinha(locLinha, "Cota-Parte IPI", 25, "E", 30)
                        Case 6
                            Call supMontaLinha(locLinha, "Transfer. de Convênios", 25, "E", 30)
                        Case 7
                            Call supMontaLinha(locLinha, "Cota Parte do ITR", 25, "E", 30)
                        Case 8
                            Call supMontaLinha(locLinha, "Transfer. da LC 87/1996", 30, "E", 30)
                        Case 9
                            Call supMontaLinha(locLinha, "Transfer. da LC 61/1989", 30, "E", 30)
                        Case 10
                            Call supMontaLinha(locLinha, "Cota-Parte FPM (EC 55/2007)", 30, "E", 30)
                        Case 11
                            Call supMontaLinha(locLinha, "Cota-Parte FPM (EC 84/2014)", 30, "E", 30)
                    End Select
                ElseIf (locListaAux = 3) Then
                    Call supMontaLinha(locLinha, "Aplicações Financeiras", 25, "E", 30)
                End If

                ' The nature is printed with 16 characters at column 57 and its description with
                ' 40 characters at column 74.
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelTabela!cdNivel.Value, "&&&&.&&.&&.&&.&&", 0, 0), 16, "D", 57)
                Call supMontaLinha(locLinha, snpRelTabela!dsCatEconomica.Value, 40, "E", 74)

                ' A previous code of 0 prints as a blank.
                Call supMontaLinha(locLinha, If(snpRelTabela!cdNivelanterior.Value = 0, " ", VB6Methods.Format6(snpRelTabela!cdNivelanterior.Value, "&&&&.&&.&&.&&", 0, 0)), 15, "D", 116)

                Call supImprimeLinha(locLinha, "")

                snpRelTabela.MoveNext()
            Loop

        Else
            snpRelTabela.Close()
            Exit Sub
        End If

        snpRelTabela.Close()

        ' The footer and report finalisation run after the recordset is closed.
        Call modImpressaoRelatorios.ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio(Nothing)

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:

    End Sub

    ''' <summary>
    ''' Resets the entry fields and disables Grava and Exclui until a nature passes validation
    ''' again. In "IAcetil" mode the combos are forced to type index 2 and the first account and
    ''' then locked; otherwise both are unlocked and focus returns to the type.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        txtcdCatEconomica.Enabled = True
        txtcdCatEconomica.Text = ""

        lbldsCatEconomica.Caption = ""
        txtCatAnterior.Text = ""

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        If SISTEMA_ENTRADA = "IAcetil" Then
            cmbTabela.Enabled = True
            cmbTabela.ListIndex = 2
            cmbConta.ListIndex = 0
            supVoltaCampo(txtcdCatEconomica)
            cmbTabela.Enabled = False
            cmbConta.Enabled = False
        Else
            cmbTabela.Enabled = True
            cmbConta.Enabled = True
            supVoltaCampo(cmbTabela)
        End If

        cmdConsultaTabela.Enabled = True

        ' These defaults cover a combo left without a selection after the reset.
        If (cmbTabela.ListIndex = -1) Then
            cmbTabela.ListIndex = 0
        End If

        If (cmbConta.ListIndex = -1) Then
            cmbConta.ListIndex = 0
        End If

        ' For exercise 2018 the previous-code field is hidden, the nature field's caption changes
        ' and the form is made shorter.
        If glbExercicio = 2018 Then
            txtCatAnterior.Visible = False
            txtcdCatEconomica.Caption = "Natureza do Ano Anterior:"
            Me.Height = 2310
        End If

    End Sub
    ''' <summary>
    ''' Accepts only character codes 48 to 58 and backspace. It also blocks further typing once 12
    ''' characters are present, unless some text is selected to be replaced.
    ''' </summary>
    Private Sub txtCatAnterior_KeyPress(ByRef KeyAscii As Short) Handles txtCatAnterior.KeyPress
        If ((KeyAscii < 48 Or KeyAscii > 58) And (KeyAscii <> vbKeyBack)) Then
            KeyAscii = 0
        End If

        If VB6Methods.Len6(Trim(txtCatAnterior.Text)) = 12 And txtCatAnterior.TextBox.SelLength = 0 And KeyAscii <> vbKeyBack Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Normalises the previous code to 12 digits in the dotted mask and rejects codes whose leading
    ''' digits are not allowed.
    ''' </summary>
    Private Sub txtCatAnterior_Leave() Handles txtCatAnterior.Leave

        If supValidaCampo(txtCatAnterior) = True Then

            If (supNumericoPreenchido(txtCatAnterior, False) = True) Then

                txtCatAnterior.Text = supTiraMascara(txtCatAnterior.Text, locNivelRetorno)

                ' Valida se o codigo nao excedeu numero maximo de niveis
                If (VB6Methods.Len6(txtCatAnterior.Text) > 12) Then
                    Call supSMsgBox("M1006 - Natureza da Receita excedeu o tamanho máximo!", vbExclamation)
                    Call supVoltaCampo(txtCatAnterior)
                    Exit Sub
                Else
                    ' Zeros are added on the right, so a short entry is read as its leading
                    ' levels; for example, "1721" becomes "172100000000" before the mask is
                    ' applied.
                    txtCatAnterior.Text = Trim(txtCatAnterior.Text) & VB6Methods.String6(12 - VB6Methods.Len6(txtCatAnterior.Text), "0")
                    txtCatAnterior.Text = supCompletaMascara(txtCatAnterior.Text, "####.##.##.##.##", "0")
                    txtCatAnterior.Text = supEditaMascara(txtCatAnterior.Text, "####.##.##.##.##")
                End If

                ' Only the first digits 0, 1, 2 and 7 pass; for example, a code starting with 3 or
                ' 9 is rejected.
                If ((Val(Mid(txtCatAnterior.Text, 1, 1)) > 2) And (Val(Mid(txtCatAnterior.Text, 1, 1)) <> 7)) Then
                    Call supSMsgBox("M1009 - Natureza inválida para receita!", vbExclamation)
                    Call supVoltaCampo(txtCatAnterior)
                    Exit Sub
                End If


                ' Among codes starting with 7, those starting with 77 are rejected as well.
                If (Val(Mid(txtCatAnterior.Text, 1, 2)) = 77) Then
                    Call supSMsgBox("M1009 - Natureza inválida para receita!", vbExclamation)
                    Call supVoltaCampo(txtCatAnterior)
                    Exit Sub
                End If

                txtCatAnterior.Text = txtCatAnterior.Text

            End If

        End If

    End Sub

    ''' <summary>
    ''' Nature lookup over QueryCatEconomica, filtered by the selected type and account. The eight
    ''' level values of the chosen row are rebuilt into the 12-digit code.
    ''' </summary>
    Private Sub txtcdCatEconomica_ButtonClick() Handles txtcdCatEconomica.ButtonClick
        If (glbPlataforma <> 1) Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        glbTituloConsulta = "Natureza da Receita"
        glbNomeTabela = "CategoriaEconomica"
        glbNomeColunas = "[Código] [Descrição]"
        ' glbCampo holds an expression over columns A to H for the displayed code, and glbRetorno
        ' names the eight columns to be read back.
        glbCampo = "{Str(A)&Str(B)&Str(C)&Str(D)&"" ""&String(3-Len(Str(E)),""0"")&Trim(Str(E))&String(3-Len(Str(F)),""0"")&Trim(Str(F))&String(3-Len(Str(G)),""0"")&Trim(Str(G))&Trim(Str(H))} "
        glbCampo = glbCampo & "[dsCatEconomica]"
        glbRetorno = "A B C D E F G H"
        glbTamanhoColunas = "18 40"

        glbSQL = "SELECT cdCategoriaNivel1 as A, cdCategoriaNivel2 as B, "
        glbSQL = glbSQL & "cdCategoriaNivel3 as C, cdCategoriaNivel4 as D, "
        glbSQL = glbSQL & "cdCategoriaNivel5 as E, cdCategoriaNivel6 as F, "
        glbSQL = glbSQL & "cdCategoriaNivel7 as G, cdCategoriaNivel8 as H, dsCatEconomica "
        glbSQL = glbSQL & "FROM QueryCatEconomica "

        ' Types 0 and 1 allow only natures starting with 1; type 2 also allows natures starting
        ' with 7.
        If cmbTabela.ListIndex <> 2 Then
            glbSQL = glbSQL & "WHERE cdCategoriaNivel1 = 1"
        Else
            glbSQL = glbSQL & "WHERE (cdCategoriaNivel1 = 1 OR cdCategoriaNivel1 = 7)"
        End If
        ' Type 0 keeps levels 1.1.1 with a fourth level of 2 or 3, and type 2 keeps 1.3.2 or
        ' 7.3.2.
        If (cmbTabela.ListIndex = 0) Then
            glbSQL = glbSQL & " AND cdCategoriaNivel2 = 1 AND cdCategoriaNivel3 = 1 AND (cdCategoriaNivel4 = 2 OR cdCategoriaNivel4 = 3)"
        ElseIf (cmbTabela.ListIndex = 1) Then
            If (cmbConta.ListIndex = 8 And glbUFPrefeitura <> "MG") Or (cmbConta.ListIndex = 9 And glbUFPrefeitura = "MG") Then
                'Transferências da LC 87 (1) e 61 (2)
                glbSQL = glbSQL & " AND ((cdCategoriaNivel2 = 7 AND cdCategoriaNivel3 = 2 AND cdCategoriaNivel4 = 1)"
                glbSQL = glbSQL & " AND NOT ((cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 7 AND cdCategoriaNivel3 = 2 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 36)"
                glbSQL = glbSQL & " OR (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 7 AND cdCategoriaNivel3 = 2 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 1 AND cdCategoriaNivel6 = 5)"
                glbSQL = glbSQL & " OR (cdCategoriaNivel1 = 1 AND cdCategoriaNivel2 = 7 AND cdCategoriaNivel3 = 2 AND cdCategoriaNivel4 = 1 AND cdCategoriaNivel5 = 1 AND cdCategoriaNivel6 = 32)))"
            ElseIf (fugRetornaValorCombo(cmbConta) = 6) Then
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = 7 AND cdCategoriaNivel3 = 6 "
            Else
                ' Every other transfer account keeps natures under 1.7.2.
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = 7 AND cdCategoriaNivel3 = 2 "
            End If
        ElseIf (cmbTabela.ListIndex = 2) Then
            glbSQL = glbSQL & " AND cdCategoriaNivel2 = 3 AND cdCategoriaNivel3 = 2"
        End If
        glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

        Call sugConsultaTabela(glbSQL)

        ' The returned columns are appended one call at a time. The first five give the 1, 1, 1, 1
        ' and 2 digit levels, and before each later two-digit level is appended, the text is
        ' completed to the next mask and unmasked again so that each level lands at its fixed
        ' position.
        If (glbItemSelect <> "") Then
            txtcdCatEconomica.Text = glbItemSelect
            txtcdCatEconomica.Text = supRetiraRetorno()

            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()
            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()
            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()
            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()

            txtcdCatEconomica.Text = supCompletaMascara(txtcdCatEconomica.Text, "####.##", "0")
            txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()

            txtcdCatEconomica.Text = supCompletaMascara(txtcdCatEconomica.Text, "####.##.##", "0")
            txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()

            txtcdCatEconomica.Text = supCompletaMascara(txtcdCatEconomica.Text, "####.##.##.##", "0")
            txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
            txtcdCatEconomica.Text = txtcdCatEconomica.Text & supRetiraRetorno()

            txtcdCatEconomica.Text = supCompletaMascara(txtcdCatEconomica.Text, "####.##.##.##.##", "0")
            txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)

            glbItemSelect = VB6VariantMethods.Null6

            ' TAB moves focus on from the field, which raises its Leave validation for the chosen
            ' code.
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' The code is shown unmasked while it is being edited.
    ''' </summary>
    Private Sub txtcdCatEconomica_Enter() Handles txtcdCatEconomica.Enter
        txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)
    End Sub
    ''' <summary>
    ''' Uses the same key filter and 12-character limit as the previous-code field.
    ''' </summary>
    Private Sub txtcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles txtcdCatEconomica.KeyPress
        If ((KeyAscii < 48 Or KeyAscii > 58) And (KeyAscii <> vbKeyBack)) Then
            KeyAscii = 0
        End If

        If VB6Methods.Len6(Trim(txtcdCatEconomica.Text)) = 12 And txtcdCatEconomica.TextBox.SelLength = 0 And KeyAscii <> vbKeyBack Then
            KeyAscii = 0
        End If
    End Sub
    ''' <summary>
    ''' Validates the nature code and checks it against the selected type and account. It then shows
    ''' the description, loads any existing link, and locks the key fields for Grava or Exclui.
    ''' </summary>
    Private Sub txtcdCatEconomica_Leave() Handles txtcdCatEconomica.Leave
        Dim oNaturezaReceita

        If supValidaCampo(txtcdCatEconomica) = True Then
            If (supNumericoPreenchido(txtcdCatEconomica, False) = True) Then

                txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)

                ' Valida se o codigo nao excedeu numero maximo de niveis
                If (VB6Methods.Len6(txtcdCatEconomica.Text) > 12) Then
                    Call supSMsgBox("M1006 - Natureza da Receita excedeu o tamanho máximo!", vbExclamation)
                    Call supVoltaCampo(txtcdCatEconomica)
                    Exit Sub
                Else
                    ' Zeros are added on the right; for example, "132" becomes "132000000000".
                    txtcdCatEconomica.Text = Trim(txtcdCatEconomica.Text) & VB6Methods.String6(12 - VB6Methods.Len6(txtcdCatEconomica.Text), "0")
                    txtcdCatEconomica.Text = supCompletaMascara(txtcdCatEconomica.Text, "####.##.##.##.##", "0")
                    txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, "####.##.##.##.##")
                End If

                ' Only the first digits 0, 1, 2 and 7 are accepted here; unlike the previous-code
                ' field, there is no extra test for 77.
                If ((Val(Mid(txtcdCatEconomica.Text, 1, 1)) > 2) And (Val(Mid(txtcdCatEconomica.Text, 1, 1)) <> 7)) Then
                    Call supSMsgBox("M1009 - Natureza inválida para receita!", vbExclamation)
                    Call supVoltaCampo(txtcdCatEconomica)
                    Exit Sub
                End If

                txtcdCatEconomica.Text = txtcdCatEconomica.Text

                ' The prefix checks below work on the unmasked digits.
                txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)

                If (cmbTabela.ListIndex = 0) Then

                    ' Tax accounts accept only natures whose first six digits are one of these
                    ' four values.
                    If (Mid(txtcdCatEconomica.Text, 1, 6) = "111202") _
                        Or (Mid(txtcdCatEconomica.Text, 1, 6) = "111204") _
                        Or (Mid(txtcdCatEconomica.Text, 1, 6) = "111208") _
                        Or (Mid(txtcdCatEconomica.Text, 1, 6) = "111305") Then

                        GoTo FinalNaturezaAdmitida

                    Else

                        Call supSMsgBox("M1558 - Natureza inválida para o tipo informado!", vbInformation)
                        Call supVoltaCampo(txtcdCatEconomica)
                        Exit Sub

                    End If

                ElseIf (cmbTabela.ListIndex = 1) Then

                    ' From 2009 on, the account at index 8 outside MG or index 9 in MG needs
                    ' prefix 1721 outside three sub-branches. For example, 172101010000 passes and
                    ' 172136000000 is rejected.
                    If Year(glbDtMovimento) >= 2009 And ((cmbConta.ListIndex = 8 And glbUFPrefeitura <> "MG") Or (cmbConta.ListIndex = 9 And glbUFPrefeitura = "MG")) Then
                        If (Mid(txtcdCatEconomica.Text, 1, 4) <> "1721") _
                           Or (Mid(txtcdCatEconomica.Text, 1, 6) = "172136") _
                           Or (Mid(txtcdCatEconomica.Text, 1, 8) = "17210105") _
                           Or (Mid(txtcdCatEconomica.Text, 1, 8) = "17210132") Then
                            Call supSMsgBox("M1558 - Natureza inválida para o tipo informado!", vbInformation)
                            Call supVoltaCampo(txtcdCatEconomica)
                            Exit Sub
                        Else
                            GoTo FinalNaturezaAdmitida
                        End If
                    ElseIf (fugRetornaValorCombo(cmbConta) = 6) Then
                        ' Account 6 needs prefix 176.
                        If (Mid(txtcdCatEconomica.Text, 1, 3) = "176") Then
                            GoTo FinalNaturezaAdmitida
                        Else
                            Call supSMsgBox("M1558 - Natureza inválida para o tipo informado!", vbInformation)
                            Call supVoltaCampo(txtcdCatEconomica)
                            Exit Sub
                        End If
                    Else
                        ' Every other transfer account needs prefix 172.
                        If (Mid(txtcdCatEconomica.Text, 1, 3) = "172") Then
                            GoTo FinalNaturezaAdmitida
                        Else
                            Call supSMsgBox("M1558 - Natureza inválida para o tipo informado!", vbInformation)
                            Call supVoltaCampo(txtcdCatEconomica)
                            Exit Sub
                        End If
                    End If

                ElseIf (cmbTabela.ListIndex = 2) Then
                    ' The third type accepts prefixes 132 and 732 only.
                    If (Mid(txtcdCatEconomica.Text, 1, 3) <> "132") And (Mid(txtcdCatEconomica.Text, 1, 3) <> "732") Then
                        Call supSMsgBox("M1558 - Natureza inválida para o tipo informado!", vbInformation)
                        Call supVoltaCampo(txtcdCatEconomica)
                        Exit Sub
                    End If
                End If
' Every accepted code arrives here; a type index outside 0 to 2 skips the prefix checks entirely.
FinalNaturezaAdmitida:

                oNaturezaReceita = Nothing

                ' For exercise 2018 the description comes from clsNaturezaReceita, loaded with the
                ' validity that starts on 1 January of the previous year and read as of 31/12 of
                ' that year; other exercises use funBuscaCatEconomica with the eight level slices.
                If (glbExercicio = 2018) Then

                    oNaturezaReceita = New clsNaturezaReceita()

                    oNaturezaReceita.CarregaVigenciaNatureza(VB6Methods.CDate6("01/01/" & glbExercicio - 1))

                    '' Já utiliza o novo plano de receita.
                    lbldsCatEconomica.Caption = fugRetornadsCatNaturezaReceita(oNaturezaReceita.JuntaNiveis(VB6Methods.Array6(Mid(txtcdCatEconomica.Text, 1, 1), Mid(txtcdCatEconomica.Text, 2, 1), Mid(txtcdCatEconomica.Text, 3, 1), Mid(txtcdCatEconomica.Text, 4, 1), Mid(txtcdCatEconomica.Text, 5, 2), Mid(txtcdCatEconomica.Text, 7, 2), Mid(txtcdCatEconomica.Text, 9, 2), Mid(txtcdCatEconomica.Text, 11, 2), 0)), VB6Methods.CDate6("31/12/" & glbExercicio - 1), True, 0)

                Else
                    lbldsCatEconomica.Caption = funBuscaCatEconomica(Mid(txtcdCatEconomica.Text, 1, 1), Mid(txtcdCatEconomica.Text, 2, 1), Mid(txtcdCatEconomica.Text, 3, 1), Mid(txtcdCatEconomica.Text, 4, 1), Mid(txtcdCatEconomica.Text, 5, 2), Mid(txtcdCatEconomica.Text, 7, 2), Mid(txtcdCatEconomica.Text, 9, 2), Mid(txtcdCatEconomica.Text, 11, 2), False, #1/1/1900#, 0, False)
                End If

                txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, "####.##.##.##.##")

                ' An empty description means the code is not registered, so focus returns to the
                ' field.
                If (lbldsCatEconomica.Caption = "") Then
                    Call supSMsgBox("M1031 - Natureza não cadastrada!", vbExclamation)
                    Call supVoltaCampo(txtcdCatEconomica)
                    Exit Sub

                End If

                txtcdCatEconomica.Text = supTiraMascara(txtcdCatEconomica.Text, locNivelRetorno)

                ' Looks up an existing link for the same type, account and nature to prefill the
                ' previous code.
                glbSQL = "Select * From RelLRFRCLAnalitica"
                glbSQL = glbSQL & " Where idTipo = " & cmbTabela.ListIndex + 1

                If (cmbConta.ListIndex >= 4 And Year(glbDtMovimento) >= 2007 And glbUFPrefeitura <> "MG") Then
                    'Se a lista do Combo de Receita tiver o índice >= 4, significa que é a conta de FUNDEF que foi selecionada 
                    'e das movimentações do ano de 2007 em diante o FUNDEF vai ter o mesmo código que o FUNDEB no Plano de Receita. (na Lista)
                    'por isso pega o index do Combo de Receita + 2
                    'Foi retirado o exercício 2006, porque de lá pra frente se perdeu a amarração da Cota parte IPI, do FUNDOS, com a lista de Receita da Prefeitura.
                    glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 2
                Else
                    'Caso contrário, basta pegar o index do Combo de Receita + 1
                    glbSQL = glbSQL & " AND cdConta = " & cmbConta.ListIndex + 1
                End If

                glbSQL = glbSQL & " AND cdNivel = " & Val(txtcdCatEconomica.Text)

                If (supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpRelTabela) = True) Then

                    ' A link that is found fills the previous code and enables Exclui; Grava is
                    ' enabled whether or not a link exists.
                    If Not (snpRelTabela.EOF) Then
                        txtCatAnterior.Text = supEditaMascara(snpRelTabela!cdNivelanterior.Value, "####.##.##.##.##")
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                    End If

                    snpRelTabela.Close()

                    ' When there is no link, the previous code defaults to the nature itself.
                    If (txtCatAnterior.Text = "") Then
                        txtCatAnterior.Text = Mid(txtcdCatEconomica.Text, 1, 12)
                    End If

                    txtcdCatEconomica.Text = supEditaMascara(txtcdCatEconomica.Text, "####.##.##.##.##")

                    sbbButtonBar.ButtonEnabled("Grava") = True

                    ' The key fields are locked so Grava and Exclui act on exactly the validated
                    ' type, account and nature; sbbButtonBar_Limpa unlocks them.
                    txtcdCatEconomica.Enabled = False
                    cmbTabela.Enabled = False
                    cmbConta.Enabled = False
                    cmdConsultaTabela.Enabled = False

                End If
            End If
        End If
    End Sub

End Class
