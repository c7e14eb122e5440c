''' <summary>
''' Sets planobeneficiariodep.dtFim to the matching funcionario row's dtRescisao wherever dtFim is
''' still NULL, during the company step. The global step does nothing.
''' </summary>
Public Class PlanEndDateUpdate
    Inherits clsVersaoBase

    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizaDataFimPlanoBeneficiario()
    End Sub

	Public Sub AtualizaDataFimPlanoBeneficiario()
' Rows join to funcionario on cdpessoa, cdMatricula and sqContrato together. Only rows with dtFim
' NULL and a non-null dtRescisao change. Example: a row with dtFim NULL whose contract has a
' dtRescisao takes that date. On the next run the same row is skipped, because dtFim is no longer
' NULL.
Dim strSQL as String = _
			"UPDATE planobeneficiariodep SET planobeneficiariodep.dtFim = funcionario.dtRescisao FROM planobeneficiariodep
                                                                                                 INNER JOIN funcionario
                                                                                                         ON planobeneficiariodep.cdpessoa = funcionario.cdpessoa
                                                                                                        AND planobeneficiariodep.cdMatricula = funcionario.cdMatricula
                                                                                                        AND planobeneficiariodep.sqContrato = funcionario.sqContrato
                                                                                                      WHERE planobeneficiariodep.dtFim Is null
                                                                                                        AND funcionario.dtRescisao Is Not null"

		Call funExecutaSQLEx(strSQL, , glbDatabaseEmpresaODBC)
	End Sub
End Class
