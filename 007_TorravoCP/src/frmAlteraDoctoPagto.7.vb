' Looks up a bank by its numeric code and returns its short name for report use, or an empty
' string when no bank is found or it is inactive.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

#Region "Funções Locais"
#Region "FUNÇÕES DO RELATORIO"
    Private Function funProcuraBanco(ByVal parBanco As Int16) As String

        With CType(New BancoServico(False), IBancoServico)
            Dim lObjetoBanco = .ObterPorCodigo(parBanco, glbDataBasePAODBC)
            ' An inactive bank gets the same empty string as a missing one, so callers cannot tell
            ' the two cases apart.
            If lObjetoBanco IsNot Nothing AndAlso lObjetoBanco.Ativo Then
                Return lObjetoBanco.NomeReduzido
            Else
                Return ""
            End If
        End With

    End Function

#End Region
#End Region
End Class
