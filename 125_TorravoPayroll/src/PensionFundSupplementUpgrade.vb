''' <summary>
''' Adds supplementary-contribution columns to TipoFundoPrevidencia, its history table and
''' GrpmVerbas in the company database. AtualizarBaseEmpresa runs the three steps in order. Each
''' step runs only when AuditaBaseDados returns 0 for one named column, and AtualizarGPG does
''' nothing.
''' </summary>
Public Class PensionFundSupplementUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizarFundoPrevidenciaComplemenetar()
        AtualizarTabelaTipoFundoPrevidenciaHistorico()
        AtualizarTabelaGrpmVerbas()
    End Sub
    Private Sub AtualizarFundoPrevidenciaComplemenetar()
        ' Only DS_CONTRIBUICAO_SUPLEMENTAR is checked, yet one ALTER adds all four columns, so
        ' that one column decides for the whole group.
        If AuditaBaseDados("GP", "TipoFundoPrevidencia", "DS_CONTRIBUICAO_SUPLEMENTAR", "", 0) = 0 Then

            Dim pcSqlCommand As New Text.StringBuilder("ALTER TABLE TipoFundoPrevidencia ")
            pcSqlCommand.Append("ADD DS_CONTRIBUICAO_SUPLEMENTAR varchar(20), ")
            pcSqlCommand.Append("CD_VERBA_CONSUP_FOLFER_PARAM_2 smallint,")
            pcSqlCommand.Append("CD_VERBA_CONSUP_13S_PARAM_2  smallint,")
            pcSqlCommand.Append("DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2  varchar(20)")

            funExecutaSQLEx(pcSqlCommand.ToString, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub AtualizarTabelaTipoFundoPrevidenciaHistorico()
        ' CD_VERBA_CONSUP_FOLFER_PARAM_2 is checked here. The history table gets the two verba
        ' columns but neither description column.
        If AuditaBaseDados("GP", "TIPOFUNDOPREVIDENCIA_HISTORICO", "CD_VERBA_CONSUP_FOLFER_PARAM_2", "", 0) = 0 Then

            Dim pcSqlCommand As New Text.StringBuilder("ALTER TABLE TIPOFUNDOPREVIDENCIA_HISTORICO ")
            pcSqlCommand.Append("ADD CD_VERBA_CONSUP_FOLFER_PARAM_2 smallint,")
            pcSqlCommand.Append("CD_VERBA_CONSUP_13S_PARAM_2  smallint")

            funExecutaSQLEx(pcSqlCommand.ToString, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub AtualizarTabelaGrpmVerbas()
        If AuditaBaseDados("GP", "GrpmVerbas", "cdTipoProvidenciaSuplementar", "", 0) = 0 Then

            funExecutaSQLEx(("alter table GrpmVerbas add cdTipoProvidenciaSuplementar smallint").ToString, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

            ' The backfill runs only in the same pass that adds the column. Rows with cdTipo 5 get
            ' 1, and every other row keeps whatever the new column holds after the ALTER.
            funExecutaSQLEx(("update GrpmVerbas set cdTipoProvidenciaSuplementar = 1 where cdTipo = 5").ToString, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

        End If
    End Sub

End Class
