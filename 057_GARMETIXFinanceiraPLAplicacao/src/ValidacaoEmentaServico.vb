' Thin wrapper over the ementa validation rules: every method passes its arguments unchanged to
' one ValidacaoEmenta instance, which is created once for the type. The ByRef parameters
' (Operacao, Reducao, Reestima, parReducao, parReestima, parMensagem) are handed directly to the
' matching ValidacaoEmenta call. The class keeps no state of its own apart from that instance.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio

Public Class ValidacaoEmentaServico
    ''' <summary>
    ''' This Shared ReadOnly instance is used by every wrapper instance and every call.
    ''' </summary>
    Private Shared ReadOnly validaEmenta As New ValidacaoEmenta

    Public Sub RetornarOperacao(cdEmenta As Short, UfPrefeitura As String, ByRef Operacao As GARMETIX.Financeira.Dominio.TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        validaEmenta.RetornarOperacao(cdEmenta, UfPrefeitura, Operacao, Reducao, Reestima)
    End Sub

    Public Function BloquearOperacao(cdEmenta As Short, operacao As GARMETIX.Financeira.Dominio.TipoCreditoEnum, ufPrefeitura As String, parReducaoCredito As Boolean) As Boolean
        Return validaEmenta.BloquearOperacao(cdEmenta, operacao, ufPrefeitura, parReducaoCredito)
    End Function

    Public Function ObterRestricaoOperacao(uf As String, operacao As GARMETIX.Financeira.Dominio.TipoCreditoEnum, codigoEmenta As Short) As ICollection(Of GARMETIX.Financeira.PL.Dominio.TipoDespesaEnum)
        Return validaEmenta.ObterRestricaoOperacao(uf, operacao, codigoEmenta)
    End Function

    ''' <summary>
    ''' parCdEmenta is Integer here, while most of the other methods take the ementa code as Short.
    ''' It is forwarded unchanged.
    ''' </summary>
    Public Function ValidaOperacaoEmenta(parCdEmenta As Integer, parGlbUfPrefeitura As String, parGlbUsaAudesp As Boolean, parOperacao As GARMETIX.Financeira.Dominio.TipoCreditoEnum, ByRef parMensagem As String) As Boolean
        Return validaEmenta.ValidaOperacaoEmenta(parCdEmenta, parGlbUfPrefeitura, parGlbUsaAudesp, parOperacao, parMensagem)
    End Function
    Public Sub RetornaReducaoReestimativa(parCdEmenta As Short, parUfPrefeitura As String, parOperacao As GARMETIX.Financeira.Dominio.TipoCreditoEnum, ByRef parReducao As Boolean, ByRef parReestima As Boolean)
        validaEmenta.RetornaReducaoReestimativa(parCdEmenta, parUfPrefeitura, parOperacao, parReducao, parReestima)
    End Sub
    Public Function ValidaUsoEmentapeloCadastrodeFundamento(parCdEmenta As Short, parExercicio As Short, parUfPrefeitura As String, pardtCriacao As Date, parGlbUsaSICOM As Boolean, ByRef parMensagem As String) As Boolean
        Return validaEmenta.ValidaUsoEmentapeloCadastrodeFundamento(parCdEmenta, parExercicio, parUfPrefeitura, pardtCriacao, parGlbUsaSICOM, parMensagem)
    End Function

End Class
