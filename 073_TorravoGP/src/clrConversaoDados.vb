' Converts imported data into the company database. The shown routine rewrites one person's
' address from a fixed-column text record held in class fields. The record in locLinha and the
' keys Loccdpessoa, loccdPais, loccdUf and locCdMunic must be set before AlteraEnderecoPessoa
' runs, because it takes no parameters and reads them directly. Queries go through the shared
' glbSQL string and glbSnapShot recordset, so each call overwrites what they held before.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador

	Private locRegistro As VB6FixedString
	Private DriveAtual As Object
	Private locTabela As DAOTableDef
	Private locField As DAOField
	Private locIndice As DAOIndex
	Private LocMatriculaAux As Integer
	Private LocContrAux As Integer
	Private LocMatricAntAux As Integer
	Private LocContrAntAux As Integer
	Private locArquivotxt As Object
	Private snpFuncionario As DAORecordset
	Private loccdMunicipio As Double
	Private LocSgEstado As String
	Private LocNmMunicipio As String
	Private LocX As Integer
	Private LocNivelGRPS As Short
	Private LocConverteuMunic As Boolean
	Private LocEscala() As typEscala
	Private TabelaVerbas() As typQualquer
	Private TabelaBases() As typQualquer
	Private locContador As Short
	Private LocContador1 As Short
	Private LocCancela As Boolean
	Private LocLinhaBase As String
	Private LocLinhaLanc As String
	Private snpWork As DAORecordset
	Private Loccdpessoa As Double
	Private locCdPessoaAux As Double
	Private LocMatricAux As Integer
	''' <summary>
	''' Current input line, read by absolute position: the routine takes the neighbourhood name at
	''' column 2064, the street at column 3002 and the two postal-code parts at columns 88 and 865.
	''' </summary>
	Private locLinha As String
	Private locSQL As String
	Private snpFilial As DAORecordset
	Private LocNivel1 As VB6FixedString
	Private LocNivel2 As VB6FixedString
	Private LocNivel3 As VB6FixedString
	Private LocNrFichaRegistro As Integer
	Private locMunicipio As Boolean
	Private locBanco As Boolean
	Private snpWk As DAORecordset
	Private ArrayPersonalizacao() As Short
	Private locNroRegistro As Double
	Private locInicio As Double
	Private locCdVinculoEmpregaticio As Short
	Private locVerbaDependente() As typQualquer
	Private ArrayMunicipio() As typMunicipio
	Private ArrayMunicipioWork() As typMunicipio
	Private ArrayUF() As typMunicipio
	Private ArrayBanco() As typQualquer
	Private LocPathDataBase As String
	Private LocUtilizaFerias As VB6FixedString
	Private locVersaoPar As String
	Private LocPriVinculo As Short
	Private snpInstalacaoValeTransporte As DAORecordset
	Private locDigito As Short
	Private LoccdMatricula As Integer
	Private locSqcontrato As Short
	Private loccdTipoTransporte As Short
	Private locErro As Boolean
	Private Const locVersao As String = "014"
	Private LocCalcDig As Short
	Private snpTabelaValida As DAORecordset
	Private snpTabelaValida1 As DAORecordset
	Private locClone As String
	Private LocnrFuncionariosNaoInc As Double
	Private Locin4Nivel As VB6FixedString
	Private snpSindicato As DAORecordset
	Private snpVinculo As DAORecordset
	Private snpHorario As DAORecordset
	Private snpTurno As DAORecordset
	Private snpAdmissao As DAORecordset
	Private snpDesligamento As DAORecordset
	Private snpAgenteNocivo As DAORecordset
	Private snpCargo As DAORecordset
	Private snpEmpresa As DAORecordset
	Private LocProventos As Double
	Private LocVantagens As Double
	Private LocDescontos As Double
	Private LocExcluiFuncionarios As Boolean
	Private LocQtDep0() As Short
	Private locPesos As Double
	Private locInDVResto As Short
	Private LocLocalNumera As Short
	Private LocMaiorNivelLot As Short
	Private locCdPessoaDep As Double
	Private locSeqDep As Short
	''' <summary>
	''' Together with loccdPais and locCdMunic, identifies the municipality under which
	''' neighbourhoods are searched for and created.
	''' </summary>
	Private loccdUf As Short
	Private locCdMunic As Double
	Private loccdPais As Short
	Private glfHistorico As clsHistorico
	Private locString As String
	Private locdtNBCASP As String
	Private locdtCompetencia_Maior As String
	Private glfGerando As Boolean

	''' <summary>
	''' Returns False as soon as the neighbourhood lookup or insert fails; otherwise returns whether
	''' the address update succeeded.
	''' </summary>
	Private Function AlteraEnderecoPessoa() As Boolean
		Dim logRet As Boolean
		Dim locRet As Short

		' A blank neighbourhood name skips the lookup and leaves locRet at its default of 0, so
		' the later update writes cdBairro = 0.
		If Trim(Mid(locLinha, 2064, 50)) <> "" Then
			' Alterar estes dados somente se a nova tabela esta preenchida
			locRet = CodigoBairro()

			' checar se o bairro ja existe
			glbSQL = "Select * from Bairro"
			glbSQL = glbSQL & " where cdPais =" & supConverteNumeroFormatoAmericano(loccdPais)
			glbSQL = glbSQL & "   and cdUF = " & loccdUf
			glbSQL = glbSQL & "   and cdMunicipio = " & locCdMunic
			' The name match ignores case because both sides are upper-cased; quotes in the name
			' are doubled so the SQL string literal stays intact.
			glbSQL = glbSQL & "   and ucase(nmBairro) = """ & supDuplicaAspas(UCase(Trim(Mid(locLinha, 2064, 50)))) & """"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Return False
			If glbSnapShot.EOF Then
				locSQL = "INSERT INTO Bairro ("
				locSQL &= "cdPais, "
				locSQL &= "cdUf, "
				locSQL &= "cdMunicipio, "
				locSQL &= "cdBairro, "
				locSQL &= "NmBairro) "
				locSQL &= "VALUES ("
				locSQL &= supConverteNumeroFormatoAmericano(loccdPais)
				locSQL &= ", " & loccdUf
				locSQL &= ", " & locCdMunic
				locSQL &= ", " & locRet
				' Only the first 30 characters of the 50-column name field are stored in the new
				' row.
				locSQL &= ", """ & supDuplicaAspas(Trim(Mid(locLinha, 2064, 30))) & """"
				locSQL &= ")"
				If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then Return False
			Else
				locRet = CShort(glbSnapShot("cdBairro").Value)
			End If
			glbSnapShot.Close()
		End If

		' Alterar a pessoa com novo endereco
		glbSQL = "UPDATE EnderecoPessoa SET "
		glbSQL = glbSQL & "cdPessoa = " & supConverteNumeroFormatoAmericano(Loccdpessoa)
		glbSQL = glbSQL & ", DsEndereco = """ & supDuplicaAspas(Converte_TextoC(Mid(locLinha, 3002, 50))) & """"
		glbSQL = glbSQL & ", cdBairro = " & locRet
		' The postal code is built by joining the 5-column part and the 3-column part, for example
		' 12345 and 678 give 12345678.
		glbSQL = glbSQL & ", CdCep = " & VB6Methods.Format6(Mid(locLinha, 88, 5), "00000", 0, 0) & VB6Methods.Format6(Mid(locLinha, 865, 3), "000", 0, 0)
		glbSQL = glbSQL & " WHERE "
		glbSQL = glbSQL & "CdPessoa = " & Loccdpessoa
		' The address update runs whether or not a neighbourhood was looked up or inserted.
		logRet = True
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbAppendOnly, glbPlataforma) Then logRet = False

		Return logRet
	End Function

End Class
