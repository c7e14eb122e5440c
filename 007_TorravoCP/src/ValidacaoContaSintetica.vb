''' <summary>
''' Rejects postings to a synthetic account (idTipoConta "S") after loading the account as of
''' dataAlteracao. Valida returns True with a message when the account is synthetic. A failed
''' lookup, a lookup message or any runtime error jumps to FimErro. FimErro replaces the message
''' with a generic one and returns the unassigned function value, False.
''' </summary>
Public Class ValidacaoContaSintetica
    Implements IValidacaoContaContabil

    Property cdContaContabil As Integer
    Property dataAlteracao As Date

    Public Sub Contrutor(parcdContaContabil As Integer, pardtAlteracao As Date)
        cdContaContabil = parcdContaContabil
        dataAlteracao = pardtAlteracao
    End Sub

    Public Function Valida(ByRef parMensagem As String) As Boolean Implements IValidacaoContaContabil.Valida

        On Error GoTo FimErro
        parMensagem = ""

        Dim objContaContabilDao As New ContaContabilDAO
        Dim contaContabil As ContaContabilDTO

        If objContaContabilDao.ObterDadosContaContabil(cdContaContabil, contaContabil, parMensagem, dataAlteracao, -1) = False OrElse parMensagem <> "" Then GoTo FimErro

        If contaContabil.idTipoConta = "S" Then
            parMensagem = "Não é possível realizar lançamento para conta contábil sintética."
        End If

        Return True
FimErro:

        parMensagem = "Ocorreu erro ao processar o serviço de validação de conta sintética."
        Return Valida

    End Function

End Class
