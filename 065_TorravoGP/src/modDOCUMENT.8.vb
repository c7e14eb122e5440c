' Builds and opens report data sources for the employee row currently held in
' snpFuncionarioHabilita: the work schedule with its shift, the beneficiaries, transport-voucher
' movements for one reference month, the employer branch's full address, and the dependents
' ordered by birth date. Each routine assembles its SQL in the shared glbSQL and opens it through
' supCreateRecordset against the company database. On success it stores the recordset in
' glbMatrizSnapShot at index UBoundGlbMatrizSnapShot, so the caller must position the employee row
' and set that index before each call. A failed open leaves the slot untouched, and only Query_23
' sets glbRelatorioCancelado.
Option Strict Off
Option Explicit On

Imports CCADODAO
Imports GP.Dominio
Imports GP.Dominio.Calculos
Imports Microsoft.Office.Interop
Imports SULibrary.modSUFDLIB
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.modVBLIB

Partial Public Module modDOCUMENT
	Private Sub Query_20()
		'------------------------------------------------------------------------------------
		'Seleciona o horario onde devera ocorrer a marcacao do trabalhador
		'tando no Planos Quanto no Historico
		'------------------------------------------------------------------------------------
		glbSQL = "SELECT Horario.*, Turno.dsTurno FROM Horario, Turno"

		' The key is appended without quotes, so cdHorario is compared as a numeric literal; the
		' join to Turno adds dsTurno to every Horario column.
		glbSQL = glbSQL & " WHERE Horario.cdHorario = " & snpFuncionarioHabilita.Fields("cdHorario").Value
		glbSQL = glbSQL & " AND Horario.cdTurno = Turno.cdTurno"

		Dim snp As DAORecordset = Nothing
		' supCreateRecordset reports success as a Boolean and returns the opened recordset through
		' snp; the slot is written only when it returns True.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then
			' Whatever the slot held before is replaced here without being closed in this routine.
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
		End If
	End Sub

	Private Sub Query_21()
		'------------------------------------------------------------------------------------
		'Seleciona o beneficiario
		'------------------------------------------------------------------------------------
		glbSQL = "SELECT * FROM Beneficiario"
		' Filters on the enrolment number and the contract sequence together, so an employee with
		' several contracts gets only the beneficiaries of the contract on the current row.
		glbSQL = glbSQL & " WHERE (Beneficiario.cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
		glbSQL = glbSQL & " AND Beneficiario.sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value
		glbSQL = glbSQL & ")"

		Dim snp As DAORecordset = Nothing
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
		End If
	End Sub

	Private Sub Query_22(dadosSelecaoFuncionario As Seleciona)
		'----------------------------------------------------------------------
		'Seleciona informacao do funcionario/Periodo
		'----------------------------------------------------------------------
		glbSQL = "SELECT EmpresaTransporte.dsEmpresaTransp, TipoTransporte.*, LinhaTransporte.dsLinhaTransp,MovimentoTransporte.*,"
		glbSQL = glbSQL & " FuncionarioLinha.QtResEmp , FuncionarioLinha.QtEmpRes, FuncionarioLinha.DtInicioValidade, FuncionarioLinha.DtFinalValidade"
		glbSQL = glbSQL & " FROM MovimentoTransporte,"
		glbSQL = glbSQL & " EmpresaTransporte,"
		glbSQL = glbSQL & " LinhaTransporte,"
		glbSQL = glbSQL & " TipoTransporte,"
		glbSQL = glbSQL & " FuncionarioLinha,"
		glbSQL = glbSQL & " InstalacaoValeTransporte"
		' The employee filter and each join group are kept in their own parentheses, so all
		' conditions are joined only by AND and no OR can regroup them.
		glbSQL = glbSQL & " WHERE (MovimentoTransporte.cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
		glbSQL = glbSQL & " AND MovimentoTransporte.sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value
		glbSQL = glbSQL & ")"
		glbSQL = glbSQL & " AND (MovimentoTransporte.cdLotacao = EmpresaTransporte.cdLotacao"
		glbSQL = glbSQL & " AND  MovimentoTransporte.cdEmpresaTransp = EmpresaTransporte.cdEmpresaTransp)"
		glbSQL = glbSQL & " AND (EmpresaTransporte.cdLotacao = LinhaTransporte.cdLotacao"
		glbSQL = glbSQL & " AND  EmpresaTransporte.cdEmpresaTransp = LinhaTransporte.cdEmpresaTransp"
		glbSQL = glbSQL & " AND  MovimentoTransporte.cdLinhaTransp = LinhaTransporte.CdLinhaTransp)"
		glbSQL = glbSQL & " AND (LinhaTransporte.tpTransporte = TipoTransporte.tpTransporte)"
		' FuncionarioLinha must match the movement on lotacao, company, line, enrolment and
		' contract, and must not be suspended. The selected quantities and validity dates
		' therefore belong to this employee's own active assignment to that line.
		glbSQL = glbSQL & " AND (FuncionarioLinha.inSuspenso = 'N'"
		glbSQL = glbSQL & " AND MovimentoTransporte.cdLotacao = FuncionarioLinha.cdLotacao"
		glbSQL = glbSQL & " AND MovimentoTransporte.cdEmpresaTransp = FuncionarioLinha.cdEmpresaTransp"
		glbSQL = glbSQL & " AND MovimentoTransporte.cdLinhaTransp = FuncionarioLinha.CdLinhaTransp"
		glbSQL = glbSQL & " AND MovimentoTransporte.cdMatricula = FuncionarioLinha.cdMatricula"
		glbSQL = glbSQL & " AND MovimentoTransporte.sqContrato = FuncionarioLinha.sqContrato)"
		' An empty dtDe falls back to the global reference date. Either date is reduced to
		' month/year, prefixed with "01/" and reformatted month-first inside # delimiters. Any day
		' of the chosen month thus matches only movements whose dtRefDesconto is the first day of
		' that month.
		If dadosSelecaoFuncionario.dtDe = "" Then
			glbSQL = glbSQL & " and MovimentoTransporte.dtRefDesconto = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
		Else
			glbSQL = glbSQL & " and MovimentoTransporte.dtRefDesconto = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
		End If
		' None of InstalacaoValeTransporte's columns are selected. The join only requires an
		' installation row for the movement's lotacao, and it repeats result rows when several
		' installation rows share that lotacao.
		glbSQL = glbSQL & " and InstalacaoValeTransporte.cdLotacao = MovimentoTransporte.cdLotacao"
		Dim snp As DAORecordset = Nothing
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
		End If
	End Sub

	Private Sub Query_23()
		'------------------------------------------------------------------------------------
		'Seleciona o endereco completo do empregador (Empresa-Filial-Endereco da Empresa)
		'------------------------------------------------------------------------------------

		Dim snpEnderecoFilial As DAORecordset = Nothing
		' snp receives the final address query, while snpEnderecoFilial is read only to choose
		' which address query to build.
		Dim snp As DAORecordset = Nothing

		'------------------------------------------------------------------------------------
		'Seleciona dos dados cadastrais da Filial (Empregador
		'------------------------------------------------------------------------------------
		glbSQL = "SELECT * FROM Filial"

		' This first lookup reads the branch's own address codes, which decide between the
		' free-text address and the street-segment address.
		glbSQL = glbSQL & " WHERE Filial.cdFilial = " & snpFuncionarioHabilita.Fields("cdFilial").Value

		' Failing to open the branch row cancels the report and leaves the snapshot slot
		' untouched.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpEnderecoFilial) Then
			glbRelatorioCancelado = True
			Exit Sub
		End If

		'Caso o Endereco do Empregador seja "Exterior"
		If Not snpEnderecoFilial.EOF Then
			' A zero street code marks an address kept as free text in EnderecoFilial, which the
			' code's comment associates with an address abroad. Any other value means the address
			' is resolved through the street and segment tables.
			If snpEnderecoFilial("cdLogradouro").Value = 0 Then
				'------------------------------------------------------------------------------------
				'Seleciona o endereco completo do empregador (Empresa-Filial-Endereco da Empresa)
				'------------------------------------------------------------------------------------
				glbSQL = "SELECT Empresa.nmEmpresa, Empresa.NaEmpresa, Empresa.dtFolha, Empresa.nrInscricao as EmpresanrInscricao, Filial.*, Pais.*, EnderecoFilial.*, EnderecoFilial.CdCep as CdCep, EnderecoFilial.dsEndereco as nmLogradouro, EnderecoFilial.dsEndereco as naLogradouro,"

				glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"

				glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"

				glbSQL = glbSQL & " Bairro.nmBairro, "
				' The constants and the aliases on dsEndereco and CdCep give this branch the same
				' column names as the segment-based branch, so code reading the snapshot finds
				' cdLogradouro, nmLogradouro, naLogradouro, nrSegmento, dsSegmento,
				' cdTipoLogradouro and CdCep either way.
				glbSQL = glbSQL & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro"

				glbSQL = glbSQL & " FROM Empresa, Filial, EnderecoFilial, Pais, UnidadeFederacao, Municipio, Bairro"

				' Pais, UnidadeFederacao, Municipio and Bairro are joined through the Filial
				' columns, while only the neighbourhood code comes from EnderecoFilial.
				glbSQL = glbSQL & " WHERE Filial.cdFilial = " & snpFuncionarioHabilita.Fields("cdFilial").Value

				glbSQL = glbSQL & " and Filial.cdFilial = EnderecoFilial.cdFilial"

				glbSQL = glbSQL & " and Filial.cdPais = Pais.cdPais"

				glbSQL = glbSQL & " and (UnidadeFederacao.cdUF = Filial.cdUF"
				glbSQL = glbSQL & " and  UnidadeFederacao.cdPais = Filial.cdPais)"

				glbSQL = glbSQL & " and (Municipio.cdMunicipio = Filial.cdMunicipio"
				glbSQL = glbSQL & " and  Municipio.cdUF = Filial.cdUF"
				glbSQL = glbSQL & " and  Municipio.cdPais = Filial.cdPais)"

				glbSQL = glbSQL & " and (Bairro.cdPais = Filial.cdPais"
				glbSQL = glbSQL & " and  Bairro.cdUF = Filial.cdUF"
				glbSQL = glbSQL & " and  Bairro.cdMunicipio = Filial.cdMunicipio"
				glbSQL = glbSQL & " and  Bairro.cdBairro = EnderecoFilial.cdBairro)"

			Else
				'------------------------------------------------------------------------------------
				'Seleciona o endereco completo do empregador (Empresa-Filial-Endereco da Empresa)
				'------------------------------------------------------------------------------------
				glbSQL = "SELECT Filial.*, Pais.*, TipoLogradouro.*, Empresa.dtFolha, Empresa.nrInscricao as EmpresanrInscricao, Empresa.nmEmpresa, Empresa.NaEmpresa,"

				glbSQL = glbSQL & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"

				glbSQL = glbSQL & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"

				glbSQL = glbSQL & " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro,"
				glbSQL = glbSQL & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"

				glbSQL = glbSQL & " Bairro.cdBairro, Bairro.nmBairro "


				glbSQL = glbSQL & " FROM Empresa, Filial, Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"

				' The branch's country, state, municipality, street and segment codes are copied
				' as unquoted literals from the first lookup, so the street segment, not the
				' Filial key, drives every later join.
				glbSQL = glbSQL & " Where PosicaoLogradouro.cdPais = " & snpEnderecoFilial("cdPais").Value
				glbSQL = glbSQL & " and   PosicaoLogradouro.cdUF = " & snpEnderecoFilial("cdUF").Value
				glbSQL = glbSQL & " and   PosicaoLogradouro.cdMunicipio = " & snpEnderecoFilial("cdMunicipio").Value
				glbSQL = glbSQL & " and   PosicaoLogradouro.cdLogradouro = " & snpEnderecoFilial("cdLogradouro").Value
				' Country, state, municipality and neighbourhood are joined through
				' PosicaoLogradouro rather than Filial, so they describe the located segment.
				glbSQL = glbSQL & " and   PosicaoLogradouro.nrSegmento = " & snpEnderecoFilial("nrSegmento").Value


				glbSQL = glbSQL & " and   Pais.cdPais = PosicaoLogradouro.cdPais"

				glbSQL = glbSQL & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
				glbSQL = glbSQL & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"

				glbSQL = glbSQL & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
				glbSQL = glbSQL & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
				glbSQL = glbSQL & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"

				glbSQL = glbSQL & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
				glbSQL = glbSQL & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
				glbSQL = glbSQL & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
				' The street key is bound again as a literal so Logradouro matches the same street
				' the segment was filtered on.
				glbSQL = glbSQL & " and   Logradouro.cdLogradouro = " & snpEnderecoFilial("cdLogradouro").Value & ")"

				glbSQL = glbSQL & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"

				glbSQL = glbSQL & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
				glbSQL = glbSQL & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
				glbSQL = glbSQL & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
				glbSQL = glbSQL & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
			End If

			' Closing happens only when a branch row was read. With no branch row, glbSQL still
			' holds the Filial query, and the final call runs it again and stores its empty
			' result.
			snpEnderecoFilial.Close()
		End If

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
		End If
	End Sub

	Private Sub Query_3()
		'----------------------------------------------------------------------
		'Seleciona o dependente do funcionario com a maior idade
		'----------------------------------------------------------------------
		glbSQL = "SELECT distinct Dependente.* "
		' DISTINCT applies to the whole row, so only identical rows collapse.
		glbSQL = glbSQL & " ,GrauDependencia.DsGrauDependencia"
		glbSQL = glbSQL & " ,NmPessoa as Nmdependente"
		glbSQL = glbSQL & " ,DtNascimento"
		glbSQL = glbSQL & " ,TpSexo as TpSexoDependente"
		glbSQL = glbSQL & " ,cdTipoDeficiencia"
		glbSQL = glbSQL & " ,cdDeficiente"
		glbSQL = glbSQL & " ,dtRegistro"
		glbSQL = glbSQL & " ,nmCartorio"
		glbSQL = glbSQL & " ,nrFolha"
		glbSQL = glbSQL & " ,nrLivro"
		glbSQL = glbSQL & " ,nrRegistro"
		glbSQL = glbSQL & ",nrCPF"
		glbSQL = glbSQL & ",nrIdentidade"
		glbSQL = glbSQL & ",nmOrgaoIdentidade"
		glbSQL = glbSQL & ",sgEstadoIdentidade"
		glbSQL = glbSQL & ",dtExpedicaoIdentidade"
		' The correlated subquery turns the identity document's country code into its name.
		glbSQL = glbSQL & ",(SELECT nmPais FROM Pais WHERE cdPais = cdPaisIdentidade) as dsPaisIdentidade"
		glbSQL = glbSQL & " From Dependente, Pessoa, GrauDependencia "
		' The dependents are keyed by the employee row's "Pessoa" field. Unqualified columns such
		' as NmPessoa, TpSexo and nrCPF are resolved from the joined tables, since Dependente
		' columns are already included through Dependente.*.
		glbSQL = glbSQL & " WHERE Dependente.cdPessoa = " & snpFuncionarioHabilita("Pessoa").Value
		glbSQL = glbSQL & " AND Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
		glbSQL = glbSQL & " AND Dependente.Cdpessoadependente = Pessoa.cdPessoa"
		' The ascending birth-date order puts the earliest birth date first, so the oldest
		' dependent is the first row a consumer reads.
		glbSQL = glbSQL & " Order by DtNascimento"
		Dim snp As DAORecordset = Nothing
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
		End If
	End Sub
End Module
