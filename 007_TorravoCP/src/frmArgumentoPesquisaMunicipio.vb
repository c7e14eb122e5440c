' Dialog for choosing one IBGE municipality by code, which can be typed, picked from the table
' lookup or suggested by the caller. Consultar stores the suggested code, shows the form, and then
' reads two fields. The first, glfMunicipioSelecionado, is the last municipality checked by
' FunValidarMunicipio. The second, glfExecutaConsulta, is set to True only by the Consulta button.
' Load runs Limpa first, so the flag starts False and the field empty before any suggestion is
' filled in.
Imports SULibrary

Public Class frmArgumentoPesquisaMunicipio
    Private _locMunicipioServico As New GARMETIX.Financeira.Aplicacao.MunicipioServico(False)
    Private glfMunicipioSelecionado As GARMETIX.Financeira.Aplicacao.MunicipioViewModel

    Private glfExecutaConsulta As Boolean
    ''' <summary>
    ''' A value of zero or less means no suggestion, and SubPreencheMunicipio skips it.
    ''' </summary>
    Private glfCodigoMunicipioSugerido As Integer

    Private Sub SubPreencheMunicipio()
        If glfCodigoMunicipioSugerido > 0 Then
            FunValidarMunicipio(glfCodigoMunicipioSugerido)
        End If
    End Sub

    Private Sub Form_Load() Handles Me.Load
        'Atribuição do topico da Ajuda
        Call modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        Call sbbButtonBar_Limpa()

        SubPreencheMunicipio()
    End Sub

    ''' <summary>
    ''' Returns False when the form closes without Consulta. Even then, parMunicipio still receives
    ''' whatever was last validated, or Nothing if the last lookup failed.
    ''' </summary>
    Public Function Consultar(parCodigoMunicipioSugerido As Integer, ByRef parMunicipio As GARMETIX.Financeira.Aplicacao.MunicipioViewModel) As Boolean
        glfCodigoMunicipioSugerido = parCodigoMunicipioSugerido
        Me.Show(1, Nothing)
        parMunicipio = glfMunicipioSelecionado
        Return glfExecutaConsulta
    End Function

    Private Function FunValidarMunicipio(parCodigo As Integer) As Boolean
        ' An unknown code sets glfMunicipioSelecionado to Nothing, so a failed check also drops
        ' any earlier selection.
        glfMunicipioSelecionado = _locMunicipioServico.ObterCodigo(parCodigo, glbDataBasePAODBC)

        If glfMunicipioSelecionado Is Nothing Then
            Call supSMsgBox("Município não está cadastrado.", vbInformation)
            FunValidarMunicipio = False
        Else
            mskCdMunicipio.Text = glfMunicipioSelecionado.Codigo.ToString()
            mskCdMunicipio.Description = glfMunicipioSelecionado.Nome & "-" & glfMunicipioSelecionado.UnidadeFederacao

            FunValidarMunicipio = True
        End If
    End Function

    Private Sub mskCdMunicipio_ButtonClick() Handles mskCdMunicipio.ButtonClick
        glbWhere = ""
        Call funConsultaTabela("MunicipioIBGE", True)

        ' An empty glbItemSelect means nothing was picked in the lookup, so the field keeps its
        ' text.
        If glbItemSelect <> "" Then
            mskCdMunicipio.Text = glbItemSelect
            Call supProximoCampo(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        If Not String.IsNullOrWhiteSpace(mskCdMunicipio.Text) Then
            If Not FunValidarMunicipio(CType(mskCdMunicipio.Text, Integer)) Then
                ' An invalid code keeps the form open and returns focus to the field.
                Call supVoltaCampo(mskCdMunicipio)
                Exit Sub
            End If
        Else
            ' A blank code is accepted as meaning no municipality, so the caller gets True
            ' together with Nothing.
            glfMunicipioSelecionado = Nothing
        End If

        glfExecutaConsulta = True

        Call supFechaForm2(Me)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        glfExecutaConsulta = False
        Call subLimpaMunicipio()
        mskCdMunicipio.SetFocus()
    End Sub

    Private Sub mskCdMunicipio_Leave(sender As Object, e As EventArgs) Handles mskCdMunicipio.Leave
        ' No lookup is attempted unless supValidaCampo accepts the field first.
        If Not supValidaCampo(mskCdMunicipio) Then
            Exit Sub
        End If

        If Not String.IsNullOrWhiteSpace(mskCdMunicipio.Text) Then
            If Not FunValidarMunicipio(CType(mskCdMunicipio.Text, Integer)) Then
                Call supVoltaCampo(mskCdMunicipio)
            End If
        End If
    End Sub

    Private Sub subLimpaMunicipio()
        mskCdMunicipio.Text = ""
        mskCdMunicipio.Description = ""
    End Sub
End Class
