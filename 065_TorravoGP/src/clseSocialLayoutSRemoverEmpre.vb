' Generates and queries the employer-removal event for the current company or for another company
' of the group. Keys come from a new clseSocialLayoutS1000 instance on each call. Operations run
' on a new object from ObjRemoverNovo each time. Both generate methods check
' GPPreparadoParaGerarEventos, call Incluir with the key and keep the result in listaCriticas.
' ConsultaSituacaoEventoRemocaoEmpregador returns the status text for the current company's key.
Imports GARMETIX.eSocial
Public Class clseSocialLayoutSRemoverEmpre

    Public Event Notifica(ByVal parStatus As String)

    Private glfOperacoes_RemoverEmpregador As GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador.Operacoes_SRemoverEmpregador
    Private m_ObjRemoverNovo As Object

    '------------------------------------------------------------------------------------
    'Coleção de críticas
    '------------------------------------------------------------------------------------
    Public Property listaCriticas As New List(Of Layouts.CamposCritica)

    Private Sub Class_Initialize_VB6()

        On Error GoTo TrataErro
        glfOperacoes_RemoverEmpregador = New GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador.Operacoes_SRemoverEmpregador

Saída:
        On Error GoTo 0

        Exit Sub

TrataErro:
        Resume Saída
    End Sub

    ''' <summary>
    ''' Delegates to a new clseSocialLayoutS1000 instance, so the key matches the one built for
    ''' S1000.
    ''' </summary>
    Public Function ObterChave() As Layouts.Chaves.GP.ChaveS1000

        Dim xsEvento As New clseSocialLayoutS1000
        Return xsEvento.ObterChave()

    End Function

    Public Function ObterChaveOutraEmpresa(cdEmpresa As Short) As Layouts.Chaves.GP.ChaveS1000

        Dim xsEvento As New clseSocialLayoutS1000
        Return xsEvento.ObterChaveOutraEmpresa(cdEmpresa)

    End Function

    ''' <summary>
    ''' Returns a new instance typed As Object, so Incluir and
    ''' ConsultaSituacaoEventoRemocaoEmpregador on it are late-bound and resolved at run time, and
    ''' no state carries over between calls.
    ''' </summary>
    Public Function ObjRemoverNovo() As Object

        Return New GARMETIX.eSocial.eSocialFila.Operacoes.SRemoverEmpregador.Operacoes_SRemoverEmpregador

    End Function

    Public Function GerarEventoParaRemoverEmpregador() As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        ' The key is built before the readiness check, even when no event is generated.
        Dim xChave As Layouts.Chaves.GP.ChaveS1000 = ObterChave()

        If GPPreparadoParaGerarEventos() Then

            ' When GP is not prepared, listaCriticas keeps its previous value; unlike the S2399
            ' and S3000 classes, no Mensagens_eSocial_FalhaEnvio call follows.
            listaCriticas = Me.ObjRemoverNovo.Incluir(xChave)

        End If

        Return listaCriticas

    End Function

    ''' <summary>
    ''' Same as GerarEventoParaRemoverEmpregador but uses the key of the company given by cdEmpresa.
    ''' </summary>
    Public Function GerarEventoParaRemoverEmpregadorPorGrupo(cdEmpresa As Short) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim xChave As Layouts.Chaves.GP.ChaveS1000 = ObterChaveOutraEmpresa(cdEmpresa)

        If modeSocial.GPPreparadoParaGerarEventos() Then

            listaCriticas = Me.ObjRemoverNovo.Incluir(xChave)

        End If

        Return listaCriticas

    End Function

    ''' <summary>
    ''' If GP is not prepared, the return value is never assigned and the function returns Nothing.
    ''' </summary>
    Public Function ConsultaSituacaoEventoRemocaoEmpregador() As String

        Dim xChave As Layouts.Chaves.GP.ChaveS1000 = Me.ObterChave()

        If modeSocial.GPPreparadoParaGerarEventos() Then

            ConsultaSituacaoEventoRemocaoEmpregador = Me.ObjRemoverNovo.ConsultaSituacaoEventoRemocaoEmpregador(xChave)

        End If

    End Function

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
