Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Checks whether the posting period of the management unit is blocked. The result is reported only
''' through the message, never through the return value.
''' </summary>
Public Class ValidacaoUGMovimentoBloqueado
    Implements IValidacaoUG

    Private glfUnidadeGestora As UnidadeGestoraDTO

#Region "Propriedades"

    Public Property UnidadeGestora As UnidadeGestoraDTO
        Get
            Return glfUnidadeGestora
        End Get
        Set(ByVal Value As UnidadeGestoraDTO)
            glfUnidadeGestora = Value
        End Set
    End Property

#End Region

#Region "Métodos Públicos"

    Public Sub Construtor(ByRef parUnidadeGestora As UnidadeGestoraDTO) Implements IValidacaoUG.Construtor
        UnidadeGestora = parUnidadeGestora
    End Sub

    ''' <summary>
    ''' Valida se o Movimento está Encerrado, considerando a data contábil encerrada ou exercício contábil encerrado.
    ''' </summary>
    ''' <param name="parMensagem"></param>
    ''' <returns>Retorna sempre <c>True</c>; quando o Movimento está bloqueado, a mensagem é devolvida em <paramref name="parMensagem"/>.</returns>
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoUG.Valida
        Dim dataAux As String
        Dim dataMovto As Date

        ' An empty string means no posting date was found, and then no check is made.
        dataAux = VB6Methods.Format6(funBuscaDataMovtoGrupoUG(UnidadeGestora.cdUnidadeGestora, 5, False), "dd/mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System)

        If dataAux <> "" Then
            dataMovto = VB6Methods.CDate6(dataAux)

            ' If the fiscal year is already closed, the monthly block check is skipped.
            If Not fugExercicioEncerradoUG(UnidadeGestora.cdUnidadeGestora, "") Then
                ' The month comes from the posting date. Any block message is written into
                ' parMensagem.
                funVerificaMesBloqueado(UnidadeGestora.cdUnidadeGestora, Month(dataMovto), dataMovto, False, parMensagem, True, Nothing)
            End If
        End If

        Valida = True
    End Function

#End Region

End Class
