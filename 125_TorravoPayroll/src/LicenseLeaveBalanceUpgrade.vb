''' <summary>
''' Recomputes the remaining licence days on each HistoricoFaixaTempo row from the days already
''' granted against it, and AtualizarGPG does nothing.
''' </summary>
Public Class LicenseLeaveBalanceUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizarSaldoLicencaPremio()
    End Sub

    Private Sub AtualizarSaldoLicencaPremio()

        ' Grants are matched by matricula, contract, faixa and period start, and coalesce turns a
        ' missing sum into 0. So 30 licence days with no grants give 30, and 30 days with grants
        ' of 10 and 5 give 15. Rows whose inRetorno is not 'D', or whose nrDiasLicenca is not
        ' positive, are left as they are.
        funExecutaSQLEx("update HistoricoFaixaTempo
                    set NR_SALDO_DIAS = 
                    nrDiasLicenca - coalesce((Select sum(nrDiasConcedidos) from HISTORICOFAIXATEMPOCONCESSAO
                    where HISTORICOFAIXATEMPOCONCESSAO.cdMatricula = HISTORICOFAIXATEMPO.cdMatricula
                    And  HISTORICOFAIXATEMPOCONCESSAO.sqContrato = HISTORICOFAIXATEMPO.sqContrato
                    And  HISTORICOFAIXATEMPOCONCESSAO.cdFaixa = HISTORICOFAIXATEMPO.cdFaixa
		            And  HISTORICOFAIXATEMPOCONCESSAO.dtInicioPeriodo = HISTORICOFAIXATEMPO.dtInicioPeriodo),0) 
		            where inRetorno = 'D'
		            and nrDiasLicenca > 0", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub
End Class
