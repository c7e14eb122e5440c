' Ties a name box, an optional matrícula box and an optional contract box on a VB6Form to one
' selected person or employee. The selection is held in _cdPessoa, _nmPessoa, _cdMatriculaStr and
' _sqContrato. Typing in a box, leaving it or pressing its button runs database lookups and pick
' lists, which are driven through the shared glb* query globals. Results are written back into the
' boxes while _disableChanges is raised, so the Change handlers do not wipe them. A finished
' selection is copied to glbCdPessoa and related globals, the boxes are disabled and
' AposSelecaoCompleta is raised. Editing the name or matrícula box normally resets the state
' through LimparClasse.
Imports System.ComponentModel
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Only the name and matrícula boxes are wired to handlers. The contract box only receives text
''' written by this class.
''' </summary>
Public Class clsSelecionarFuncionario

    ''' <summary>
    ''' AposSelecaoCompleta is raised from DisableControls once a selection is published.
    ''' AposSelecaoNome is raised after a name pick, from the button or from Leave. Each *Antes*
    ''' event carries a CancelEventArgs, and setting Cancel stops the button or Leave processing
    ''' before any lookup runs.
    ''' </summary>
    Public Event AposSelecaoCompleta As EventHandler
    Public Event AposSelecaoNome As EventHandler
    Public Event NomeAntesButtonClick As EventHandler(Of CancelEventArgs)
    Public Event NomeAntesLeave As EventHandler(Of CancelEventArgs)
    Public Event MatriculaAntesButtonClick As EventHandler(Of CancelEventArgs)
    Public Event MatriculaAntesLeave As EventHandler(Of CancelEventArgs)
    Public Event NomeChanged As EventHandler 'Note: This can only be handled using WithEvents or a AddHandler
    Public Event MatriculaChanged As EventHandler 'Note: This can only be handled using WithEvents or a AddHandler
    ''' <summary>
    ''' The name and matrícula boxes are declared WithEvents, so their ButtonClick, Leave, Change
    ''' and KeyPress events reach the handlers below.
    ''' </summary>
    Private WithEvents _objetoNome As SUMask
    Private WithEvents _objetoMatricula As SUMask
    Private ReadOnly _objetoContrato As SUMask
    Private ReadOnly _frm As VB6Form
    Private ReadOnly _nomeConsultaEspecifica As String
    ''' <summary>
    ''' Both Leave flags are set False once a selection completes, so later Leave events do not
    ''' repeat the lookup. LimparClasse sets them back to True.
    ''' </summary>
    Private _objetoNomeExecuteLeave As Boolean
    Private _objetoMatriculaExecuteLeave As Boolean
    Private _qtdPessoaNome As Integer
    Private _cdPessoa As Integer
    Private _nmPessoa As String = ""
    Private _cdMatriculaStr As String = ""
    Private _sqContrato As Short = 0
    Private _selecionouPessoa As Boolean
    Private _pessoaNomeDuplicado As Boolean
    ''' <summary>
    ''' Raised while this class writes to the boxes, so the Change handlers ignore those writes
    ''' instead of clearing the selection they carry.
    ''' </summary>
    Private _disableChanges As Boolean = False
    ''' <summary>
    ''' Armed by Matricula_InvokeButtonClick. The next ButtonClick of the matrícula box then returns
    ''' right after its cancel event, without running a lookup.
    ''' </summary>
    Private _matriculaInvokedButtonClick As Boolean = False
    ''' <summary>
    ''' Keeps AposSelecaoNome from firing twice for one pick. Nome_ButtonClick clears it after
    ''' raising the event, and Nome_Change sets it again.
    ''' </summary>
    Private _executarAposSelecaoNome As Boolean = True
    ''' <summary>
    ''' Gates the loading, clearing and publishing of InformacoesDoFuncionario throughout the class.
    ''' </summary>
    Private ReadOnly _carregarInformacoesDoFuncionario As Boolean
    Private ReadOnly _consultaSemControles As Boolean
    ''' <summary>
    ''' Created on demand by MostrarSituacao and discarded by FinalizarSituacao, which LimparClasse
    ''' and Finalize both call.
    ''' </summary>
    Private painelSituacao As PainelFormSituacao
    Private _PermitePessoaSemCadastro As Boolean
    Private _InformacoesDoFuncionario As List(Of clsInformacaoDoFuncionario)
    Private _UsuarioAcessoRestritoLotacao As Boolean
    Private _UsuarioAcessoRestritoIndicadorFuncional As Boolean
    Private _UtilizarConsultasExternas As Boolean = False
    Private _ObrigarSelecaoFuncionario As Boolean = True
    Private _MensagemMatriculaNaoLocalizada As String
    Private Enum EstadoPainel
        Maximizado
        Minimizado
    End Enum

    ''' <summary>
    ''' Only the form and the name box are required. The contract box is disabled at once because
    ''' its value only comes from lookups. The information list starts empty and both Leave handlers
    ''' start armed.
    ''' </summary>
    Public Sub New(Frm As VB6Form, ObjetoNome As SUMask, Optional ObjetoMatricula As SUMask = Nothing, Optional ObjetoContrato As SUMask = Nothing, Optional NomeConsultaEspecifica As String = "", Optional CarregarInformacoesDoFuncionario As Boolean = False)
        _frm = Frm
        _nomeConsultaEspecifica = NomeConsultaEspecifica
        _objetoNome = ObjetoNome
        _objetoMatricula = ObjetoMatricula
        _objetoContrato = ObjetoContrato
        If _objetoContrato IsNot Nothing Then _objetoContrato.Enabled = False
        _carregarInformacoesDoFuncionario = CarregarInformacoesDoFuncionario
        InformacoesDoFuncionario = New List(Of clsInformacaoDoFuncionario)
        _objetoNomeExecuteLeave = True
        _objetoMatriculaExecuteLeave = True
    End Sub

    ''' <summary>
    ''' Closes and releases the situation panel if one was opened; otherwise it does nothing.
    ''' </summary>
    Public Sub Finalize()
        FinalizarSituacao()
    End Sub

    Public ReadOnly Property Codigo As Integer
        Get
            Return _cdPessoa
        End Get
    End Property

    Public ReadOnly Property Nome As String
        Get
            Return _nmPessoa
        End Get
    End Property

    Public ReadOnly Property Matricula As String
        Get
            Return _cdMatriculaStr
        End Get
    End Property

    Public ReadOnly Property Contrato As Short
        Get
            Return _sqContrato
        End Get
    End Property

    ''' <summary>
    ''' When True, leaving the name box runs no lookup and a zero matrícula passes its Leave. A
    ''' nonzero matrícula typed in the box does not reset the selection. DisableControls then
    ''' disables the name box only when both other boxes exist.
    ''' </summary>
    Public Property PermitePessoaSemCadastro As Boolean
        Get
            Return _PermitePessoaSemCadastro
        End Get
        Set(value As Boolean)
            _PermitePessoaSemCadastro = value
        End Set
    End Property

    ''' <summary>
    ''' Entries with a Control are written to that control's Text when a selection completes, and
    ''' they survive LimparInformacoesDoFuncionario. Entries without a Control only hold loaded
    ''' Funcionario fields.
    ''' </summary>
    Public Property InformacoesDoFuncionario As List(Of clsInformacaoDoFuncionario)
        Get
            Return _InformacoesDoFuncionario
        End Get
        Set(value As List(Of clsInformacaoDoFuncionario))
            _InformacoesDoFuncionario = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True by the lookups when access by lotação was refused, and reset by LimparClasse.
    ''' The indicator-funcional flag below works the same way from ConsistirMatricula.
    ''' </summary>
    Public Property UsuarioAcessoRestritoLotacao As Boolean
        Get
            Return _UsuarioAcessoRestritoLotacao
        End Get
        Set(value As Boolean)
            _UsuarioAcessoRestritoLotacao = value
        End Set
    End Property

    Public Property UsuarioAcessoRestritoIndicadorFuncional As Boolean
        Get
            Return _UsuarioAcessoRestritoIndicadorFuncional
        End Get
        Set(value As Boolean)
            _UsuarioAcessoRestritoIndicadorFuncional = value
        End Set
    End Property

    ''' <summary>
    ''' When True, every ButtonClick and Leave handler of both boxes exits at once.
    ''' </summary>
    Public Property UtilizarConsultasExternas As Boolean
        Get
            Return _UtilizarConsultasExternas
        End Get
        Set(value As Boolean)
            _UtilizarConsultasExternas = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True. When False, ValidarMatriculaInformada no longer refuses an empty or zero
    ''' matrícula. ConsistirMatricula then returns False without a message while the box is empty.
    ''' </summary>
    Public Property ObrigarSelecaoFuncionario As Boolean
        Get
            Return _ObrigarSelecaoFuncionario
        End Get
        Set(value As Boolean)
            _ObrigarSelecaoFuncionario = value
        End Set
    End Property

    ''' <summary>
    ''' True when a person is held but no matrícula and no contract are. For example, _cdPessoa = 10
    ''' with _cdMatriculaStr = "" (Val gives 0) and _sqContrato = 0 yields True; any nonzero
    ''' matrícula yields False.
    ''' </summary>
    Public ReadOnly Property PessoaSemContrato As Boolean
        Get
            Return _cdPessoa > 0 And Val(_cdMatriculaStr) = 0 And _sqContrato = 0
        End Get
    End Property

    Public ReadOnly Property Form As VB6Form
        Get
            Return _frm
        End Get
    End Property

    Public Property MensagemMatriculaNaoLocalizada As String
        Get
            Return _MensagemMatriculaNaoLocalizada
        End Get
        Set(value As String)
            _MensagemMatriculaNaoLocalizada = value
        End Set
    End Property

    Private _ManterControlesHabilitados As Boolean
    ''' <summary>
    ''' When True, DisableControls leaves the boxes enabled, but the selection is still published to
    ''' the globals and AposSelecaoCompleta still fires.
    ''' </summary>
    Public Property ManterControlesHabilitados As Boolean
        Get
            Return _ManterControlesHabilitados
        End Get
        Set(value As Boolean)
            _ManterControlesHabilitados = value
        End Set
    End Property

    Private _PermitirInformarMatriculaNaoCadastrada As Boolean
    ''' <summary>
    ''' Deve permitir que sejam pesquisados ou digitados números de matrícula não cadastrados na base de dados (impede que a pesquisa fora de uso retorne uma mensagem "Matrícula não cadastrada")
    ''' </summary>
    Public Property PermitirInformarMatriculaNaoCadastrada As Boolean
        Get
            Return _PermitirInformarMatriculaNaoCadastrada
        End Get
        Set(value As Boolean)
            _PermitirInformarMatriculaNaoCadastrada = value
        End Set
    End Property

    ''' <summary>
    ''' Refreshes an already shown situation panel for the current matrícula and contract, with
    ''' empty date bounds. It never creates the panel, and it does nothing when either value is
    ''' zero.
    ''' </summary>
    Public Sub AtualizarSituacao()
        If Val(_cdMatriculaStr) = 0 OrElse _sqContrato = 0 Then Return
        If painelSituacao IsNot Nothing Then painelSituacao.AtualizarSituacao(CInt(Val(_cdMatriculaStr)), _sqContrato, "", "")
    End Sub

    ''' <summary>
    ''' Sets the three selection fields directly. It does not query the database, write to the
    ''' boxes, publish globals or raise events.
    ''' </summary>
    Public Sub InformarSelecao(cdPessoa As Integer, cdMatricula As String, sqContrato As Short)
        _cdPessoa = cdPessoa
        _cdMatriculaStr = cdMatricula
        _sqContrato = sqContrato
    End Sub

    ''' <summary>
    ''' Needs a nonzero matrícula and contract. The first call creates the panel on the right side
    ''' of the form, before the button bar, with the given size. Later calls reuse that panel and
    ''' only pass the new date range.
    ''' </summary>
    Public Sub MostrarSituacao(Optional DataDe As String = "", Optional DataAte As String = "", Optional pWidth As Integer = 242, Optional pHeight As Integer = 68)
        If Val(_cdMatriculaStr) = 0 Or _sqContrato = 0 Then Exit Sub

        If painelSituacao IsNot Nothing Then
            painelSituacao.AtualizarSituacao(CInt(Val(_cdMatriculaStr)), _sqContrato, DataDe, DataAte)
            Return
        End If
        painelSituacao = New PainelFormSituacao(_frm, DataDe, DataAte, Enums.PosicaoPainelForm.LadoDireitoAntesBotoesPosicaoButtonBar, pWidth, pHeight)
        painelSituacao.AtualizarSituacao(CInt(Val(_cdMatriculaStr)), _sqContrato, DataDe, DataAte)
    End Sub

    ''' <summary>
    ''' Raises _disableChanges, so edits in the boxes no longer reset the selection. Every internal
    ''' text write, every _InternalClearObjects call and LimparClasse lower the flag again, so it
    ''' lasts only until the next of those.
    ''' </summary>
    Public Sub HabilitarAlterarDadosNosObjetos()
        _disableChanges = True
    End Sub

    ''' <summary>
    ''' Lowers _disableChanges, so edits in the boxes once more clear the selection.
    ''' </summary>
    Public Sub DesabilitarAlterarDadosNosObjetos()
        _disableChanges = False
    End Sub

    ''' <summary>
    ''' Field names match case-insensitively, so "CdLocal" and "cdlocal" find the same entry.
    ''' Returns Nothing when the field was never loaded, which includes every call when the class
    ''' was built with CarregarInformacoesDoFuncionario False.
    ''' </summary>
    Public Function InformacaoDoFuncionario(DatabaseFieldName As String) As Object
        Dim informacao = InformacoesDoFuncionario.FirstOrDefault(Function(x) x.FieldName.ToLower = DatabaseFieldName.ToLower)
        If informacao Is Nothing Then
            Return Nothing
        Else
            Return informacao.Value
        End If
    End Function

    ''' <summary>
    ''' The first BuscarNomePessoa call only checks that the person exists, so a missing code
    ''' changes nothing. The second call loads the name. The matrícula and contract keep their
    ''' current values, and DisableControls publishes whatever they hold.
    ''' </summary>
    Public Function CarregarPessoa(cdPessoa As Integer) As Boolean
        If Not BuscarNomePessoa(cdPessoa, False) Then Return False
        _cdPessoa = cdPessoa
        BuscarNomePessoa(_cdPessoa, True)
        _internal_SetNomeObjText()
        DisableControls()
        Return True
    End Function

    ''' <summary>
    ''' The three checks run before the arguments are committed at the end.
    ''' ValidarMatriculaInformada and ConsistirMatricula already work on _cdMatriculaStr, _cdPessoa
    ''' and _sqContrato, and the final assignments overwrite those with the arguments.
    ''' ConsultarTodos is True only for the three named queries, which lets terminated contracts
    ''' pass whatever glbHabiltaConsultaDemAtivos holds.
    ''' </summary>
    Public Function CarregarFuncionario(ByVal cdPessoa As Integer, cdMatricula As String, sqContrato As Short) As Boolean
        Dim ConsultarTodos As Boolean
        Dim locCdMatricula As String
        ConsultarTodos = _nomeConsultaEspecifica = "Registro Contrato" OrElse _nomeConsultaEspecifica = "Movimento Fixo" OrElse _nomeConsultaEspecifica = "Acerto Rais"

        If Not BuscarNomePessoa(cdPessoa, False) Then Return False

        locCdMatricula = Replace(cdMatricula, "-", "")
        If Not ValidarMatriculaInformada(locCdMatricula) Then Return False
        If Not ConsistirMatricula(False, sqContrato, ConsultarTodos, False, False) Then Return False

        _cdPessoa = cdPessoa
        BuscarNomePessoa(_cdPessoa, True)
        _cdMatriculaStr = locCdMatricula
        _sqContrato = sqContrato
        _internal_SetNomeObjText()
        _internal_SetMatriculaObjText()
        _internal_SetContratoObjText()
        ' Only the matrícula Leave handler is disarmed here; the name box's flag keeps its current
        ' value.
        _objetoMatriculaExecuteLeave = False
        CarregarDadosDoFuncionario()
        DisableControls()
        Return True
    End Function

    ''' <summary>
    ''' Resolves the person code from the matrícula and contract, then delegates to the full
    ''' overload. A result of 0 from BuscarCodigoDaPessoa means no match or a failed query. The
    ''' dashed text is passed on unchanged because the other overload strips the dash itself.
    ''' </summary>
    Public Function CarregarFuncionario(cdMatricula As String, sqContrato As Short) As Boolean
        Dim locCdMatricula As String, retCdPessoa As Integer
        locCdMatricula = Replace(cdMatricula, "-", "")
        retCdPessoa = BuscarCodigoDaPessoa(locCdMatricula, sqContrato)
        If retCdPessoa = 0 Then Return False
        Return CarregarFuncionario(retCdPessoa, cdMatricula, sqContrato)
    End Function

    ''' <summary>
    ''' With ManterSelecaoAtual False, the selection state is reset but the boxes keep their text.
    ''' With True, the boxes are rewritten from the current state and only the situation panel is
    ''' closed.
    ''' </summary>
    Public Sub LimparObjetos(Optional ManterSelecaoAtual As Boolean = False)
        If Not ManterSelecaoAtual Then
            LimparClasse()
            Return
        End If
        _internal_SetNomeObjText()
        _internal_SetMatriculaObjText()
        _internal_SetContratoObjText()
        FinalizarSituacao()
    End Sub

    ''' <summary>
    ''' Runs the matrícula button logic on demand, then arms _matriculaInvokedButtonClick so the
    ''' box's next real ButtonClick is consumed once. With ExecutedExternalSearch True, the lookup
    ''' is skipped and only the flag is set.
    ''' </summary>
    Public Sub Matricula_InvokeButtonClick(Optional ExecutedExternalSearch As Boolean = False)
        If Not ExecutedExternalSearch Then Matricula_Buttonclick()
        _matriculaInvokedButtonClick = True
    End Sub

#Region "Botão do Objeto Nome"

    ''' <summary>
    ''' Opens one picker according to the mode: the persons list in persons-only mode, otherwise the
    ''' persons-and-contracts list. Or evaluates both operands, but each AndAlso stops at its mode
    ''' test, so only the picker of the current mode runs. An empty or refused pick exits here.
    ''' </summary>
    Private Sub Nome_ButtonClick() Handles _objetoNome.ButtonClick
        Dim LocConsultaPessoasSemContrato As Boolean
        Dim eventArgs As New CancelEventArgs
        If Me.UtilizarConsultasExternas Then Exit Sub

        RaiseEvent NomeAntesButtonClick(Me, eventArgs)
        If eventArgs.Cancel Then Exit Sub

        If Not ((Not ConsultarSomentePessoasSemContrato() AndAlso ExecutarConsultaTodasPessoasContratos()) Or
                (ConsultarSomentePessoasSemContrato() AndAlso ExecutarConsultaPessoas())) Then Exit Sub

        ' In persons-only mode the picked name is only shown in the box. Otherwise
        ' CarregarDadosPessoaSelecionada resolves and checks the matrícula and contract, and its
        ' result decides whether the selection is completed below.
        LocConsultaPessoasSemContrato = ConsultarSomentePessoasSemContrato()
        If LocConsultaPessoasSemContrato Then
            _internal_SetNomeObjText()
        Else
            LocConsultaPessoasSemContrato = Me.CarregarDadosPessoaSelecionada(True)
        End If
        supVoltaCampo(_objetoNome)
        ' Disarming both Leave handlers keeps the focus change that follows from repeating the
        ' lookup just done.
        If LocConsultaPessoasSemContrato Then
            CarregarDadosDoFuncionario()
            _objetoNomeExecuteLeave = False
            _objetoMatriculaExecuteLeave = False
            DisableControls()
        End If
        RaiseEvent AposSelecaoNome(Me, EventArgs.Empty)
        ' Cleared so that Nome_Leave does not raise AposSelecaoNome again for this pick; the next
        ' Nome_Change sets it back.
        _executarAposSelecaoNome = False
    End Sub

    ''' <summary>
    ''' Leave processing is skipped in these cases: external queries are in use, the form is hidden,
    ''' focus went to a command button or the button bar, or persons without registration are
    ''' allowed. It is also skipped when the cancel event is set or the Leave flag has been
    ''' disarmed.
    ''' </summary>
    Private Sub Nome_Leave(sender As Object, e As EventArgs) Handles _objetoNome.Leave
        Dim retCarregarDados As Boolean
        Dim eventArgs As New CancelEventArgs
        If Me.UtilizarConsultasExternas Then Exit Sub
        If VerificarSaidaActiveControlOnLeave() OrElse PermitePessoaSemCadastro Then Exit Sub
        If _nomeConsultaEspecifica <> "Registro Contrato" AndAlso Not supValidaCampo(_objetoNome) Then Exit Sub

        RaiseEvent NomeAntesLeave(Me, eventArgs)
        If eventArgs.Cancel Then Exit Sub
        If Not _objetoNomeExecuteLeave Then Exit Sub

        ' The typed text becomes the search key for the count query and for the pickers.
        _nmPessoa = _objetoNome.Text
        If _nomeConsultaEspecifica <> "Dependente" AndAlso
            (_nomeConsultaEspecifica <> "Registro Contrato" And Not _selecionouPessoa And Not supValidaCampo(_objetoNome)) Then Exit Sub

        If _nmPessoa <> "" Then
            ' A single match loads the person directly, with no dialog; otherwise the picker of
            ' the current mode opens at names from the typed text onward. For example, "ANA P"
            ' loads at once when only one name starts with it. With three such names, the picker
            ' opens unless exactly one person is named "ANA P" exactly.
            If Me.VerificarQuantidadePessoasMesmoNome = 1 Then
                retCarregarDados = CarregarDadosPessoaSelecionada(True)
            ElseIf (Not ConsultarSomentePessoasSemContrato() AndAlso ExecutarConsultaTodasPessoasContratos()) Or
                   (ConsultarSomentePessoasSemContrato() AndAlso ExecutarConsultaPessoas()) Then
                retCarregarDados = CarregarDadosPessoaSelecionada(True)
            End If

            If retCarregarDados Then
                CarregarDadosDoFuncionario()
                _objetoNomeExecuteLeave = False
                _objetoMatriculaExecuteLeave = False
                DisableControls()
            Else
                ' On failure supVoltaCampo is applied to the name box unless _disableChanges is
                ' raised. In the "Registro Contrato" query this happens only while no person code
                ' is held.
                If Not _disableChanges And (_nomeConsultaEspecifica <> "Registro Contrato" Or (_nomeConsultaEspecifica = "Registro Contrato" And _cdPessoa = 0)) Then supVoltaCampo(_objetoNome)
            End If
            ' Raised whether or not the load succeeded, unless the button path already raised it
            ' for this text.
            If _executarAposSelecaoNome Then RaiseEvent AposSelecaoNome(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' NomeChanged fires before the _disableChanges check, so listeners also see text written by
    ''' this class. Any other edit resets the selection and empties the matrícula and contract
    ''' boxes.
    ''' </summary>
    Private Sub Nome_Change() Handles _objetoNome.Change
        RaiseEvent NomeChanged(Me, EventArgs.Empty)
        If (Not _executarAposSelecaoNome) Then _executarAposSelecaoNome = True
        If _disableChanges Then Return

        LimparClasse()
        _InternalClearObjects(_objetoNome)
    End Sub

    ''' <summary>
    ''' Every keystroke resets the selection and empties the other boxes, even one that leaves the
    ''' text unchanged. Unlike Nome_Change, this ignores _disableChanges.
    ''' </summary>
    Private Sub Nome_KeyPress(ByRef keyAscii As Short) Handles _objetoNome.KeyPress
        LimparClasse()
        _InternalClearObjects(_objetoNome)
    End Sub

#End Region

#Region "Botão do Objeto Matrícula"

    ''' <summary>
    ''' When a person is already held, the picker lists that person's contracts; otherwise it lists
    ''' employees filtered by the name box text. A pick then goes through
    ''' CarregarDadosPessoaSelecionada, which checks the contract and lotação access. Only after
    ''' that is the selection completed and the situation panel refreshed.
    ''' </summary>
    Private Sub Matricula_Buttonclick() Handles _objetoMatricula.ButtonClick
        Dim retConsultaCarregarDados As Boolean
        Dim eventArgs As New CancelEventArgs
        If Me.UtilizarConsultasExternas Then Exit Sub

        RaiseEvent MatriculaAntesButtonClick(Me, eventArgs)
        If eventArgs.Cancel Then Exit Sub
        ' Consumes the single click armed by Matricula_InvokeButtonClick; the cancel event above
        ' still fires for that click.
        If _matriculaInvokedButtonClick Then _matriculaInvokedButtonClick = False : Exit Sub

        _nmPessoa = _objetoNome.Text
        If _cdPessoa > 0 Then
            retConsultaCarregarDados = ExecutarConsultaContrato()
        Else
            retConsultaCarregarDados = ExecutarConsultaMatricula()
        End If

        If Not retConsultaCarregarDados Then Exit Sub
        retConsultaCarregarDados = CarregarDadosPessoaSelecionada(True)
        supVoltaCampo(_objetoMatricula)
        If retConsultaCarregarDados Then
            CarregarDadosDoFuncionario()
            _objetoMatriculaExecuteLeave = False
            AtualizarSituacao()
            DisableControls()
        End If
    End Sub

    ''' <summary>
    ''' Nothing is checked in these cases: unregistered matrículas are allowed, a zero matrícula is
    ''' typed in persons-without-registration mode, or focus moved to the name box, a command button
    ''' or the button bar.
    ''' </summary>
    Private Sub Matricula_Leave(sender As Object, e As EventArgs) Handles _objetoMatricula.Leave
        Dim eventArgs As New CancelEventArgs
        If Me.UtilizarConsultasExternas Then Exit Sub
        If _PermitirInformarMatriculaNaoCadastrada Then Exit Sub
        If _PermitePessoaSemCadastro And Val(_objetoMatricula.Text) = 0 Then Exit Sub
        If _disableChanges And _nomeConsultaEspecifica = "Registro Contrato" Then Exit Sub 'Como era anteriormente
        If Not supValidaCampo(_objetoMatricula) Then Exit Sub
        If VerificarSaidaActiveControlOnLeave() Then Exit Sub
        If _frm.ActiveControl6 Is _objetoNome Then Exit Sub

        RaiseEvent MatriculaAntesLeave(Me, eventArgs)
        If eventArgs.Cancel Then Exit Sub

        ' After a completed selection the box may still be enabled. This call disables it again
        ' and republishes the selection before the disarmed handler exits.
        If Not _objetoMatriculaExecuteLeave And _objetoMatricula.Enabled = True And _cdPessoa > 0 Then DisableControls()
        If Not _objetoMatriculaExecuteLeave Then Exit Sub

        If _objetoMatricula.Text = "" And CStr(_objetoContrato) <> "" Then _objetoContrato.Text = ""
        ' The dash is stripped first. ValidarMatriculaInformada may then rewrite _cdMatriculaStr
        ' from the raw box text.
        _cdMatriculaStr = Replace(_objetoMatricula.Text, "-", "")
        If Not ValidarMatriculaInformada(_objetoMatricula.Text) Then Exit Sub

        ' CarregarNome True reloads the person from the matrícula, and ConsultarDemitidos True
        ' lets terminated contracts be found. Contract 0 applies no contract filter: a single row
        ' is taken directly, and several rows open the contract picker while _sqContrato is 0.
        If ConsistirMatricula(True, 0, False, True, False) Then
            CarregarDadosDoFuncionario()
            _internal_SetNomeObjText()
            _internal_SetMatriculaObjText()
            _internal_SetContratoObjText()
            _objetoMatriculaExecuteLeave = False
            DisableControls()
        Else
            ' supVoltaCampo is applied when selection is mandatory, and also when selection is
            ' optional but the box holds text.
            If ObrigarSelecaoFuncionario OrElse Not (_cdMatriculaStr Is Nothing Or _objetoMatricula.Text.Length = 0) Then supVoltaCampo(_objetoMatricula)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Nome_Change, MatriculaChanged is not raised for writes made while _disableChanges is
    ''' raised. The selection is kept when unregistered matrículas are allowed, or in
    ''' persons-without-registration mode with a nonzero number.
    ''' </summary>
    Private Sub Matricula_Change() Handles _objetoMatricula.Change
        If _disableChanges Then Return
        RaiseEvent MatriculaChanged(Me, EventArgs.Empty)

        If Not PermitirInformarMatriculaNaoCadastrada AndAlso Not (_PermitePessoaSemCadastro And Val(_objetoMatricula.Text) > 0) Then
            LimparClasse()
            _InternalClearObjects(_objetoMatricula)
        End If
    End Sub

    ''' <summary>
    ''' Only backspace (8) and the digits 0–9 (48–57) get through; any other key is replaced by 0,
    ''' which discards it. A typed '-' (45) is therefore dropped, so dashes come only from the box
    ''' mask or from this class's formatting.
    ''' </summary>
    Private Sub Matricula_KeyPress(ByRef keyAscii As Short) Handles _objetoMatricula.KeyPress
        If keyAscii = 8 Then Exit Sub
        If keyAscii < 48 Or keyAscii > 57 Then keyAscii = 0
    End Sub

#End Region

#Region "Funções de apoio internas"

    ''' <summary>
    ''' Returns the first SUButtonBar among the form's top-level controls, or Nothing; controls
    ''' inside nested containers are not searched.
    ''' </summary>
    Private Function LocalizarButtonBar() As SUButtonBar
        For Each obj As Object In _frm.Controls
            If TypeOf obj Is SUButtonBar Then Return DirectCast(obj, SUButtonBar)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A hidden form counts as a leave to skip, so no lookups or messages run while the form is not
    ''' visible.
    ''' </summary>
    Private Function VerificarSaidaActiveControlOnLeave() As Boolean
        If Not _frm.Visible Then Return True
        If _frm.ActiveControl IsNot Nothing Then
            If TypeOf _frm.ActiveControl Is SUCommandButton Then Return True 'Não deve executar a rotina quando uma operação for cancelada
            If TypeOf _frm.ActiveControl Is SUButtonBar Then Return True 'Não deve executar a rotina quando uma operação for salva
        End If
        Return False
    End Function

    ''' <summary>
    ''' Persons-only mode applies when neither the matrícula box nor the contract box was given, or
    ''' when both were given and both are hidden. If only one of the two was given, the result is
    ''' False.
    ''' </summary>
    Public Function ConsultarSomentePessoasSemContrato() As Boolean
        Return (_objetoMatricula Is Nothing AndAlso _objetoContrato Is Nothing) OrElse
               (Not _objetoMatricula Is Nothing AndAlso Not _objetoContrato Is Nothing AndAlso
                Not _objetoMatricula.Visible AndAlso Not _objetoContrato.Visible)
    End Function

    ''' <summary>
    ''' Returns 0 when the query fails or no employee has this matrícula and contract. Callers strip
    ''' the dash first because Val stops at the first non-numeric character: Val("123456-7") is
    ''' 123456.
    ''' </summary>
    Private Function BuscarCodigoDaPessoa(cdMatricula As String, sqContrato As Short) As Integer
        glbSQL = String.Format("select p.cdPessoa 
                   from pessoa p, FUNCIONARIO f 
                   where p.cdPessoa = f.cdPessoa 
                     And cdMatricula = {0} 
                     And SqContrato = {1}", Val(cdMatricula), sqContrato)
        Try
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) = 0 Then Return 0
            If snpWork.EOF Then Return 0
            Return CInt(snpWork("cdPessoa").Value)
        Finally
            snpWork.Close()
        End Try
    End Function

    ''' <summary>
    ''' Does nothing unless loading was requested. An existing entry, matched case-insensitively,
    ''' keeps its Control binding and only receives the new value. Unknown fields are appended
    ''' without a control.
    ''' </summary>
    Private Sub AdicionarInformacaoDoFuncionario(FieldName As String, Value As Object)
        If Not _carregarInformacoesDoFuncionario Then Return 'Não adiciona nenhum valor se não for requisitado que os dados sejam carregados
        Dim informacao = InformacoesDoFuncionario.FirstOrDefault(Function(x) x.FieldName.ToLower = FieldName.ToLower)
        If informacao Is Nothing Then
            informacao = New clsInformacaoDoFuncionario(FieldName, Nothing)
            informacao.Value = Value
            InformacoesDoFuncionario.Add(informacao)
        Else
            informacao.Value = Value
        End If
    End Sub

    ''' <summary>
    ''' Removes only entries without a Control. Entries bound to a control stay in the list with
    ''' their last value until the next load overwrites it.
    ''' </summary>
    Private Sub LimparInformacoesDoFuncionario()
        If Not _carregarInformacoesDoFuncionario Then Return 'Não executa a limpeza se não for requisitado o carrega de valores
        InformacoesDoFuncionario.RemoveAll(Function(x) x.Control Is Nothing)
    End Sub

    ''' <summary>
    ''' Completes a selection, and does nothing while no person code is held. BeginInvoke queues the
    ''' disabling on the form's message loop, so it happens after the current handler returns rather
    ''' than during the focus change in progress.
    ''' </summary>
    Private Sub DisableControls(Optional SpecificControl As Control = Nothing)
        If _consultaSemControles Then Return
        If _cdPessoa = 0 Then Return

        If SpecificControl Is Nothing Then
            If Not ManterControlesHabilitados Then
                _frm.BeginInvoke(
                Sub()
                    DoEvents6()
                    ' And binds tighter than Or. The name box is therefore disabled when persons
                    ' without registration are not allowed, or when they are allowed and both the
                    ' matrícula and contract boxes exist.
                    If PermitePessoaSemCadastro AndAlso Not _objetoMatricula Is Nothing And Not _objetoContrato Is Nothing Or Not PermitePessoaSemCadastro Then _objetoNome.Enabled = False
                    If _objetoMatricula IsNot Nothing Then _objetoMatricula.Enabled = False
                    If _objetoContrato IsNot Nothing Then _objetoContrato.Enabled = False
                End Sub)
            End If

            ' The selection is copied to the glb* globals before the event fires, so
            ' AposSelecaoCompleta handlers can read them.
            glbnmFuncionario = _nmPessoa
            glbCdMatricula = _cdMatriculaStr
            glbSqContrato = _sqContrato
            glbCdPessoa = _cdPessoa
            ' Only outside persons-only mode are loaded fields pushed into their bound controls
            ' and cdlocal, dtRescisao and dtAdmissao copied to globals.
            If _carregarInformacoesDoFuncionario And Not ConsultarSomentePessoasSemContrato() Then
                CarregarObjetosComInformacoesDoFuncionario()
                glbCdLocal = CShort(InformacaoDoFuncionario("cdlocal"))
                glcDtRescisao = CStr(InformacaoDoFuncionario("dtRescisao"))
                glcDtAdmissao = CStr(InformacaoDoFuncionario("dtAdmissao"))
            End If
            RaiseEvent AposSelecaoCompleta(Me, EventArgs.Empty)
        Else
            ' With a specific control, only that control is disabled, again deferred. No globals
            ' are set and no event fires in this case.
            _frm.BeginInvoke(
            Sub()
                SpecificControl.Enabled = False
            End Sub)
        End If

    End Sub

    ''' <summary>
    ''' Writes each bound entry's value, converted with CStr, to its control's Text through late
    ''' binding.
    ''' </summary>
    Private Sub CarregarObjetosComInformacoesDoFuncionario()
        For Each informacao As clsInformacaoDoFuncionario In InformacoesDoFuncionario.Where(Function(c) Not c.Control Is Nothing)
            CallByName(informacao.Control, "Text", CallType.Set, CStr(informacao.Value))
        Next
    End Sub

#End Region

#Region "Funções de tratamento do objeto matrícula"

    ''' <summary>
    ''' Checks the typed matrícula and, when it carries a check digit, stores its digits without the
    ''' dash in _cdMatriculaStr. For "123456-7" the dash is found and _cdMatriculaStr becomes
    ''' "1234567". For "1234567" the text is formatted as ######-#, the dash is found in that copy,
    ''' and the same seven digits are kept. Errors inside are skipped under On Error Resume Next.
    ''' </summary>
    Private Function ValidarMatriculaInformada(cdMatriculaObjText As String) As Boolean
        Dim locCdMatricula As String
        Dim lngx1 As Integer
        On Error Resume Next
        locCdMatricula = ""
        If _frm.Name <> "frmSeleciona" Then
            ' Outside the form named frmSeleciona, eight characters with no dash are refused. For
            ' example, "12345678" stops here while "1234567-8" goes on.
            If Len6(Trim(cdMatriculaObjText)) = 8 And InStr(cdMatriculaObjText, "-") = 0 Then
                supSMsgBox("Matrícula não cadastrada.", vbExclamation)
                supVoltaCampo(_objetoMatricula)
                Return False
            End If
        End If

        'Rotina especial (Modelo de digito)
        If cdMatriculaObjText = "9999990" Then
            supSMsgBox("Matrícula não cadastrada.", vbExclamation)
            supVoltaCampo(_objetoMatricula)
            Return False
        End If

        locCdMatricula = ""
        ' Texts of one to seven characters without a dash get a formatted copy in locCdMatricula.
        ' The copy is used only to locate the check digit below; the typed text itself is not
        ' changed.
        If Len6(cdMatriculaObjText) >= 1 And Len6(cdMatriculaObjText) < 8 Then
            If InStr(cdMatriculaObjText, "-") = 0 Then
                locCdMatricula = Format6(cdMatriculaObjText, "######-#")
            End If
        End If

        ' When selection is mandatory, an empty or zero matrícula is refused; because Val("") is
        ' 0, the second test also covers blanks.
        If ObrigarSelecaoFuncionario AndAlso (cdMatriculaObjText = "" Or Val(cdMatriculaObjText) = 0) Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(_objetoMatricula)
            Return False
        End If

        If Not _consultaSemControles Then

            ' A single nonzero digit in an enabled box lacks its check digit and is refused.
            If Val(cdMatriculaObjText) <> 0 And Len6(cdMatriculaObjText) < 2 And _objetoMatricula.Enabled = True Then
                supSMsgBox("Informe o número da matrícula com dígito.", vbExclamation)
                supVoltaCampo(_objetoMatricula)
                Return False
            End If

        End If

        ' lngx1 is the dash position in the formatted copy when one was made, otherwise in the
        ' typed text. With a formatted copy the typed text had no dash, so the result equals the
        ' typed text. With a typed dash, the character before the last one is dropped.
        lngx1 = InStr(1, If(locCdMatricula <> "", locCdMatricula, cdMatriculaObjText), "-")
        If lngx1 <> 0 Then
            _cdMatriculaStr = If(locCdMatricula <> "",
                                 Mid(cdMatriculaObjText, 1, Len6(cdMatriculaObjText) - 1) & Mid(cdMatriculaObjText, Len6(cdMatriculaObjText), 1),
                                 Mid(cdMatriculaObjText, 1, Len6(cdMatriculaObjText) - 2) & Mid(cdMatriculaObjText, Len6(cdMatriculaObjText), 1))
        End If

        ' With no dash found anywhere, mandatory selection fails here. For example, "12345678"
        ' typed on frmSeleciona ends here.
        If ObrigarSelecaoFuncionario AndAlso lngx1 = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            If Not _consultaSemControles Then supVoltaCampo(_objetoMatricula)
            Return False
        End If

        ' A one-character text reaches this point only when the digit check above was skipped, for
        ' example in a disabled box, and it is refused.
        If Len6(cdMatriculaObjText) = 1 Then
            supSMsgBox("Número da matrícula inexistente.", vbExclamation)
            If Not _consultaSemControles Then supVoltaCampo(_objetoMatricula)
            Return False
        End If

        lngx1 = InStr(1, cdMatriculaObjText, "-")
        If ObrigarSelecaoFuncionario AndAlso lngx1 = 0 And Len6(cdMatriculaObjText) > 7 Then
            supSMsgBox("Número da matrícula inválido.", vbExclamation)
            If Not _consultaSemControles Then supVoltaCampo(_objetoMatricula)
            Return False
        End If

        ' Final normalisation from a typed dash, if any. For "123456-7" this yields "1234567"
        ' again.
        If InStr(1, cdMatriculaObjText, "-") <> 0 Then _cdMatriculaStr = Mid(cdMatriculaObjText, 1, Len6(cdMatriculaObjText) - 2) & Mid(cdMatriculaObjText, Len6(cdMatriculaObjText), 1)
        Return True
    End Function

    ''' <summary>
    ''' Resets the selection, both Leave flags, both access-restriction flags and _disableChanges.
    ''' It also drops unbound information entries and closes the situation panel. The boxes' text is
    ''' not touched.
    ''' </summary>
    Private Sub LimparClasse()
        _nmPessoa = ""
        _cdPessoa = 0
        _cdMatriculaStr = ""
        _sqContrato = 0
        _disableChanges = False
        _objetoNomeExecuteLeave = True
        _objetoMatriculaExecuteLeave = True
        _qtdPessoaNome = 0
        _selecionouPessoa = False
        _pessoaNomeDuplicado = False
        UsuarioAcessoRestritoLotacao = False
        UsuarioAcessoRestritoIndicadorFuncional = False
        LimparInformacoesDoFuncionario()
        FinalizarSituacao()
    End Sub

    Private Sub FinalizarSituacao()
        If painelSituacao IsNot Nothing Then
            painelSituacao.Finalizar()
            painelSituacao = Nothing
        End If
    End Sub

#End Region

#Region "Funções de consultas padrões"

    ''' <summary>
    ''' Fills the shared pick-list globals (title, table, column spec, headings, widths, returned
    ''' fields and SQL) and opens the list through supConsultaTabela. A pick sets the matrícula,
    ''' contract and person code, copies them to the globals and then loads the name.
    ''' </summary>
    Private Function ExecutarConsultaMatricula() As Boolean
        Dim RetConsulta As Boolean
        'Consultar Matricula
        glbTituloConsulta = "Funcionário"
        glbNomeTabela = "Funcionario"
        ' The column spec, headings and widths line up one-to-one, ten entries each in the same
        ' order.
        glbCampo = "[cdMatricula][sqContrato]@[nmPessoa][DtAdmissao][DtRescisao][dsCargo][cdLotacao][cdVinculoEmp][dsVinculoEmpregaticio][cdPessoa]"
        glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Rescisão] [Cargo] [Lotação] [Código] [Vínculo] [Código da Pessoa]"
        glbTamanhoColunas = "10 8 " & 60 & " 12 12 30 12 08 30 18"
        glbRetorno = "cdMatricula sqContrato cdPessoa"
        glbSQL = ""
        glbParametro = ""

        ' With a typed name, the list starts from that name alphabetically (>=).
        ' _pessoaNomeDuplicado switches this to an exact match.
        If Not _consultaSemControles And _nmPessoa <> "" Then
            If _pessoaNomeDuplicado Then
                glbParametro = " And (Pessoa.NmPessoa = """ + supDuplicaAspas(_nmPessoa) + """)"
            Else
                glbParametro = " And (Pessoa.NmPessoa >= """ + supDuplicaAspas(_nmPessoa) + """)"
            End If
        End If
        ' When glbHabiltaConsultaDemAtivos is 0, only contracts that are not terminated, or were
        ' terminated on or after glbDtRef, are listed. The date is written as a #mm/dd/yyyy#
        ' literal.
        If glbHabiltaConsultaDemAtivos = 0 Then
            glbParametro = glbParametro + " And (dtrescisao Is null"
            glbParametro = glbParametro + "  Or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        End If

        ' {0} receives the LIB_FuncionarioPermissao fragment for the user, placed after the table
        ' list, and {1} the main organogram. {2} receives the reinstatement filter, only for
        ' "Registro de Reintegração", and {3} the name and active filters built above.
        glbSQL = String.Format("SELECT Funcionario.cdMatricula, 
                          Funcionario.sqContrato, 
                          Pessoa.cdPessoa as cdPessoa, 
                          nmPessoa, 
                          dsCargo, 
                          dsApelido, 
                          cdLotacao, 
                          DtAdmissao, 
                          DtRescisao, 
                          Funcionario.cdVinculoEmpregaticio as cdVinculoEmp, 
                          dsVinculoEmpregaticio
                   FROM Pessoa, 
                        VinculoEmpregaticio, 
                        Cargo, 
                        Lotacao, 
                        Funcionario
                        {0}
                   WHERE Funcionario.cdPessoa = Pessoa.cdPessoa
                     And Cargo.cdCargo = Funcionario.cdCargo
                     And VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio
                     And Lotacao.cdLocal = Funcionario.CdLocal
                     And Lotacao.CdOrganograma = {1}
                     {2}
                     {3}
                   ORDER BY NmPessoa, DtAdmissao DESC, Funcionario.cdMatricula, Funcionario.sqContrato",
                                LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario"),
                                glbcdOrganogramaPrincipal,
                                IIf(_nomeConsultaEspecifica = "Registro de Reintegração",
                                                               "And (Not dtRescisao is null OR Not dtReintegracao is null)
                           AND Funcionario.inSituacaoFuncional = 1 ",
                                           String.Empty),
                                glbParametro)

        'Executando a primeira consulta
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)

        ' glbItemSelect is empty when nothing was picked. The matrícula and contract are taken
        ' with supRetiraRetorno in glbRetorno order, and the person code is read from
        ' glbItemSelect.
        If glbItemSelect <> "" Then
            _cdMatriculaStr = supRetiraRetorno()
            _sqContrato = CShort(supRetiraRetorno())
            _cdPessoa = glbItemSelect
            glbCdMatricula = _cdMatriculaStr
            glbSqContrato = _sqContrato
            glbCdPessoa = _cdPessoa
            BuscarNomePessoa(_cdPessoa)
            RetConsulta = True
        Else
            RetConsulta = False
        End If

        Return RetConsulta
    End Function

    ''' <summary>
    ''' Returns True when a Pessoa row exists for the code. With AtualizarVariavelNome False it is a
    ''' pure existence test that leaves _nmPessoa alone.
    ''' </summary>
    Private Function BuscarNomePessoa(cdPessoa As Integer, Optional AtualizarVariavelNome As Boolean = True) As Boolean
        glbSQL = String.Format("Select NmPessoa from Pessoa where cdPessoa = {0}", cdPessoa)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) = 0 Then Return False
        If Not snpWork.EOF Then
            If AtualizarVariavelNome Then _nmPessoa = CStr(snpWork("NmPessoa").Value)
            Return True
        End If

        snpWork.Close()
        'Não achou funcionário selecionado
        Return False
    End Function

    ''' <summary>
    ''' Builds a work table, fills it, formats its CPFs, shows it as the pick list and drops it, in
    ''' that order; any failed step returns False. The table name joins Timer6, as six digits, with
    ''' the user code. For example, Timer6 3723 and user 12 give "WorkSele1003723USER12".
    ''' </summary>
    Private Function ExecutarConsultaTodasPessoasContratos() As Boolean
        Dim NomeTabela As String

        NomeTabela = "WorkSele1" & Format6(Timer6, "000000") & "USER" & CStr(glbCdUsuario)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'criação tabela temporaria com a seleção de nomes
        If CriarTabelaTemporariaConsultarPessoasContratos(NomeTabela) = False Then Return False
        'criar insert into
        If InserirPessoasContratosNaTabelaTemporaria(NomeTabela) = False Then Return False
        'atualizar o CPF
        If AtualizaCPFPessoasContratosNaTabelaTemporaria(NomeTabela) = False Then Return False

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbParametro = "NmPessoa"
        glbTituloConsulta = "Pessoa"
        glbNomeTabela = "Pessoa"
        glbCampo = "[CdMatricula] [SqContrato] @[NmPessoa] [dtAdmissao] [dtRescisao] [dsApelido] [DtNascimento] [NrIdentidade] [NrCpf] [cdPessoa]"
        glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Rescisão] [Apelido] [Data de Nascimento] [Identidade] [CPF] [Cód. Pessoa]"
        glbTamanhoColunas = "10 8 " & 60 & " 12 12 15 18 13 13 12"
        ' The spec, headings and widths hold ten entries each. The four returned values are read
        ' back in this order: person code, name and matrícula through supRetiraRetorno, then the
        ' contract from glbItemSelect.
        glbRetorno = "cdPessoa nmPessoa CdMatricula SqContrato"
        glbSQL = String.Format(" Select CdMatricula, SqContrato, CdPessoa, nmPessoa, dtNascimento, NrIdentidade, dsApelido, dtAdmissao, dtRescisao, NRCPF
                    FROM {0}
                    ORDER BY NmPessoa, DtAdmissao DESC, CdMatricula, SqContrato, CdPessoa", NomeTabela)
        supConsultaTabela("", Nothing)

        'Excluir tabela temporária 
        If Not ExcluirTabelaTemporaira(NomeTabela) Then Return False

        ' A pick fills all four selection fields and their globals, name included, so no separate
        ' name lookup is needed here.
        If glbItemSelect <> "" Then
            _cdPessoa = CInt(supRetiraRetorno())
            _nmPessoa = supRetiraRetorno()
            _cdMatriculaStr = supRetiraRetorno()
            _sqContrato = glbItemSelect
            glbCdMatricula = _cdMatriculaStr
            glbSqContrato = _sqContrato
            glbCdPessoa = _cdPessoa
            glbnmFuncionario = _nmPessoa
            Return True

        End If
        Return False
    End Function

    ''' <summary>
    ''' Criação da tabela temporária com os dados da consulta de Pessoas/Contratos
    ''' </summary>
    Private Function CriarTabelaTemporariaConsultarPessoasContratos(ByVal NomeTabela As String) As Boolean

        'Tratamento para tabela temporária
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbParametro = "NmPessoa"
        glbTituloConsulta = "Pessoa"
        glbNomeTabela = "Pessoa"
        ' Column types follow what the insert and the update supply. NrCpf is text of up to 15
        ' characters because it later receives the dotted form, such as "000.012.345-67" (14
        ' characters).
        locSQL = "CREATE TABLE " & NomeTabela & " ("
        locSQL = locSQL & " CdMatricula INT NULL, "
        locSQL = locSQL & " SqContrato SMALLINT NULL,"
        locSQL = locSQL & " CdPessoa FLOAT NULL,"
        locSQL = locSQL & " nmPessoa VARCHAR(100) NULL,"
        locSQL = locSQL & " dtNascimento DATETIME NULL,"
        locSQL = locSQL & " NrIdentidade VARCHAR(14) NULL,"
        locSQL = locSQL & " dsApelido VARCHAR(15) NULL,"
        locSQL = locSQL & " NrCpf varchar(15) NULL,"
        locSQL = locSQL & " dtAdmissao DATETIME NULL,"
        locSQL = locSQL & " dtRescisao DATETIME NULL)"

        'Executando a primeira consulta
        Return supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 'Não pode ser SnapShot pois o SQL abaixo irá inserir os dados
    End Function

    ''' <summary>
    ''' Fills the work table with a DISTINCT union of two selects from Pessoa joined to FUNCIONARIO.
    ''' The outer query groups on every column and orders by name, with the latest admission first.
    ''' </summary>
    Private Function InserirPessoasContratosNaTabelaTemporaria(ByVal locNmTabelaTemp As String) As Boolean
        'Tratamento para tabela temporária
        glbSQL = "INSERT INTO " & locNmTabelaTemp
        glbSQL = glbSQL & " SELECT DISTINCT "
        glbSQL = glbSQL & "        CdMatricula,"
        glbSQL = glbSQL & "        SqContrato,"
        glbSQL = glbSQL & "        CdPessoa,"
        glbSQL = glbSQL & "        nmPessoa,"
        glbSQL = glbSQL & "        dtNascimento,"
        glbSQL = glbSQL & "        NrIdentidade,"
        glbSQL = glbSQL & "        dsApelido,"
        ' A CPF of zero becomes NULL; other values are left-padded with zeros to 11 digits, so
        ' 1234567 gives "00001234567".
        glbSQL = glbSQL & "        CASE WHEN NrCpf = 0 THEN NULL ELSE CONVERT(VARCHAR(11),replicate('0', 11 - len(cast(NrCpf as decimal))) + trim(str(nrCPF,11))) END AS NrCpf, "
        glbSQL = glbSQL & "        dtAdmissao,"
        glbSQL = glbSQL & "        dtRescisao FROM ("
        glbSQL = glbSQL & " SELECT DISTINCT "
        glbSQL = glbSQL & "        FUNCIONARIO.CdMatricula,"
        glbSQL = glbSQL & "        FUNCIONARIO.SqContrato,"
        glbSQL = glbSQL & "        Pessoa.CdPessoa,"
        glbSQL = glbSQL & "        nmPessoa,"
        glbSQL = glbSQL & "        dtNascimento,"
        glbSQL = glbSQL & "        NrIdentidade,"
        glbSQL = glbSQL & "        dsApelido,"
        glbSQL = glbSQL & "        NrCpf,"
        glbSQL = glbSQL & "        dtAdmissao,"
        glbSQL = glbSQL & "        dtRescisao"
        glbSQL = glbSQL & " From Pessoa"
        ' These form captions, and the "Registro Contrato" query, switch to a LEFT JOIN. All other
        ' callers see only persons that have FUNCIONARIO rows.
        If Me._frm.Caption = "Registro de Pessoa" Or
           Me._frm.Caption = "Registro de Contrato" Or
           Me._frm.Caption = "Registro de Dependente" Or
           Me._frm.Caption = "Evento (Pessoal/Contratual)" Or
           Me._frm.Caption = "Tempo Anterior" Or
           _nomeConsultaEspecifica = "Registro Contrato" Then
            glbSQL = glbSQL & " LEFT JOIN FUNCIONARIO ON (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
        Else
            glbSQL = glbSQL & " INNER JOIN FUNCIONARIO ON (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
        End If
        glbSQL = glbSQL & " WHERE  ( Pessoa.NmPessoa >= """ + supDuplicaAspas(_nmPessoa) + """)"
        ' The first branch keeps, for each person, only the contract row with the latest admission
        ' date. When terminated contracts are hidden, that latest date is taken among active
        ' contracts only.
        glbSQL = glbSQL & " And funcionario.dtAdmissao = (SELECT MAX(dtAdmissao) AS DTADMISSAO "
        glbSQL = glbSQL & "                                              FROM   funcionario func"
        glbSQL = glbSQL & "                                              WHERE "
        If glbHabiltaConsultaDemAtivos = 0 Then
            glbSQL = glbSQL & "                                                ( dtRescisao Is NULL"
            glbSQL = glbSQL & "                                                        Or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy") & "# )"
            glbSQL = glbSQL & "                                                     And "
        End If
        glbSQL = glbSQL & "                                                     func.cdPessoa = Pessoa.cdPessoa"
        glbSQL = glbSQL & "                                         )"
        'Nos formulários de registro, consulta também pessoas sem contrato
        If Me._frm.Caption = "Registro de Pessoa" Or
           Me._frm.Caption = "Registro de Contrato" Or
           Me._frm.Caption = "Registro de Dependente" Or
           Me._frm.Caption = "Evento (Pessoal/Contratual)" Or
           Me._frm.Caption = "Tempo Anterior" Or
           _nomeConsultaEspecifica = "Registro Contrato" Then
            glbSQL = glbSQL & " And (Not exists(Select cdPessoa from Funcionario"
            glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
            glbSQL = glbSQL & " Or exists(Select cdMatricula from Funcionario"
            glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
            If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#) "
            glbSQL = glbSQL & "))"
        ElseIf Me._frm.Caption = "Rescisão Complementar" Then
            ' On "Rescisão Complementar" only terminated contracts are listed. The reinstatement
            ' query lists terminated or reinstated contracts whose inSituacaoFuncional is 1.
            glbSQL = glbSQL & " And Not(dtRescisao Is null) "
        ElseIf _nomeConsultaEspecifica = "Registro de Reintegração" Then
            glbSQL = glbSQL & " And (Not dtRescisao Is null Or Not dtReintegracao Is null) AND inSituacaoFuncional = 1 "
        Else
            If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#) "
        End If
        ' The second branch repeats the joins and filters without the latest-admission
        ' restriction, so every matching contract of a person appears. UNION with the first branch
        ' removes exact duplicates.
        glbSQL = glbSQL & " UNION "
        glbSQL = glbSQL & "  Select DISTINCT "
        glbSQL = glbSQL & "        FUNCIONARIO.CdMatricula,"
        glbSQL = glbSQL & "        FUNCIONARIO.SqContrato,"
        glbSQL = glbSQL & "        Pessoa.CdPessoa,"
        glbSQL = glbSQL & "        nmPessoa,"
        glbSQL = glbSQL & "        dtNascimento,"
        glbSQL = glbSQL & "        NrIdentidade,"
        glbSQL = glbSQL & "        dsApelido,"
        glbSQL = glbSQL & "        NrCpf,"
        glbSQL = glbSQL & "        dtAdmissao,"
        glbSQL = glbSQL & "        dtRescisao"
        glbSQL = glbSQL & " From Pessoa"
        'Nos formulários de registro, consulta também pessoas sem contrato
        If Me._frm.Caption = "Registro de Pessoa" Or
           Me._frm.Caption = "Registro de Contrato" Or
           Me._frm.Caption = "Registro de Dependente" Or
           Me._frm.Caption = "Evento (Pessoal/Contratual)" Or
           Me._frm.Caption = "Tempo Anterior" Or
           _nomeConsultaEspecifica = "Registro Contrato" Then
            glbSQL = glbSQL & " LEFT JOIN FUNCIONARIO On (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
        Else
            glbSQL = glbSQL & " INNER JOIN FUNCIONARIO On (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
        End If
        glbSQL = glbSQL & " WHERE  ( Pessoa.NmPessoa >= """ + supDuplicaAspas(_nmPessoa) + """)"
        'Nos formulários de registro, consulta também pessoas sem contrato
        If Me._frm.Caption = "Registro de Pessoa" Or
           Me._frm.Caption = "Registro de Contrato" Or
           Me._frm.Caption = "Registro de Dependente" Or
           Me._frm.Caption = "Evento (Pessoal/Contratual)" Or
           Me._frm.Caption = "Tempo Anterior" Or
           _nomeConsultaEspecifica = "Registro Contrato" Then
            glbSQL = glbSQL & " And (Not exists(Select cdPessoa from Funcionario"
            glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
            glbSQL = glbSQL & " Or exists(Select cdMatricula from Funcionario"
            glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
            If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#) "
            glbSQL = glbSQL & "))"
        ElseIf Me._frm.Caption = "Rescisão Complementar" Then
            glbSQL = glbSQL & " And Not(dtRescisao Is null) "
        ElseIf _nomeConsultaEspecifica = "Registro de Reintegração" Then
            glbSQL = glbSQL & " And (Not dtRescisao Is null Or Not dtReintegracao Is null) AND inSituacaoFuncional = 1 "
        Else
            If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#) "
        End If
        glbSQL = glbSQL & " ) FUNCIONARIOS"

        ' The outer filter applies the active-contract rule again to the whole union. GROUP BY
        ' over every column collapses repeated rows.
        If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " Where (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#) "
        glbSQL = glbSQL & " GROUP BY CdMatricula, SqContrato, NmPessoa,"
        glbSQL = glbSQL & "           CdPessoa"
        glbSQL = glbSQL & "         , DtNascimento , NRIDENTIDADE, dsApelido , NRCPF, DtAdmissao, dtRescisao"
        glbSQL = glbSQL & " ORDER BY NmPessoa, DtAdmissao DESC, CdMatricula, SqContrato, CdPessoa"


        Return (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0) 'Não pode ser SnapShot pois o SQL insere os dados

    End Function

#End Region

    ''' <summary>
    ''' Atualiza a coluna CPF da tabela temporária da consulta de pessoas/contratos, formatando o campo com máscara '.', '-'
    ''' </summary>
    Private Function AtualizaCPFPessoasContratosNaTabelaTemporaria(ByVal locNmTabelaTemp As String) As Boolean
        ' Masks the 11-digit CPFs in place, so "00001234567" becomes "000.012.345-67".
        glbSQL = " update " & locNmTabelaTemp
        glbSQL = glbSQL & " set nrCPF = "
        glbSQL = glbSQL & " SUBSTRING(NrCpf, 1, 3) + '.' + "
        glbSQL = glbSQL & " SUBSTRING(NrCpf, 4, 3) + '.' + "
        glbSQL = glbSQL & " SUBSTRING(NrCpf, 7, 3) + '-' + "
        glbSQL = glbSQL & " SUBSTRING(NrCpf, 10, 2) "

        Return (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0)
    End Function

    ''' <summary>
    ''' Drops the work table and returns False when the statement fails.
    ''' </summary>
    Private Function ExcluirTabelaTemporaira(ByVal locNmTabelaTemp As String) As Boolean
        locSQL = "Drop Table " & locNmTabelaTemp
        Return supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0
    End Function

    ''' <summary>
    ''' Lets the user choose among the contracts of _cdMatriculaStr, which is passed through
    ''' glbParametro, and returns the picked contract from glbItemSelect.
    ''' </summary>
    Private Function ExecutarConsultaContratosDaMatricula() As Short
        'Buscar Contrato
        glbParametro = _cdMatriculaStr
        ConsultaTabela("Contrato", "clsSelecionarFuncionario")
        If glbItemSelect <> "" Or Not IsNull(glbItemSelect) Then
            Return glbItemSelect
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Lists the contracts of _cdPessoa, passing the form caption to ConsultaTabela. A pick sets
    ''' the matrícula and contract and copies both to the globals.
    ''' </summary>
    Private Function ExecutarConsultaContrato() As Boolean
        glbParametro = _cdPessoa
        ConsultaTabela("Pessoa/Contrato", Me._frm.Caption)
        If glbItemSelect <> "" Then
            _cdMatriculaStr = supRetiraRetorno()
            _sqContrato = CShort(glbItemSelect)
            glbCdMatricula = _cdMatriculaStr
            glbSqContrato = _sqContrato
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks that the exact matrícula/contract pair exists and that the user may see its lotação.
    ''' On either failure the contract is cleared, and the matrícula too unless
    ''' ValidarApenasContrato is set, and a message is shown.
    ''' </summary>
    Private Function VerificarMatriculaEContrato(Optional ValidarApenasContrato As Boolean = False) As Boolean
        Dim locCdMatricula As String
        Dim locSql As String

        'SELECT mais restrito possível para verificar a existência de matrícula/contrato
        locCdMatricula = Replace(_cdMatriculaStr, "-", "")
        locSql = "Select cdPessoa, cdMatricula, Sqcontrato FROM Funcionario "
        locSql = locSql & " WHERE cdMatricula = " & Val(locCdMatricula)
        locSql = locSql & " And   SqContrato = " & _sqContrato

        Try
            'Executando a primeira consulta
            If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpFuncionario) = 0 Then Return False
            If GlbSnpFuncionario.EOF Then
                If Not ValidarApenasContrato Then
                    _cdMatriculaStr = ""
                End If
                _sqContrato = 0
                If Not ValidarApenasContrato Then
                    supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
                Else
                    supSMsgBox("Contrato não cadastrado.", vbExclamation)
                End If
                Return False
            End If
            If Not GlbSnpFuncionario.EOF Then
                UsuarioAcessoRestritoLotacao = False
                ' A result of 0 is handled as refused access for this person, matrícula and
                ' contract.
                If LIB_PermiteLotacao(GlbSnpFuncionario("cdPessoa").Value, False,
                                      GlbSnpFuncionario("cdMatricula").Value,
                                      GlbSnpFuncionario("Sqcontrato").Value) = 0 Then
                    UsuarioAcessoRestritoLotacao = True
                    If Not ValidarApenasContrato Then
                        _cdMatriculaStr = ""
                    End If
                    _sqContrato = 0
                    supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
                    Return False
                End If
            End If

            Return True
        Finally
            GlbSnpFuncionario.Close()
        End Try
    End Function

    ''' <summary>
    ''' Picks a contract for _cdPessoa without user input when exactly one exists, and returns True
    ''' at once when both values are already set. One row fills both values and the globals, and no
    ''' rows clears them. Several rows return False, which makes CarregarDadosPessoaSelecionada open
    ''' the contract picker.
    ''' </summary>
    Private Function CarregarMatricula() As Boolean
        Dim locSQL As String
        If _cdMatriculaStr <> "" And _sqContrato > 0 Then Return True

        locSQL = "Select cdMatricula, Sqcontrato FROM Funcionario"
        locSQL = locSQL & " WHERE cdPessoa = " & _cdPessoa

        If _cdMatriculaStr <> "" And _sqContrato > 0 Then
            locSQL = locSQL & String.Format(" And CdMatricula = {0} And SqContrato = {1}", _cdMatriculaStr, _sqContrato)
        End If

        If Me._frm.Caption = "Rescisão Complementar" Then
            locSQL = locSQL & " And Not(dtRescisao Is null) "
        Else
            If glbHabiltaConsultaDemAtivos = 0 Then locSQL = locSQL & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        End If
        locSQL = locSQL & " ORDER BY CdMatricula, SqContrato"

        Try
            'Executando a primeira consulta
            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpFuncionario) = 0 Then Return False

            If GlbSnpFuncionario.EOF Then
                _cdMatriculaStr = ""
                _sqContrato = 0
                Return False
            End If
            ' MoveLast followed by MoveFirst makes the DAO recordset visit every row, so
            ' RecordCount is exact before the single-row test.
            GlbSnpFuncionario.MoveLast(0)
            GlbSnpFuncionario.MoveFirst()
            If GlbSnpFuncionario.RecordCount = 1 Then
                If (_cdMatriculaStr = "" And _sqContrato = 0) Then
                    _cdMatriculaStr = GlbSnpFuncionario("cdMatricula").Value
                    _sqContrato = GlbSnpFuncionario("Sqcontrato").Value
                    glbCdMatricula = _cdMatriculaStr
                    glbSqContrato = _sqContrato
                End If
                Return True
            End If

            Return False
        Finally
            GlbSnpFuncionario.Close()
        End Try
    End Function

    ''' <summary>
    ''' Counts candidates for the typed name in two steps. First, names starting with it (Like
    ''' "text*"): a single hit is selected and 1 is returned. Otherwise exact-name matches are
    ''' counted, limited outside the registration forms to persons with a fitting contract. A single
    ''' exact match is selected as well, and the count is returned.
    ''' </summary>
    Private Function VerificarQuantidadePessoasMesmoNome() As Integer
        Try
            glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
            glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa Like """ + supDuplicaAspas(_nmPessoa) + "*"")"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) = 0 Then Return 0
            If snpWork.RecordCount = 1 Then
                _cdPessoa = snpWork("cdPessoa").Value
                _nmPessoa = snpWork("NmPessoa").Value
                glbCdPessoa = _cdPessoa
                glbnmFuncionario = _nmPessoa
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Return 1
            End If
        Finally
            snpWork.Close()
        End Try
        'Chegou aqui se for pessoa digitada nome maior, ou Contrato com nome maior, ou pesquisa rescisão
        glbSQL = "Select Pessoa.CdPessoa, Pessoa.nmPessoa "
        glbSQL = glbSQL & " from Pessoa"
        glbSQL = glbSQL & " Where (Pessoa.NmPessoa = """ + supDuplicaAspas(_nmPessoa) + """)"
        If Me._frm.Caption <> "Registro de Pessoa" And
           Me._frm.Caption <> "Registro de Contrato" And
           Me._frm.Caption <> "Registro de Dependente" And
           Me._frm.Caption <> "Evento (Pessoal/Contratual)" And
           Me._frm.Caption <> "Tempo Anterior" And
           _nomeConsultaEspecifica <> "Registro Contrato" Then
            glbSQL = glbSQL & " And exists(Select cdMatricula from Funcionario"
            glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
            If Me._frm.Caption = "Rescisão Complementar" Then
                glbSQL = glbSQL & " And Not(dtRescisao Is null) "
            ElseIf _nomeConsultaEspecifica = "Registro de Reintegração" Then
                glbSQL = glbSQL & " And (Not dtRescisao Is null Or Not dtReintegracao Is null) AND inSituacaoFuncional = 1 "
            Else
                If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
            End If
            glbSQL = glbSQL & ")"
        End If
        glbSQL = glbSQL & " ORDER BY NmPessoa"
        glbSQL = glbSQL & ", Pessoa.cdPessoa"

        Try
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpPessoa) = 0 Then Return 0

            ' _cdPessoa is cleared before counting, so any result other than 1 leaves no person
            ' selected.
            _cdPessoa = 0
            'Se tiver só uma pessoa
            If GlbSnpPessoa.RecordCount = 1 Then
                _cdPessoa = GlbSnpPessoa("CdPessoa").Value
                _nmPessoa = GlbSnpPessoa("nmPessoa").Value
                glbCdPessoa = _cdPessoa
                glbnmFuncionario = _nmPessoa
            End If
            Return GlbSnpPessoa.RecordCount
        Finally
            GlbSnpPessoa.Close()
        End Try
    End Function

#Region "Funções de carregar dados da pessoa"

    ''' <summary>
    ''' Looks up _cdMatriculaStr in Funcionario under the user's permission fragment and sets
    ''' _cdPessoa, plus _sqContrato when it can be decided. Contrato narrows the search to one
    ''' contract. ConsultarTodos and ConsultarDemitidos each lift the active-only filter, and
    ''' CarregarNome also reloads the name by matrícula.
    ''' </summary>
    Private Function ConsistirMatricula(Optional CarregarNome As Boolean = False, Optional Contrato As Short = 0, Optional ConsultarTodos As Boolean = False, Optional ConsultarDemitidos As Boolean = False, Optional ignorarObrigacaoDeSelecao As Boolean = False) As Boolean
        Dim SnpFuncionario As DAORecordset
        Dim qtd As Integer
        Dim locHabiltaConsultaDemAtivos As Short
        Dim NaoMostraDemitidos As Boolean
        On Error Resume Next

        ' When selection is optional and nothing is typed or held, this returns False quietly,
        ' without a message, unless ignorarObrigacaoDeSelecao is set.
        If Not ignorarObrigacaoDeSelecao AndAlso Not ObrigarSelecaoFuncionario Then
            If _cdMatriculaStr Is Nothing OrElse
               _objetoMatricula.Text.Length = 0 Then
                Return False
            End If
        End If

        'Verificar matrícula
        glbSQL = "Select Funcionario.Sqcontrato, Funcionario.cdPessoa From Funcionario"
        glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
        glbSQL = glbSQL & " Where Funcionario.cdMatricula = " & Val(_cdMatriculaStr)

        If Contrato > 0 Then
            glbSQL = glbSQL & " And Funcionario.Sqcontrato = " & Contrato
        End If

        NaoMostraDemitidos = False

        ' The global flag is saved here and written back after the recordset is closed. On these
        ' two forms it is forced to a nonzero value (True), so the active-only filter below is
        ' skipped, and "Rescisão Complementar" asks for terminated contracts instead.
        locHabiltaConsultaDemAtivos = glbHabiltaConsultaDemAtivos
        If Me._frm.Caption = "Rescisão Complementar" Or
           Me._frm.Caption = "Registro e Cancelamento" Then
            glbHabiltaConsultaDemAtivos = True
            If Not NaoMostraDemitidos And Me._frm.Caption = "Rescisão Complementar" Then
                glbSQL = glbSQL & " And Not (dtRescisao Is null)"
            End If
        End If

        If Not ConsultarTodos Then
            If (glbHabiltaConsultaDemAtivos = 0) And Not ConsultarDemitidos Then
                glbSQL = glbSQL & " And (dtRescisao Is null"
                glbSQL = glbSQL & " Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
            End If
        End If

        If _nomeConsultaEspecifica = "Registro de Reintegração" Then
            glbSQL = glbSQL & " And (Not dtRescisao Is null Or Not dtReintegracao Is null) AND inSituacaoFuncional = 1"
        End If
        glbSQL = glbSQL & " order by Funcionario.sqContrato"

        'Executando a primeira consulta
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = 0 Then Return False

        ' Any run-time error from here on is left in Err and checked once the contract is settled.
        On Error Resume Next
        qtd = glbSnapShot.RecordCount

        ' With no row, the messages tell apart a restriction by lotação, a restriction by
        ' indicador funcional and an unregistered matrícula. The matching restriction flag is set
        ' for each. MensagemMatriculaNaoLocalizada, when not empty, replaces the default text.
        If glbSnapShot.EOF Then
            UsuarioAcessoRestritoLotacao = False
            If LIB_UsuarioLocal() Then 'pode ser mais de uma, por isso apenas se retornar falso, significa que o usuário tem permissão para a lotação
                supSMsgBox("Funcionário não cadastrado ou usuário com acesso restrito por lotação.", vbExclamation)
                UsuarioAcessoRestritoLotacao = True
                Return False
            End If

            UsuarioAcessoRestritoIndicadorFuncional = False
            If LIB_UsuarioIndicadorFuncional(glbCdUsuario) Then
                supSMsgBox("Funcionário não cadastrado ou Usuário com acesso restrito por indicador funcional.", vbExclamation)
                UsuarioAcessoRestritoIndicadorFuncional = True
                Return False
            Else
                If MensagemMatriculaNaoLocalizada <> "" Then
                    supSMsgBox(MensagemMatriculaNaoLocalizada, vbExclamation)
                Else
                    supSMsgBox("Matrícula não cadastrada.", vbExclamation)
                End If
            End If

            Return False
        End If

        _cdPessoa = glbSnapShot("CdPessoa").Value
        glbCdPessoa = _cdPessoa
        ' One row fixes the contract. Several rows keep an already chosen _sqContrato, or else
        ' open the contract picker, where an empty pick returns False. For example, matrícula
        ' 1234567 with contracts 1 and 2 and _sqContrato 0 opens the picker.
        If qtd = 1 Then
            _sqContrato = glbSnapShot("Sqcontrato").Value
            glbSqContrato = _sqContrato
        ElseIf _sqContrato = 0 Then
            _sqContrato = ExecutarConsultaContratosDaMatricula()
            glbSqContrato = _sqContrato
            If _sqContrato = 0 Then Return False
        End If

        glbSnapShot.Close()
        glbHabiltaConsultaDemAtivos = locHabiltaConsultaDemAtivos

        ' Catches any error skipped under On Error Resume Next above, such as a failed field read.
        If Err.Number > 0 Then Return False

        ' The name is reloaded by matrícula alone, and the first returned row supplies the person
        ' code and name. On Error GoTo 0 restores normal exceptions for this part.
        If CarregarNome Then
            On Error GoTo 0
            _nmPessoa = ""
            glbSQL = " Select PES.CdPessoa, PES.NMFUNCIONARIO, PES.NMPESSOA FROM FUNCIONARIO FUN "
            glbSQL = glbSQL + " LEFT JOIN PESSOA PES On PES.CDPESSOA = FUN.CDPESSOA "
            glbSQL = glbSQL + " WHERE FUN.CDMATRICULA = " & Val(_cdMatriculaStr)

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpFuncionario) = 0 Then Return False

            If Not SnpFuncionario.EOF Then
                _cdPessoa = SnpFuncionario("CdPessoa").Value
                _nmPessoa = SnpFuncionario("NmPessoa").Value
                glbCdPessoa = _cdPessoa
                glbnmFuncionario = _nmPessoa
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads every column of the selected Funcionario row and stores them by field name, in
    ''' alphabetical order, in InformacoesDoFuncionario. Skipped when loading was not requested or
    ''' in persons-only mode. A failed query or a missing row leaves the unbound entries cleared.
    ''' </summary>
    Private Sub CarregarDadosDoFuncionario()
        Dim sql As String

        If Not _carregarInformacoesDoFuncionario Then Return
        If ConsultarSomentePessoasSemContrato() Then Return ' Retorno: não executa nenhuma ação no modo de consulta de pessoas

        LimparInformacoesDoFuncionario()

        sql = String.Format("Select * FROM Funcionario WHERE cdPessoa = {0}", _cdPessoa)
        sql = sql & String.Format(" And CdMatricula = {0} And SqContrato = {1}", Val(_cdMatriculaStr), _sqContrato)

        Try
            'Executando a primeira consulta
            If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpFuncionario) = 0 Then Return
            If GlbSnpFuncionario.EOF Then Return

            For Each f As DAOField In (From fld As DAOField In GlbSnpFuncionario.Fields Order By fld.Name)
                AdicionarInformacaoDoFuncionario(f.Name, f.Value)
            Next
        Finally
            GlbSnpFuncionario.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Confirms that _cdPessoa exists under the typed name and, outside the registration forms, has
    ''' a contract that passes the active filter. On failure the message tells apart an unknown
    ''' person, a person with contracts but none active, and a person with no contract.
    ''' </summary>
    Private Function VerificarSePossuiContratoAtivo() As Boolean
        Dim locSql As String

        locSql = "Select Pessoa.CdPessoa, Pessoa.nmPessoa "
        locSql = locSql & " from Pessoa"
        locSql = locSql & " Where (Pessoa.NmPessoa >= """ + supDuplicaAspas(_nmPessoa) + """)"
        locSql = locSql & " And (Pessoa.CdPessoa =" & _cdPessoa & ")"

        If Me._frm.Caption <> "Registro de Pessoa" And
           Me._frm.Caption <> "Registro de Contrato" And
           Me._frm.Caption <> "Registro de Dependente" And
           Me._frm.Caption <> "Evento (Pessoal/Contratual)" And
           Me._frm.Caption <> "Tempo Anterior" And
           _nomeConsultaEspecifica <> "Registro Contrato" Then
            locSql = locSql & " And exists(Select cdMatricula from Funcionario"
            locSql = locSql & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
            If Me._frm.Caption = "Rescisão Complementar" Then
                locSql = locSql & " And Not(dtRescisao Is null) "
            Else
                If glbHabiltaConsultaDemAtivos = 0 Then locSql = locSql & " And (dtRescisao Is null Or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
            End If
            locSql = locSql & ")"
        End If
        locSql = locSql & " ORDER BY NmPessoa"
        locSql = locSql & ", Pessoa.cdPessoa"

        Try
            If supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GlbSnpPessoa) = 0 Then Return False

            If GlbSnpPessoa.EOF Then
                If Me._frm.Caption = "Registro de Pessoa" Or
                   Me._frm.Caption = "Registro de Contrato" Or
                   Me._frm.Caption = "Registro de Dependente" Or
                   Me._frm.Caption = "Evento (Pessoal/Contratual)" Or
                   Me._frm.Caption = "Tempo Anterior" Or
                   _nomeConsultaEspecifica = "Registro Contrato" Or
                   _cdPessoa = 0 Then
                    supSMsgBox("Pessoa não cadastrada.", vbExclamation)
                Else
                    locSql = "Select cdPessoa From Funcionario" &
                             " Where cdPessoa = " & _cdPessoa
                    If (supExisteSQL(locSql, 0, glbDatabaseEmpresaODBC)) Then
                        supSMsgBox("Não existe contrato ativo para esta pessoa.", vbExclamation)
                    Else
                        supSMsgBox("Não existe contrato para esta pessoa.", vbExclamation)
                    End If
                End If
                Return False
            Else
                GlbSnpPessoa.MoveLast(0)
                GlbSnpPessoa.MoveFirst()
                Return GlbSnpPessoa.RecordCount > 0
            End If
        Finally
            GlbSnpPessoa.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns whether the person has any Funcionario row, active or not. The missing-contract
    ''' message is skipped for the "Registro Contrato" query.
    ''' </summary>
    Private Function VerificarSePossuiMatricula() As Boolean
        Try
            If supCreateRecordset("Select dtAdmissao from Funcionario where cdPessoa =" & _cdPessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) = 0 Then Return False

            If _nomeConsultaEspecifica <> "Registro Contrato" Then
                If snpWork.RecordCount = 0 Then
                    supSMsgBox("Não existe contrato para esta pessoa.", vbExclamation)
                End If
            End If

            Return snpWork.RecordCount > 0
        Finally
            snpWork.Close()
        End Try
    End Function

#End Region

#Region "Consultas pessoas Somente sem contratos"

    ''' <summary>
    ''' Follows the same create, fill, pick and drop sequence as
    ''' ExecutarConsultaTodasPessoasContratos, but lists one row per person with no contract
    ''' columns. A pick is also checked against the user's lotação access; a refused pick clears the
    ''' person code and its global and returns False.
    ''' </summary>
    Private Function ExecutarConsultaPessoas() As Boolean
        Dim NomeTabela As String

        NomeTabela = "WorkSele1" & Format6(Timer6, "000000") & "USER" & CStr(glbCdUsuario)

        'criação tabela temporaria com a seleção de nomes
        If CriarTabelaTemporariaConsultarPessoas(NomeTabela) = False Then Return False

        'criar insert into
        If InserirPessoasNaTabelaTemporaria(NomeTabela) = False Then Return False

        ' The spec, headings and widths hold eight entries each in matching order. The name and
        ' then the person code are read back with supRetiraRetorno.
        glbCampo = "@NmPessoa cdPessoa dtAdmissao dtRescisao dsApelido DtNascimento NrIdentidade NrCpf"
        glbNomeColunas = "[Nome] [Código da Pessoa] [Admissão] [Rescisão] [Apelido] [Data de Nascimento] [Identidade] [CPF]"
        glbTamanhoColunas = 60 & " 18 12 12 15 18 13 13"
        glbRetorno = "nmPessoa cdPessoa"
        ' NRCPF is stored unmasked in the work table and masked in this select. NULL values fall
        ' through the CASE and stay NULL.
        glbSQL = String.Format(" Select NMPESSOA, DTNASCIMENTO, NRIDENTIDADE, DSAPELIDO, CDPESSOA, DTADMISSAO, DTRESCISAO, 
                        CASE WHEN NRCPF IS NOT NULL THEN 
                            SUBSTRING(NrCpf, 1, 3) + '.' + 
                            SUBSTRING(NrCpf, 4, 3) + '.' + 
                            SUBSTRING(NrCpf, 7, 3) + '-' + 
                            SUBSTRING(NrCpf, 10, 2) 
                        END AS NRCPF
                    FROM {0}
                    ORDER BY NmPessoa, cdPessoa", NomeTabela)

        'Executando a primeira consulta
        supConsultaTabela("", Nothing)

        'Excluir tabela temporária 
        If Not ExcluirTabelaTemporaira(NomeTabela) Then Return False

        If glbItemSelect <> "" Then
            _nmPessoa = supRetiraRetorno()
            _cdPessoa = CInt(supRetiraRetorno())
            glbCdPessoa = _cdPessoa
            glbnmFuncionario = _nmPessoa

            UsuarioAcessoRestritoLotacao = False
            If LIB_PermiteLotacao(CStr(_cdPessoa), True, 0, 0) = 0 Then
                UsuarioAcessoRestritoLotacao = True
                _cdPessoa = 0
                glbCdPessoa = 0
                supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Criação da tabela temporária com os dados da consulta
    ''' </summary>
    Private Function CriarTabelaTemporariaConsultarPessoas(ByVal NomeTabela As String) As Boolean

        'Tratamento para tabela temporária
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbParametro = "NmPessoa"
        glbTituloConsulta = "Pessoa"
        glbNomeTabela = "Pessoa"
        locSQL = "CREATE TABLE " & NomeTabela & " ("
        locSQL = locSQL & " NMPESSOA VARCHAR(100) NULL,"
        locSQL = locSQL & " DTNASCIMENTO DATETIME NULL,"
        locSQL = locSQL & " NRIDENTIDADE VARCHAR(14) NULL,"
        locSQL = locSQL & " DSAPELIDO VARCHAR(15) NULL,"
        locSQL = locSQL & " CDPESSOA int NULL,"
        locSQL = locSQL & " NRCPF varchar(11) NULL,"
        locSQL = locSQL & " DTADMISSAO DATETIME NULL,"
        locSQL = locSQL & " dtRescisao DATETIME NULL)"

        'Executando a primeira consulta
        Return supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 'Não pode ser SnapShot pois o SQL abaixo irá inserir os dados
    End Function

    ''' <summary>
    ''' Inserts one row per person from the typed name onward. Each row carries the latest admission
    ''' date, taken among active contracts when terminated ones are hidden, and the termination date
    ''' of that latest admission.
    ''' </summary>
    Private Function InserirPessoasNaTabelaTemporaria(ByVal locNmTabelaTemp As String) As Boolean

        'Tratamento para tabela temporária
        glbSQL = "INSERT INTO " & locNmTabelaTemp
        glbSQL = glbSQL & " Select NMPESSOA, DTNASCIMENTO, NRIDENTIDADE, DSAPELIDO, CDPESSOA, NRCPF, DTADMISSAO, DTRESCISAO"
        glbSQL = glbSQL & " FROM ("
        glbSQL = glbSQL & " Select Pessoa.nmPessoa,  dtNascimento, Pessoa.NrIdentidade, coalesce(Pessoa.dsApelido,'') as dsApelido, Pessoa.CdPessoa, "
        glbSQL = glbSQL & " CASE WHEN NrCpf = 0 THEN NULL ELSE CONVERT(VARCHAR(11),replicate('0', 11 - len(cast(NrCpf as decimal))) + trim(str(nrCPF,11))) END AS NrCpf, "
        glbSQL = glbSQL & "(Select MAX(dtAdmissao) FROM FUNCIONARIO"
        glbSQL = glbSQL & " Where funcionario.CdPessoa = Pessoa.cdPessoa"
        If glbHabiltaConsultaDemAtivos = 0 Then glbSQL = glbSQL & " and (funcionario.dtRescisao is null or funcionario.dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " ) as dtAdmissao, (Select max(dtRescisao) from funcionario"
        glbSQL = glbSQL & " Where funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " And funcionario.dtAdmissao = (Select Max(dtAdmissao)"
        glbSQL = glbSQL & " from funcionario func Where"
        glbSQL = glbSQL & " func.cdPessoa = Pessoa.cdPessoa)) as dtRescisao"
        glbSQL = glbSQL & " from Pessoa"
        glbSQL = glbSQL & " Where (Pessoa.NmPessoa >= """ + supDuplicaAspas(_nmPessoa) + """)"
        glbSQL = glbSQL & " and (not exists(Select cdPessoa from Funcionario"
        glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
        glbSQL = glbSQL & " or exists(Select cdMatricula from Funcionario"
        glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
        glbSQL = glbSQL & "))"
        glbSQL = glbSQL & " ) PESSOA "
        glbSQL = glbSQL & " ORDER BY NmPessoa"
        glbSQL = glbSQL & ", cdPessoa"

        Return (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0) 'Não pode ser SnapShot pois o SQL insere os dados

    End Function

#End Region

    ''' <summary>
    ''' Writes _nmPessoa to the name box while _disableChanges is raised, so Nome_Change keeps the
    ''' selection. The Finally lowers the flag even if the write throws.
    ''' </summary>
    Private Sub _internal_SetNomeObjText()
        If _consultaSemControles Then Return

        Try
            _disableChanges = True
            CallByName(_objetoNome, "Text", CallType.Set, _nmPessoa)
        Finally
            _disableChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the box alone when the matrícula is zero and unregistered numbers are allowed, so the
    ''' typed text survives. A zero matrícula otherwise empties the box. A masked box gets the plain
    ''' digits; an unmasked box gets the ######-# form, so "1234567" is shown as "123456-7".
    ''' </summary>
    Private Sub _internal_SetMatriculaObjText()
        If _consultaSemControles Then Return
        If _objetoMatricula Is Nothing Then Return
        If Val(_cdMatriculaStr) = 0 And Me.PermitirInformarMatriculaNaoCadastrada Then Return

        Try
            _disableChanges = True

            Dim valueToLoad As String
            If Val(_cdMatriculaStr) = 0 Then
                valueToLoad = String.Empty
            Else
                If _objetoMatricula.Mask <> "" Then
                    valueToLoad = _cdMatriculaStr
                Else
                    valueToLoad = Format6(_cdMatriculaStr, "######-#")
                End If
            End If

            CallByName(_objetoMatricula, "Text", CallType.Set, valueToLoad)
        Finally
            _disableChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Writes the contract number while _disableChanges is raised; a zero contract is written as 0.
    ''' </summary>
    Private Sub _internal_SetContratoObjText()
        If _consultaSemControles Then Return
        If _objetoContrato Is Nothing Then Return

        Try
            _disableChanges = True
            CallByName(_objetoContrato, "Text", CallType.Set, _sqContrato)
        Finally
            _disableChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Empties the boxes that depend on the one being edited: editing the name clears the matrícula
    ''' and contract, and editing the matrícula clears the name and contract. _disableChanges stays
    ''' raised meanwhile, so the clears do not run the Change handlers' reset.
    ''' </summary>
    Private Sub _InternalClearObjects(Sender As Windows.Forms.Control)
        If _consultaSemControles Then Return

        Try
            _disableChanges = True

            If Sender Is _objetoNome Then

                If _objetoMatricula IsNot Nothing Then _objetoMatricula.Clear()
                If _objetoContrato IsNot Nothing Then _objetoContrato.Clear()

            ElseIf Sender Is _objetoMatricula Then

                _objetoNome.Clear()
                _objetoContrato.Clear()

            End If

        Finally
            _disableChanges = False
        End Try
    End Sub

    ''' <summary>
    ''' Completes a pick that produced a name; persons-only mode stops after showing it. Otherwise
    ''' the person needs a contract that passes the active check. Then either the single contract is
    ''' checked by ConsistirMatricula and then VerificarMatriculaEContrato, or the contract picker
    ''' runs and those two checks run in reverse order.
    ''' </summary>
    Private Function CarregarDadosPessoaSelecionada(Optional ignorarObrigacaoDeSelecao As Boolean = False) As Boolean
        Dim retVerificarMatricula As Boolean

        If _nmPessoa = "" Then Return False
        _internal_SetNomeObjText()
        If Me.ConsultarSomentePessoasSemContrato Then Return True

        If VerificarSePossuiMatricula() AndAlso VerificarSePossuiContratoAtivo() Then
            If Not CarregarMatricula() Then
                If Not ExecutarConsultaContrato() Then Return False
                retVerificarMatricula = VerificarMatriculaEContrato()
                If retVerificarMatricula = False Then Return False
                If Not ConsistirMatricula() Then Return False
                _internal_SetMatriculaObjText()
                _internal_SetContratoObjText()
                Return True
            Else
                retVerificarMatricula = ConsistirMatricula(, , , , ignorarObrigacaoDeSelecao)
                If retVerificarMatricula = False Then Return False
                retVerificarMatricula = VerificarMatriculaEContrato()
                If retVerificarMatricula = False Then Return False
                _internal_SetMatriculaObjText()
                _internal_SetContratoObjText()
                Return True
            End If
        Else

            ' Without a usable contract, the current matrícula and contract values are still
            ' written to the boxes and False is returned.
            _internal_SetMatriculaObjText()
            _internal_SetContratoObjText()
        End If

        Return False
    End Function

End Class
