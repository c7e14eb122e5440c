' Wraps the S2206 queue operations for one employee contract. It builds a ChaveS2206 from the
' global company settings plus the registration and contract sequence, and hands it to the
' Operacoes_S2206 instance created in the constructor. If that instance could not be created, the
' queries return False and Excluir adds no entries of its own. Excluir rebuilds listaCriticas on
' every call and passes it to Mensagens_eSocial_FalhaEnvio before returning it.
Imports Torravo.GP.modComum
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods

Public Class clseSocialLayoutS2206

    Public Event Notifica(ByVal parStatus As String)

    Private listaCriticas_lazy As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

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
    ''' This field stays Nothing if its construction throws, because Class_Initialize_VB6 swallows
    ''' the exception.
    ''' </summary>
    Private glfOperacoes_S2206 As GARMETIX.eSocial.eSocialFila.Operacoes.S2206.Operacoes_S2206

    Private Sub Class_Initialize_VB6()

        Try
            glfOperacoes_S2206 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2206.Operacoes_S2206
        Catch ex As Exception
        End Try

    End Sub

    Public Function ObterChave(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2206

        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2206
        _chave.CdEmpresa = glbCdEmpresa
        _chave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        _chave.TpInsc = glbTpInscricao
        ' The inscription number is zero-padded to 14 digits, so "987" becomes "00000000000987".
        _chave.NrInsc = VB6.Format6(glbNrInscricao, "00000000000000", 0, 0)
        _chave.CdMatricula = parCdMatricula
        _chave.SqContrato = parSqContrato

        Return _chave
    End Function

    Public Function PossuiS2206Valido(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Boolean
        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2206

        _chave = ObterChave(parCdMatricula, parSqContrato)

        PossuiS2206Valido = False
        If Not glfOperacoes_S2206 Is Nothing Then
            PossuiS2206Valido = glfOperacoes_S2206.PossuiS2206Valido(_chave)
        End If
    End Function

    Public Function ExisteEventoS2206(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Boolean
        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2206

        _chave = ObterChave(parCdMatricula, parSqContrato)

        ExisteEventoS2206 = False
        If Not glfOperacoes_S2206 Is Nothing Then
            ' The INI settings are loaded before the lookup here; PossuiS2206Valido skips this
            ' step.
            glfOperacoes_S2206.Configurar(glbCaminhoArquivoINI)
            ExisteEventoS2206 = glfOperacoes_S2206.ExisteEventoS2206(_chave)
        End If
    End Function

    Public Function Excluir(ByVal cdMatricula As Integer, ByVal sqContrato As Integer) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        Dim _result As List(Of GARMETIX.eSocial.Layouts.CamposCritica) = Nothing

        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)

        ' The Integer contract sequence is narrowed to Int16; values above 32767 raise an
        ' OverflowException before the delete.
        Dim _chave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2206 = ObterChave(cdMatricula, CType(sqContrato, Int16))
        If Not glfOperacoes_S2206 Is Nothing Then
            _result = glfOperacoes_S2206.Excluir(_chave)
        End If

        If Not _result Is Nothing AndAlso _result.Count <> 0 Then
            listaCriticas.AddRange(_result)
        End If

        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2206)

        Return listaCriticas

    End Function

    ''' <summary>
    ''' Unlike the other methods, this one does not use the operations object; it only queries the
    ''' company view in the main database by code.
    ''' </summary>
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
