' A lookup window that lists the rows of a data container in a paged grid, lets the user pick one,
' and hands the chosen values back to the caller through global variables. The caller runs
' sugExibirConsulta, which stores the data, filters and "new record" options and then shows the
' form through clsFormModalMdi. Form_Load sets the help file, width and position. The first Paint
' builds the grid columns from the space-separated global strings glbCampo, glbNomeColunas and
' glbTamanhoColunas. A double click writes the selected values to glbItemSelect and closes the
' form. Unload clears the glb query settings unless an extended query was requested.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Tela para exibição de consulta de tabela
''' </summary>
''' <remarks></remarks>
Friend Class frmASConsultaTabela

    ''' <summary>
    ''' Blocks re-entry into Form_Resize, because that handler sets Me.Height, which raises Resize
    ''' again.
    ''' </summary>
    Private glfAtualizandoTamanho As Boolean

    ''' <summary>
    ''' Makes sure the grid is built on the first Paint only.
    ''' </summary>
    Private glfCarregouDados As Boolean

    Private glfDados As SULibrary.clsContainer

    ''' <summary>
    ''' Starts True in Form_Initialize_VB6 and becomes False when the grid raises ConsultaEstendida,
    ''' so that Form_Unload keeps the glb query settings.
    ''' </summary>
    Private glfLimpaVariaveis As Boolean

    Private glfFiltrosColuna As Torravo.[AS].clsAS_FiltrosColuna

    ''' <summary>
    ''' Delegate em que deverá retornar um objeto com os dados para exibição no cadastro do campos
    ''' </summary>
    ''' <remarks></remarks>
    Private glfFormCadastraNovo As Func(Of VBLibrary.VB6Form)

    ''' <summary>
    ''' Autorizacao para cadastro novo, PARTE DA EXCEÇÃO POIS AQUI VAI ACONTECER NO FORM, PASSAR NO FORM PAI SÓ A INFORMAÇÃO SE EXISTE OU NAO, E ONDE TIVER A PERMISSÃO PASSA.
    ''' </summary>
    ''' <remarks></remarks>
    Private glfCadastraNovoMenu As clsMenuAutorizacao

    Private glfCampoFiltroDefault As String = ""
    Private glfAjustaTamanhoFormularioPelasColunas As Boolean
    ''' <summary>
    ''' Copy of glbRetorno taken in sugExibirConsulta; a space-separated list of the field names
    ''' read on double click.
    ''' </summary>
    Private glfRetorno As String = ""
    ''' <summary>
    ''' Holds the application help file in use before Form_Load, so Form_Unload can put it back.
    ''' </summary>
    Private glfHelpFile As String

    ''' <summary>
    ''' Separates a field name from its display format inside a glbCampo entry, e.g.
    ''' "[Valor;Format=0.00]" gives field "Valor" and format "0.00".
    ''' </summary>
    Private Const CONST_FORMAT_CAMPO As String = ";Format="

    Private Sub asGridPaginada_CadastraNovo(ByRef parRecarregarRegistros As Boolean) Handles asGridPaginada.CadastraNovo
        Try
            Dim ObjFormModal As New clsFormModalMdi

            ' The delegate and menu are set only when sugExibirConsulta received both of them;
            ' otherwise Nothing is passed here.
            ObjFormModal.Exibe(Me, glfFormCadastraNovo, glfCadastraNovoMenu, Nothing, Nothing, Nothing)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub asGridPaginada_ConsultaEstendida() Handles asGridPaginada.ConsultaEstendida
        Try
            ' With this flag False, Form_Unload leaves glbSQL and the other query globals as they
            ' are.
            glfLimpaVariaveis = False
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before Load; it gives the form an empty container and turns on clearing of the globals
    ''' by default.
    ''' </summary>
    Protected Overrides Sub Form_Initialize_VB6()
        Try
            glfDados = New SULibrary.clsContainer
            glfLimpaVariaveis = True

            Call supAtribuiIcone(Me)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Try
            ' Shared key handling runs first; F1 is then consumed (KeyCode = 0) and opens the
            ' paged-query help.
            Call supForm_KeyDown(KeyCode, Shift, Me)

            'HELP
            If KeyCode = Keys.F1 Then
                KeyCode = 0
                ' Adds a backslash between the application path and the .chm name only when the
                ' path does not already end in one.
                glbErro = HtmlHelp(Me.hWnd, supCaminhoAplicacao() & If(Strings.Right(supCaminhoAplicacao(), 1) = "\", "", "\") & "Consulta_Paginada.chm", 0, 0)
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Try
            ' Replaced for the whole application while this form is open; Form_Unload restores it.
            glfHelpFile = App6.HelpFile
            App6.HelpFile = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Consulta_Paginada.chm")
            glfAtualizandoTamanho = False
            glfCarregouDados = False

            ' Starting height only; Form_Resize then fits the height to the grid.
            Me.Height = 3705

            'redimensiona
            Dim parTamNomeTabela As Single = 6975
            Dim psTamanhoMinimo As Single
            If glbAjustaTamanhoFormularioPelasColunas And Trim(glbTamanhoColunas) <> String.Empty Then
                ' A trailing space is forced so that Split6 leaves an empty last element, which
                ' the loop skips by stopping at UBound - 1, e.g. "10 20" becomes {"10","20",""},
                ' and the loop covers indices 0 and 1.
                Dim pTamanhoColunas() As String = Split6(glbTamanhoColunas & If(Strings.Right(glbTamanhoColunas, 1) = " ", String.Empty, " "), " ", -1, CompareMethod.Binary)

                ' The minimum starts with the width of the frame (outer width minus client width).
                psTamanhoMinimo = (Me.Width - Me.ScaleWidth)

                For psI As Short = 0 To UBound6(pTamanhoColunas, 1) - 1
                    ' Each column adds the text width of n letters "a" plus 60, e.g. sizes "10 20"
                    ' add the width of 10 a's + 60 and of 20 a's + 60.
                    psTamanhoMinimo = psTamanhoMinimo + Me.TextWidth(String6(CInt(funFormataValor(pTamanhoColunas(psI))), "a")) + 60
                Next psI

                ' A nonzero saved width is used only if it exceeds the column minimum; otherwise
                ' the larger of 6975 and the minimum is used.
                If glbLarguraJanelaASConsulta <> Nothing And glbLarguraJanelaASConsulta > psTamanhoMinimo Then
                    Me.Width = glbLarguraJanelaASConsulta
                Else
                    If parTamNomeTabela > psTamanhoMinimo Then
                        Me.Width = parTamNomeTabela
                    Else
                        Me.Width = psTamanhoMinimo
                    End If
                End If
            Else
                ' Without column sizing, a nonzero saved width wins, otherwise 6975.
                If glbLarguraJanelaASConsulta <> Nothing Then Me.Width = glbLarguraJanelaASConsulta Else Me.Width = parTamNomeTabela
            End If

            ' Centres over the parent form when one is set; otherwise it centres on screen, but
            ' only if the form has no owner.
            If TypeOf glbFormPaiASConsulta Is VBLibrary.VB6Form Then
                Call subCentralizaJanela(glbFormPaiASConsulta)
            ElseIf Me.Owner Is Nothing Then
                Call supCentralizaForm(Me)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub subCarregaGrid()
        Dim pNomeCampos() As String
        Dim pTamanhoColunas() As String
        Dim pNomeTabelas() As String
        Dim psI As Short
        Dim pColunas As Torravo.[AS].clsAS_Colunas
        Dim pstrValor As String = ""
        Dim pTamanho As Short
        Dim psTamanhoColuna As String
        Dim psFormato As String = String.Empty

        Try
            Me.Caption = glbTituloConsulta

            ' Field names are split on spaces and captions on "]", e.g. "[Código][Nome]" gives
            ' {"[Código","[Nome",""}, so both arrays end in an empty element and have the same
            ' UBound as "Codigo Nome ".
            pNomeCampos = Split6(glbCampo & If(Strings.Right(glbCampo, 1) = " ", String.Empty, " "), " ", -1, CompareMethod.Binary)
            pNomeTabelas = Split6(glbNomeColunas, "]", -1, CompareMethod.Binary)
            pTamanhoColunas = Split6(glbTamanhoColunas & If(Strings.Right(glbTamanhoColunas, 1) = " ", String.Empty, " "), " ", -1, CompareMethod.Binary)

            ' Columns are built only if the caption count or the size count matches the field
            ' count; otherwise pColunas stays Nothing and the grid gets no column list.
            If UBound6(pNomeCampos, 1) = UBound6(pNomeTabelas, 1) Or UBound6(pNomeCampos, 1) = UBound6(pTamanhoColunas, 1) Then
                pColunas = New Torravo.[AS].clsAS_Colunas

                For psI = 0 To UBound6(pNomeCampos, 1) - 1
                    psTamanhoColuna = funFormataValor(pNomeCampos(psI))
                    psFormato = String.Empty

                    If psTamanhoColuna.IndexOf(CONST_FORMAT_CAMPO) > 0 Then
                        psFormato = psTamanhoColuna.Substring(psTamanhoColuna.IndexOf(CONST_FORMAT_CAMPO) + CONST_FORMAT_CAMPO.Length)
                        psTamanhoColuna = psTamanhoColuna.Substring(0, psTamanhoColuna.IndexOf(CONST_FORMAT_CAMPO))
                    End If

                    ' Fields that do not exist in the data container are skipped.
                    If glfDados.FieldExists(psTamanhoColuna) Then
                        pstrValor = String.Empty
                        pTamanho = 0

                        ' A caption is used only when its own count matches; otherwise the column
                        ' gets an empty caption.
                        If UBound6(pNomeCampos, 1) = UBound6(pNomeTabelas, 1) Then
                            pstrValor = funFormataValor(pNomeTabelas(psI))
                        End If

                        If UBound6(pNomeCampos, 1) = UBound6(pTamanhoColunas, 1) Then
                            ' A size that is not numeric leaves pTamanho at 0.
                            Short.TryParse(funFormataValor(pTamanhoColunas(psI)), pTamanho)
                        End If

                        pColunas.AdicionaColunaExt(psTamanhoColuna, glfDados.FieldByName(psTamanhoColuna).DataType, pstrValor, pTamanho, False, Nothing, True, 0, Torravo.[AS].enuAlinhamentoGridPaginada.Esquerda, False, False, False, Nothing, False, psFormato)
                    End If
                Next psI
            End If
            asGridPaginada.ExibeFiltro = True
            ' Passes the data, the columns, glbSQL for the extended query, the column filters and
            ' the default filter field.
            asGridPaginada.InicializaGrid(glfDados, pColunas, glbSQL, Nothing, glfFiltrosColuna, glfCampoFiltroDefault)
            asGridPaginada.VoltaCampoFiltro()
            pColunas = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            pColunas = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes every "[" and "]" and trims, e.g. "[ Nome ]" gives "Nome". On error it shows the
    ''' message and returns Nothing.
    ''' </summary>
    Private Function funFormataValor(ByVal parValor As String) As String
        Try
            funFormataValor = Trim(Replace(Replace(parValor, "[", String.Empty), "]", String.Empty))
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Private Sub Form_Paint() Handles MyBase.Paint
        Try
            ' Loading waits for the first paint, after sugExibirConsulta has stored the data and
            ' Load has sized the form; the flag prevents a rebuild on later paints.
            If Not glfCarregouDados Then
                Call subCarregaGrid()
                glfCarregouDados = True
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_Resize() Handles MyBase.Resize
        Dim psTituloHeight As Short

        Try
            If Not glfAtualizandoTamanho Then
                ' The grid fills the client area; the form height is then reset to the grid height
                ' plus the frame, so the window follows whatever height the grid accepted.
                asGridPaginada.Width = Me.ScaleWidth
                asGridPaginada.Height = Me.ScaleHeight

                glfAtualizandoTamanho = True

                psTituloHeight = Me.Height - Me.ScaleHeight
                Me.Height = asGridPaginada.Height + psTituloHeight

                glfAtualizandoTamanho = False
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub asGridPaginada_DuploClique(ByVal parRegistro As SULibrary.clsContainer) Handles asGridPaginada.DuploClique
        Try
            ' The values are recorded before the form closes, so the caller finds glbItemSelect
            ' filled.
            Call subPreencheglbItemSelect(parRegistro)
            Call supFechaForm(Me)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Cria variável para envio de retorno das colunas selecionadas
    ''' Disco Rígido\AS\X\XLIB\XLIB.bas
    ''' </summary>
    ''' <param name="parRegistro"></param>
    ''' <remarks></remarks>
    Private Sub subPreencheglbItemSelect(ByVal parRegistro As SULibrary.clsContainer)
        Try
            Dim pCampos() As String
            Dim psI As Short

            ' Cleared first so that a value from an earlier lookup does not remain.
            glbItemSelect = String.Empty

            ' Values of the fields named in glfRetorno are joined with "@", e.g. "Codigo Cor" with
            ' values 10 and Azul gives "10@Azul".
            pCampos = Split6(glfRetorno & If(Strings.Right(glfRetorno, 1) = " ", String.Empty, " "), " ", -1, CompareMethod.Binary)

            For psI = 0 To UBound6(pCampos, 1) - 1
                pCampos(psI) = funFormataValor(pCampos(psI))
                If glbItemSelect <> String.Empty Then glbItemSelect = glbItemSelect & "@"
                glbItemSelect = glbItemSelect & parRegistro.FieldByName(pCampos(psI)).AsString
            Next psI

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Protected Overrides Sub Form_Terminate_VB6()
        Try
            'Libera Objetos
            glfDados = Nothing
            ' Drops the references to the data and filters; ClearDisposableFields also runs this.
            glfFiltrosColuna = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Try
            ' Skipped after an extended query, so those settings survive the close.
            If glfLimpaVariaveis Then
                glbTituloConsulta = String.Empty
                glbNomeTabela = String.Empty
                glbTamanhoColunas = String.Empty
                glbNomeDatabase = String.Empty
                glbCampo = String.Empty
                glbNomeColunas = String.Empty
                glbRetorno = String.Empty
                glbSQL = String.Empty
                glbMensagemConsulta = String.Empty
                glbConnect = String.Empty
            End If

            ' Cleared on every unload, whatever the flag.
            glbContainerASConsulta = Nothing

            App6.HelpFile = glfHelpFile
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub sugExibirConsulta(ByVal parForm As Object, _
                                 ByVal parDados As SULibrary.clsContainer, _
                                 Optional ByVal parFiltrosColuna As Object = Nothing, _
                                 Optional ByVal parFormCadastraNovo As Func(Of VBLibrary.VB6Form) = Nothing, _
                                 Optional ByVal parCadastraNovoTooltip As String = "", _
                                 Optional ByVal parCadastraNovoMenu As String = "", _
                                 Optional ByVal parCampoFiltroDefault As String = "", _
                                 Optional ByVal parExibeNavegacao As Boolean = False)
        Try
            ' Everything stored here is read later, by Paint (data, filters, default field) and by
            ' the double click (return fields).
            glfDados = parDados
            glfFiltrosColuna = parFiltrosColuna
            glfCampoFiltroDefault = parCampoFiltroDefault
            glfRetorno = glbRetorno

            asGridPaginada.ExibeNavegacao = parExibeNavegacao

            ' The extended query button appears only when glbSQL is not empty.
            asGridPaginada.ExibeConsultaEstendida = Not glbSQL.Equals(String.Empty)

            ' The "new record" button needs both a form delegate and a menu tag; it is then
            ' visible only if funVerificaPermissaoAcesso allows that menu.
            If (Not parFormCadastraNovo Is Nothing) And parCadastraNovoMenu <> String.Empty Then
                asGridPaginada.ExibeCadastraNovo = funVerificaPermissaoAcesso(parCadastraNovoMenu, False)
                asGridPaginada.CadastraNovoTooltip = parCadastraNovoTooltip
                glfFormCadastraNovo = parFormCadastraNovo

                glfCadastraNovoMenu = New clsMenuAutorizacao
                glfCadastraNovoMenu.Tag = parCadastraNovoMenu
            End If

            Dim ObjFormModal As New clsFormModalMdi
            ' Shows this form for the caller; on failure the catch re-enables the calling form.
            ObjFormModal.ExibeFormulario(parForm, Me, Nothing, Nothing, Nothing)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            parForm.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Centraliza Janela
    ''' Disco Rígido\AS\X\XLIB\XLIB.bas
    ''' </summary>
    ''' <param name="parFormPai"></param>
    ''' <remarks></remarks>
    Private Sub subCentralizaJanela(ByVal parFormPai As VBLibrary.VB6Form)
        Try
            ' Offsets by half the size difference, e.g. a parent 9000 high and this form 3705 high
            ' gives Top = parent Top + 2647.5.
            Me.Top = parFormPai.Top + ((parFormPai.Height - Me.Height) / 2)
            Me.Left = parFormPai.Left + ((parFormPai.Width - Me.Width) / 2)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the held objects by running the same code as Form_Terminate_VB6.
    ''' </summary>
    Private Sub ClearDisposableFields()
        Form_Terminate_VB6()
    End Sub

End Class
