' Rethrows errors to callers: every routine ends by throwing, validation and data errors keep
' their own exception types, and a blank message is replaced by a default text.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Public Module TratamentoExcecoes

    Public Sub sugRepassaMensagemExcecao(parEx As Exception)
        ' Adaptações para se adequar ao V2.0.0.0

        If TypeOf parEx Is ValidacaoException Then
            ' Validation and data errors are rebuilt from their message alone, while any other
            ' exception is wrapped, keeping the original as InnerException.
            Throw New ValidacaoException(parEx.Message)
        ElseIf TypeOf parEx Is System.Data.DataException Then
            Throw New System.Data.DataException(parEx.Message)
        Else
            Throw New Exception(parEx.Message, parEx)
        End If

    End Sub

    Public Sub sugRepassaMensagemExcecao(parMensagem As String)
        If String.IsNullOrWhiteSpace(parMensagem) Then parMensagem = "Erro ao processar o lançamento."
        Throw New ValidacaoException(parMensagem)
    End Sub

    Public Sub sugRepassaMensagemExcecaoBD()
        Dim varMensagem As String
        ' The text comes from glbMensagemErroODBC rather than from a parameter.
        varMensagem = glbMensagemErroODBC
        If String.IsNullOrWhiteSpace(varMensagem) Then
            varMensagem = "Erro ao processar o lançamento."
        End If

        Throw New DataException(varMensagem)
    End Sub

    Public Sub sugRepassaMensagemExcecaoBD(parMensagem As String)
        If String.IsNullOrWhiteSpace(parMensagem) Then parMensagem = "Erro ao processar o lançamento."
        Throw New DataException(parMensagem)
    End Sub

End Module
