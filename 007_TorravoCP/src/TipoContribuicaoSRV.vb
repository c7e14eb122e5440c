' Provides thin entry points over TipoContribuicaoDAO.CarregaValores. Each one creates a fresh DAO
' and chooses the code filter: a fixed list for the combo, no filter for all types, or a single
' code.
Imports SULibrary

Public Class TipoContribuicaoSRV
    Public Function CarregaValoresComboTipoContribuicao(parDados As clsContainer) As Boolean
        Dim objTipoContribuicao As New TipoContribuicaoDAO

        Return objTipoContribuicao.CarregaValores("3,6,7", parDados)
    End Function

    Public Function CarregaValores(parDados As clsContainer) As Boolean
        Dim objTipoContribuicao As New TipoContribuicaoDAO

        Return objTipoContribuicao.CarregaValores("", parDados)
    End Function

    Public Function CarregaValoresCodigo(parCodigo As Short, parDados As clsContainer) As Boolean
        Dim objTipoContribuicao As New TipoContribuicaoDAO

        ' The Short is converted implicitly to the string filter, so 5 becomes "5".
        Return objTipoContribuicao.CarregaValores(parCodigo, parDados)
    End Function
End Class
