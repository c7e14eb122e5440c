' Builds and runs the lookup queries behind a document for the employee row currently positioned
' in snpFuncionarioHabilita. Each routine writes its SQL into the shared glbSQL, splicing in key
' values read from that row, then runs it through supCreateRecordset as a snapshot. On success the
' recordset is stored in glbMatrizSnapShot at index UBoundGlbMatrizSnapShot. Every routine uses
' that same index variable, so the caller must position the employee row and set the index before
' each call. When creation fails nothing is stored and the slot keeps its previous content.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Imports Torravo.Dominio.Servicos

Imports GP.Dominio.Services
Imports GARMETIX.GP.Utils
Imports GP.Dominio
Imports GARMETIX.eSocial.Model
Imports Torravo.SUConstantes


Imports GP.Calculo
Imports GP.Toast


Imports GP.Global

Partial Module modDOCUMENT


	''' <summary>
	''' Returns the Pessoa row for the employee's person code with derived display columns. These
	''' include the marital status description, race/color and disability labels, the uppercased
	''' name, the latest event date, reservist and voter municipality and state names, and the
	''' marriage regime.
	''' </summary>
	Private Sub Query_1()


		glbSQL = "SELECT Pessoa.* , EstadoCivil.dsEstadoCivil,"
		' Race/color codes map to labels. For example, 4 yields 'Preta', and any code not listed,
		' including null, falls to ELSE and yields an empty string.
		glbSQL = glbSQL & " (CASE Pessoa.cdRacaCor "
		glbSQL = glbSQL & " WHEN 2 THEN 'Branco'"
		glbSQL = glbSQL & " WHEN 4 THEN 'Preta'"
		glbSQL = glbSQL & " WHEN 6 THEN 'Amarela'"
		glbSQL = glbSQL & " WHEN 8 THEN 'Parda'"
		glbSQL = glbSQL & " WHEN 0 THEN 'Indígena'"
		' DtFormacao is the latest dtEventoOcorrencia among this person's EVENTOFUNCIONAL rows,
		' and it is null when the person has none.
		glbSQL = glbSQL & " WHEN 9 THEN 'Não Informado' ELSE '' END ) as dsRacaCor, " &
														"UPPER ( nmPessoa ) as nmPessoaMaiusculo, " & _
														 "Pessoa.dsCategoriaHabilitacao as CatCartHab, " & _
																"(SELECT MAX(e.dtEventoOcorrencia) " & _
																"FROM EVENTOFUNCIONAL e " & _
																"WHERE e.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value & ") as DtFormacao," & _
																" dtEmissaoCartHabilitacao as DtEmissCartHab, " & _
																"nrTelefoneRecado as NumTelRec, "

		' Each municipality subquery joins Pessoa again, filtered by the same person code, and
		' requires both the city code and the UF code to match Municipio.
		glbSQL = glbSQL & "(select Municipio.nmMunicipio " &
										"from Municipio, Pessoa " &
										"where Pessoa.cdCidadeCartReservista = Municipio.cdMunicipio " &
										"and Pessoa.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value &
										" and Pessoa.cdUFCartReservista = Municipio.cdUF) as MunCartReserv, "

		glbSQL = glbSQL & "(select Municipio.nmMunicipio " &
										"from Municipio, Pessoa " &
										"where Pessoa.cdCidadeEleitoral = Municipio.cdMunicipio " &
										"and Pessoa.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value &
										" and Pessoa.cdUFCartEleitor  = Municipio.cdUF) as MunTitEleitor "
		' Any tpSexo other than 'M', including null, renders as 'Feminino'.
		glbSQL = glbSQL & ", iif(tpSexo ='M', 'Masculino', 'Feminino') as tpSexoExtenso "
		' Disability codes 1 to 7 get labels, and any other value gives an empty string.
		glbSQL = glbSQL & " , (CASE Pessoa.cdTipoDeficiencia WHEN 1 THEN 'Visual' WHEN 2 THEN 'Auditivo' WHEN 3 THEN 'Físico' WHEN 4 THEN 'Mental' WHEN 5 THEN 'Outros' WHEN 6 THEN 'Reabilitado' WHEN 7 THEN 'Mobilidade Reduzida' ELSE '' END) as DsTpDeficiencia"
		' The reservist state is matched through Pessoa.cdPais, while the voter state on the next
		' line uses cdPaisCartEleitor.
		glbSQL = glbSQL & " , (SELECT nmUf FROM UnidadeFederacao,Pessoa WHERE Pessoa.cdUFCartReservista  = UnidadeFederacao.cdUF AND Pessoa.cdPais = UnidadeFederacao.cdPais and Pessoa.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value & ") as UfCartReserv"
		glbSQL = glbSQL & " , (SELECT nmUf FROM UnidadeFederacao,Pessoa WHERE Pessoa.cdUFCartEleitor = UnidadeFederacao.cdUF AND Pessoa.cdPaisCartEleitor = UnidadeFederacao.cdPais and Pessoa.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value & ") as sgUFCartEleitor"

		Dim snpTabela As DAORecordset

		' Database name resolved for the current company and the "GPG" key. It qualifies
		' RegimeCasamento below as database.dbo.table, so that table is read from that database
		' instead of the company one.
		Dim strDbGpg As String = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

		' TOP 1 keeps the subquery to a single value, because a scalar subquery that returns
		' several rows makes the whole SELECT fail.
		glbSQL = glbSQL & ", (SELECT TOP 1 " & strDbGpg & ".dbo.RegimeCasamento.dsRegimeCasamento" &
												" FROM " & strDbGpg & ".dbo.RegimeCasamento, Pessoa"
		glbSQL = glbSQL & " WHERE " & strDbGpg & ".dbo.RegimeCasamento.cdRegimeCasamento = Pessoa.cdRegimeCasamento )" &
												" as dsRegimeCasamento "
		glbSQL = glbSQL & " FROM Pessoa LEFT JOIN EstadoCivil on"
		glbSQL = glbSQL & " PESSOA.cdEstadoCivil = EstadoCivil.cdEstadoCivil"
		glbSQL = glbSQL & " Where cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value
		' The snapshot is stored only when creation succeeds.
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the Nacionalidade row matching the employee's cdNacionalidade.
	''' </summary>
	Private Sub Query_10()


		glbSQL = "SELECT * From Nacionalidade"
		glbSQL = glbSQL & " WHERE Nacionalidade.cdNacionalidade = " & snpFuncionarioHabilita.Fields("cdNacionalidade").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the Sindicato row matching the employee's cdSindicato.
	''' </summary>
	Private Sub Query_11()


		glbSQL = "SELECT * From Sindicato "
		glbSQL = glbSQL & " WHERE Sindicato.cdSindicato = " & snpFuncionarioHabilita.Fields("cdSindicato").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the VinculoEmpregaticio row for the employee's bond code.
	''' </summary>
	Private Sub Query_12()


		glbSQL = "SELECT * From VinculoEmpregaticio"
		glbSQL = glbSQL & " WHERE VinculoEmpregaticio.cdVinculoEmpregaticio = " & snpFuncionarioHabilita.Fields("cdVinculoEmpregaticio").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Same bond lookup, inner-joined to VinculoRais through CdVinculoRais, so a bond with no
	''' matching RAIS row returns an empty recordset.
	''' </summary>
	Private Sub Query_13()


		glbSQL = "SELECT * From VinculoEmpregaticio, VinculoRais"
		glbSQL = glbSQL & " WHERE VinculoEmpregaticio.cdVinculoEmpregaticio = " & snpFuncionarioHabilita.Fields("cdVinculoEmpregaticio").Value
		glbSQL = glbSQL & " and VinculoEmpregaticio.CdVinculoRais = VinculoRais.CdVinculoRais"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the TipoAdmissao row for the employee's cdAdmissao.
	''' </summary>
	Private Sub Query_14()


		glbSQL = "SELECT * From TipoAdmissao"
		glbSQL = glbSQL & " WHERE TipoAdmissao.cdAdmissao = " & snpFuncionarioHabilita.Fields("cdAdmissao").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the TipoDesligamento row for the employee's cdDesligamento.
	''' </summary>
	Private Sub Query_15()


		glbSQL = "SELECT * From TipoDesligamento"
		glbSQL = glbSQL & " WHERE TipoDesligamento.cdDesligamento = " & snpFuncionarioHabilita.Fields("cdDesligamento").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the salary band with its structure's description and mask, keyed by three employee
	''' fields. For example, values 3, 1 and 2 select the SalarioFaixa row with structure 3, group 1
	''' and sequence 2. All three must match, or no row comes back.
	''' </summary>
	Private Sub Query_16()


		glbSQL = "SELECT SalarioFaixa.*,"
		glbSQL = glbSQL & " SalarioEstrutura.dsEstruturaSalarial,"
		glbSQL = glbSQL & " SalarioEstrutura.dsMascara"
		glbSQL = glbSQL & " FROM SalarioEstrutura, SalarioFaixa"
		glbSQL = glbSQL & " where SalarioEstrutura.cdEstruturaSalarial = " & snpFuncionarioHabilita.Fields("cdEstruturaSalarial").Value
		glbSQL = glbSQL & " and SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial"
		glbSQL = glbSQL & " and SalarioFaixa.cdGrupoFaixaSalarial = " & snpFuncionarioHabilita.Fields("cdGrupoFaixaSalarial").Value
		glbSQL = glbSQL & " and SalarioFaixa.nrSequenciaFaixa = " & snpFuncionarioHabilita.Fields("nrSequenciaFaixa").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' No filter is applied, so every Empresa row is returned, each with its dtFolha exposed as
	''' CI_DataCompetencia.
	''' </summary>
	Private Sub Query_17()


		glbSQL = "SELECT dtFolha as CI_DataCompetencia From Empresa"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' The employee field cdTipoCargoEmprego is compared with the TipoCargo column cdTipoCargo.
	''' </summary>
	Private Sub Query_18()


		glbSQL = "SELECT * From TipoCargo "
		glbSQL = glbSQL & " WHERE cdTipoCargo = " & snpFuncionarioHabilita.Fields("cdTipoCargoEmprego").Value
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Increments the counter in CTCParametro and then reads the table back, so the snapshot shows
	''' the value after the increment. The outcome of the update is not acted on, and the SELECT
	''' runs either way.
	''' </summary>
	Private Sub Query_42()


		glbSQL = "Update CTCParametro set nrCTC = nrCTC + 1"
		If Not supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.DA), glbPlataforma) Then
		End If

		glbSQL = "SELECT * From CTCParametro"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Resolves bank and agency names for both the employee's checking account and cheque details.
	''' The RIGHT OUTER JOIN keeps the employee when no account agency matches, and the LEFT OUTER
	''' JOIN keeps it when no cheque agency matches, so the missing names come back null. Rows are
	''' selected by matricula and contract sequence.
	''' </summary>
	Private Sub Query_45()


		glbSQL = "SELECT Agencia.NmAgencia AS DsAgenciaCheque, BANCO.NmBanco AS DsBancoCheque, "
		glbSQL = glbSQL & " AG1.NmAgencia AS DsAgenciaConta, BANCO_1.NmBanco AS DsBancoConta"
		glbSQL = glbSQL & " FROM Agencia AS AG1 INNER JOIN"
		glbSQL = glbSQL & " BANCO AS BANCO_1 ON AG1.NrBanco = BANCO_1.NrBanco RIGHT OUTER JOIN"
		glbSQL = glbSQL & " Funcionario ON AG1.NrBanco = Funcionario.NrBancoContaCorrente "
		glbSQL = glbSQL & " AND AG1.NrAgencia = Funcionario.NrAgenciaContaCorrente LEFT OUTER JOIN"
		glbSQL = glbSQL & " Agencia INNER JOIN BANCO ON Agencia.NrBanco = BANCO.NrBanco "
		glbSQL = glbSQL & " ON Funcionario.NrBancoCheque = Agencia.NrBanco AND"
		glbSQL = glbSQL & " Funcionario.NrAgenciaCheque = Agencia.NrAgencia"
		glbSQL = glbSQL & " Where (Funcionario.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
		glbSQL = glbSQL & ") And (Funcionario.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns only the cargo attribution with sequence 0 for the employee's cargo, exposed as
	''' dsFuncao. Query_48 returns the remaining attributions.
	''' </summary>
	Private Sub Query_46(pardtInicio As String, PardtFim As String)


		glbSQL = "SELECT CARGOATRIBUICOES.sqAtribuicao, CARGOATRIBUICOES.dsAtribuicao as dsFuncao"
		glbSQL = glbSQL & " FROM FUNCIONARIO INNER JOIN CARGOATRIBUICOES "
		glbSQL = glbSQL & " ON FUNCIONARIO.CdCargo = CARGOATRIBUICOES.cdCargo"
		glbSQL = glbSQL & " Where (FUNCIONARIO.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & ")"
		glbSQL = glbSQL & " And (FUNCIONARIO.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " And (CARGOATRIBUICOES.sqAtribuicao = 0)"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns the employee's history entries for this contract that are flagged
	''' inImprimiFormatador, ordered by CdSequencia.
	''' </summary>
	Private Sub Query_47()


		glbSQL = " SELECT * FROM HISTORICOFUNCIONARIO "
		glbSQL = glbSQL & " WHERE (HISTORICOFUNCIONARIO.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & ")"
		glbSQL = glbSQL & " AND (HISTORICOFUNCIONARIO.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " AND (inImprimiFormatador = true)"
		glbSQL = glbSQL & " ORDER BY HISTORICOFUNCIONARIO.CdSequencia"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

	''' <summary>
	''' Returns every attribution with a sequence above 0 for the employee's cargo, which
	''' complements the sequence-0 row returned by Query_46.
	''' </summary>
	Private Sub Query_48()


		glbSQL = "SELECT CARGOATRIBUICOES.sqAtribuicao, CARGOATRIBUICOES.dsAtribuicao"
		glbSQL = glbSQL & " FROM FUNCIONARIO INNER JOIN CARGOATRIBUICOES "
		glbSQL = glbSQL & " ON FUNCIONARIO.CdCargo = CARGOATRIBUICOES.cdCargo"
		glbSQL = glbSQL & " WHERE (FUNCIONARIO.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & ")"
		glbSQL = glbSQL & " AND (FUNCIONARIO.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
		glbSQL = glbSQL & " AND (CARGOATRIBUICOES.sqAtribuicao > 0)"
		Dim snpTabela As DAORecordset
		If supCreateRecordset((glbSQL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, (TipoRecordset.SNAPSHOT), glbPlataforma, snpTabela) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpTabela
		End If

	End Sub

End Module
