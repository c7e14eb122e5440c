' Modal lookup form for picking an agency of a given bank, optionally narrowed by municipality and
' neighbourhood. ConsultarAgencia stores the bank and active-only flag in fields and shows the
' form. The Consulta button runs funEscolheAgencia, which builds a filter, configures the shared
' global lookup grid and loads the chosen agency. Closing then hands that result back. A
' neighbourhood can only be resolved once a municipality is filled, so the municipality field
' gates both neighbourhood events.
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Public Class frmArgumentoPesquisaMunicipioBairro

    Private _locMunicipioServico As New GARMETIX.Financeira.Aplicacao.MunicipioServico(False)
    Private _locBairroServico As New GARMETIX.Financeira.Aplicacao.BairroServico(False)
    Private _locAgenciaServico As New GARMETIX.Financeira.Aplicacao.AgenciaServico(False)
    ''' <summary>
    ''' Result of the form; it stays Nothing unless a Consulta pick succeeds.
    ''' </summary>
    Private glfAgenciaSelecionada As GARMETIX.Financeira.Aplicacao.AgenciaViewModel

    ''' <summary>
    ''' Both set by ConsultarAgencia before the form appears and read later by funEscolheAgencia.
    ''' </summary>
    Private glfBanco As Int16
    Private glfSomenteCadastroAtivo As Boolean

    Private Sub SubPreencheMunicipio()
        ' A code of zero or below leaves the municipality blank; an unregistered code shows a
        ' message and also leaves it blank.
        If ParametrosSistema.CodigoIBGE > 0 Then
            FunValidarMunicipio(ParametrosSistema.CodigoIBGE)
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        ' Clearing must run before the default municipality is filled, or the default would be
        ' wiped.
        Call sbbButtonBar_Limpa()

        Call SubPreencheMunicipio()

    End Sub
    Public Function ConsultarAgencia(parBanco As Int16, parSomenteCadastroAtivo As Boolean) As GARMETIX.Financeira.Aplicacao.AgenciaViewModel
        glfBanco = parBanco
        glfSomenteCadastroAtivo = parSomenteCadastroAtivo
        MyBase.Show(1, Nothing)

        ' The value is read as soon as Show returns, so this relies on the form having closed
        ' first; sbbButtonBar_Consulta sets it just before Me.Close.
        Return glfAgenciaSelecionada
    End Function


#Region "Validações"

    Private Function FunValidarMunicipio(ByVal parCodigo As Integer) As Boolean

        ' On success the code goes back into Text and the name into Description; on failure
        ' neither changes.
        Dim locMunicipio As GARMETIX.Financeira.Aplicacao.MunicipioViewModel = _locMunicipioServico.ObterCodigo(parCodigo, glbDataBasePAODBC)

        If locMunicipio Is Nothing Then
            Call supSMsgBox("Município não está cadastrado.", vbInformation)
            Return False
        End If

        mskCdMunicipio.Text = locMunicipio.Codigo.ToString
        mskCdMunicipio.Description = locMunicipio.Nome

        Return True

    End Function

#End Region

#Region "Eventos Campo"

    Private Sub mskCdMunicipio_ButtonClick() Handles mskCdMunicipio.ButtonClick

        ' Cleared so the shared lookup is not restricted by a condition left over from an earlier
        ' search.
        glbWhere = ""

        Call funConsultaTabela("MunicipioIBGE", True)

        If glbItemSelect <> "" Then

            mskCdMunicipio.Text = glbItemSelect

            Call supProximoCampo(Me)

        End If

    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        glfAgenciaSelecionada = funEscolheAgencia

        ' When nothing is chosen, the form stays open so the user can change the filters.
        If glfAgenciaSelecionada IsNot Nothing Then
            Me.Close()
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call subLimpaMunicipio()
        Call subLimpaBairro()

        mskCdMunicipio.SetFocus()

    End Sub

    Private Sub mskCdBairro_Leave(sender As Object, e As EventArgs) Handles mskCdBairro.Leave

        If Not supValidaCampo(mskCdBairro) Then
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(mskCdBairro.Text) Then
            Exit Sub
        End If

        ' Neighbourhood codes are looked up together with the municipality, so without one the
        ' check is skipped.
        If Not supCampoPreenchido(mskCdMunicipio) Then
            Exit Sub
        End If

        Dim locBairro As GARMETIX.Financeira.Aplicacao.BairroViewModel = _locBairroServico.ObterPorCodigo(CInt(mskCdBairro.Text), CInt(mskCdMunicipio.Text), glbDataBasePAODBC)

        If locBairro Is Nothing Then
            Call supSMsgBox("Bairro não está cadastrado.", vbInformation)
            ' An unknown neighbourhood returns focus to its field.
            Call supVoltaCampo(mskCdBairro)
            Exit Sub
        End If

        mskCdBairro.Description = locBairro.Nome

    End Sub
    Private Sub mskCdMunicipio_Leave(sender As Object, e As System.EventArgs) Handles mskCdMunicipio.Leave

        If Not supValidaCampo(mskCdMunicipio) Then
            Exit Sub
        End If

        ' With no municipality a neighbourhood cannot stay meaningful, so it is cleared too.
        If String.IsNullOrWhiteSpace(mskCdMunicipio.Text) Then
            subLimpaBairro()
            Exit Sub
        End If

        If Not FunValidarMunicipio(CInt(mskCdMunicipio.Text)) Then

            Call supVoltaCampo(mskCdMunicipio)

        End If

    End Sub
    Private Sub mskCdBairro_ButtonClick() Handles mskCdBairro.ButtonClick

        If Not supCampoPreenchido(mskCdMunicipio) Then
            Exit Sub
        End If

        Dim locBairro As GARMETIX.Financeira.Aplicacao.BairroViewModel = _locBairroServico.Consultar(glbDataBasePAODBC, CInt(mskCdMunicipio.Text))

        If Not locBairro Is Nothing Then
            mskCdBairro.Text = locBairro.Codigo.ToString
            Call supProximoCampo(Me)

        End If

    End Sub

#End Region

#Region "Funções"

    Private Function funEscolheAgencia() As GARMETIX.Financeira.Aplicacao.AgenciaViewModel

        Dim locBancoServico As GARMETIX.Financeira.Aplicacao.IBancoServico = New GARMETIX.Financeira.Aplicacao.BancoServico(False)

        ' A blank municipality or neighbourhood is passed as Nothing, widening the agency filter.
        Dim strWhere As String = _locAgenciaServico.ObterPorBairroEBanco(glbDataBasePAODBC,
                                                                         locBancoServico.ObterPorCodigo(glfBanco, glbDataBasePAODBC),
                                                                         If(String.IsNullOrWhiteSpace(mskCdMunicipio.Text), Nothing, _locMunicipioServico.ObterCodigo(CInt(mskCdMunicipio.Text), glbDataBasePAODBC)),
                                                                         If(String.IsNullOrWhiteSpace(mskCdBairro.Text), Nothing, _locBairroServico.ObterPorCodigo(CInt(mskCdBairro.Text), CInt(mskCdMunicipio.Text), glbDataBasePAODBC)),
                                                                         glfSomenteCadastroAtivo)

        ' These globals configure supConsultaTabela2: glbCampo lists three columns, glbRetorno the
        ' two values handed back, and names line up with widths, e.g. "[Código]" is 7 wide.
        glbConnect = glbDataBasePAODBC.Connect

        glbNomeDatabase = ""

        glbTituloConsulta = "Agência"
        glbNomeTabela = "Agencia"
        glbCampo = "@cdAgencia dgAgencia nmAgencia"
        glbRetorno = "cdAgencia dgAgencia"

        glbNomeColunas = "[Código] [Dg.] [Nome]"
        glbTamanhoColunas = "7 3 40"

        supConsultaTabela2(String.Empty, strWhere, 0, Nothing)

        If glbItemSelect <> "" Then
            ' Values come back in glbRetorno's order, code first and digit second; only the code
            ' is passed on.
            Dim strCodigoAgencia As String = supRetiraRetorno()
            Dim strDigitoAgencia As String = supRetiraRetorno()

            ' CShort means the agency code must fit a 16-bit integer.
            Return _locAgenciaServico.ObterAgencia(glfBanco, CShort(strCodigoAgencia), glbDataBasePAODBC)
        End If

        ' Reached when the lookup grid returns no selection.
        Return Nothing

    End Function

    Private Sub subLimpaMunicipio()

        mskCdMunicipio.Text = ""
        mskCdMunicipio.Description = ""

    End Sub

    Private Sub subLimpaBairro()

        mskCdBairro.Text = ""
        mskCdBairro.Description = ""

    End Sub

#End Region

End Class
