' Maintains the RelReceitaDespesa links between a revenue code and an expense code within the
' current management unit (glbcdUGArgumento). Leaving the revenue field fills in its description
' and economic category. Leaving the expense field fills in its description and project/activity,
' rejects an expense already tied to another revenue, and then enables either Exclui (pair already
' stored) or Grava (pair new). Grava inserts the pair and Exclui deletes it, each inside a
' transaction, and both clear the form afterwards. The lookups share the globals glbSQL and
' glbItemSelect, and the lookup functions pass extra results back through module fields such as
' locProjetoAtividade.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmRelReceitaDespesa

    ''' <summary>
    ''' Shared recordset used in turn by the expense-field checks and by Exclui. Each use reopens it
    ''' and closes it before the next query on the paths that get a result.
    ''' </summary>
    Dim snpRelReceitaDespesa As DAORecordset
    ''' <summary>
    ''' Written by funBuscaDadosCatEconomica. It is reset to empty at the start of each call, so a
    ''' lookup that finds nothing leaves no earlier value behind.
    ''' </summary>
    Dim locCategoria As String = ""
    ''' <summary>
    ''' Holds cdNaturezaDespesa from the last expense lookup, or empty when that lookup found no
    ''' row.
    ''' </summary>
    Dim locFuncionalProgramatica As String = ""
    ''' <summary>
    ''' Expense destination digit followed by the three-digit project/activity code, written by
    ''' funProcuraDespesa. For example, destino 1 and projeto 7 give "1007".
    ''' </summary>
    Dim locProjetoAtividade As String = ""
    ''' <summary>
    ''' Set to True in Form_Load. As a Short it stores -1.
    ''' </summary>
    Dim locPrimeiraVez As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


    '**************************************************************************************************
    'Function    : Form_Load
    '**************************************************************************************************
    Private Sub Form_Load() Handles MyBase.Load

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        ' The previous help context is saved so that it can be restored after this form's controls
        ' are set up.
        Dim locContextoAnterior As Object = 0
        If locContextoAnterior = 0 Then
            locContextoAnterior = glbContextIDFuncao
        End If
        ' subPoeHelpContexIdObjetos is called while the global holds this form's value. The global
        ' is then put back, so code that reads glbContextIDFuncao later sees it unchanged.
        glbContextIDFuncao = 3968
        Call subPoeHelpContexIdObjetos(Me)
        glbContextIDFuncao = CInt(locContextoAnterior)

        locPrimeiraVez = True

        Call supTornaLabelTransparente(Me)

        ' The marker makes the first Paint clear the form once, after all controls exist.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' The tag is emptied before clearing, so later repaints do not wipe what the user has
        ' typed.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub


    '**************************************************************************************************
    'Function    : funBuscaDadosCatEconomica
    '**************************************************************************************************
    Private Function funBuscaDadosCatEconomica(ByVal PCodigoConta) As String

        ' Returns cdNaturezaReceita for the revenue code in the current unit, or empty when no row
        ' matches. If the recordset cannot be created, only the mouse pointer is reset and no
        ' result is assigned.
        locCategoria = ""
        glbSQL = " SELECT dsNaturezaReceita, cdNaturezaReceita "
        glbSQL = glbSQL & " FROM DATAVIEW_RECEITA WHERE  "
        glbSQL = glbSQL & " cdReceita = " & PCodigoConta
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGArgumento
        Dim snpBusca As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paSomenteLeitura, glbPlataforma, snpBusca) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else

            If snpBusca.EOF Then
                funBuscaDadosCatEconomica = ""
            Else
                ' Only the first matching row is read.
                locCategoria = snpBusca("cdNaturezaReceita").Value
                funBuscaDadosCatEconomica = locCategoria
            End If

            snpBusca.Close()

        End If

    End Function

    '***************************************************************************************************
    '** Objetivo :  Procura os dados da despesa
    '**************************************************************************************************
    'Function    : funProcuraDespesa
    '**************************************************************************************************
    Private Function funProcuraDespesa(ByVal PCodigoConta) As String

        ' Returns "cdNaturezaDespesa dsNaturezaDespesa" for the expense in the current unit, or
        ' empty when none is found. The caller treats an empty result as "not registered".
        glbSQL = " SELECT dsNaturezaDespesa, cdOrgao, cdUnidade, cdFuncao, cdPrograma, "
        glbSQL = glbSQL & " cdSubPrograma, cdDestino, cdProjetoAtividade, cdSubProjetoSubAtividade, cdNaturezaDespesa "
        glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE  "
        glbSQL = glbSQL & " cdDespesa = " & PCodigoConta
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGArgumento
        Dim snpBusca As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paSomenteLeitura, glbPlataforma, snpBusca) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else

            If snpBusca.EOF Then
                funProcuraDespesa = ""
                locFuncionalProgramatica = ""
            Else
                locFuncionalProgramatica = snpBusca("cdNaturezaDespesa").Value
                funProcuraDespesa = locFuncionalProgramatica & " " & snpBusca("dsNaturezaDespesa").Value
                ' This field is written only when a row is found, and the caller reads it only in
                ' that case. Format6 pads the project code to three digits (7 becomes "007"),
                ' which the caller relies on when it splits the value with Mid.
                locProjetoAtividade = snpBusca("cdDestino").Value & VB6Methods.Format6(snpBusca("cdProjetoAtividade").Value, "000", 0, 0)

            End If

            snpBusca.Close()

        End If


    End Function

    '***************************************************************************************************
    '** Objetivo :                       busca Despesa
    '**************************************************************************************************
    Private Sub mskCdDespesa_ButtonClick() Handles mskCdDespesa.ButtonClick

        ' Positions the lookup popup relative to the field and the form. When the computed left
        ' edge is past Screen6.Height, it is moved back by 2655.
        glbTopCalendario = mskCdDespesa.Top + Me.Top + 1260
        glbLeftCalendario = mskCdDespesa.Left + mskCdDespesa.Width + Me.Left + 270
        If glbLeftCalendario > Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        Call sugMostraParametroConsultaDespesa(Me, "Todas", "")

        ' glbItemSelect is non-empty only when the user picked a row. It is reset to Null so later
        ' checks do not reuse the selection. TAB moves focus out of the field, which runs the
        ' Leave validation.
        If glbItemSelect <> "" Then
            mskCdDespesa.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdDespesa_Leave() Handles mskCdDespesa.Leave

        If Not supValidaCampo(mskCdDespesa) Then Exit Sub
        If Not supCampoPreenchido(mskCdDespesa) Then Exit Sub

        mskCdDespesa.Text = mskCdDespesa.Text

        ' Val turns the typed text into a number for the query. Non-numeric text gives 0.
        lbldsDespesa.Caption = funProcuraDespesa(Val(mskCdDespesa.Text))

        If lbldsDespesa.Caption = "" Then
            supSMsgBox("Despesa não cadastrada.", vbExclamation)
            mskCdDespesa.Text = ""
            Call supVoltaCampo(mskCdDespesa)
            Exit Sub
        Else
            ' The code is split into its first character and the next three: "1007" becomes
            ' "1.007" followed by the project/activity description. This assumes a one-character
            ' destino.
            lblProjetoAtividade.Caption = Mid(locProjetoAtividade, 1, 1) & "." & Mid(locProjetoAtividade, 2, 3) & " " & funBuscaProjetoAtiv(Mid(locProjetoAtividade, 1, 1), Mid(locProjetoAtividade, 2, 3), 0, False)

        End If


        'Verifica se já existe Despesa com esta Receita

        glbSQL = "Select * From RelReceitaDespesa Where cdDespesa = " & Val(mskCdDespesa.Text)
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGArgumento
        If Not supCreateRecordset(glbSQL, 0, _
        glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paSomenteLeitura, glbPlataforma, snpRelReceitaDespesa) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Within a unit, an expense may be linked to at most one revenue, and only the first row
        ' is compared. For example, if expense 12 is already stored with revenue 3 and the user
        ' entered revenue 5, the message names revenue 3 and the expense field is cleared. An
        ' empty revenue field compares as 0, so any existing link is rejected.
        If Not snpRelReceitaDespesa.EOF Then
            If snpRelReceitaDespesa("cdReceita").Value <> Val(mskcdReceita.Text) Then
                supSMsgBox("Despesa já informada com a receita " & (snpRelReceitaDespesa("cdReceita").Value) & ".", vbExclamation)
                mskCdDespesa.Text = ""
                lbldsDespesa.Caption = ""
                lblProjetoAtividade.Caption = ""
                snpRelReceitaDespesa.Close()
                supVoltaCampo(mskCdDespesa)
                Exit Sub
            End If
        End If
        snpRelReceitaDespesa.Close()


        ' If the exact pair already exists, only deletion is offered. Otherwise Grava is enabled
        ' and Exclui keeps whatever state it had. In both cases focus goes to the button bar.
        glbSQL = "Select * From RelReceitaDespesa Where cdReceita = " & Val(mskcdReceita.Text) & " AND cdDespesa = " & Val(mskCdDespesa.Text)
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGArgumento
        If Not supCreateRecordset(glbSQL, 0, _
        glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paSomenteLeitura, glbPlataforma, snpRelReceitaDespesa) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not snpRelReceitaDespesa.EOF Then
            sbbButtonBar.ButtonEnabled("Exclui") = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            supVoltaCampo(sbbButtonBar)
        Else
            sbbButtonBar.ButtonEnabled("Grava") = True
            supVoltaCampo(sbbButtonBar)
        End If

        snpRelReceitaDespesa.Close()

    End Sub


    '***************************************************************************************************
    '** Objetivo :                       busca Receita
    '**************************************************************************************************
    Private Sub mskcdReceita_ButtonClick() Handles mskcdReceita.ButtonClick

        ' Restricts the revenue lookup to the current management unit. The filter is passed to
        ' funConsultaTabela through the global glbWhere.
        glbWhere = " Receita.cdUnidadeGestora = " & glbcdUGArgumento
        Call funConsultaTabela("Receita", True)

        If glbItemSelect <> "" Then
            mskcdReceita.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdReceita_Leave() Handles mskcdReceita.Leave

        ' When the user leaves the field to click a toolbar button, validation and lookup are
        ' skipped.
        If ActiveControl6 Is sbbButtonBar Then Exit Sub
        If Not supValidaCampo(mskcdReceita) Then Exit Sub
        If Not supCampoPreenchido(mskcdReceita) Then Exit Sub

        mskcdReceita.Text = mskcdReceita.Text

        lbldsCatReceita.Caption = funBuscadsReceita(Val(mskcdReceita.Text), 9999, False)

        If lbldsCatReceita.Caption = "" Then
            lblCatEconomica.Caption = ""
        Else
            ' The category is looked up only when a description was found. Otherwise both labels
            ' stay empty.
            lblCatEconomica.Caption = funBuscaDadosCatEconomica(Val(mskcdReceita.Text))
        End If

    End Sub


    '***************************************************************************************************
    '** Objetivo :                       Consulta
    '**************************************************************************************************
    'Function    : sbbButtonBar_Consulta
    '**************************************************************************************************
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        ' Platform 1 uses the movement database by name. Other platforms pass the ODBC connect
        ' string instead.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Demonstrativo de Receitas e Despesas"
        glbNomeTabela = "RelReceitaDespesa Receita QueryCatEconomica"
        glbCampo = "[Receita] [DescricaoR] [Despesa] [DescricaoD]"
        glbNomeColunas = "[Receita] [Descrição] [Despesa] [Descricao]"
        glbTamanhoColunas = "7 40 7 40"
        ' Two return columns are requested, receita then despesa.
        glbRetorno = "Receita Despesa"

        glbSQL = " SELECT Receita.cdReceita AS Receita, Receita.dsNaturezaReceita AS DescricaoR, "
        glbSQL = glbSQL & " Despesa.cdDespesa AS Despesa, Despesa.dsnaturezadespesa AS DescricaoD "
        glbSQL = glbSQL & " FROM DATAVIEW_RECEITA Receita, RelReceitaDespesa, DATAVIEW_DESPESA Despesa "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelReceitaDespesa.cdReceita "
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = RelReceitaDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & " AND Despesa.cdDespesa = RelReceitaDespesa.cdDespesa "
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = RelReceitaDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & " ORDER BY Receita.cdReceita, Despesa.cdDespesa"

        Call supConsultaTabela2("", glbSQL, 0, Nothing)
        supVoltaCampo(mskcdReceita)

        If glbItemSelect <> "" Then
            ' Each field first receives the whole selection and is then replaced by
            ' supRetiraRetorno's result. The two calls run in the order of glbRetorno, receita
            ' first and then despesa. TAB then runs the field's Leave validation.
            mskcdReceita.Text = glbItemSelect
            mskcdReceita.Text = supRetiraRetorno()
            mskCdDespesa.Text = glbItemSelect
            mskCdDespesa.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    '***************************************************************************************************
    '** Objetivo : Exclui
    '**************************************************************************************************
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Erro_sbbButtonBar_Exclui

        ' Returns without changes when the user does not confirm.
        If supConfirmaExclusao = False Then Exit Sub

        'Verificação de registro já excluído, por outro usuário:

        glbSQL = " SELECT * "
        glbSQL = glbSQL & " FROM RelReceitaDespesa "
        glbSQL = glbSQL & " WHERE cdReceita = " & Val(mskcdReceita.Text) & " "
        glbSQL = glbSQL & " AND cdDespesa = " & Val(mskCdDespesa.Text)
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGArgumento
        If Not supCreateRecordset(glbSQL, 0, _
           glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paSomenteLeitura, glbPlataforma, snpRelReceitaDespesa) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The pair is read again just before deleting. If another user already removed it, the
        ' form is cleared instead of running the DELETE.
        If snpRelReceitaDespesa.EOF Then
            snpRelReceitaDespesa.Close()
            VB6Methods.MsgBox6(" Código não encontrado! O mesmo foi excluído por outro usuário. ", 16, "Exclusão")
            Call supLimpaForm(Me)
            Exit Sub
        End If
        snpRelReceitaDespesa.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The DELETE commits only when the statement runs. If it fails, the transaction is rolled
        ' back. Either way the form is cleared afterwards.
        Call sugBeginTrans()

        glbSQL = "DELETE * From RelReceitaDespesa Where cdReceita = " & Val(mskcdReceita.Text) & " AND cdDespesa = " & Val(mskCdDespesa.Text)
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbcdUGArgumento
        If Not supCreateRecordset(glbSQL, 0, _
           glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paLeituraExecSQLExclusiva, _
           glbPlataforma) Then
            Call sugRollback()
        Else
            Call sugCommitTrans()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supLimpaForm(Me)
        Exit Sub

Erro_sbbButtonBar_Exclui:

        ' A result of 1 retries the failing statement through Resume, and 2 clears the form. Any
        ' other value leaves the Select and ends the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' No duplicate check is made here. Grava is enabled only by the expense field's Leave
        ' handler, after it finds that the pair is absent and the expense has no other revenue.
        On Error GoTo Erro_sbbButtonBar_Grava

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call sugBeginTrans()

        glbSQL = "INSERT INTO RelReceitaDespesa ("
        glbSQL = glbSQL & "cdUnidadeGestora, CdReceita, CdDespesa) VALUES ("
        glbSQL = glbSQL & glbcdUGArgumento & ","
        ' Val gives 0 for an empty or non-numeric field, and that value is inserted as is.
        glbSQL = glbSQL & Val(mskcdReceita.Text) & ", "
        glbSQL = glbSQL & Val(mskCdDespesa.Text) & ")"

        If Not supCreateRecordset(glbSQL, 0, _
            glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.paLeituraExecSQLExclusiva, _
            glbPlataforma) Then
            Call sugRollback()
        Else
            Call sugCommitTrans()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supLimpaForm(Me)
        Exit Sub

Erro_sbbButtonBar_Grava:

        ' Same handling as in Exclui: 1 resumes at the failing statement, 2 clears the form, and
        ' other values end the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
        End Select

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskCdDespesa.Text = ""
        mskcdReceita.Text = ""
        lbldsDespesa.Caption = ""
        lblProjetoAtividade.Caption = ""
        lbldsCatReceita.Caption = ""
        lblCatEconomica.Caption = ""
        ' Both actions stay disabled until the expense field is validated again. Focus returns to
        ' the revenue field, the first step of the flow.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        supVoltaCampo(mskcdReceita)

    End Sub


End Class
