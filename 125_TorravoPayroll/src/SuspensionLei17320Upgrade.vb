' Reapplies the service-time benefit suspension to contracts selected from the company database.
' It then adds an eSocial worker-category column to VinculoEmpregaticio_historico and fills it
' from VinculoEmpregaticio. AtualizarBaseEmpresa runs the suspension pass before the table change,
' and AtualizarGPG does nothing.
Imports VBLibrary

Public Class SuspensionLei17320Upgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CorrigirSuspensaoATSLei173_2020()
        AlteraTabelaVinculoEmpregaticio_Historico()
    End Sub

    Public Sub CorrigirSuspensaoATSLei173_2020()

        ' Atualiza Base
        Dim rcsLei173 As DAORecordset
        ' The UNION gathers, without duplicates, two kinds of contract. The first kind has a 'C'
        ' time band ending after DT_INICIO_SUSPENSAO of any PARAMETRIZACAO_LEI_173_20 row whose
        ' execution date is set. The second kind has a reversal history row with DT_DE later than
        ' DT_ATE.
        funConsultaSQLEx(
            " SELECT 
                    cdMatricula, 
                    sqContrato 
                FROM HistoricoFaixaTempo HFT
                    INNER JOIN PARAMETRIZACAO_LEI_173_20 LEI ON NOT LEI.DT_EXEC_SUSPENSAO_BENEF_TEMPO_SERVICO IS NULL
                WHERE HFT.inSituacao = 'C'
                  AND HFT.dtFimPeriodo > LEI.DT_INICIO_SUSPENSAO

                UNION

                SELECT 
                    HTSR.CD_MATRICULA AS cdMatricula, 
                    HTSR.SQ_CONTRATO AS sqContrato 
                FROM HISTORICO_TEMPO_SERVICO_REVERSAO HTSR
                WHERE HTSR.DT_DE > HTSR.DT_ATE
            ", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, rcsLei173)

        While Not rcsLei173.EOF()
            Dim empregado As New ProrrogacaoTempoServico(False)
            empregado.SuspenderBeneficioTempoServicoLei173_20(glbDtRef, rcsLei173.Item("cdMatricula").Value, rcsLei173.Item("sqContrato").Value, False)
            rcsLei173.MoveNext()
        End While

        If rcsLei173 IsNot Nothing Then
            rcsLei173.Close()
        End If

    End Sub

    Public Sub AlteraTabelaVinculoEmpregaticio_Historico()

        funExecutaSQLEx("alter table VinculoEmpregaticio_historico add cdCategoriaTrabalhador_eSocial integer", 128, glbDatabaseEmpresaODBC)

        ' Each history row takes the category of its current VinculoEmpregaticio. Coalesce stores
        ' 0 when no matching link exists or when that link's category is null.
        funExecutaSQLEx("update VinculoEmpregaticio_historico
               set cdCategoriaTrabalhador_eSocial = coalesce((Select cdCategoriaTrabalhador_eSocial from VinculoEmpregaticio
               where VinculoEmpregaticio.cdVinculoEmpregaticio = VinculoEmpregaticio_historico.cdVinculoEmpregaticio),0)", 128, glbDatabaseEmpresaODBC)

    End Sub

End Class
