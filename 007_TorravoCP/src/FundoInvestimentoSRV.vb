' Looks up investment-fund creditors through objCredor, after first resolving which management
' unit's creditor records apply.
Option Explicit On

Public Class FundoInvestimentoSRV

    ''' <summary>
    ''' Units with idFormaContabilizacao 2 keep their own code, and any other unit is replaced by
    ''' glbCdUgCriacao. If the unit cannot be read, the function returns 0.
    ''' </summary>
    Private Function funRetornaUnidadeGestora(parCdUnidadeGestora As Short) As Short

        Dim objUnidadeGestora As New clsUnidadeGestora
        Dim dtoUnidadeGestora As New UnidadeGestoraDTO
        Dim strMsg As String = ""

        If objUnidadeGestora.ObterUnidadeGestora(parCdUnidadeGestora, dtoUnidadeGestora, strMsg) Then

            If dtoUnidadeGestora.idFormaContabilizacao <> 2 Then
                parCdUnidadeGestora = glbCdUgCriacao
            End If

            Return parCdUnidadeGestora

        End If

    End Function

    Public Function ObterDescricao(parCdUnidadeGestora As Short, parCodigo As Integer) As String

        Dim credorBD As New objCredor
        Dim dadosCredorDTO As New CredorDTO

        Dim msg As String = ""

        parCdUnidadeGestora = funRetornaUnidadeGestora(parCdUnidadeGestora)

        If credorBD.ObterDadosCredor(parCdUnidadeGestora, parCodigo, dadosCredorDTO, msg) Then
            ' The description is the creditor name and the formatted document number joined by ' -
            ' '. If the creditor lookup fails, the result is Nothing.
            Return dadosCredorDTO.nmFornecedor & " - " & dadosCredorDTO.nrCGCCPF_Formatado
        End If

        dadosCredorDTO = Nothing

    End Function

    Public Function ConsultaFundoInvestimento(parCdUnidadeGestora As Short, ByRef parCodigo As Integer) As Boolean

        Dim bd As New objCredor

        parCdUnidadeGestora = funRetornaUnidadeGestora(parCdUnidadeGestora)

        ' parCodigo is forwarded by reference to funChamaConsultaCredor. The method returns False
        ' when that call does not succeed.
        If bd.funChamaConsultaCredor(parCodigo, parCdUnidadeGestora, "", True) Then
            Return True
        End If

    End Function

End Class
