' Runs a dialog that converts a deactivated bank agency into a service post (Posto de
' Atendimento), or links it to one, and returns the chosen post to the caller. MostrarTela stores
' the bank and agency codes, loads and checks the agency, fills the screen and shows the form.
' Validating a post also stores it in glfPostoAtendimentoViewModel, so the post validated last is
' what MostrarTela returns. The Grava handler sets glfGravouRegistro only after the field, agency
' and post checks pass, and MostrarTela returns Nothing otherwise.
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Public Class frmCadastroAgenciaConverteParaPosto

    ''' <summary>
    ''' Created in SubCriarObjetos, so MostrarTela must run before any method that loads agencies.
    ''' </summary>
    Private glfAgenciaServico As IAgenciaServico
    Private glfAgenciaViewModel As AgenciaViewModel
    ''' <summary>
    ''' Overwritten by every Obter call in SubPreencherEnderecoPosto and FunValidarPostoAtendimento,
    ''' so it holds the post that was looked up last.
    ''' </summary>
    Private glfPostoAtendimentoViewModel As PostoAtendimentoViewModel
    Private glfCodigoBanco As Int16
    Private glfCodigoAgencia As Int16
    ''' <summary>
    ''' Set only by a successful Grava. MostrarTela reads it to decide between returning the post
    ''' and returning Nothing.
    ''' </summary>
    Private glfGravouRegistro As Boolean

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

    Private Sub SubCriarObjetos()

        glfAgenciaServico = New AgenciaServico(False)

    End Sub

    Private Function FunCamposPreenchidos() As Boolean

        If Not SULibrary.modSULIB.supCampoPreenchido(mskCadastro) Then

            Return False

        End If

        Return True

    End Function

    Private Function FunValidarAgencia() As Boolean

        ' Covers both a lookup that found nothing and a form whose agency was never loaded.
        If glfAgenciaViewModel Is Nothing Then
            SULibrary.modSULIB.supSMsgBox("Agência não foi localizada.", vbInformation + vbOKOnly)
            Return False
        End If

        ' Active agencies are rejected here, and FunPreencherCamposTela calls this check too, so
        ' the form never opens for an active agency.
        If glfAgenciaViewModel.Ativo Then
            SULibrary.modSULIB.supSMsgBox("Somente agências desativadas podem ser convertidas para Postos de Atendimento.", vbInformation + vbOKOnly)
            Return False
        End If

        Return True

    End Function

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If Not FunCamposPreenchidos() Then
            Exit Sub
        End If

        If Not FunValidarAgencia() Then
            Exit Sub
        End If

        ' Re-checks the post at save time, because the Leave validation may not have run if the
        ' user saved straight from the field.
        If Not FunValidarPostoAtendimento(mskCadastro.Text) Then
            Exit Sub
        End If

        sbbButtonBar.ClosingMessage = False
        ' Set before Close so that MostrarTela sees it once Show returns.
        glfGravouRegistro = True
        Me.Close()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call SubLimparCampos()
        ' Clearing turns Grava off, and refilling from the stored bank and agency codes turns it
        ' back on. It also reloads any post already linked to the agency, so Limpa restores the
        ' starting state rather than an empty form.
        Call FunPreencherCamposTela()

    End Sub

    Public Function MostrarTela(ByVal parCodigoBanco As Int16, ByVal parCodigoAgencia As Int16) As PostoAtendimentoViewModel

        Call SubCriarObjetos()

        glfCodigoBanco = parCodigoBanco
        glfCodigoAgencia = parCodigoAgencia

        Call SubLimparCampos()

        ' A zero agency code, a missing agency or an active agency makes the form close without
        ' being shown, and the caller gets Nothing.
        If Not FunPreencherCamposTela() Then
            supFechaForm2(Me)
            Return Nothing
        End If

        ' The result is only read after Show returns, which is why it is checked on the following
        ' lines.
        Me.Show(1, Nothing)

        If glfGravouRegistro Then
            Return glfPostoAtendimentoViewModel
        End If

        Return Nothing

    End Function

    Private Sub SubLimparCampos()

        mskcdAgencia.Text = ""
        txtDgAgencia.Text = ""
        mskCadastro.Clear()
        mskEndereco.Clear()
        mskNumero.Clear()
        mskComplemento.Clear()
        mskBairro.Clear()
        mskCEP.Clear()
        mskMunicipio.Clear()
        mskUF.Clear()
        mskUltimaAtualizacao.Clear()
        ' Grava stays disabled until FunPreencherCamposTela has loaded and validated an agency.
        sbbButtonBar.ButtonEnabled("Grava") = False

    End Sub

    Private Sub SubPreencherFrameAgencia()

        mskcdAgencia.Text = glfAgenciaViewModel.Codigo.ToString()
        txtDgAgencia.Text = glfAgenciaViewModel.Digito

        ' Agencies without a neighbourhood keep the code and check digit but leave the location
        ' fields untouched.
        If glfAgenciaViewModel.Bairro Is Nothing Then
            Exit Sub
        End If

        mskBairroAgencia.Text = glfAgenciaViewModel.Bairro.Nome
        mskMunicipioAgencia.Text = glfAgenciaViewModel.Bairro.Municipio.Nome
        mskUFAgencia.Text = glfAgenciaViewModel.Bairro.Municipio.UnidadeFederacao

    End Sub

    Private Sub SubPreencherEnderecoPosto(ByVal parID As Integer)
        Dim lfoPostoServico As IPostoAtendimentoServico = New PostoAtendimentoServico(False)
        Dim lfoMunicipioServico As IMunicipioServico = New MunicipioServico(False)
        Dim lfoMunicipioViewModel As MunicipioViewModel
        glfPostoAtendimentoViewModel = lfoPostoServico.Obter(parID, glbDataBasePAODBC)

        ' If the post is not found, the address fields keep whatever they held before.
        If glfPostoAtendimentoViewModel Is Nothing Then
            Exit Sub
        End If

        lfoMunicipioViewModel = lfoMunicipioServico.ObterCodigo(glfPostoAtendimentoViewModel.Municipio, glbDataBasePAODBC)
        mskCadastro.Text = glfPostoAtendimentoViewModel.Id.ToString
        mskCadastro.Description = glfPostoAtendimentoViewModel.Nome

        SubPreencherEndereco(glfPostoAtendimentoViewModel.Endereco, glfPostoAtendimentoViewModel.Numero, glfPostoAtendimentoViewModel.Complemento, glfPostoAtendimentoViewModel.Bairro, _
                             glfPostoAtendimentoViewModel.CEP, glfPostoAtendimentoViewModel.DataUltimaImportacao, _
                             lfoMunicipioViewModel.Nome, lfoMunicipioViewModel.UnidadeFederacao)

    End Sub

    Private Sub SubPreencherEndereco(ByVal parEndereco As String, ByVal parNumero As String, ByVal parComplemento As String, ByVal parBairro As String, _
                                     ByVal parCEP As String, ByVal parUltimaAtualizacao As Date, ByVal parMunicipio As String, ByVal parUF As String)

        mskEndereco.Text = parEndereco
        mskNumero.Text = parNumero
        mskComplemento.Text = parComplemento
        mskBairro.Text = parBairro
        mskCEP.Text = parCEP
        mskMunicipio.Text = parMunicipio
        mskUF.Text = parUF
        ' The import date is shown as day/month/year, for example 05/03/2021.
        mskUltimaAtualizacao.Text = parUltimaAtualizacao.ToString("dd/MM/yyyy")

    End Sub

    Private Function FunPreencherCamposTela() As Boolean

        ' Zero is treated as "no agency" and stops the load before any database call.
        If glfCodigoAgencia = 0 Then
            Return False
        End If

        glfAgenciaViewModel = glfAgenciaServico.ObterAgencia(glfCodigoBanco, glfCodigoAgencia, glbDataBasePAODBC)

        If Not FunValidarAgencia() Then
            Return False
        End If

        Call SubPreencherFrameAgencia()

        sbbButtonBar.ButtonEnabled("Grava") = True

        ' An agency that already carries a post ID (greater than zero) has that post's data shown
        ' straight away.
        If glfAgenciaViewModel.IdPostoAtendimentoBacen > 0 Then
            Call SubPreencherEnderecoPosto(glfAgenciaViewModel.IdPostoAtendimentoBacen)
        End If

        Return True

    End Function

    Private Sub Form_Load() Handles Me.Load

        Call subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

    End Sub

    Private Sub mskCadastro_ButtonClick() Handles mskCadastro.ButtonClick

        Dim lfaPostoAtendimentoServico As IPostoAtendimentoServico = New PostoAtendimentoServico(False)
        Dim lfoPostoAtendimentoViewModel As PostoAtendimentoViewModel
        Dim lfoMunicipioViewModel As MunicipioViewModel = Nothing
        Dim lfaMunicipio As Integer = 0
        Dim lfaTipoMunicipio As String = ""
        ' The municipality search starts from the system IBGE code by default. When the agency has
        ' a neighbourhood, it starts from that neighbourhood's municipality instead.
        Dim lfaICodMunicipioAux As Integer = ParametrosSistema.CodigoIBGE
        If (Not glfAgenciaViewModel Is Nothing AndAlso Not glfAgenciaViewModel.Bairro Is Nothing) Then
            lfoMunicipioViewModel = (New MunicipioServico(False)).Obter(glfAgenciaViewModel.Bairro.ID_MUNICIPIO, glbDataBasePAODBC)
            lfaICodMunicipioAux = lfoMunicipioViewModel.Codigo
        End If

        ' Leaves without changes if the municipality search is cancelled.
        If Not frmArgumentoPesquisaMunicipio.Consultar(lfaICodMunicipioAux, lfoMunicipioViewModel) Then
            Exit Sub
        End If

        ' If no municipality comes back, lfaMunicipio stays 0. Posts are then searched for the
        ' bank with municipality 0 and an empty municipality type.
        If (Not lfoMunicipioViewModel Is Nothing) Then
            lfaMunicipio = lfoMunicipioViewModel.Codigo
        End If

        lfoPostoAtendimentoViewModel = lfaPostoAtendimentoServico.Consultar(glfCodigoBanco, lfaMunicipio, lfaTipoMunicipio, glbDataBasePAODBC)

        If lfoPostoAtendimentoViewModel Is Nothing Then

            Exit Sub

        End If

        mskCadastro.Text = lfoPostoAtendimentoViewModel.Id.ToString
        supProximoCampo(Me)

    End Sub

    Private Sub mskCadastro_Leave(sender As Object, e As EventArgs) Handles mskCadastro.Leave
        ' Only a field whose value passes supValidaCampo and is filled is checked against the post
        ' rules.
        If supValidaCampo(mskCadastro) Then
            If Not supCampoPreenchido(mskCadastro) Then
                Exit Sub
            End If

            If Not FunValidarPostoAtendimento(mskCadastro.Text) Then

                ' A rejected ID is cleared and focus is sent back, so the user cannot leave the
                ' field holding an invalid post.
                mskCadastro.Text = ""
                supVoltaCampo(mskCadastro)

            Else

                Call SubPreencherEnderecoPosto(mskCadastro.Text)

            End If
        End If
    End Sub

    Private Function FunValidarPostoAtendimento(parID As Integer) As Boolean

        Dim lfaPostoAtendimentoServico As IPostoAtendimentoServico = New PostoAtendimentoServico(False)

        glfPostoAtendimentoViewModel = lfaPostoAtendimentoServico.Obter(parID, glbDataBasePAODBC)

        If glfPostoAtendimentoViewModel Is Nothing Then

            supSMsgBox("Posto de Atendimento não está cadastrado.", vbOKOnly + vbExclamation)
            Return False

        End If

        ' The post must belong to the form's bank. For example, a post of bank 341 is refused when
        ' the agency's bank is 1.
        If glfPostoAtendimentoViewModel.CodigoBanco <> glfCodigoBanco Then

            supSMsgBox(String.Format("Posto de Atendimento informado não pertence ao Banco {0}.", glfCodigoBanco), vbOKOnly + vbExclamation)
            Return False

        End If

        Dim lfaAgenciaViewModel As AgenciaViewModel

        lfaAgenciaViewModel = glfAgenciaServico.ObterPorPostoAtendimento(parID, glbDataBasePAODBC)

        ' A post that is not yet linked to any agency is accepted.
        If lfaAgenciaViewModel Is Nothing = False Then
            ' A post already linked to this same agency passes, so an existing link can be kept.
            ' With bank 1 and agency 100, a post linked to 1/100 is accepted, and one linked to
            ' 1/200 is refused.
            If lfaAgenciaViewModel.Banco.CodigoBacen <> glfCodigoBanco OrElse lfaAgenciaViewModel.Codigo <> glfCodigoAgencia Then
                supSMsgBox(String.Format("Posto de Atendimento já foi vinculado a agência {0}-{1} e não pode ser utilizado.", lfaAgenciaViewModel.Codigo, lfaAgenciaViewModel.Nome), vbOKOnly + vbInformation)
                Return False
            End If
        End If

        Return True

    End Function

End Class
