' Company-database upgrade whose only work is dropping dbo.FC_GP_PERIODO_AP_FALTAS_ESCALA through
' a pass-through supCreateRecordset call.
Imports SULibrary.modSUSQL

Public Class ScaleFunctionRecreateUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
        ' Não há o que fazer.
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        RecriaFuncao_FC_GP_PERIODO_AP_FALTAS_ESCALA()
    End Sub

    Private Sub RecriaFuncao_FC_GP_PERIODO_AP_FALTAS_ESCALA()
        supCreateRecordset("DROP FUNCTION dbo.FC_GP_PERIODO_AP_FALTAS_ESCALA ", enExecucaoSQL.esFailOnError, Nothing, glbDatabaseEmpresaODBC, _
                           TipoRecordset.trSQLPassThroughEmpresa, glbPlataforma)
    End Sub
End Class
