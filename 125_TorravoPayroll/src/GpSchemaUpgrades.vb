' Applies the schema changes for version 5150501 to the payroll databases, in a fixed sequence
' driven by AtualizaVersao5150501, which records the version at the end. Most helpers share one
' pattern: call AuditaBaseDados for a table and column, and only when it returns False build an
' ALTER TABLE ... ADD statement in the shared glbSQL string, run it through supCreateRecordset and
' pass a failure to subTrataErro. Steps audited under "GP" use the company connection
' (glbDataBaseEmpresa, glbDatabaseEmpresaODBC), while steps audited under "GPG" use glbDataBase
' and glbDataBaseODBC. PPPCat takes more work: when AuditaChave returns False,
' AtualizaChaveTabelaPPPCat drops what depends on the table's key, widens nrCat and recreates the
' primary key, and only then are the new columns added.
Imports SULibrary

Partial Module GpSchemaUpgrades
	
	
	''' <summary>
	''' Rebuilds the PPPCat primary key so that it includes nrCat. Everything tied to the old key
	''' has to be dropped first, because SQL Server refuses ALTER COLUMN on a column used by an
	''' index or constraint. Failed drops are ignored. A failure to alter nrCat or to add PK_PPPCat
	''' goes to subTrataErro. Query results are read from glbSnapShot after supCreateRecordset
	''' succeeds.
	''' </summary>
	Public Sub AtualizaChaveTabelaPPPCat()
		
		' Lists the objects whose parent is PPPCat, such as its constraints. The table is found
		' through its id in sysindexes joined to sysobjects.
		glbSQL = "SELECT *"
		
		glbSQL = glbSQL & " from sysobjects"
		glbSQL = glbSQL & " WHERE parent_obj in"
		glbSQL = glbSQL & " (Select sysindexes.id"
		glbSQL = glbSQL & " from sysindexes, sysobjects"
		glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
		glbSQL = glbSQL & " and sysobjects.name = 'PPPCat')"
		
		' If this lookup fails, nothing else in the method runs, so the key and nrCat stay as they
		' were.
		If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenSnapshot, glbPlataforma) Then
			If Not glbSnapShot.EOF Then
				Do While Not glbSnapShot.EOF
					
					' Each name is tried first as a constraint. If that statement fails, the same
					' name is retried as an index of PPPCat, and a failure there is ignored so the
					' loop moves on to the next object.
					glbSQL = "ALTER TABLE PPPCat"
					glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
					
					If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
						glbSQL = "DROP INDEX PPPCat." & glbSnapShot("Name").Value
						If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
						End If
					End If
					
					glbSnapShot.MoveNext()
				Loop 
			Else
				' No child objects were found, so the table's own indexes are read straight from
				' sysindexes and dropped instead.
				glbSnapShot.Close()
				
				glbSQL = "Select sysindexes.*"
				glbSQL = glbSQL & " from sysindexes, sysobjects"
				glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
				glbSQL = glbSQL & " and sysobjects.name = 'PPPCat'"
				
				If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenSnapshot, glbPlataforma) Then
					Do While Not glbSnapShot.EOF
						' Rows with a null Name are skipped, because no DROP statement can be
						' built from them.
						If Not IsNull(glbSnapShot("Name").Value) Then
							
							glbSQL = "ALTER TABLE PPPCat"
							glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value
							
							If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
								glbSQL = "DROP INDEX PPPCat." & glbSnapShot("Name").Value
								If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
								End If
							End If
						
						End If
						
						glbSnapShot.MoveNext()
					Loop 
				End If
			End If
			
			glbSnapShot.Close()
			
			
			' Primary key columns must be NOT NULL, and the drops above are what let this ALTER
			' COLUMN succeed. If it fails, the method exits and the key is not recreated.
			glbSQL = "ALTER TABLE PPPCat ALTER COLUMN nrCat VarChar(15) Not Null"
			
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
				Call subTrataErro()
				Exit Sub
			End If
			
			' Recreates the key as clustered on cdMatricula, sqContrato, DtEmissao and NrCat
			' together. Rows that already repeat the same four values make this statement fail,
			' and the failure reaches subTrataErro.
			glbSQL = "ALTER TABLE PPPCat WITH NOCHECK ADD"
			glbSQL = glbSQL & " CONSTRAINT PK_PPPCat PRIMARY KEY CLUSTERED"
			glbSQL = glbSQL & "(cdMatricula,sqContrato,DtEmissao,NrCat)"
			glbSQL = glbSQL & " ON [PRIMARY]"
			
			If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
				Call subTrataErro()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Runs every step for 5150501 in the listed order and then stamps the version. Because of On
	''' Error GoTo L0, a runtime error raised by any step jumps to L0, which skips all the remaining
	''' steps and the stamp. Helpers that hand a failed ALTER to subTrataErro and then return
	''' normally do not stop the sequence, unless subTrataErro itself raises an error.
	''' </summary>
	Public Sub AtualizaVersao5150501()
		
		On Error GoTo L0
		
		Call subAtualizaTabelaInstalacao()
		Call subCriaTabelaPPPEPI()
		Call subAtualizaTabelaLTCATKey()
		Call CriaTabela_VERBAVENCIMENTOLIQUIDO_HISTORICO()
		Call CriaTabela_EMPRESATRANSPORTE_HISTORICO()
		Call CriaTabela_AGENTENOCIVO_HISTORICO()
		Call CriaTabela_INSTALACAODEPENDENTE_HISTORICO()
		Call CriaTabela_INSTALACAOFPAS_HISTORICO()
		Call CriaTabela_SALARIOESTRUTURA_HISTORICO()
		Call CriaTabela_SALARIOESTRUTURANIVEL_HISTORICO()
		Call CriaTabela_VERBAAFASTAMENTO_HISTORICO()
		Call CriaTabela_DEPENDENTE_HISTORICO()
		Call CriaTabela_PERSONALIZACAOVERBA_HISTORICO()
		Call CriaTabela_SALARIOFAIXA_HISTORICO()
		Call CriaTabela_CARGOSALARIOFAIXA_HISTORICO()
		Call CriaTabela_CONVENIO_HISTORICO()
		Call CriaTabela_DEPENDENTEVERBA_HISTORICO()
		Call CriaTabela_INDICADORECONOMICO_HISTORICO()
		Call CriaTabela_COTACAO_HISTORICO()
		Call CriaTabela_INTERVALOIR_HISTORICO()
		Call CriarTabela_INSS_HISTORICO()
		Call CriarTabela_IR_HISTORICO()
		Call CriarTabela_TIPODESLIGAMENTO_HISTORICO()
		Call CriarTabela_INTERVALODESLIGAMENTO_HISTORICO()

		subCriaTabelas_eSocial_CAMPO_ITEM

		subAtualizaTabelas_eSocial_CAMPO_ITEM

		subCriaTabela_eSocial_TIPO_LOGRADOURO

		subCriaTabela_eSocial_CLASSIFICACAO_TRIBUTARIA

		subCriaTabela_eSocial_PARAMETROS

		subAtribuiUnicaEmpresaAgrupadora_eSocial

		subCriaTabelas_ProcessoAdmJud

		subCriaTabela_eSocial_NATUREZARUBRICA_5150501

		subAtualizaTabela_LIQUIDO
		subAtualizaTabela_HORARIO
		subAtualizaTabela_EntidadeExterna
		subAtualizaTabela_EMPRESA
		subAtualizaTabela_RESPONSAVEL
		subAtualizaTabela_INSTALACAOFPAS_5150501
		subAtualizaTabela_LOCAL_5150501
		subAtualizaTabela_CARGO_5150501
		subAtualizaTabela_VERBA_5150501
		subAtualizaTabela_TIPOFUNDOPREVIDENCIA_5150501
		subAtualizaPeriodoConcessaoSemRemun()
		subAtualizaPeriodoConcessao()
		subAtualizaTabelaEmpresa()
		subAtualizaTabelaMotivoAfastamento()
		FK_AtualizaTabelaseSfinge_Solic_157950
		
		subAtualizaTabela_Pessoa
		
		subAtualizaTabela_EnderecoPessoa
		subCriaTabela_eSocial_Pais
		
		subConvertePessoaPadrao

		subConverteEnderecoPessoaPadrao
		
		subAtualizaTabela_Nacionalidade
		
		subAtualizaTabela_EstadoCivil

		subAtualizaTabela_GrauDependencia
		
		subAtualizaTabela_TipoAdmissao
		
		subAtualizaTabela_Escala

		subCriaTabela_eSocial_Categoria_Trabalhador
		subAtualizaTabela_CategoriaTrabalhador
		subAtualizaTabela_Cargo3aInteracao
		UpdateEmployeeTable
		subAtualizaTabelaFuncionarioPadrao
		subCriaTabela_FuncionarioEstagio
		subCriaTabela_FuncionarioAvisoPrevio

		subAtualizaTabela_HistoricoRescisao

		subAtualizaTabela_TipoDesligamento
		subCriaTabela_eSocial_Motivo_DESLIGAMENTO
		subCriaTabela_eSocial_Motivo_Afastamento
		subAtualizaTabela_MotivoAfastamento
		subAtualizaTabela_HistoricoAfastamento
		subCriaTabela_PPPEXAMESComplementares
		subAtualizaTabela_PPPExames
		subAtualizaTabela_PPPLTCAT

		subAtualizaTabela_PPPCAT

		subCriaTabela_eSOCIAL_SITUCAO_GERADORA_CAT
		subCriaTabela_eSOCIAL_NATUREZA_LESAO
		subCriaTabela_eSOCIAL_TIPO_INSCRICAO
		subCriaTabela_eSOCIAL_PARTE_ATINGIDA_CAT
		subCriaTabela_eSOCIAL_AGENTE_CAUSADOR_CAT

		subAtualizaTabela_EVENTOOCORRENCIA

		subAtualizaTabela_TipoCargo
		
		' This is reached only when no step raised an error. AtualizaVersaoEmpresa runs only if
		' supAtualizaVersao returns True for 5150501.
		If supAtualizaVersao(5150501, 5150501) Then
			Call AtualizaVersaoEmpresa(5150501, 5150501)
		End If
		
' The label sits at the very end, so an error anywhere above ends the upgrade quietly without
' recording the version.
L0: 
		
	End Sub

	''' <summary>
	''' NOT NULL with DEFAULT 0 makes SQL Server fill existing Cargo rows with 0 as the column is
	''' added.
	''' </summary>
	Sub subAtualizaTabela_Cargo3aInteracao()
		If Not AuditaBaseDados("GP", "Cargo", "CdTpProvimento", "", 0) Then
			glbSQL = "ALTER TABLE Cargo ADD CdTpProvimento INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub

	''' <summary>
	''' This step is audited under "GPG", so the ALTER runs on glbDataBase rather than on the
	''' company database.
	''' </summary>
	Sub subAtualizaTabela_EVENTOOCORRENCIA()
		If Not AuditaBaseDados("GPG", "EVENTOOCORRENCIA", "cdGrauInstrucaoeSocial", "", 0) Then
			glbSQL = "ALTER TABLE EVENTOOCORRENCIA ADD cdGrauInstrucaoeSocial INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub

	Sub subAtualizaTabela_CategoriaTrabalhador()
		' The ALTER runs only when AuditaBaseDados returns False for this column, so a repeat run
		' of the upgrade issues no statement here.
		If Not AuditaBaseDados("GP", "CategoriaTrabalhador", "cdCategoriaTrabalhador_eSocial", "", 0) Then
			glbSQL = "ALTER TABLE CategoriaTrabalhador ADD cdCategoriaTrabalhador_eSocial INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub

	Sub subAtualizaTabela_EnderecoPessoa()
		' Existing EnderecoPessoa rows receive 0 for cdTipoLogradouro, because the column is NOT
		' NULL with a default.
		If Not AuditaBaseDados("GP", "EnderecoPessoa", "cdTipoLogradouro", "", 0) Then
			glbSQL = "ALTER TABLE EnderecoPessoa ADD cdTipoLogradouro INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub

	''' <summary>
	''' The two columns are added in turn. If the CdRegimeJornada ALTER fails, the sub exits, so
	''' CdTpRegJor is not attempted in that run.
	''' </summary>
	Sub subAtualizaTabela_Escala()
		
		If Not AuditaBaseDados("GP", "Escala", "CdRegimeJornada", "", 0) Then
			glbSQL = "ALTER TABLE Escala ADD CdRegimeJornada INTEGER NOT NULL DEFAULT 0"
			' The colon places Exit Sub inside the single-line Then, so it runs only when
			' supCreateRecordset returns False.
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		If Not AuditaBaseDados("GP", "Escala", "CdTpRegJor", "", 0) Then
			glbSQL = "ALTER TABLE Escala ADD CdTpRegJor INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
		
	End Sub

	Sub subAtualizaTabela_TipoCargo()
		' inComissionado starts as 0 on every existing TipoCargo row.
		If Not AuditaBaseDados("GP", "TipoCargo", "inComissionado", "", 0) Then
			glbSQL = "ALTER TABLE TipoCargo ADD inComissionado INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub

	''' <summary>
	''' Three columns are added in order, and the sub stops at the first ALTER that fails.
	''' </summary>
	Sub subAtualizaTabela_HistoricoRescisao()
		
		If Not AuditaBaseDados("GP", "HistoricoRescisao", "nrideRecPgto", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoRescisao ADD nrideRecPgto INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		If Not AuditaBaseDados("GP", "HistoricoRescisao", "nrProcTrab", "", 0) Then
			' This column has no NOT NULL, so SQL Server leaves existing rows NULL and applies the
			' ' ' default only to later inserts that omit the column. The same holds for
			' dsObservacao below.
			glbSQL = "ALTER TABLE HistoricoRescisao ADD nrProcTrab VARCHAR(20) DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		If Not AuditaBaseDados("GP", "HistoricoRescisao", "dsObservacao", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoRescisao ADD dsObservacao VARCHAR(255) DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
		
	End Sub

	''' <summary>
	''' nrCRM is added before UFCRM, and a failure on nrCRM exits before UFCRM is tried.
	''' </summary>
	Sub subAtualizaTabela_PPPExames()
		If Not AuditaBaseDados("GP", "PPPExames", "nrCRM", "", 0) Then
			glbSQL = "ALTER TABLE PPPExames ADD nrCRM VARCHAR(8) NOT NULL DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		If Not AuditaBaseDados("GP", "PPPExames", "UFCRM", "", 0) Then
			glbSQL = "ALTER TABLE PPPExames ADD UFCRM VARCHAR(2) NOT NULL DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub
	
	Sub subAtualizaTabela_PPPLTCAT()
		' Because the column is NOT NULL with a default, existing PPPLTCAT rows get ' ' as it is
		' added.
		If Not AuditaBaseDados("GP", "PPPLTCAT", "dsAposentadoriaEspecial", "", 0) Then
			glbSQL = "ALTER TABLE PPPLTCAT ADD dsAposentadoriaEspecial VARCHAR(120) NOT NULL DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub
	
	''' <summary>
	''' The key rebuild runs only when AuditaChave returns False for PPPCat and NrCat. After that,
	''' each new column is handed to subCriaCampo.
	''' </summary>
	Sub subAtualizaTabela_PPPCAT()
		If Not AuditaChave("PPPCat", "NrCat") Then
			AtualizaChaveTabelaPPPCat()
		End If
		
		' The third argument is a type letter ("I", "V" or "D") and the fourth is a size. "V"
		' entries pass a length, for example 15 for nrInsc, while "I" and "D" entries pass 0.
		subCriaCampo("PPPCat", "tpRegistrador", "I", 0)
		subCriaCampo("PPPCat", "tpInsc", "I", 0)
		subCriaCampo("PPPCat", "nrInsc", "V", 15)
		subCriaCampo("PPPCat", "dtAcid", "D", 0)
		subCriaCampo("PPPCat", "tpAcid", "I", 0)
		subCriaCampo("PPPCat", "hrAcid", "V", 4)
		subCriaCampo("PPPCat", "hrsTrabAntesAcid", "V", 4)
		subCriaCampo("PPPCat", "tpCat", "I", 0)
		subCriaCampo("PPPCat", "indCatParcial", "I", 0)
		subCriaCampo("PPPCat", "indCatObito", "I", 0)
		subCriaCampo("PPPCat", "indComunPolicia", "I", 0)
		subCriaCampo("PPPCat", "codSitGeradora", "I", 0)
		subCriaCampo("PPPCat", "iniciatCAT", "I", 0)
		subCriaCampo("PPPCat", "dsobservaçãoCAt", "V", 255)
		subCriaCampo("PPPCat", "tpLocal", "I", 0)
		subCriaCampo("PPPCat", "dscLocal", "V", 80)
		subCriaCampo("PPPCat", "dscLograd", "V", 80)
		subCriaCampo("PPPCat", "nrLograd", "V", 10)
		subCriaCampo("PPPCat", "cdMunicipio", "I", 0)
		subCriaCampo("PPPCat", "cdUf", "I", 0)
		subCriaCampo("PPPCat", "cdPais", "I", 0)
		subCriaCampo("PPPCat", "cnpjLocalAcid", "V", 14)
		subCriaCampo("PPPCat", "codParteAting", "I", 0)
		subCriaCampo("PPPCat", "Lateralidade", "I", 0)
		subCriaCampo("PPPCat", "codAgntCausador", "I", 0)
		subCriaCampo("PPPCat", "codCNES", "V", 7)
		subCriaCampo("PPPCat", "dtAtendimento", "D", 0)
		subCriaCampo("PPPCat", "hrAtendimento", "V", 4)
		subCriaCampo("PPPCat", "indInternacao", "I", 0)
		subCriaCampo("PPPCat", "idurTra", "V", 4)
		subCriaCampo("PPPCat", "indAfast", "I", 0)
		subCriaCampo("PPPCat", "dscLesao", "I", 0)
		subCriaCampo("PPPCat", "dscComLesao", "V", 200)
		subCriaCampo("PPPCat", "diagProvavel", "V", 100)
		subCriaCampo("PPPCat", "codCID", "V", 5)
		subCriaCampo("PPPCat", "observacaoAtest", "V", 255)
		subCriaCampo("PPPCat", "nmEmit", "V", 60)
		subCriaCampo("PPPCat", "ideOC", "I", 0)
		subCriaCampo("PPPCat", "nrOC", "V", 14)
		subCriaCampo("PPPCat", "cdufOC", "I", 0)
		subCriaCampo("PPPCat", "cdPaisOC", "I", 0)
		subCriaCampo("PPPCat", "dtCatOrig", "D", 0)
		subCriaCampo("PPPCat", "nrCatOrig", "V", 14)
    End Sub

	Sub subAtualizaTabela_MotivoAfastamento()
		' Adds codMotAfast_eSocial with default 0, on the company connection like the other "GP"
		' steps.
		If Not AuditaBaseDados("GP", "MotivoAfastamento", "codMotAfast_eSocial", "", 0) Then
			glbSQL = "ALTER TABLE MotivoAfastamento ADD codMotAfast_eSocial INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub

	''' <summary>
	''' Six columns are added one after another, each behind its own AuditaBaseDados check. The
	''' first ALTER that fails ends the sub, and on a later run any column that AuditaBaseDados then
	''' reports is skipped.
	''' </summary>
	Sub subAtualizaTabela_HistoricoAfastamento()
		If Not AuditaBaseDados("GP", "HistoricoAfastamento", "tpAcidTransito", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoAfastamento ADD tpAcidTransito INTEGER NOT NULL DEFAULT 0  "
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		If Not AuditaBaseDados("GP", "HistoricoAfastamento", "nmEmit", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoAfastamento ADD nmEmit VARCHAR(60) NOT NULL DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		If Not AuditaBaseDados("GP", "HistoricoAfastamento", "IdeOC", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoAfastamento ADD IdeOC INTEGER NOT NULL DEFAULT 0 "
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		If Not AuditaBaseDados("GP", "HistoricoAfastamento", "NrOC", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoAfastamento ADD NrOC VARCHAR(14) NOT NULL DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		If Not AuditaBaseDados("GP", "HistoricoAfastamento", "ufOC", "", 0) Then
			' The audit is made with the name ufOC, while the statement creates UFOC.
			glbSQL = "ALTER TABLE HistoricoAfastamento ADD UFOC VARCHAR(2) NOT NULL DEFAULT ' '"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro() : Exit Sub
		End If
		
		' This is the last column in the chain, so a failure here only calls subTrataErro, because
		' there is nothing left to skip.
		If Not AuditaBaseDados("GP", "HistoricoAfastamento", "InfOnusRemun", "", 0) Then
			glbSQL = "ALTER TABLE HistoricoAfastamento ADD InfOnusRemun INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
	End Sub
	
	Sub subAtualizaTabela_EstadoCivil()
		
		' This step is audited under "GPG", so the column is added through glbDataBase and
		' glbDataBaseODBC.
		If Not AuditaBaseDados("GPG", "EstadoCivil", "cdEstadoCivil_eSocial", "", 0) Then
			glbSQL = "ALTER TABLE EstadoCivil ADD cdEstadoCivil_eSocial INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
		
	End Sub
	
	Sub subAtualizaTabela_GrauDependencia()
		
		' Like EstadoCivil, GRAUDEPENDENCIA is changed through the glbDataBase connection and gets
		' 0 in existing rows.
		If Not AuditaBaseDados("GPG", "GRAUDEPENDENCIA", "cdGrauDependencia_eSocial", "", 0) Then
			glbSQL = "ALTER TABLE GRAUDEPENDENCIA ADD cdGrauDependencia_eSocial INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If

	End Sub
	
	Sub subAtualizaTabela_Nacionalidade()
		
		' cdPaisOrigem is added to Nacionalidade through glbDataBase, with 0 for existing rows.
		If Not AuditaBaseDados("GPG", "Nacionalidade", "cdPaisOrigem", "", 0) Then
			glbSQL = "ALTER TABLE Nacionalidade ADD cdPaisOrigem INTEGER NOT NULL DEFAULT 0"
			If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then subTrataErro()
		End If
		
	End Sub
	
End Module
