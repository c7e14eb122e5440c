''' <summary>
''' Implements IAmbienteIntegrado with methods that do nothing: every Sub has an empty body, and
''' fugVerificaPermissaoAcessoRoteiro returns Nothing, which Visual Basic converts to False for a
''' Boolean, so every roteiro permission check answers no. modAmbienteIntegrado holds an instance of
''' this class as its starting target. Its wrappers can therefore be called before a real
''' environment is configured without raising a null reference. Icon updates or form openings
''' requested in that state are silently dropped.
''' </summary>
Public Class clsAmbienteIntegradoNulo
    Implements IAmbienteIntegrado

    Public Sub RoteiroAtualiza_IconeFase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parOrigem As String = "Processo", Optional ByVal parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso) Implements IAmbienteIntegrado.RoteiroAtualiza_IconeFase
    End Sub

    Public Sub subConfiguraAmbienteAjusteAUDESP(ByVal parCarrega As Boolean) Implements IAmbienteIntegrado.subConfiguraAmbienteAjusteAUDESP
    End Sub

    Public Sub AbreFuncionalidadeRoteiro(ByVal parFormulario As String, Optional ByVal parParametros As String = Nothing, Optional parFormPai As VBLibrary.VB6Form = Nothing) Implements IAmbienteIntegrado.AbreFuncionalidadeRoteiro
    End Sub

    Public Sub RoteiroAtualiza_Icone(ByVal parKey As String, Optional ByVal parOrigem As String = "Processo", Optional ByVal parPosicionarRoteiro As Boolean = True, Optional ByVal parAtualizarSituacao As Boolean = True, Optional parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso) Implements IAmbienteIntegrado.RoteiroAtualiza_Icone
    End Sub

    Public Sub AbreFuncionalidadeRoteiro_Fase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parParametros As String = Nothing) Implements IAmbienteIntegrado.AbreFuncionalidadeRoteiro_Fase
    End Sub

    Public Function fugVerificaPermissaoAcessoRoteiro(pardsFase As String, parFase As enuFaseRoteiro, parTipoRoteiro As enuTipoRoteiro) As Boolean Implements IAmbienteIntegrado.fugVerificaPermissaoAcessoRoteiro
        Return Nothing
    End Function
End Class
