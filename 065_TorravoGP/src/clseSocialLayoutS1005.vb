' Produces ChaveS1005 keys and sends them to an Operacoes_S1005 instance to load, include, change
' or delete S1005 events and to check their communicator status. It also handles companies grouped
' under the municipal direct-administration public fund legal nature. Keys come either from the
' global employer settings or from an EmpresaAgrupada record. Queue operations run only when
' modeSocial.GPPreparadoParaGerarEventos is true, and their criticism list is always passed to
' Mensagens_eSocial_FalhaEnvio and returned. A skipped call therefore returns the list left by an
' earlier call, or an empty one.
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S1005
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.Utils
Imports VBLibrary.VB6Methods


Public Class clseSocialLayoutS1005

#Region "Variaveis"

    Private glfOperacoes_S1005 As Operacoes_S1005
    Private listaCriticas_lazy As List(Of CamposCritica)

#End Region
#Region "Propriedades"

    Public Event Notifica(ByVal parStatus As String)

    ''' <summary>
    ''' The getter never returns Nothing, because it creates an empty list on demand, including
    ''' after Nothing has been assigned.
    ''' </summary>
    Public Property listaCriticas As List(Of CamposCritica)
        Get
            If listaCriticas_lazy Is Nothing Then
                listaCriticas_lazy = New List(Of CamposCritica)
            End If
            Return listaCriticas_lazy
        End Get
        Set(value As List(Of CamposCritica))
            listaCriticas_lazy = value
        End Set
    End Property

#End Region

#Region "Construtores"

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

#Region "Inicializadores e Finalizadores"

    Private Sub Class_Initialize_VB6()
        Try
            ' Any exception here is swallowed, so glfOperacoes_S1005 stays Nothing if construction
            ' fails.
            glfOperacoes_S1005 = New GARMETIX.eSocial.eSocialFila.Operacoes.S1005.Operacoes_S1005
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' The #12/30/1899# default acts as "no deactivation date". For example, ObterChave(5) sets
    ''' cdCodigo to 5 and leaves fimValid unset, while any other date passed in is copied into
    ''' fimValid.
    ''' </summary>
    Function ObterChave(parCodigo As Short, Optional DataDesativacao As Date = #12/30/1899#) As ChaveS1005

        ObterChave = New ChaveS1005
        ObterChave.CdEmpresa = modComum.glbCdEmpresa
        ObterChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        ObterChave.TpInsc = modeSocial.glbTpInscricao
        ObterChave.NrInsc = Format6(modeSocial.glbNrInscricao, "00000000000000", 0, 0)
        If DataDesativacao <> #12/30/1899# Then
            ObterChave.fimValid = DataDesativacao
        End If
        ObterChave.cdCodigo = parCodigo
    End Function

    Function CargaInicial() As List(Of CamposCritica)

        ' The initial load uses code 0, with the date obtained by converting Empty6 through CDate.
        Dim chave As ChaveS1005 = ObterChave(0, CDate(VBLibrary.VB6VariantMethods.Empty6))

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1005.CargaInicial(chave)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1005)

        Return listaCriticas

    End Function

    Function Incluir(chave As ChaveS1005) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1005.Incluir(chave, False, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1005)

        Return listaCriticas

    End Function

    Function Alterar(chave As ChaveS1005) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1005.Alterar(chave, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1005)

        Return listaCriticas

    End Function

    Function Excluir(chave As ChaveS1005) As List(Of CamposCritica)

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1005.Excluir(chave, 0)
        End If

        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1005)

        Return listaCriticas

    End Function
    ''' <summary>
    ''' When the installation is not prepared, the operations object is not consulted and the
    ''' function returns its default value, False.
    ''' </summary>
    Function VerificarStatusEventoComunicador(chave As ChaveS1005) As Boolean
        If modeSocial.GPPreparadoParaGerarEventos() Then
            VerificarStatusEventoComunicador = glfOperacoes_S1005.VerificarStatusEventoComunicador(chave)
        End If

    End Function

    ''' <summary>
    ''' The legal nature is fixed to FundoPúblicoDaAdministracaoDiretaMunicipal. Unlike the queue
    ''' operations, there is no GPPreparadoParaGerarEventos check here.
    ''' </summary>
    Function ObtemEmpresasAgrupadasPorNaturezaJuridica() As List(Of EmpresaAgrupada)

        Return glfOperacoes_S1005.ObtemEmpresasAgrupadasPorNaturezaJuridica(EnumNaturezaJuridica.FundoPúblicoDaAdministracaoDiretaMunicipal)

    End Function

    ''' <summary>
    ''' This overload uses the same fixed legal nature and also forwards CodEmpresa to the
    ''' operations object.
    ''' </summary>
    Function ObtemEmpresasAgrupadasPorNaturezaJuridica(CodEmpresa As Integer) As List(Of EmpresaAgrupada)

        Return glfOperacoes_S1005.ObtemEmpresasAgrupadasPorNaturezaJuridica(EnumNaturezaJuridica.FundoPúblicoDaAdministracaoDiretaMunicipal, CodEmpresa)

    End Function

    ''' <summary>
    ''' Builds the same key as ObterChave, but the company code, inscription type and registration
    ''' number come from the given EmpresaAgrupada instead of the globals. The same date sentinel
    ''' rule applies to fimValid.
    ''' </summary>
    Function ObterChaveEmpresasAgrupadasPorNaturezaJuridica(parCodigo As Short, empresa As EmpresaAgrupada, Optional DataDesativacao As Date = #12/30/1899#) As ChaveS1005

        ObterChaveEmpresasAgrupadasPorNaturezaJuridica = New ChaveS1005
        ObterChaveEmpresasAgrupadasPorNaturezaJuridica.CdEmpresa = empresa.cdEmpresa
        ObterChaveEmpresasAgrupadasPorNaturezaJuridica.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        ObterChaveEmpresasAgrupadasPorNaturezaJuridica.TpInsc = empresa.TpInscricao
        ObterChaveEmpresasAgrupadasPorNaturezaJuridica.NrInsc = Format6(empresa.NrInscricao, "00000000000000", 0, 0)
        If DataDesativacao <> #12/30/1899# Then
            ObterChaveEmpresasAgrupadasPorNaturezaJuridica.fimValid = DataDesativacao
        End If
        ObterChaveEmpresasAgrupadasPorNaturezaJuridica.cdCodigo = parCodigo

    End Function

    ''' <summary>
    ''' Delegates straight to the operations object, with no preparation check and no criticism
    ''' list.
    ''' </summary>
    Sub ExcluirProducaoRestritaEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(tpInscricao As Integer, nrInscricao As String)

        Call glfOperacoes_S1005.ExcluirProducaoRestritaEmpresasAgrupadasFundoPublicoAdministracaoDiretaMunicipal(tpInscricao, nrInscricao)

    End Sub

End Class
