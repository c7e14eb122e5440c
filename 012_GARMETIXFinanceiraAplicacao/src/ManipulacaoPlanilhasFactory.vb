' Chooses the spreadsheet-handling service from the spreadsheet type stored for a system user.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio


Public Class ManipulacaoPlanilhasFactory

    Public Function ObterServico(ByVal parcdUsuarioSistema As Short, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As IManipulacaoPlanilhasServico
        Dim usuarioServico As IUsuarioServico = New UsuarioServico(False)
        ' Only the Excel type gives the Excel service; any other value gives the NPOI-based
        ' service.
        If usuarioServico.ObterTipoPlanilha(parcdUsuarioSistema, parDatabaseMovto) = TipoPlanilhaEnu.Excel Then
            Return New ManipulacaoPlanilhasExcelServico
        Else
            Return New ManipulacaoPlanilhasNPOIServico
        End If
    End Function

End Class
