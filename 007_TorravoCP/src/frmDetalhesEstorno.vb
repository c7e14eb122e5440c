' Collects the details of a reversal (estorno), namely the value, the history code and a history
' complement, in a modal form driven by a ViewModel. MostraTela creates the ViewModel and a
' ViewDataBinder, registers the pairings between control properties and ViewModel property names,
' sets the titles and reversal data, loads the section and then shows the form modally. The
' ViewModel raises EstadoAlterado with a property name, and the binder refreshes the controls
' bound to it. Control events validate input through the ViewModel and write accepted values back
' into it. Saving unloads the form only when both validations pass and funEstornar succeeds.
Partial Public Class frmDetalhesEstorno

#Region "Atributos"
    ''' <summary>
    ''' Declared WithEvents so EstadoAlterado can be handled here; it stays Nothing until
    ''' subInicializarObjetos runs from MostraTela.
    ''' </summary>
    Private WithEvents glfViewModel As DetalhesEstornoVM                'Referência direta para o ViewModel
    ''' <summary>
    ''' Holds the control-to-property pairings registered in subRelacionarControlesComViewModel and
    ''' refreshes them by property name.
    ''' </summary>
    Private glfDetalhesEstornoDataBinder As ViewDataBinder              'Objeto responsável por fazer o relacionamento do ViewModel com a View
#End Region
#Region "Construtor"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
        ' Wired at run time, after InitializeComponents has created the checkbox.
        AddHandler chkUtilizarComplHistorico.Click, AddressOf chkUtilizarComplHistorico_Click
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
#End Region
#Region "Propriedades"
#End Region
#Region "Métodos privados"
    ''' <summary>
    ''' Only the changed property's name arrives, so the binder updates just the controls mapped to
    ''' that name.
    ''' </summary>
    Private Sub glfViewModel_EstadoAlterado(ByVal parNomePropriedade As String) Handles glfViewModel.EstadoAlterado
        'Aqui são feitas atualizações da View de acordo com os eventos lançados pelo ViewModel
        glfDetalhesEstornoDataBinder.subAtualizar(parNomePropriedade)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        'Se a variável global permite modo de ajuda, chama a função de criação do
        'ContextID para os objetos da tela

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        ' The counter starts at the field's full capacity; the Enter and KeyUp handlers later show
        ' the remaining space.
        Me.lblCaracteres.Caption = txtDsItem.MaxLength
    End Sub

    Private Sub mskHistorico_ButtonClick() Handles mskHistorico.ButtonClick
        glfViewModel.subConsultarHistorico()
    End Sub

    Private Sub mskHistorico_Leave() Handles mskHistorico.Leave
        ' The code must pass validation before its description is loaded, and it is stored in the
        ' ViewModel only after that load succeeds; otherwise focus returns to the field.
        If funValidarHistorico() Then
            If Not glfViewModel.funCarregarDescricaoHistorico(mskHistorico.Text) Then
                Call subVoltaCampo(mskHistorico)
            Else
                glfViewModel.CodigoHistorico = mskHistorico.Text
            End If
        End If
    End Sub

    Private Sub mskValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskValor.KeyDown
        Call supVerificaTeclasEspeciais(mskValor, KeyCode)
    End Sub

    Private Sub mskValor_KeyPress(ByRef KeyAscii As Short) Handles mskValor.KeyPress
        Call supInputNumerico(mskValor, KeyAscii)
    End Sub

    Private Sub mskValor_Leave() Handles mskValor.Leave
        funValidarValor()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' AndAlso skips the history check when the value fails. A failed funEstornar sends focus
        ' back to the history field, and success unloads the form, which ends the modal Show in
        ' MostraTela.
        If funValidarValor() AndAlso funValidarHistorico() Then
            If Not glfViewModel.funEstornar Then
                supVoltaCampo(mskHistorico)
            Else
                VB6Methods.Unload6(Me)
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        glfViewModel.subLimparDados()
    End Sub

    Private Sub txtDsItem_Enter() Handles txtDsItem.Enter
        'Mostra a quantidade de caracteres disponíveis no campo
        lblCaracteres.Visible = True
        ' For example, a MaxLength of 60 and 45 typed characters shows 15.
        lblCaracteres.Caption = txtDsItem.MaxLength - VB6Methods.Len6(txtDsItem.Text)
    End Sub

    Private Sub txtDsItem_KeyPress(ByRef KeyAscii As Short) Handles txtDsItem.KeyPress
        'Retira o <Enter> do conteúdo do campo
        If KeyAscii = 13 Or KeyAscii = 10 Then
            ' KeyAscii is ByRef, so setting it to zero discards carriage return and line feed and
            ' keeps the text on one line.
            KeyAscii = 0
        End If
    End Sub

    Private Sub txtDsItem_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtDsItem.KeyUp
        'Mostra a quantidade de caracteres disponíveis no campo
        lblCaracteres.Caption = txtDsItem.MaxLength - VB6Methods.Len6(txtDsItem.Text)

        ' Every key release copies the current text into the ViewModel.
        glfViewModel.complementoHistorico = txtDsItem.Text
    End Sub

    Private Sub txtDsItem_Leave() Handles txtDsItem.Leave
        lblCaracteres.Visible = False
        Call supValidaCampo(txtDsItem)
    End Sub
#End Region
#Region "Métodos públicos"
    Public Function MostraTela(ByVal parTituloTela As String,
                               ByVal parTituloFrame As String,
                               ByVal parDadosEstornos As SULibrary.CetilInfra.IColecao) As Boolean     'Retorna indicador de gravação

        ' Order matters: the ViewModel and binder must exist before the pairings are registered
        ' and before the properties are set.
        Me.subInicializarObjetos()

        Me.subRelacionarControlesComViewModel()

        glfViewModel.TituloTela = parTituloTela
        glfViewModel.TituloFrame = parTituloFrame
        glfViewModel.DadosEstornos = parDadosEstornos

        glfViewModel.subCarregarSecao()

        ' Modal display blocks here until the form is unloaded, so the saved indicator is read
        ' after the user has finished.
        Me.Show(1, Nothing)

        MostraTela = glfViewModel.InformacoesGravadas

    End Function
#End Region
#Region "Métodos Privados"
    Private Function funValidarValor() As Boolean
        ' For a total reversal the value field is hidden by its binding to EstornoUnitario, so it
        ' is not checked.
        If Not glfViewModel.EstornoUnitario Then
            'Operação de estorno total
            Return True
        End If
        ' The value must pass the field checks and then the ViewModel's rule. Only an accepted
        ' value is stored in ValorEstorno.
        If supValidaCampo(mskValor) AndAlso
           supNumericoPreenchido(mskValor, False) Then
            If Not glfViewModel.funValidarValor(mskValor.Text) Then
                Call supVoltaCampo(mskValor)
            Else
                glfViewModel.ValorEstorno = mskValor.Text
                Return True
            End If
        End If

        Return False

    End Function

    Private Function funValidarHistorico() As Boolean
        If Not glfViewModel.funValidarCodigoHistorico(mskHistorico.Text) Then
            Call subVoltaCampo(mskHistorico)
        Else
            Return True
        End If

        Return False

    End Function

    Private Sub subInicializarObjetos()
        ' A new ViewModel is created on every call, so no state carries over between displays.
        Me.glfViewModel = New DetalhesEstornoVM

        Me.glfDetalhesEstornoDataBinder = New ViewDataBinder
        Me.glfDetalhesEstornoDataBinder.Inicializar(Me, Me.glfViewModel)
    End Sub

    Private Sub subRelacionarControlesComViewModel()
        'Aqui são feitas associações dos ViewModels às Views
        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("sbbButtonBar.ButtonEnabled(""Grava"")",
                                                   "GravacaoHabilitada", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("Me.Caption",
                                                   "TituloTela", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("fraDescricao.Caption",
                                                   "TituloFrame", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("mskDtMovimento.Text",
                                                   "DataMovimento", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("mskvalor.Text",
                                                   "ValorEstorno", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("mskHistorico.Text",
                                                   "CodigoHistorico", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("mskHistorico.Description",
                                                   "DescricaoHistorico", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("chkUtilizarComplHistorico",
                                                   "CopiarHistorico", Nothing)

        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("txtDsItem.Text",
                                                   "ComplementoHistorico", Nothing)
        ' Both the label and the field follow EstornoUnitario, so the value input appears only for
        ' a unit reversal.
        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("lblValor.Visible",
                                                   "EstornoUnitario", Nothing)
        Me.glfDetalhesEstornoDataBinder.subAdicionarRelacionamento("mskValor.Visible",
                                                   "EstornoUnitario", Nothing)

    End Sub


#End Region
End Class
