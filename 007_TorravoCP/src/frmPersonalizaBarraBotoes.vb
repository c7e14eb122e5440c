' Lets a user choose which toolbar buttons of a module are visible, with one grid row per button
' and a Visível checkbox. MostraTela gives a new service object the module, user and MDI size,
' builds the grid columns, loads the user's settings and shows the form with Show(1, ...) only
' when rows exist, then drops the service. Saving or undoing sets glfGravouRegistro and closes the
' form, and MostraTela hands that flag back through parRelacaoAlterada.
Imports CP.CP.Secure
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Friend Class frmPersonalizaBarraBotoes
    Dim WithEvents glfGridData As clsGridData
    ''' <summary>
    ''' Reset on each MostraTela call and set True only after a successful save or undo.
    ''' </summary>
    Dim glfGravouRegistro As Boolean
    Dim glfPersonalizaBarraBotoesServico As clsPersonalizaBarraBotaoServico

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Sub MostraTela(parModulo As enumModulo, parUsuario As Short, parTamanhoMDI As Integer, ByRef parRelacaoAlterada As Boolean)
        glfGravouRegistro = False

        glfPersonalizaBarraBotoesServico = New clsPersonalizaBarraBotaoServico
        glfPersonalizaBarraBotoesServico.Modulo = CShort(parModulo)
        glfPersonalizaBarraBotoesServico.Usuario = parUsuario
        glfPersonalizaBarraBotoesServico.TamanhoMDI = CShort(parTamanhoMDI)

        'Monta Grid
        subMontaGrid()

        'Preenche Grid
        sbbButtonBar_Limpa()


        ' When loading fails or returns no rows, the form is never shown and parRelacaoAlterada
        ' comes back False.
        If glfGridData.Dados.Count > 0 Then
            Show(1, Nothing)
        End If

        parRelacaoAlterada = glfGravouRegistro

        glfPersonalizaBarraBotoesServico = Nothing

    End Sub

    Private Sub subPreencheGrid()
        Dim objResultado As clsContainer = Nothing

        ' On a False result the existing grid rows are kept and MontaGrid is not called.
        If glfPersonalizaBarraBotoesServico.CarregaConfiguracoesUsuario(objResultado) Then
            glfGridData.Dados.DeleteAll()

            Call objResultado.MoveFirst()

            Do While Not objResultado.EOF
                Call glfGridData.Dados.Insert()
                Call glfGridData.Dados.LoadRecordFromContainer(objResultado)

                ' The container holds visibility as a string, so "S" becomes True and any other
                ' value, such as "N", becomes False for the checkbox column.
                glfGridData.Dados.FieldByName("VISIVEL").AsBoolean = objResultado.FieldByName("VISIVEL").AsString = "S"

                Call objResultado.MoveNext()
            Loop

            Call glfGridData.MontaGrid()

        End If

    End Sub
    Private Sub subMontaGrid()

        Call trgCampos.Clear()

        glfGridData = fugLiberaCriaGridData(glfGridData)
        glfGridData.Grid = trgCampos
        glfGridData.PermiteExcluirRegistros = False
        glfGridData.PermiteInserirRegistros = False
        glfGridData.Editavel = True

        Call glfGridData.AdicionaColuna("VISIVEL", enuGridColumnType.sugCheckBox, "Visível")

        Call glfGridData.AdicionaColuna("NOME_BOTAO", enuGridColumnType.sugText, "Título do Botão")

        ' Kept but hidden so each row still carries its button ID when glfGridData.Dados is passed
        ' to GravaConfiguracoesUsuarioTela.
        Call glfGridData.AdicionaColuna("ID_BARRA_BOTOES", enuGridColumnType.sugNumber, "ID_BARRA_BOTOES")

        glfGridData.ColunaPorNome("VISIVEL").Editavel = True

        glfGridData.ColunaPorNome("ID_BARRA_BOTOES").Visivel = False

        glfGridData.ColunaPorNome("NOME_BOTAO").Tamanho = 45

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Call Me.Hide()

        If Not glfGridData Is Nothing Then
            glfGridData.Grid = Nothing
            glfGridData = Nothing

        End If

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Enabled = False
        ' A raised error or a False result both reach Erro, which re-enables the form so the user
        ' can retry.
        On Error GoTo Erro

        If glfPersonalizaBarraBotoesServico.GravaConfiguracoesUsuarioTela(glfGridData.Dados) Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            glfGravouRegistro = True
            Call supFechaForm2(Me)
            Exit Sub
        End If
Erro:
        Me.Enabled = True
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Reloads from the stored settings, which throws away any checkbox changes not yet saved.
        subPreencheGrid()
    End Sub

    Private Sub subDesfazConfiguracao()
        ' No is the default button, so pressing Enter leaves the configuration untouched.
        If VBLibrary.VB6Methods.MsgBox6("Deseja desfazer todas as configurações realizadas?", vbQuestion + vbYesNo + vbDefaultButton2, Nothing) = vbNo Then Exit Sub

        If glfPersonalizaBarraBotoesServico.DesfazConfiguracoesUsuario() Then
            glfGravouRegistro = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            Call supFechaForm2(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        If parEvento = "Desfaz" Then
            subDesfazConfiguracao()
            Exit Sub
        End If
    End Sub

    Private Sub trgCampos_ItemMenuClick(ItemMenu As Short) Handles trgCampos.ItemMenuClick

        ' SaveIndex and LoadIndex keep the current row around the full pass; menu item 0 checks
        ' every row and any other item unchecks them all.
        glfGridData.Dados.SaveIndex()
        Call glfGridData.Dados.MoveFirst()
        Do While Not glfGridData.Dados.EOF

            glfGridData.Dados.FieldByName("VISIVEL").Value = (ItemMenu = 0)

            Call glfGridData.Dados.MoveNext()

        Loop

        glfGridData.Dados.LoadIndex()
        glfGridData.Atualiza()

    End Sub
End Class
