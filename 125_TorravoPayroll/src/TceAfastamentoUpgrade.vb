''' <summary>
''' Upgrades the company database so that absences which interrupt vacations can be linked. It calls
''' CriarIdentificadorUnico on eight history tables, then adds a link column and an indicator column
''' to HISTORICOAFASTAMENTO. Those columns are filled from existing rows and their dsObservacao
''' text, and the last step adds AtualizouTce to VERSAOBANCO. Every step is a SQL statement run
''' through funExecutaSQLEx against glbDatabaseEmpresaODBC, and the GPG step is empty.
''' </summary>
Public Class TceAfastamentoUpgrade
    Inherits clsVersaoBase

    Public Sub New()

    End Sub


    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "HISTORICOCEDENCIA")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "HISTORICOAFASTAMENTO")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "HISTORICO_REINTEGRACAO")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "HISTORICORESCISAO")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "MOVIMENTOFUNCAO")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "PeriodoConcessao")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "PeriodoConcessaoSemRemun")
        CriarIdentificadorUnico(glbDatabaseEmpresaODBC, "HABILITACAOCALCULO")

        ' The columns are created before the UPDATE steps that write them.
        CriarCampoLigacaoAfastamentoInterrupcaoFerias()
        CriarCampoIndicadorAfastamentoParaInterrupcaoDeFerias()
        AtualizarLigacaoAfastamentoInterrupcaoFerias()
        AtualizarObservacaoAfastamentosInterrupcaoFerias()
        AtualizarIndicadorDeAfastamentoParaInterrupcaoDeFerias()

        AlterarVersaoBancoParaAtualizacaoTce()
    End Sub

    ''' <summary>
    ''' Runs after every other step in AtualizarBaseEmpresa.
    ''' </summary>
    Private Sub AlterarVersaoBancoParaAtualizacaoTce()
        funExecutaSQLEx("ALTER TABLE VERSAOBANCO ADD AtualizouTce BIT", 512, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarCampoIndicadorAfastamentoParaInterrupcaoDeFerias()
        funExecutaSQLEx("ALTER TABLE HISTORICOAFASTAMENTO ADD AfastamentoParaInterrupcaoFerias BIT",
                            512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Only rows whose trimmed first 50 characters equal the phrase exactly are flagged.
    ''' </summary>
    Private Sub AtualizarIndicadorDeAfastamentoParaInterrupcaoDeFerias()
        funExecutaSQLEx("
UPDATE HISTORICOAFASTAMENTO SET
	AfastamentoParaInterrupcaoFerias = 1
WHERE LTRIM(RTRIM(CONVERT(VARCHAR(50), dsObservacao))) = 'Afastamento para Interrupção de Férias'
",
                            512, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub CriarCampoLigacaoAfastamentoInterrupcaoFerias()
        funExecutaSQLEx("ALTER TABLE HISTORICOAFASTAMENTO ADD UIdAfastamentoInterrupcaoFerias UNIQUEIDENTIFIER",
                        512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Applies to absences that match a PERIODOCONCESSAOSEMREMUN row with an origin code above
    ''' zero. Each one gets the UId of the first absence with the same employee and contract, whose
    ''' motive is that origin code and whose start date equals the date taken from dsObservacao.
    ''' That date is the 10 characters from position 40, read as dd/mm/yyyy, so '05/03/2020' gives 5
    ''' March 2020. With no match, the subquery yields NULL.
    ''' </summary>
    Private Sub AtualizarLigacaoAfastamentoInterrupcaoFerias()
        funExecutaSQLEx("
UPDATE HISTORICOAFASTAMENTO SET
	UIdAfastamentoInterrupcaoFerias = (SELECT TOP 1 InterrupFerias.UId
	                                   FROM HISTORICOAFASTAMENTO InterrupFerias
									   WHERE InterrupFerias.CdMatricula = HA.CdMatricula
	                                     AND InterrupFerias.SqContrato = HA.SqContrato
										 AND InterrupFerias.CdMotivoAfastamento = PCSR.cdAfastamentoOrigemInterr
										 AND CONVERT(DATE, InterrupFerias.DtInicioAfastamento) = CONVERT(DATE, CONVERT(VARCHAR, CONVERT(DATETIME, SUBSTRING(CONVERT(VARCHAR(100), HA.dsObservacao), 40, 10), 103), 102)))
FROM HISTORICOAFASTAMENTO HA
	INNER JOIN PERIODOCONCESSAOSEMREMUN PCSR ON PCSR.CdMatricula = HA.CdMatricula
	                                        AND PCSR.sqContrato = HA.SqContrato
											AND PCSR.cdAfastamento = HA.CdMotivoAfastamento
											AND PCSR.dtInicio = HA.DtInicioAfastamento
											AND PCSR.dtFim = HA.DtFimAfastamento
											AND PCSR.cdAfastamentoOrigemInterr > 0",
                        512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' The 10 characters from position 22 follow the 20-character prefix and one separator. They
    ''' are appended to the 39-character new prefix, which places the date at position 40.
    ''' </summary>
    Private Sub AtualizarObservacaoAfastamentosInterrupcaoFerias()
        funExecutaSQLEx("
UPDATE HISTORICOAFASTAMENTO SET
	dsObservacao = 'Afastamento para Interrupção de Férias ' + SUBSTRING(CONVERT(VARCHAR(50), dsObservacao), 22, 10)
where SUBSTRING(CONVERT(VARCHAR, dsObservacao), 1, 20) = 'Férias Interrompidas'
",
                        512, glbDatabaseEmpresaODBC)
    End Sub

End Class
