Imports Torravo.GP.modComum
Imports SULibrary
Imports VB6 = VBLibrary.VB6Methods

''' <summary>
''' The eSocial S-2231 (secondment, cedência) of a contract, queued through the eSocial queue's
''' Operacoes_S2231 as the other layouts of this folder queue theirs: the key is the company's
''' inscription, the contract and the secondment's start date.
''' </summary>
Public Class clseSocialLayoutS2231

    Private listaCriticas_lazy As List(Of GARMETIX.eSocial.Layouts.CamposCritica)

    ''' <summary>The blocking messages of the last operation; never Nothing.</summary>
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

    Private glfOperacoes_S2231 As GARMETIX.eSocial.eSocialFila.Operacoes.S2231.Operacoes_S2231

    Public Sub New()
        ' When the queue cannot be built the field stays Nothing and nothing is queued.
        Try
            glfOperacoes_S2231 = New GARMETIX.eSocial.eSocialFila.Operacoes.S2231.Operacoes_S2231
        Catch ex As Exception
        End Try
    End Sub

    Public Function ObterChave(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal pardtInicio As String) As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2231
        Dim _chave As New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2231
        _chave.CdEmpresa = glbCdEmpresa
        _chave.VersaoLayout = eSocialFila.ObterVersaoLayoutAtual
        _chave.TpInsc = glbTpInscricao
        _chave.NrInsc = VB6.Format6(glbNrInscricao, "00000000000000", 0, 0)
        _chave.CdMatricula = parCdMatricula
        _chave.SqContrato = parSqContrato
        _chave.DataInicioCedencia = CDate(pardtInicio)
        Return _chave
    End Function

    ''' <summary>Queues the secondment starting on pardtInicio: Original includes it, Retificacao rectifies it.</summary>
    Public Function Incluir(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal pardtInicio As String,
                            Optional ByVal parOperacao As enuOperAfast = enuOperAfast.Original) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        If parOperacao = enuOperAfast.Retificacao Then Return Retificar(parCdMatricula, parSqContrato, pardtInicio)
        Return Executa(Function(chave) glfOperacoes_S2231.Incluir(chave), parCdMatricula, parSqContrato, pardtInicio)
    End Function

    Public Function Retificar(ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal pardtInicio As String) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Return Executa(Function(chave) glfOperacoes_S2231.Retificar(chave), parCdMatricula, parSqContrato, pardtInicio)
    End Function

    Public Function Excluir(ByVal parCdMatricula As Integer, ByVal parSqContrato As Integer, ByVal pardtInicio As String) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Return Executa(Function(chave) glfOperacoes_S2231.Excluir(chave), parCdMatricula, CType(parSqContrato, Int16), pardtInicio)
    End Function

    ''' <summary>Runs one queue operation on the key and reports its blocking messages, as the other layouts do.</summary>
    Private Function Executa(ByVal parOperacao As Func(Of GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS2231, List(Of GARMETIX.eSocial.Layouts.CamposCritica)),
                             ByVal parCdMatricula As Integer, ByVal parSqContrato As Int16, ByVal pardtInicio As String) As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        listaCriticas = New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        If glfOperacoes_S2231 IsNot Nothing Then
            Dim _result = parOperacao(ObterChave(parCdMatricula, parSqContrato, pardtInicio))
            If _result IsNot Nothing Then listaCriticas.AddRange(_result)
        End If
        Mensagens_eSocial_FalhaEnvio(Me.listaCriticas, glfOperacoes_S2231)
        Return listaCriticas
    End Function

End Class
