' Builds the key records that a shared eSocial queue operations object uses for one employee
' contract, and forwards existence, validity and deletion requests to that object. The key comes
' either from the global company settings or from a company row fetched by buscarEmpresa. The
' constructor creates the operations object once, and every method shares it and checks it for
' Nothing first. Excluir resets listaCriticas on each call, fills it with deletion errors and
' returns it.
#Region "Imports"

Imports GARMETIX.eSocial

Imports SULibrary.modSUSQL
Imports SULibrary.modSUSQL_Connection
Imports SULibrary.modSUUtil
Imports SULibrary.clsSUConnection
Imports GP.Dominio
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.Layouts.Chaves

#End Region

Public Class clseSocialLayoutS2405

#Region "Events"

    Public Event Notifica(ByVal parStatus As String)

#End Region

#Region "Variables"
    ''' <summary>
    ''' Created in Class_Initialize_VB6. If that creation throws, the exception is swallowed and
    ''' this stays Nothing, so the query methods return False and Excluir gets no errors from it.
    ''' </summary>
    Private glfOperacoes_S2405 As GARMETIX.eSocial.eSocialFila.Operacoes.S2405.Operacoes_S2405
    Private _listaCriticas As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

#End Region

#Region "Class_Initialize_VB6"

    Private Sub Class_Initialize_VB6()

        Try
            glfOperacoes_S2405 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2405.Operacoes_S2405()

        Catch
        End Try

    End Sub

#End Region

#Region "METODOS"

    ''' <summary>
    ''' Builds the same key as ObterChave, but takes the company code, inscription type and number
    ''' from the given container instead of the globals. The container needs the cdEmpresa,
    ''' TpInscricao and nrInscricao fields that buscarEmpresa selects.
    ''' </summary>
    Public Function ObterChaveTransferenciaEmpresa(ByVal parCdMatricula As Integer,
                                                   ByVal parSqContrato As Int16,
                                                   ByVal parEmpresaContainer As SULibrary.clsContainer) As ChaveS2405
        Dim glfChaveS2405 As New ChaveS2405

        glfChaveS2405.CdEmpresa = parEmpresaContainer.Fields("cdEmpresa").AsInteger
        glfChaveS2405.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual()
        glfChaveS2405.TpInsc = parEmpresaContainer.Fields("TpInscricao").AsInteger
        ' Uses the same fourteen-zero mask as ObterChave, so keys built either way format the
        ' inscription number alike.
        glfChaveS2405.NrInsc = VBLibrary.VB6Methods.Format6(parEmpresaContainer.Fields("nrInscricao").AsString, "00000000000000")
        glfChaveS2405.CdMatricula = parCdMatricula
        glfChaveS2405.SqContrato = parSqContrato

        Return glfChaveS2405

    End Function

    ''' <summary>
    ''' Builds the key from the current global company settings plus the given matriculation and
    ''' contract sequence. The layout version is read fresh on each call.
    ''' </summary>
    Public Function ObterChave(ByVal parCdMatricula As Integer,
                               ByVal parSqContrato As Int16) As ChaveS2405
        Dim glfChaveS2405 As New ChaveS2405

        glfChaveS2405.CdEmpresa = glbCdEmpresa
        glfChaveS2405.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual()
        glfChaveS2405.TpInsc = glbTpInscricao
        glfChaveS2405.NrInsc = VBLibrary.VB6Methods.Format6(glbNrInscricao, "00000000000000", 0, 0)
        glfChaveS2405.CdMatricula = parCdMatricula
        glfChaveS2405.SqContrato = parSqContrato

        Return glfChaveS2405

    End Function

    Public Function PossuiS2405Valido(ByVal parCdMatricula As Integer,
                                       ByVal parSqContrato As Int16) As Boolean

        Dim glfChaveS2405 As New ChaveS2405
        glfChaveS2405 = ObterChave(parCdMatricula, parSqContrato)
        PossuiS2405Valido = False

        ' Stays False when the operations object was never created.
        If Not glfOperacoes_S2405 Is Nothing Then

            PossuiS2405Valido = glfOperacoes_S2405.PossuiS2405Valido(glfChaveS2405)

        End If

    End Function

    Public Function ExisteEventoS2405(ByVal parCdMatricula As Integer,
                                      ByVal parSqContrato As Int16) As Boolean
        Dim glfChaveS2405 As New ChaveS2405
        glfChaveS2405 = ObterChave(parCdMatricula, parSqContrato)
        ExisteEventoS2405 = False

        If Not glfOperacoes_S2405 Is Nothing Then

            ' Configured with the INI path before each existence query; PossuiS2405Valido makes no
            ' such call.
            glfOperacoes_S2405.Configurar(glbCaminhoArquivoINI)

            ExisteEventoS2405 = glfOperacoes_S2405.ExisteEventoS2405(glfChaveS2405)

        End If

    End Function

    Public Property listaCriticas As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Get
            ' Creates the list lazily, so a caller that reads after setting Nothing still gets an
            ' empty list rather than Nothing.
            If _listaCriticas Is Nothing Then
                _listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)()
            End If
            Return _listaCriticas
        End Get
        Set(ByVal value As List(Of GARMETIX.eSocial.Layouts.CamposCritica))
            _listaCriticas = value
        End Set
    End Property

    Public Function Excluir(ByVal cdMatricula As Integer, ByVal sqContrato As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)()
        ' CShort throws an OverflowException when sqContrato is outside the Int16 range, for
        ' example 40000, before any deletion is attempted.
        Dim glfChaveS2405 As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2405 = ObterChave(cdMatricula, CShort(sqContrato))

        Dim glfError As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = Nothing

        If Not glfOperacoes_S2405 Is Nothing Then

            glfError = glfOperacoes_S2405.Excluir(glfChaveS2405)

        End If

        ' Only non-empty error lists are copied, so the list stays empty when there is no
        ' operations object.
        If (Not glfError Is Nothing) AndAlso (Not glfError.Count = 0) Then
            listaCriticas.AddRange(glfError)
        End If

        ' Called even when no errors were collected, with the same operations object the deletion
        ' used.
        modeSocial.Mensagens_eSocial_FalhaEnvio(listaCriticas,
                                                glfOperacoes_S2405)

        Return listaCriticas

    End Function

    Public Function buscarEmpresa(ByVal cdEmpresa As Short) As SULibrary.clsContainer
        Dim glfcSQL As String
        Dim glfcContainer As New SULibrary.clsContainer

        ' The selected columns are exactly those that ObterChaveTransferenciaEmpresa reads from
        ' the returned container.
        glfcSQL = " select nrInscricao, TpInscricao, cdempresa from GPview_eSocial_Empresa where cdempresa = " & cdEmpresa

        glfcContainer.LoadFromSQL(glfcSQL, glbDataBaseODBC, 0, False)

        Return glfcContainer

    End Function
#End Region

#Region "Initialize_Classes"
    ''' <summary>
    ''' Runs the initializer so that glfOperacoes_S2405 is set up before any method is called.
    ''' </summary>
    Public Sub New()

        ' This class was originally instantiated and initialized by VB6...

        Class_Initialize_VB6()

    End Sub
#End Region

End Class
