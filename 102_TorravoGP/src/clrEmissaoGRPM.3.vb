' Adds each monthly supplementary discount into one of two running totals, chosen by the discount
' classification and the supplementary provision type.
Imports System.Data.SqlClient
Imports GPeSocial

Imports SULibrary.Funcoes
Imports GP.Comum
Imports LayoutsEmissaoESocial
Imports Torravo.eSocial.Model.envioEventosPeriodicos.Tabelas

Partial Public Class clrEmissaoGRPM

    Inherits SULibrary.SUControlador

    'Campos de Trabalho
    
#Region "Calcular Alíquota Suplementar"

    Private Sub CalcularVlAliquotaSuplementar(cdTipo As Short, cdTipoProvidenciaSuplementar As Short, vlMensal As Decimal)

        ' Only Suplementar entries count; the both-sources activation case is tested first, so
        ' those entries never reach the second branch.
        If cdTipo = ClassificacaoProventosDescontosEmprestimos.ClassificacaoDescontoEmprestimosFinanciamentos.Suplementar _
            And
            cdTipoProvidenciaSuplementar = TiposProvidenciasSuplementares.AtivarSuplementacaoContratoSuplAmbasFontes _
            Then

            locVlAliquotaSuplementarDois += vlMensal

        ElseIf cdTipo = ClassificacaoProventosDescontosEmprestimos.ClassificacaoDescontoEmprestimosFinanciamentos.Suplementar Then

            ' Neither total is reset here, so amounts from earlier calls carry over.
            locVlAliquotaSuplementarUm += vlMensal

        End If


    End Sub


#End Region

End Class
