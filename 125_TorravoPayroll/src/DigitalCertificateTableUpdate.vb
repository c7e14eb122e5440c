''' <summary>
''' Creates DadosCertificadoDigitalOutorgado in the global database during the global step, guarded
''' by AuditaBaseDados_AuditaDB returning something other than -1. In the company step it alters
''' FUNCIONARIO.nrProcessoJudicialReintegracao to a nullable VARCHAR(20).
''' </summary>
Public Class DigitalCertificateTableUpdate
    Inherits clsVersaoBase
    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
        Call  CriaTabelaDadosCertificadoDigitalOutorgado()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call AlteraCampoNrProcessoJudicialReintegracao()
    End Sub

    private Sub CriaTabelaDadosCertificadoDigitalOutorgado()

        If AuditaBaseDados_AuditaDB("GPG", "DadosCertificadoDigitalOutorgado", " ", " ",0) <> -1 Then


		' The table has no primary key and no NOT NULL column, so it accepts any number of rows
		' per cdEmpresa, including rows where cdEmpresa is NULL.
		Dim strSQL as String = _
					"  CREATE TABLE DadosCertificadoDigitalOutorgado(
						cdEmpresa int,
						nmOutorgado varchar(100) NULL,
						dtInicioValidadeProcuracao datetime NULL,
						dtFimValidadeProcuracao datetime NULL,
						tpInscOutorgado varchar(5) NULL,
						nrInscOutorgado varchar(100) NULL
						);"
	
        Call funExecutaSQLEx(strSQL,,SULibrary.modSUSQL.glbDataBaseODBC)
        End If
	end Sub

    Public Sub AlteraCampoNrProcessoJudicialReintegracao()
        Dim strSQL AS String

        ' This ALTER has no guard and runs on every pass. If existing values are longer than 20
        ' characters, SQL Server rejects the change instead of truncating them.
        strSQL = "ALTER TABLE FUNCIONARIO ALTER COLUMN nrProcessoJudicialReintegracao VARCHAR(20) NULL"
        Call funExecutaSQLEX(strSQL, 512, glbDatabaseEmpresaODBC)

    End Sub
End Class
