' Wraps the S2205 queue operations for one employee contract: each public method builds a
' ChaveS2205 key and hands it to the single Operacoes_S2205 instance created in the constructor.
' ObterChave fills the employer part of the key from the global company settings.
' ObterChaveTransferenciaEmpresa instead reads it from a container, and buscarEmpresa loads
' exactly the three columns that method reads. Excluir gathers the returned critique entries into
' listaCriticas, which it rebuilds on every call, and passes them to Mensagens_eSocial_FalhaEnvio.
Imports Torravo.GP.modComum
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods

Public Class clseSocialLayoutS2205

    Public Event Notifica(ByVal parStatus As String)

    Private listaCriticas_lazy As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

    ''' <summary>
    ''' The getter never returns Nothing: a missing list, including one set to Nothing, is replaced
    ''' by a new empty list on the next read.
    ''' </summary>
    Public Property listaCriticas As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Get
            If listaCriticas_lazy Is Nothing Then
                listaCriticas_lazy = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
            End If
            Return listaCriticas_lazy
        End Get
        Set(ByVal value As List(Of GARMETIX.eSocial.Layouts.CamposCritica))
            listaCriticas_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' If its construction throws, Class_Initialize_VB6 swallows the exception and this stays
    ''' Nothing. The query and delete methods test for that and fall back to False or no results.
    ''' </summary>
    Private glfOperacoes_S2205 As GARMETIX.eSocial.eSocialFila.Operacoes.S2205.Operacoes_S2205

    Private Sub Class_Initialize_VB6()

        Try
            glfOperacoes_S2205 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2205.Operacoes_S2205
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the key for a company other than the selected one, so the container must expose
    ''' cdEmpresa, TpInscricao and nrInscricao. The layout version still comes from the current
    ''' eSocialFila setting.
    ''' </summary>
    Public Function ObterChaveTransferenciaEmpresa(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal parEmpresaContainer As clsContainer) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205

        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205
        _chave.CdEmpresa = parEmpresaContainer.Fields("cdEmpresa").AsInteger
        _chave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        _chave.TpInsc = parEmpresaContainer.Fields("TpInscricao").AsInteger
        ' The 14-zero mask left-pads the inscription number, so "123456" becomes "00000000123456".
        _chave.NrInsc = VB6.Format6(parEmpresaContainer.Fields("nrInscricao").AsString, "00000000000000", 0, 0)
        _chave.CdMatricula = parCdMatricula
        _chave.SqContrato = parSqContrato

        Return _chave
    End Function

    ''' <summary>
    ''' The employer fields come from glbCdEmpresa, glbTpInscricao and glbNrInscricao, so the key
    ''' depends on which company is currently selected.
    ''' </summary>
    Public Function ObterChave(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205

        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205
        _chave.CdEmpresa = glbCdEmpresa
        _chave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        _chave.TpInsc = glbTpInscricao
        _chave.NrInsc = VB6.Format6(glbNrInscricao, "00000000000000", 0, 0)
        _chave.CdMatricula = parCdMatricula
        _chave.SqContrato = parSqContrato

        Return _chave

    End Function

    Public Function PossuiS2205Valido(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Boolean
        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205

        _chave = ObterChave(parCdMatricula, parSqContrato)

        PossuiS2205Valido = False
        If Not glfOperacoes_S2205 Is Nothing Then
            PossuiS2205Valido = glfOperacoes_S2205.PossuiS2205Valido(_chave)
        End If
    End Function

    Public Function ExisteEventoS2205(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Boolean
        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205

        _chave = ObterChave(parCdMatricula, parSqContrato)

        ExisteEventoS2205 = False
        If Not glfOperacoes_S2205 Is Nothing Then
            ' Only this query loads the INI settings before calling the operation;
            ' PossuiS2205Valido does not.
            glfOperacoes_S2205.Configurar(glbCaminhoArquivoINI)
            ExisteEventoS2205 = glfOperacoes_S2205.ExisteEventoS2205(_chave)
        End If
    End Function


    Public Function Excluir(ByVal cdMatricula As Integer, ByVal sqContrato As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim _result As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = Nothing

        ' A fresh list is assigned on each call, so a list returned earlier is left untouched; the
        ' list returned at the end is this same object.
        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        ' sqContrato is narrowed to Int16, so a value above 32767 raises an OverflowException
        ' before any delete happens.
        Dim _chave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2205 = ObterChave(cdMatricula, CType(sqContrato, Int16))
        If Not glfOperacoes_S2205 Is Nothing Then
            _result = glfOperacoes_S2205.Excluir(_chave)
        End If

        If Not _result Is Nothing AndAlso _result.Count <> 0 Then
            listaCriticas.AddRange(_result)
        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2205)

        Return listaCriticas

    End Function

    Public Function buscarEmpresa(ByVal cdEmpresa As Short) As clsContainer
        Dim _container As New clsContainer
        Dim _sql As String
        _sql = " select nrInscricao, TpInscricao, cdempresa from GPview_eSocial_Empresa where cdempresa = " & cdEmpresa
        _container.LoadFromSQL(_sql, glbDataBaseODBC, 0, False)
        buscarEmpresa = _container
    End Function

    Public Sub New()

        Class_Initialize_VB6()

    End Sub

End Class
