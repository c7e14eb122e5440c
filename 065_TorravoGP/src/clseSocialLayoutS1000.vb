' Builds ChaveS1000 keys and forwards them to an Operacoes_S1000 instance to load, include,
' change, delete or query the status of the S1000 event. A key comes either from the globally
' selected employer or from a company row fetched by code. Each queue operation runs only when
' modeSocial.GPPreparadoParaGerarEventos is true. Its criticism list is then handed, with the
' operations object, to Mensagens_eSocial_FalhaEnvio and returned. Because that list lives in a
' shared property, a skipped call returns whatever an earlier call left there, or an empty list.
Option Explicit On

Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.eSocialFila.Operacoes.S1000
Imports GARMETIX.eSocial.Model
Imports VBLibrary.VB6Methods

Public Class clseSocialLayoutS1000

#Region "Variaveis"

    Private glfOperacoes_S1000 As Operacoes_S1000
    Private listaCriticas_lazy As List(Of CamposCritica)

#End Region
#Region "Propriedades"

    Public Event Notifica(ByVal parStatus As String)

    ''' <summary>
    ''' Reads never yield Nothing: the getter creates an empty list on first read, and again after
    ''' Nothing has been assigned through the setter.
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
            ' An exception from this constructor is caught and dropped, which leaves
            ' glfOperacoes_S1000 as Nothing.
            glfOperacoes_S1000 = New GARMETIX.eSocial.eSocialFila.Operacoes.S1000.Operacoes_S1000
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Queries the initial-event status for a company other than the current one, using a key built
    ''' from that company's database row. It returns the operations result, or the fixed warning
    ''' text when the installation is not prepared.
    ''' </summary>
    Public Function ConsultaSituacaoEventoInicialOutraEmpresaS1000(cdEmpresa As Short) As String
        '--------------------------------------------------------------------
        'se instância cliente de serviço, não está configurado com 
        'versão do Layout, o certificado de Transmissão, e o URL do WebService
        'a instância gerará ocorrência e o sistema GP será notificado.
        '--------------------------------------------------------------------
        Dim chave = ObterChaveOutraEmpresa(cdEmpresa)
        If modeSocial.GPPreparadoParaGerarEventos Then
            ConsultaSituacaoEventoInicialOutraEmpresaS1000 = glfOperacoes_S1000.ConsultaSituacaoEventoInicialS1000(chave)
        Else
            ConsultaSituacaoEventoInicialOutraEmpresaS1000 = "Ocorrência: Foi encontrado um problema na sua instalação que irá impactar no envio das informações para o eSocial. Verifique sua instalação ou entre em contato com a central de atendimento!"
        End If
    End Function

    Function ObterChave() As ChaveS1000

        ObterChave = New ChaveS1000
        ' The company code is resolved from the global inscription type and number, unlike the
        ' other layout classes, which read modComum.glbCdEmpresa directly.
        ObterChave.CdEmpresa = modeSocial.eSocial_RetornaCdEmpresa(modeSocial.glbTpInscricao, modeSocial.glbNrInscricao)
        ObterChave.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()
        ObterChave.TpInsc = modeSocial.glbTpInscricao
        ' The registration number is passed through a fourteen-zero format mask before it goes
        ' into the key.
        ObterChave.NrInsc = Format6(modeSocial.glbNrInscricao, "00000000000000", 0, 0)

    End Function

    Function ObterChaveOutraEmpresa(cdEmpresa As Short) As ChaveS1000

        ObterChaveOutraEmpresa = New ChaveS1000
        Dim container As New SULibrary.clsContainer

        ' The container created above is replaced by the one that buscarEmpresa loads. Its fields
        ' are then read by column name.
        container = buscarEmpresa(cdEmpresa)

        ObterChaveOutraEmpresa.CdEmpresa = container.Fields("cdEmpresa").AsInteger
        ObterChaveOutraEmpresa.VersaoLayout = modeSocial.eSocialFila.ObterVersaoLayoutAtual()

        ObterChaveOutraEmpresa.TpInsc = container.Fields("tpInscricao").AsInteger
        ' The registration number gets the same fourteen-zero mask that ObterChave applies to the
        ' global number.
        ObterChaveOutraEmpresa.NrInsc = Format6(container.Fields("nrInscricao").AsString, "00000000000000", 0, 0)

    End Function

    Function CargaInicial() As List(Of CamposCritica)

        Dim chave As ChaveS1000 = ObterChave()

        If modeSocial.GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1000.CargaInicial(chave)
        End If

        ' This runs whether or not the operation was attempted, so the failure messages reflect
        ' the list as it stands at this point.
        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1000)

        Return listaCriticas

    End Function


    Function Incluir(chave As ChaveS1000) As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1000.Incluir(chave, False, 0)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1000)

        Return listaCriticas

    End Function

    Function Alterar(chave As ChaveS1000) As List(Of CamposCritica)

        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1000.Alterar(chave, 0)
        End If

        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1000)

        Return listaCriticas

    End Function

    Function Excluir(chave As ChaveS1000) As List(Of CamposCritica)
        If GPPreparadoParaGerarEventos() Then
            listaCriticas = glfOperacoes_S1000.Excluir(chave, 0)
        End If
        Mensagens_eSocial_FalhaEnvio(listaCriticas, glfOperacoes_S1000)
        Return listaCriticas
    End Function

    Function ConsultaSituacaoEventoInicialS1000() As String
        '--------------------------------------------------------------------
        'se instância cliente de serviço, não está configurado com 
        'versão do Layout, o certificado de Transmissão, e o URL do WebService
        'a instância gerará ocorrência e o sistema GP será notificado.
        '--------------------------------------------------------------------
        Dim chave = ObterChave()
        ' Replaces the shared operations instance with a fresh one before the query. Later
        ' Incluir, Alterar, Excluir or CargaInicial calls on this object use the new instance.
        glfOperacoes_S1000 = New Operacoes_S1000
        If modeSocial.GPPreparadoParaGerarEventos Then
            ConsultaSituacaoEventoInicialS1000 = glfOperacoes_S1000.ConsultaSituacaoEventoInicialS1000(chave)
        Else
            ConsultaSituacaoEventoInicialS1000 = "Ocorrência: Foi encontrado um problema na sua instalação que irá impactar no envio das informações para o eSocial. Verifique sua instalação ou entre em contato com a central de atendimento!"
        End If
    End Function

    Function buscarEmpresa(cdEmpresa As Short) As SULibrary.clsContainer
        Dim sql As String
        Dim container As New SULibrary.clsContainer

        ' cdEmpresa is a Short, so it is concatenated into the WHERE clause as a numeric literal.
        sql = " select nrInscricao, TpInscricao, cdempresa from GPview_eSocial_Empresa where cdempresa = " & cdEmpresa
        container.LoadFromSQL(sql, SULibrary.modSUSQL.glbDataBaseODBC, 0, False)

        buscarEmpresa = container
    End Function

End Class
