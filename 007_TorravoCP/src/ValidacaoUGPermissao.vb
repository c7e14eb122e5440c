''' <summary>
''' Checks that the current user may work on the unit stored by Construtor, which must run before
''' Valida. Valida returns True in every case; a denial is signalled only by filling parMensagem, so
''' callers must inspect the message.
''' </summary>
Public Class ValidacaoUGPermissao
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
    ''' Valida se o usuário corrente tem permissão para a unidade gestora em questão.
    ''' </summary>
    '''
    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoUG.Valida
        Valida = True

        ' -----------------------------------------------------------------------
        'Verifica a permissão de acesso a UG.
        If glbPermissaoUG <> 9999 Then
            ' Skipped when glbPermissaoUG is 9999; otherwise the unit code must equal it exactly.
            If UnidadeGestora.cdUnidadeGestora <> glbPermissaoUG Then
                parMensagem = "Unidade Gestora não autorizada para este usuário."
                Exit Function
            End If
        End If

    End Function

#End Region

End Class
