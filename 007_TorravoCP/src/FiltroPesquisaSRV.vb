' Saves, loads and deletes named search configurations for a search form. It coordinates a filter
' manager with the form's caption, the button bar, the filter grid, the data grid and up to four
' tree views. The host first hands over its controls through AssociaCampo or AssociaGridFiltros
' and must then call InicializaFiltro, because every other public member uses the filter manager
' that call creates. The save and load popups tag each item, and the PopUpItemClick handler
' decodes the tag to save under the current name, save under a new name, or reload a named
' configuration. Saves and deletes each run in one database transaction. After a successful
' change, the buttons and the caption are refreshed from the manager's current filter name.
Option Explicit On

Public Class FiltroPesquisaSRV
    Implements IDisposable

    Private glfFiltro              As clsFiltro
    Private glfGridFiltro          As SUControls.SUGrid
    Private glfFormulario          As VBLibrary.VB6Form
    ''' <summary>
    ''' Declared WithEvents so that clicks on the popup items built by the save and load menus reach
    ''' glfBarraBotoes_PopUpItemClick.
    ''' </summary>
    Private WithEvents glfBarraBotoes As SUControls.SUButtonBar
    Private glfFilterManager       As clsFilterManager
    ''' <summary>
    ''' The form caption as it was when the form was associated; ControlaBotoesConfiguracoes
    ''' rebuilds the caption from this base, so the filter suffix never accumulates.
    ''' </summary>
    Private glfNomeFormulario      As String = ""

    Private glfTreeview1           As objCarregaArvore
    Private glfTreeview2           As objCarregaArvore
    Private glfTreeview3           As objCarregaArvore
    Private glfTreeview4           As objCarregaArvore
    Private glfOptionButton        As SUControls.SUOptionButton
    Private glfClasseGridData      As SULibrary.clsGridData
    Private glfGridData            As SUControls.SUGrid
    ''' <summary>
    ''' True only while a saved configuration is being reloaded from the load popup, so that code
    ''' reacting to control changes can tell a reload apart from user edits.
    ''' </summary>
    Private glfCarregandoPesquisa  As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases the filter and manager references whatever the value of disposing.
        Class_Terminate_VB6()
    End Sub

    Public ReadOnly Property CarregandoPesquisa As Boolean
        Get
            CarregandoPesquisa = glfCarregandoPesquisa
        End Get
    End Property

    Private Sub Class_Terminate_VB6()

        'Destruição das referências
        If Not (glfFiltro Is Nothing) Then glfFiltro.DestroiReferencias

        If Not (glfFilterManager Is Nothing) Then glfFilterManager = Nothing

        ' Destruição das referências da classe
        glfFiltro = Nothing


    End Sub
    '
    'Libera a Pesquisa atual
    '
    Public Sub LimpaPesquisa()

        ' Clearing the name detaches the form from any saved configuration, so the refresh below
        ' disables deletion and drops the bracketed suffix from the caption.
        glfFilterManager.FiltroCorrente = ""
        ControlaBotoesConfiguracoes()
        Return

    End Sub

    ''' <summary>
    ''' Requires InicializaFiltro to have run and the form and button bar to be associated, since it
    ''' reads the manager and writes to both controls.
    ''' </summary>
    Private Sub ControlaBotoesConfiguracoes()

        Dim parRetorno As Boolean
        Dim achouPesquisaAtual As Boolean
        parRetorno = (glfFilterManager.funListarFiltroFormulario().Count > 0)
        achouPesquisaAtual = (glfFilterManager.FiltroCorrente <> "")
        ' Only a configuration that is currently loaded or saved can be deleted, while loading
        ' needs at least one configuration stored for this form.
        glfBarraBotoes.ButtonEnabled("Exclui configurações da pesquisa") = achouPesquisaAtual

        glfBarraBotoes.ButtonEnabled("Carrega configurações da pesquisa") = parRetorno
        ' For example, base caption "Pesquisa" with current filter "Mensal" shows "Pesquisa
        ' [Mensal]".
        If glfFilterManager.FiltroCorrente = "" Then
            glfFormulario.Caption = glfNomeFormulario
        Else
            glfFormulario.Caption = glfNomeFormulario & " [" & glfFilterManager.FiltroCorrente & "]"
        End If

    End Sub

    Public Sub AssociaCampo(parNomeCampo As typFiltroPesquisa, parCampo As Object)

        ' Each parCampo is an Object converted implicitly to the field's type, so passing the
        ' wrong control for a key fails at assignment; keys not listed here are ignored.
        Select Case parNomeCampo

            Case typFiltroPesquisa.ClasseFiltro
                glfFiltro = parCampo

            Case typFiltroPesquisa.ClasseGridData
                glfClasseGridData = parCampo

            Case typFiltroPesquisa.GridData
                glfGridData = parCampo

            Case typFiltroPesquisa.GridFiltros
                glfGridFiltro = parCampo

            Case typFiltroPesquisa.Formulario
                glfFormulario = parCampo
                ' The caption is captured at association time, so the form must be associated
                ' before anything appends a filter name to it.
                glfNomeFormulario = glfFormulario.Caption

            Case typFiltroPesquisa.BarraBotoes
                glfBarraBotoes = parCampo

            Case typFiltroPesquisa.Treeview1
                glfTreeview1 = parCampo

            Case typFiltroPesquisa.Treeview2
                glfTreeview2 = parCampo

            Case typFiltroPesquisa.Treeview3
                glfTreeview3 = parCampo

            Case typFiltroPesquisa.Treeview4
                glfTreeview4 = parCampo
            Case typFiltroPesquisa.OptionButton
                glfOptionButton = parCampo


        End Select

    End Sub
    '
    'Associa a galeria de filtros
    '
    Public Sub AssociaGridFiltros(parClasseFiltro As clsFiltro, parGridFiltro As SUControls.SUGrid)

        AssociaCampo(typFiltroPesquisa.ClasseFiltro, parClasseFiltro)
        AssociaCampo(typFiltroPesquisa.GridFiltros, parGridFiltro)

    End Sub

    Public Function InicializaFiltro() As Boolean

        ' Only the form and button bar are mandatory; grids and tree views may stay unassociated
        ' and are passed to the manager as they are.
        If (glfFormulario Is Nothing) Or (glfBarraBotoes Is Nothing) Then
            SULibrary.modSULIB.supSMsgBox("Não foram associados todos os campos necessários para o uso da classe de filtros", 64)
            InicializaFiltro = False
            Exit Function
        End If

        glfFilterManager = New clsFilterManager

        ' The authenticated user code is zero-padded to seven digits (42 becomes "0000042") and
        ' identifies the owner of the saved configurations.
        If Not glfFilterManager.Inicializar(glfFormulario, Format$(glbcdUsuarioAutentica, "0000000")) Then
            InicializaFiltro = False
            Exit Function
        End If

        glfCarregandoPesquisa = False

        InicializaFiltro = True

    End Function
    '
    '     Rotina para confirmar o nome do novo filtro ao gravar
    '
    Private Function funRetornaNomeNovoFiltro() As String

        ' Returns an empty string when the user cancels the name dialog or declines the
        ' confirmation, which callers treat as "do not save".
        Dim Ret As String = ""
        Dim janela As New clsInputBox
        janela.Show("Nome da configuração de pesquisa", 50, False, "")
        If janela.InputResult = clsInputBox.enumInputResult.Ok Then
            If SULibrary.modSULIB.supFMsgBox("Gravar configurações da pesquisa?", 36, 0) = vbYes Then
                Ret = janela.InputText
            End If
        End If
        Return Ret

    End Function
    '
    '     Rotina para Gravar o Filtro atual da Pesquisa
    '
    Private Function funGravarFiltroFormulario(parNmFiltro As String) As Boolean

        ' Every part of the configuration is written inside a single transaction. Any exception
        ' raised here, by the manager or by the message helper, rolls all of them back together.
        Try

            sugBeginTrans()

            If Not glfFilterManager.funGravaFiltroFormularioCampoSimples(parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação dos campos.")
            End If

            If Not glfFilterManager.funGravaFiltroFormularioCampoUnicoSimples(parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação dos campos.")
            End If

            If Not glfFilterManager.funGravaFormularioCampoValorGrade(glfGridFiltro, glfFiltro, parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação da grid de filtros.")
            End If

            If Not glfFilterManager.FunGravarFormularioCampoValorGridData(glfGridData, glfClasseGridData, parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação da grid.")
            End If

            If Not glfFilterManager.funGravaFormularioCampoValorTreeview(glfTreeview1, parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação da grid.")
            End If

            If Not glfFilterManager.funGravaFormularioCampoValorTreeview(glfTreeview2, parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação da grid.")
            End If

            If Not glfFilterManager.funGravaFormularioCampoValorTreeview(glfTreeview3, parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação da grid.")
            End If

            If Not glfFilterManager.funGravaFormularioCampoValorTreeview(glfTreeview4, parNmFiltro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a informação da grid.")
            End If

            ' Reached only when no step raised, so a partial configuration is never committed.
            sugCommitTrans()
            funGravarFiltroFormulario = True

        Catch ex As Exception

            sugRollback()
            sugTrataMensagensSistema(ex)
            funGravarFiltroFormulario = False

        End Try

    End Function
    '
    '     Rotina para Gravar o Filtro atual da Pesquisa
    '
    Private Sub subCarregaOpcoesSalvarFiltroFormularioPesquisa()

        ' The tags set here are decoded in glfBarraBotoes_PopUpItemClick: "Salvar" overwrites the
        ' current configuration, and any other suffix asks for a new name.
        glfBarraBotoes.PopUpItems.Clear()
        glfBarraBotoes.PopUpItems.Add("&Salvar").Tag = "Configuracoes_Salvar"
        glfBarraBotoes.PopUpItems.Add("Salvar &como...").Tag = "Configuracoes_SalvarComo"

        glfBarraBotoes.PopUpShow("Grava configurações da pesquisa")

    End Sub

    Public Function GravaFiltroFormularioPesquisa() As Boolean

        ' With no current configuration, it goes straight to naming and saving. Otherwise it only
        ' opens the Save / Save as popup and returns True, and the real save happens later in the
        ' click handler.
        If glfFilterManager.FiltroCorrente = "" Then
            Return GravaFiltroFormularioPesquisa(False)
        Else
            subCarregaOpcoesSalvarFiltroFormularioPesquisa()
            Return True
        End If

    End Function

    Private Function GravaFiltroFormularioPesquisa(ByVal parInsereFiltro As Boolean) As Boolean

        Dim achouPesquisaAtual As String
        achouPesquisaAtual = glfFilterManager.FiltroCorrente

        ' parInsereFiltro True forces a new name even when a configuration is loaded, which is how
        ' "Salvar como" differs from "Salvar".
        If String.IsNullOrWhiteSpace(achouPesquisaAtual) OrElse parInsereFiltro Then
            achouPesquisaAtual = funRetornaNomeNovoFiltro()
            If String.IsNullOrWhiteSpace(achouPesquisaAtual) Then
                Return False
            End If
        End If

        If Not funGravarFiltroFormulario(achouPesquisaAtual) Then
            GravaFiltroFormularioPesquisa = False
            Exit Function

        End If

        supSMsgBox("Configurações da pesquisa gravadas com sucesso.", 64)
        ControlaBotoesConfiguracoes()
        GravaFiltroFormularioPesquisa = True


    End Function
    '
    '     Rotina para Excluir o Filtro atual da Pesquisa
    '
    Private Function funExcluiFiltroFormulario() As Boolean

        Try

            sugBeginTrans()

            ' Deletes whatever configuration name the manager currently holds;
            ' ExcluiFiltroFormularioPesquisa checks that it is not empty first.
            If Not glfFilterManager.funExcluiFiltroConfiguracao(glfFilterManager.FiltroCorrente) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir a configuração.")
            End If

            sugCommitTrans()
            funExcluiFiltroFormulario = True

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)
            funExcluiFiltroFormulario = False
        End Try

    End Function


    Public Function ExcluiFiltroFormularioPesquisa() As Boolean

        ' Returns False in three cases: no configuration is current, the user answers No (No is
        ' the default button), or the transactional delete fails.
        Dim achouPesquisaAtual As Boolean
        achouPesquisaAtual = (glfFilterManager.FiltroCorrente <> "")

        If Not achouPesquisaAtual Then
            ExcluiFiltroFormularioPesquisa = False
            Exit Function
        End If

        If supFMsgBox("Excluir configurações da pesquisa?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
            ExcluiFiltroFormularioPesquisa = False
            Exit Function

        End If

        If Not funExcluiFiltroFormulario() Then
            ExcluiFiltroFormularioPesquisa = False
            Exit Function

        End If

        ' Any change to the current name is left to the manager; this only re-reads it to update
        ' the buttons and caption.
        ControlaBotoesConfiguracoes()
        ExcluiFiltroFormularioPesquisa = True

    End Function

    Public Sub CarregaOpcoesFiltroFormularioPesquisa()

        Dim itemMenu As String
        Dim filtroResult As SULibrary.clsContainer = Nothing

        itemMenu = ""

        glfBarraBotoes.PopUpItems.Clear()

        ' Lists every configuration saved for this form; with none, the popup opens empty.
        filtroResult = glfFilterManager.funListarFiltroFormulario
        filtroResult.MoveFirst()

        While Not filtroResult.EOF

            itemMenu = filtroResult.Fields("NOME").AsString

            ' The label is indented with four spaces for display, while the tag keeps the bare
            ' name. For example, "Mensal" becomes the tag "CarregaConfiguracoes_Mensal".
            glfBarraBotoes.PopUpItems.Add("    " & itemMenu).Tag = "CarregaConfiguracoes_" & itemMenu

            filtroResult.MoveNext()
        End While

        filtroResult = Nothing
        glfBarraBotoes.PopUpShow("Carrega configurações da pesquisa")

    End Sub

    Private Sub subRetornaFiltroFormulario(parNmFiltro As String)

        ' The form is reset through its own "Limpa" button, so values not stored in the
        ' configuration do not carry over from the previous search.
        glfBarraBotoes.ButtonExecute("Limpa")

        ' Simple fields are restored first; if that fails, nothing else is loaded and the buttons
        ' and caption stay as they were.
        If Not glfFilterManager.funRetornaFiltroFormularioCampoSimples(parNmFiltro) Then
            Return
        End If

        ' AndAlso stops at the first part that fails, and the buttons and caption are refreshed
        ' only when every grid and tree view was restored.
        If glfFilterManager.funRetornaFormularioCampoGrade(glfGridFiltro, glfFiltro, parNmFiltro) AndAlso
           glfFilterManager.FunRetornarFormularioCampoGridData(glfGridData, glfClasseGridData, parNmFiltro) AndAlso
           glfFilterManager.funRetornaFormularioCampoTreeview(glfTreeview1, parNmFiltro) AndAlso
           glfFilterManager.funRetornaFormularioCampoTreeview(glfTreeview2, parNmFiltro) AndAlso
           glfFilterManager.funRetornaFormularioCampoTreeview(glfTreeview3, parNmFiltro) AndAlso
           glfFilterManager.funRetornaFormularioCampoTreeview(glfTreeview4, parNmFiltro) Then
            ControlaBotoesConfiguracoes()
        End If

    End Sub


    Private Sub glfBarraBotoes_PopUpItemClick(value As Integer) Handles glfBarraBotoes.PopUpItemClick

        Dim nomeFiltro As String
        Dim nomeBotao As String
        nomeFiltro = ""
        nomeBotao = glfBarraBotoes.PopUpItems(value).Tag
        ' "Configuracoes_" is 14 characters, so the suffix starts at position 15:
        ' "Configuracoes_Salvar" yields "Salvar", and "Configuracoes_SalvarComo" yields
        ' "SalvarComo", which asks for a new name.
        If Mid(nomeBotao, 1, 14) = "Configuracoes_" Then
            If Mid(nomeBotao, 15, VBLibrary.VB6Methods.Len6(nomeBotao) - 14) = "Salvar" Then
                GravaFiltroFormularioPesquisa(False)
            Else
                GravaFiltroFormularioPesquisa(True)
            End If
        ElseIf Mid(nomeBotao, 1, 21) = "CarregaConfiguracoes_" Then
            Try
                glfCarregandoPesquisa = True
                ' The prefix is 21 characters, so the name starts at position 22. For example,
                ' "CarregaConfiguracoes_Mensal" (27 characters) gives Mid(…, 22, 6) = "Mensal".
                nomeFiltro = Mid(nomeBotao, 22, VBLibrary.VB6Methods.Len6(nomeBotao) - 21)
                If (Not glfGridFiltro Is Nothing) Then
                    ' Turned off while the grid is refilled so that restoring rows does not add
                    ' blank ones, then turned back on after a normal return.
                    glfGridFiltro.InsertEmptyRowOnEnter = False
                End If
                subRetornaFiltroFormulario(nomeFiltro)
                If (Not glfGridFiltro Is Nothing) Then
                    glfGridFiltro.InsertEmptyRowOnEnter = True
                End If
            Finally
                ' The Finally clears the loading flag even when the reload raises an exception.
                glfCarregandoPesquisa = False
            End Try
        End If
    End Sub

End Class
