Imports SULibrary

Partial Public Class clsUnidadeMedida

    ''' <summary>
    ''' Whether the unit of measure may be changed or deleted: False while materials (PRODUTO) of
    ''' the running system, or with parValidarSistemasIntegrados of the systems integrated with it,
    ''' use it. With parMostraMensagem the user is told where it is used.
    ''' </summary>
    Public Function VerificaIntegridade(Optional ByVal parMostraMensagem As Boolean = True, Optional ByVal parValidarSistemasIntegrados As Boolean = True) As Boolean
        Dim validacao As New clsValidacao()
        validacao.Sistema = If(Sistema, glbSistema)
        Dim sistemaAtual = validacao.Sistema

        Dim sistemas As New List(Of clsSistema) From {sistemaAtual}
        If parValidarSistemasIntegrados Then
            sistemas.AddRange({sistemaAtual.IntegracaoAF, sistemaAtual.IntegracaoCM, sistemaAtual.IntegracaoLC, sistemaAtual.IntegracaoPP}.Where(Function(s) s IsNot Nothing AndAlso s.Integrado))
        End If
        For Each s In sistemas.GroupBy(Function(x) x.Sistema).Select(Function(g) g.First())
            Dim onde = If(s.Sistema <> sistemaAtual.Sistema, " no " & NomeDoSistema(s.Sistema), "")
            validacao.AdicionaTabela(s.Sistema, "PRODUTO", "cdUnidadeMedida = " & cdUnidadeMedida,
                                     "Não é possível alterar ou excluir esta Unidade de Medida." & vbCrLf & "Existem Materiais cadastrados com ela" & onde & ".")
        Next

        Return validacao.ValidaIntegridade(parMostraMensagem, parValidarSistemasIntegrados)
    End Function

    Private Shared Function NomeDoSistema(ByVal parSistema As enuSistemas) As String
        Select Case parSistema
            Case enuSistemas.AF : Return clsSistema.SistemaAF.Nome
            Case enuSistemas.CM : Return clsSistema.SistemaCM.Nome
            Case enuSistemas.LC : Return clsSistema.SistemaLC.Nome
            Case enuSistemas.PP : Return clsSistema.SistemaPP.Nome
            Case Else : Return parSistema.ToString()
        End Select
    End Function

End Class
