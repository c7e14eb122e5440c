Imports [AS].Comum

Namespace Repositorios.View


    ''' <summary>
    ''' View que carrega os dados da tabela tipo_Funcao_Integrante no banco de dados financeiro.
    ''' </summary>
    Public Class clsView_FuncaoIntegranteTCE

        Inherits clsViewBase

        ''' <summary>
        ''' CdFuncaoIntegrante is exposed as CdFuncaoIntegranteTCE. No filter is applied, so every
        ''' country and state is returned.
        ''' </summary>
        Protected Overrides Sub AdicionaSQL(query As clsQuery)

            query.Append("Select CdPais, CdUF, CdFuncaoIntegrante as CdFuncaoIntegranteTCE, DsFuncaoIntegrante From Tipo_Funcao_Integrante")

        End Sub

    End Class

End Namespace
