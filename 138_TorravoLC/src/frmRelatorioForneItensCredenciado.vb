''' <summary>
''' Formulário do Relatório de Fornecedores e Itens Credenciados.
''' </summary>
''' <remarks>
''' Somente impressão, sendo os critérios de seleção as datas de vigência do chamamento ou credenciamento, o número do processo licitatório ou o da modalidade (dispensa ou inexigibilidade).
''' </remarks>
Public Class frmRelatorioForneItensCredenciado
    Inherits SUControls.SUForm
    Private _controller As clsRelatorioForneItensCredenciadoController
    Public Sub New()
        ' The controls are still Nothing here because InitializeComponent runs after this line, so
        ' the controller constructor must not read or change them.
        _controller = New clsRelatorioForneItensCredenciadoController(Me)
        Me.CdUsuario = SULibrary.modSULIB.glbCdUsuario
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Retorna ou define o código  do  usuário  que é obtido na geração do login/senha
    ''' </summary>
    ''' <remarks></remarks>
    Private _CdUsuario As Integer
    ''' <summary>
    ''' Retorna ou define o código  do  usuário  que é obtido na geração do login/senha
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CdUsuario() As Integer
        Get
            Return Me._CdUsuario
        End Get
        Set(ByVal value As Integer)
            Me._CdUsuario = value
        End Set
    End Property

    ''' <summary>
    ''' Holds Nothing when the form is opened without a process. In that case the process filters
    ''' stay visible and editable.
    ''' </summary>
    Private Property _processo As clsProcessoLicitatorio

    ''' <summary>
    ''' Valida o ano do processo quando o usuário sai do controle de entrada
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub mskdtAnoProcesso_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskdtAnoProcesso.Leave

        If SULibrary.modSULIB.supValidaCampo(mskdtAnoProcesso) Then

            Try
                _controller.ValidaAno()

                ' The year locks once it has a value and stays editable only while empty.
                mskdtAnoProcesso.Enabled = (mskdtAnoProcesso.Text = "")

            Catch ex As Exception
                ' Re-enables the year after a failed validation so the user can correct it.
                mskdtAnoProcesso.Enabled = True
                Global.[AS].Comum.modTrataErrosCompat.ExibeException()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Exibe a tela de consulta (F2) para obtenção do número do processo.
    ''' </summary>
    Private Sub msknrProcesso_ButtonClick() Handles msknrProcesso.ButtonClick
        Try
            _controller.ConsultaF2Processo()
        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Limpa o formulário
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        LimpaFormulario()
    End Sub

    ''' <summary>
    ''' Limpa o formulário
    ''' </summary>
    Private Sub LimpaFormulario()
        ' The year is reset to the current year rather than left empty.
        Me.mskdtAnoProcesso.Text = DateTime.Now.Year.ToString()
        Me.mskcdUnidadeGestora.Clear()
        Me.msknrProcesso.Clear()
        Me.msknrModalidade.Clear()
        Me.mskdtInicioVigencia.Clear()
        Me.mskdtFinalVigencia.Clear()
        Me.mskcdFornecedor.Clear()
        Me.cbCredenciado.Checked = True
        Me.cbDescredenciado.Checked = True
        Me.cbSemCredenciamento.Checked = False
        Me.obSintetico.Checked = True
        Me.obFornecedor.Checked = True
        Me.cbImprimirItens.Checked = True
        Me.gbVigencia.Enabled = True
        Me.gbQuebra.Enabled = True
        Me.msknrProcesso.Enabled = True
        Me.msknrModalidade.Enabled = True
        Me.mskdtAnoProcesso.Enabled = True
        Me.mskcdUnidadeGestora.Enabled = True
        ' When the form was opened for a given process, clearing restores that process's fields
        ' and hides its panel again instead of leaving them blank. This must run after the resets
        ' above, which re-enable those fields.
        If Not IsNothing(_processo) Then
            Me.carregaCamposProcesso()
            Me.ocultaFiltroProcesso()
        End If
    End Sub

    ''' <summary>
    ''' Carrega nos campos os dados relativos ao processo licitatório
    ''' </summary>
    Private Sub carregaCamposProcesso()
        Me.mskdtAnoProcesso.Text = _processo.DtAnoProcesso.ToString
        Me.msknrProcesso.Text = _processo.NrProcesso.ToString
        Me.mskcdUnidadeGestora.Text = _processo.cdUnidadeGestora
        Me.msknrModalidade.Text = _processo.nrModalidade.ToString
        Me.mskcdUnidadeGestora.Description = _processo.dsUnidadeGestora
    End Sub

    ''' <summary>
    ''' Oculta o filtro do processo e reposiciona os demais filtros
    ''' </summary>
    Private Sub ocultaFiltroProcesso()
        ' Moves the remaining filters up into the space left by the process panel, from 197 to 33,
        ' so no empty band remains.
        Me.pnFiltros.Top = Me.pnFiltroProcesso.Top
        Me.pnFiltroProcesso.Visible = False
        ' Shrinks the form by the height of the hidden process panel. For example, 490 - 158 = 332
        ' pixels of outer height.
        Me.Size = New Size(Me.Size.Width, 490 - Me.pnFiltroProcesso.Height)
        Me.mskcdFornecedor.Left = Me.gbFornecedor.Left
    End Sub

    ''' <summary>
    ''' Carrega o processo com base no número do processo quando o usuário sai do controle
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub msknrProcesso_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msknrProcesso.Leave
        ' When the number fails validation, the sub exits without reloading the process or
        ' changing the validity fields.
        Try
            'TORRAVO 153431
            If Not SULibrary.modSULIB.supValidaCampo(msknrProcesso) Then Exit Sub

            'Carrega objeto do processo
            _controller.CarregaProcessoPorNumeroProcesso()

            'Habilita campos de vigência
            habilitaVigencia()

        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try
    End Sub

    ''' <summary>
    ''' Verifica se pode-se habilitar campos de vigência
    ''' </summary>
    Private Sub habilitaVigencia()
        ' The validity dates are enabled unless both the process number and the modality number
        ' are filled. Once both are filled, the dates are cleared so they no longer act as a
        ' filter.
        gbVigencia.Enabled = (msknrProcesso.Text = String.Empty) Or (msknrModalidade.Text = String.Empty)
        If Not gbVigencia.Enabled Then
            Me.mskdtInicioVigencia.Clear()
            Me.mskdtFinalVigencia.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Valida o inicio da vigência quando o usuário sai do controle
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub mskdtInicioVigencia_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskdtInicioVigencia.Leave

        ' The validity start is checked only when the field passes validation. Errors are shown,
        ' and focus moves on.
        If SULibrary.modSULIB.supValidaCampo(mskdtInicioVigencia) Then
            Try
                _controller.ValidaInicioVigencia()
            Catch ex As Exception
                Global.[AS].Comum.modTrataErrosCompat.ExibeException()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Valida o final da vigência quando o usuário sai do controle
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub mskdtFinalVigencia_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskdtFinalVigencia.Leave

        If SULibrary.modSULIB.supValidaCampo(mskdtFinalVigencia) Then

            Try
                _controller.ValidaFinalVigencia()
            Catch ex As Exception
                Global.[AS].Comum.modTrataErrosCompat.ExibeException()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Exibe a tela de consulta (F2) para obtenção do código  do fornecedor.
    ''' </summary>
    Private Sub mskcdFornecedor_ButtonClick() Handles mskcdFornecedor.ButtonClick
        Try
            _controller.ConsultaF2Fornecedor()
        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try

    End Sub
    ''' <summary>
    ''' Valida o codigo  do fornecedor quando o usuário sai do controle
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub mskcdFornecedor_Leave(sender As Object, e As System.EventArgs) Handles mskcdFornecedor.Leave
        If SULibrary.modSULIB.supValidaCampo(mskcdFornecedor) Then
            Try
                _controller.ValidaFornecedor()
            Catch ex As Exception
                Global.[AS].Comum.modTrataErrosCompat.ExibeException()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Executa no controlador o método de impressão.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try
            _controller.Imprime()
        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try

    End Sub
    ''' <summary>
    ''' Exibe a tela de consulta (F2) para obtenção da Unidade Gestora.
    ''' </summary>
    Private Sub mskcdUnidadeGestora_ButtonClick() Handles mskcdUnidadeGestora.ButtonClick
        Try
            _controller.ConsultaF2UnidadeGestora()
        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try
    End Sub
    ''' <summary>
    ''' Carrega a Unidade Gestora quando o usuário sai do controle
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub mskcdUnidadeGestora_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdUnidadeGestora.Leave
        Try
            If SULibrary.modSULIB.supValidaCampo(mskcdUnidadeGestora) Then
                ' Locks the unit before it is loaded. The catch block re-enables it if loading
                ' fails.
                mskcdUnidadeGestora.Enabled = (mskcdUnidadeGestora.Text = "") 'TORRAVO 34258
                _controller.CarregaUnidadeGestora()
            End If
        Catch ex As Exception
            mskcdUnidadeGestora.Enabled = True 'TORRAVO 23589
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try
    End Sub
    ''' <summary>
    ''' Exibe a tela de consulta (F2) para obtenção do número da modalidade.
    ''' </summary>
    Private Sub msknrModalidade_ButtonClick() Handles msknrModalidade.ButtonClick
        Try
            _controller.ConsultaF2Modalidade()
        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try
    End Sub
    ''' <summary>
    ''' Carrega o processo com base no número da modalidade que o usuário sai do controle
    ''' </summary>
    ''' <param name="sender">Objeto que disparou o evento</param>
    ''' <param name="e">Dados do evento</param>
    Private Sub msknrModalidade_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msknrModalidade.Leave
        ' When the modality fails validation, the sub exits without reloading the process or
        ' changing the validity fields.
        Try
            'TORRAVO 114963
            If Not SULibrary.modSULIB.supValidaCampo(msknrModalidade) Then Exit Sub

            _controller.CarregaProcessoPorNumeroModalidade()
            'Habilita campos de vigência
            habilitaVigencia()
        Catch ex As Exception
            Global.[AS].Comum.modTrataErrosCompat.ExibeException()
        End Try

    End Sub

    Private Sub cbImprimirItens_Click() Handles cbImprimirItens.Click
        ' Grouping is offered only when lots/items are printed. Otherwise it falls back to
        ' grouping by supplier.
        gbQuebra.Enabled = cbImprimirItens.Checked
        If Not gbQuebra.Enabled Then
            obFornecedor.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Apresenta o formulário em ShowModeless passando um processo para preenchimento dos campos
    ''' </summary>
    ''' <param name="processo"></param>
    Public Overloads Sub Show(Optional ByVal processo As clsProcessoLicitatorio = Nothing)
        ' Stored before showing so the process is already available while the form is being
        ' displayed.
        _processo = processo
        MyBase.Show()
    End Sub
    ''' <summary>
    ''' Apresenta o formulário em ShowModal passando um processo para preenchimento dos campos
    ''' </summary>
    ''' <param name="processo"></param>
    Public Overloads Sub ShowDialog(Optional ByVal processo As clsProcessoLicitatorio = Nothing)
        _processo = processo
        ' Cleared before the modal call because a modal form cannot be an MDI child.
        MyBase.MDIChild = False
        MyBase.ShowDialog()
    End Sub
End Class
