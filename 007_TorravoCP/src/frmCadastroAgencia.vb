' Modal dialog that registers or edits a bank branch, either a branch proper or a service post,
' and hands the filled AgenciaViewModel back to the caller only when the user saves. MostrarTela
' stores the bank, branch code and type, clears and repopulates the controls, then shows the form
' modally and reads the result after it closes. When a branch code is passed, the existing record
' is loaded and its address is filled from the Bacen branch or service post lookup. For a new
' record, leaving the code field rejects duplicates, computes the check digit and derives the TC
' code. Saving checks required fields and the service post before building the view model.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class frmCadastroAgencia
    ''' <summary>
    ''' Created in SubCriarObjetos and used to find existing branches, either by bank and code or by
    ''' linked service post.
    ''' </summary>
    Dim glfAgenciaServico As IAgenciaServico
    Dim glfAgenciaViewModel As AgenciaViewModel
    Dim glfCodigoBanco As Int16
    ''' <summary>
    ''' A value of 0 means a new record, since SubPreencherCamposTela only loads an existing branch
    ''' when this is nonzero.
    ''' </summary>
    Dim glfCodigoAgencia As Int16
    Dim glfIdMunicipio As Integer
    ''' <summary>
    ''' Set by the caller; it picks which Bacen id field the screen value is stored in and which
    ''' type option is checked.
    ''' </summary>
    Dim glfTipoAgencia As TipoAgenciaBancaria
    ''' <summary>
    ''' Set only by the Grava handler; MostrarTela returns the view model only when this is True.
    ''' </summary>
    Dim glfGravouRegistro As Boolean
#Region "Carga Inicial"


    ''' <summary>
    ''' Must run before any lookup, because it creates glfAgenciaServico; MostrarTela calls it
    ''' first. The combo values 0 = Ativado and 1 = Desativado are what the save and load code map
    ''' to the Ativo flag.
    ''' </summary>
    Private Sub SubCriarObjetos()
        glfAgenciaServico = New AgenciaServico(False)

        ' Carrega combo
        sugInsereRegistroCombo(cboSituacaoConta, "Ativado", 0)
        sugInsereRegistroCombo(cboSituacaoConta, "Desativado", 1)
    End Sub

#End Region

#Region "Consistência"

    ''' <summary>
    ''' Stops at the first empty required field. The TC code is required only when glbUFPrefeitura
    ''' is "PR", the same condition under which SubLimparCampos shows that field.
    ''' </summary>
    Private Function FunCamposPreenchidos() As Boolean
        If Not supCampoPreenchido(mskCadastro) Then Return False
        If Not supCampoPreenchido(mskcdAgencia) Then Return False
        If glbUFPrefeitura = "PR" Then
            If Not supCampoPreenchido(mskcdAgenciaTC) Then Return False
        End If
        If Not supCampoPreenchido(mskCadastro) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the model from the controls. The single id in mskCadastro goes into IdAgenciaBacen
    ''' for type Agência and into IdPostoAtendimentoBacen otherwise, and the other field gets 0. For
    ''' example, type PostoAtendimento with "1234" gives 0 and 1234. Ativo is True when combo value
    ''' 0 is selected. The municipality comes from glfIdMunicipio, which is set by the address
    ''' lookups. The function always returns True.
    ''' </summary>
    Private Function FunPreencherCamposViewModel() As Boolean

        glfAgenciaViewModel = New AgenciaViewModel With {
            .Codigo = CInt(mskcdAgencia.Text),
            .Digito = txtDgAgencia.Text,
            .Nome = mskCadastro.Description,
            .cdAgenciaTC = mskcdAgenciaTC.Text,
            .Ativo = (fugRetornaValorCombo(cboSituacaoConta) = 0),
            .Tipo = glfTipoAgencia,
            .IdAgenciaBacen = If(glfTipoAgencia = TipoAgenciaBancaria.Agência, CInt(mskCadastro.Text), 0),
            .IdPostoAtendimentoBacen = If(glfTipoAgencia = TipoAgenciaBancaria.Agência, 0, CInt(mskCadastro.Text)),
            .Bairro = New BairroViewModel With {
                .Nome = mskBairro.Text,
                .ID_MUNICIPIO = glfIdMunicipio
            }
        }

        Return True
    End Function

#End Region

#Region "Métodos Padrões"

    ''' <summary>
    ''' Steps run in this order: required fields, service post rules, then the model. The flag must
    ''' be set before Close, because MostrarTela reads it once the modal Show returns.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        'valida os campos preenchidos
        If Not FunCamposPreenchidos() Then Exit Sub

        ' For type Agência, FunValidarPostoAtendimento returns True at once, so only service posts
        ' are checked here.
        If Not FunValidarPostoAtendimento(CInt(mskCadastro.Text)) Then Exit Sub

        If Not FunPreencherCamposViewModel() Then
            Exit Sub
        End If
        sbbButtonBar.ClosingMessage = False
        glfGravouRegistro = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clearing and then repopulating brings back the stored record when editing, or a blank form
    ''' when creating.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        SubLimparCampos()
        SubPreencherCamposTela()
    End Sub

    ''' <summary>
    ''' Show(1, Nothing) is modal, so the lines after it run only once the form is closed. Closing
    ''' without saving returns Nothing.
    ''' </summary>
    Public Function MostrarTela(ByVal parCodigoBanco As Int16, ByVal parCodigoAgencia As Int16, ByVal parTipoAgencia As TipoAgenciaBancaria) As AgenciaViewModel
        SubCriarObjetos()
        glfCodigoBanco = parCodigoBanco
        glfCodigoAgencia = parCodigoAgencia
        glfTipoAgencia = parTipoAgencia
        SubLimparCampos()
        SubPreencherCamposTela()
        Me.Show(1, Nothing)
        If glfGravouRegistro Then
            Return glfAgenciaViewModel
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Resets every control and disables Grava until a branch code is accepted or a record is
    ''' loaded. ListIndex -1 leaves the combo empty until SubPreencherCamposTela selects value 0.
    ''' </summary>
    Private Sub SubLimparCampos()

        'os controles de tela são alimentados em banco PAO
        mskcdAgencia.Text = ""
        mskcdAgencia.Enabled = True
        txtDgAgencia.Text = ""
        mskcdAgenciaTC.Text = ""
        mskcdAgenciaTC.Visible = (glbUFPrefeitura = "PR")
        cboSituacaoConta.ListIndex = -1
        mskCadastro.Clear()
        mskEndereco.Clear()
        mskNumero.Clear()
        mskComplemento.Clear()
        mskBairro.Clear()
        mskCEP.Clear()
        mskMunicipio.Clear()
        mskUF.Clear()
        mskUltimaAtualizacao.Clear()

        sbbButtonBar.ButtonEnabled("Grava") = False

    End Sub

#End Region

#Region "Preencher Perguntar"

    ''' <summary>
    ''' The code field is only re-enabled while it is still empty, so a code that was accepted or
    ''' loaded stays locked.
    ''' </summary>
    Private Sub SubHabilitarCampos(parHabilita As Boolean)
        mskcdAgencia.Enabled = parHabilita AndAlso String.IsNullOrWhiteSpace(mskcdAgencia.Text)
        mskCadastro.Enabled = parHabilita
    End Sub

    ''' <summary>
    ''' Fetches the Bacen branch, then looks up its municipality code to get the internal ID kept in
    ''' glfIdMunicipio for the save. Nothing changes when the branch is not found.
    ''' </summary>
    Private Sub SubPreencherEnderecoAgencia(ByVal parID As Integer)
        Dim lfAgenciaBacenServico As New AgenciaBacenServico(False)
        Dim lfAgenciaBacenViewModel As AgenciaBacenViewModel
        Dim lfMunicipioServico As IMunicipioServico = New MunicipioServico(False)
        Dim lfMunicipioViewModel As MunicipioViewModel

        lfAgenciaBacenViewModel = CType(lfAgenciaBacenServico, IAgenciaBacenServico).Obter(parID, glbDataBasePAODBC)

        If lfAgenciaBacenViewModel IsNot Nothing Then
            lfMunicipioViewModel = lfMunicipioServico.ObterCodigo(lfAgenciaBacenViewModel.Municipio, glbDataBasePAODBC)

            mskCadastro.Text = lfAgenciaBacenViewModel.Id.ToString
            mskCadastro.Description = lfAgenciaBacenViewModel.Nome
            glfIdMunicipio = lfMunicipioViewModel.ID

            SubPreencherEndereco(lfAgenciaBacenViewModel.Endereco, lfAgenciaBacenViewModel.Numero, lfAgenciaBacenViewModel.Complemento, lfAgenciaBacenViewModel.Bairro, lfAgenciaBacenViewModel.CEP, lfAgenciaBacenViewModel.DataUltimaImportacao, lfMunicipioViewModel.Nome, lfMunicipioViewModel.UnidadeFederacao)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as SubPreencherEnderecoAgencia, but for a service post; it is used both when
    ''' loading a record and after the user types a post id.
    ''' </summary>
    Private Sub SubPreencherEnderecoPosto(ByVal parID As Integer)
        Dim lfPostoAtendimentoServico As New PostoAtendimentoServico(False)
        Dim lfPostoAtendimentoViewModel As PostoAtendimentoViewModel
        Dim lfMunicipioServico As IMunicipioServico = New MunicipioServico(False)
        Dim lfMunicipioViewModel As MunicipioViewModel

        lfPostoAtendimentoViewModel = CType(lfPostoAtendimentoServico, IPostoAtendimentoServico).Obter(parID, glbDataBasePAODBC)

        If lfPostoAtendimentoViewModel IsNot Nothing Then
            lfMunicipioViewModel = lfMunicipioServico.ObterCodigo(lfPostoAtendimentoViewModel.Municipio, glbDataBasePAODBC)

            mskCadastro.Text = lfPostoAtendimentoViewModel.Id.ToString
            mskCadastro.Description = lfPostoAtendimentoViewModel.Nome
            glfIdMunicipio = lfMunicipioViewModel.ID

            SubPreencherEndereco(lfPostoAtendimentoViewModel.Endereco, lfPostoAtendimentoViewModel.Numero, lfPostoAtendimentoViewModel.Complemento, lfPostoAtendimentoViewModel.Bairro, lfPostoAtendimentoViewModel.CEP, lfPostoAtendimentoViewModel.DataUltimaImportacao, lfMunicipioViewModel.Nome, lfMunicipioViewModel.UnidadeFederacao)
        End If
    End Sub

    Private Sub SubPreencherEndereco(parEndereco As String, parNumero As String, parComplemento As String, parBairro As String, parCEP As String,
                                     parUltimaAtualizacao As DateTime, parMunicipio As String, parUF As String)
        mskEndereco.Text = parEndereco
        mskNumero.Text = parNumero
        mskComplemento.Text = parComplemento
        mskBairro.Text = parBairro
        mskCEP.Text = parCEP
        mskMunicipio.Text = parMunicipio
        mskUF.Text = parUF
        ' Shows the last import date as day/month/year.
        mskUltimaAtualizacao.Text = parUltimaAtualizacao.ToString("dd/MM/yyyy")
    End Sub

    ''' <summary>
    ''' Screen fields are editable only for the service post type, and the status defaults to
    ''' Ativado. When editing, the stored record decides which option is checked and which address
    ''' lookup runs.
    ''' </summary>
    Private Sub SubPreencherCamposTela()
        SubHabilitarCampos(glfTipoAgencia = TipoAgenciaBancaria.PostoAtendimento)
        optFiltroTipo_001.Value = (glfTipoAgencia = TipoAgenciaBancaria.Agência)
        optFiltroTipo_002.Value = (glfTipoAgencia = TipoAgenciaBancaria.PostoAtendimento)
        sugPosicionaCombo(cboSituacaoConta, 0)
        fraMunicipio.Caption = EnumHelper.GetEnumDescription(glfTipoAgencia)

        If glfCodigoAgencia <> 0 Then
            glfAgenciaViewModel = glfAgenciaServico.ObterAgencia(glfCodigoBanco, glfCodigoAgencia, glbDataBasePAODBC)
            If Not glfAgenciaViewModel Is Nothing Then
                mskcdAgencia.Text = glfAgenciaViewModel.Codigo.ToString
                mskcdAgencia.Enabled = False
                txtDgAgencia.Text = glfAgenciaViewModel.Digito
                mskcdAgenciaTC.Text = glfAgenciaViewModel.cdAgenciaTC
                sugPosicionaCombo(cboSituacaoConta, If(glfAgenciaViewModel.Ativo, 0, 1))

                If glfAgenciaViewModel.Tipo = TipoAgenciaBancaria.Agência Then
                    optFiltroTipo_001.Value = True
                    SubPreencherEnderecoAgencia(glfAgenciaViewModel.IdAgenciaBacen)
                Else
                    optFiltroTipo_002.Value = True
                    SubPreencherEnderecoPosto(glfAgenciaViewModel.IdPostoAtendimentoBacen)
                End If

                ' After loading, the fields stay editable only for the post type when the record
                ' is active. For example, an inactive post keeps them disabled.
                SubHabilitarCampos((glfTipoAgencia = TipoAgenciaBancaria.PostoAtendimento) AndAlso glfAgenciaViewModel.Ativo)
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End If

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    '''  Inicializar componentes da tela
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' Runs only for a valid, filled code. A code already registered for this bank sends focus back
    ''' to the field. Otherwise the bank-specific service from InformacoesBancariasFactory computes
    ''' the digit, Grava is enabled, the field is locked and the TC code is derived.
    ''' </summary>
    Private Sub mskcdAgencia_Leave(sender As System.Object, e As System.EventArgs) Handles mskcdAgencia.Leave
        If supValidaCampo(mskcdAgencia) AndAlso supCampoPreenchido(mskcdAgencia) Then
            Dim lfModelo As AgenciaViewModel = glfAgenciaServico.ObterAgencia(glfCodigoBanco, CShort(mskcdAgencia.Text), glbDataBasePAODBC)

            If Not lfModelo Is Nothing Then
                supSMsgBox("A agência informada já está cadastrada.", MsgBoxStyle.Information)
                supVoltaCampo(mskcdAgencia)
                Exit Sub
            End If

            Dim lfInformacaoServico As IInformacoesBancariasServico = InformacoesBancariasFactory.Obter(glfCodigoBanco)
            txtDgAgencia.Text = lfInformacaoServico.CalcularDigitoAgencia(mskcdAgencia.Text)
            sbbButtonBar.ButtonEnabled("Grava") = True
            mskcdAgencia.Enabled = False
            SubCalcularAgenciaTC()
        End If
    End Sub

    ''' <summary>
    ''' Applies only when the prefeitura UF is PR. Code 1234 with digit 5 gives "1234-5"; with an
    ''' empty digit it gives just "1234".
    ''' </summary>
    Private Sub SubCalcularAgenciaTC()
        If glbUFPrefeitura = "PR" Then
            mskcdAgenciaTC.Text = mskcdAgencia.Text

            If Not String.IsNullOrWhiteSpace(txtDgAgencia.Text) Then
                mskcdAgenciaTC.Text &= "-" & txtDgAgencia.Text
            End If
        End If
    End Sub

    Private Sub mskcdAgenciaTC_Leave(sender As System.Object, e As System.EventArgs)
        If (supValidaCampo(mskcdAgenciaTC)) Then
            supCampoPreenchido(mskcdAgenciaTC)
        End If
    End Sub

    ''' <summary>
    ''' Keeps backspace (8), digits 48–57, '-' (45), 'x' (120) and 'X' (88). Any other key is set to
    ''' 0, which cancels it in this ByRef KeyPress pattern.
    ''' </summary>
    Private Sub SubInputLetraNumero(ByRef keyAscii As Int16)
        If keyAscii = 8 Then Exit Sub

        If (keyAscii < 48) OrElse (keyAscii > 57) Then
            If keyAscii <> 45 AndAlso keyAscii <> 120 AndAlso keyAscii <> 88 Then
                keyAscii = 0
            End If
        End If
    End Sub

    Private Sub mskcdAgenciaTC_KeyPress(ByRef keyAscii As Int16) Handles mskcdAgenciaTC.KeyPress
        SubInputLetraNumero(keyAscii)
    End Sub

    ''' <summary>
    ''' The municipality search starts from the loaded record's municipality code when a model with
    ''' a bairro exists, and from ParametrosSistema.CodigoIBGE otherwise. After the user picks a
    ''' municipality, service posts for this bank are searched with that municipality code, or 0 if
    ''' none was returned. The chosen id is placed in mskCadastro and focus moves to the next field.
    ''' </summary>
    Private Sub mskCadastro_ButtonClick() Handles mskCadastro.ButtonClick
        Dim lfPostoAtendimentoServico As IPostoAtendimentoServico = New PostoAtendimentoServico(False)
        Dim lfPostoAtendimento As PostoAtendimentoViewModel
        Dim lfMunicipioViewModel As MunicipioViewModel = Nothing
        Dim lfMunicipio As Integer = 0
        Dim lfNomeMunicipio As String = ""
        Dim llbIBGE As Integer = ParametrosSistema.CodigoIBGE

        If Not glfAgenciaViewModel Is Nothing AndAlso Not glfAgenciaViewModel.Bairro Is Nothing Then
            lfMunicipioViewModel = New MunicipioServico(False).Obter(glfAgenciaViewModel.Bairro.ID_MUNICIPIO, glbDataBasePAODBC)
            llbIBGE = lfMunicipioViewModel.Codigo
        End If

        If frmArgumentoPesquisaMunicipio.Consultar(llbIBGE, lfMunicipioViewModel) Then
            If lfMunicipioViewModel IsNot Nothing Then lfMunicipio = lfMunicipioViewModel.Codigo
            lfPostoAtendimento = lfPostoAtendimentoServico.Consultar(glfCodigoBanco, lfMunicipio, lfNomeMunicipio, glbDataBasePAODBC)

            If Not lfPostoAtendimento Is Nothing Then
                mskCadastro.Text = lfPostoAtendimento.Id.ToString()
                supProximoCampo(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only service posts may be typed here, so with the Agência option checked the value is
    ''' cleared. Otherwise a post that fails validation is cleared and focus returns to the field,
    ''' while a valid one has its address filled in.
    ''' </summary>
    Private Sub mskCadastro_Leave(sender As System.Object, e As System.EventArgs) Handles mskCadastro.Leave
        If supValidaCampo(mskCadastro) AndAlso supCampoPreenchido(mskCadastro) Then
            If optFiltroTipo_002.Checked = False Then
                supSMsgBox("Somente é permitido o cadastro de Postos de Atendimento.", MsgBoxStyle.Exclamation)
                mskCadastro.Text = ""
                supVoltaCampo(mskCadastro)
                Exit Sub
            End If

            If Not FunValidarPostoAtendimento(CInt(mskCadastro.Text)) Then
                mskCadastro.Text = ""
                supVoltaCampo(mskCadastro)
            Else
                SubPreencherEnderecoPosto(CInt(mskCadastro.Text))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True at once unless the service post option is checked. It fails with a message when
    ''' the post is unknown or belongs to another bank.
    ''' </summary>
    Private Function FunValidarPostoAtendimento(ByVal parID As Integer) As Boolean
        Dim lfPostoAtendimentoServico As IPostoAtendimentoServico = New PostoAtendimentoServico(False)
        Dim lfPostoAtendimento As PostoAtendimentoViewModel
        Dim lfAgenciaViewModel As AgenciaViewModel

        If optFiltroTipo_002.Checked = False Then
            Return True
        End If

        lfPostoAtendimento = lfPostoAtendimentoServico.Obter(parID, glbDataBasePAODBC)
        If lfPostoAtendimento Is Nothing Then
            supSMsgBox("Posto de Atendimento não está cadastrado.", MsgBoxStyle.Exclamation)
            Return False
        End If
        If lfPostoAtendimento.CodigoBanco <> glfCodigoBanco Then
            supSMsgBox(String.Format("Posto de Atendimento informado não pertence ao Banco {0}.", glfCodigoBanco), MsgBoxStyle.Exclamation)
            Return False
        End If

        ' A post already linked passes only if the link is to this same bank and branch code. For
        ' example, editing branch 10 of bank 1 accepts a post linked to 1/10 and rejects one
        ' linked to 1/20.
        lfAgenciaViewModel = glfAgenciaServico.ObterPorPostoAtendimento(parID, glbDataBasePAODBC)
        If Not lfAgenciaViewModel Is Nothing Then
            If lfAgenciaViewModel.Banco.CodigoBacen <> glfCodigoBanco OrElse lfAgenciaViewModel.Codigo <> glfCodigoAgencia Then
                supSMsgBox(String.Format("Posto de Atendimento já foi vinculado a agência {0}-{1} e não pode ser utilizado.", lfAgenciaViewModel.Codigo, lfAgenciaViewModel.Nome), MsgBoxStyle.Information)
                Return False
            End If
        End If

        Return True
    End Function

#End Region

End Class
