' Loads and saves the AR integration parameter row. Loading reads the current table or, for a
' given exercise year, the same table in a per-year database, and keeps only the first row. Saving
' prepares the crypto table, optionally checks its integrity, upserts the row keyed by exercise,
' then builds the crypto backup from the written container. BancoDados and ValidaIntegridade only
' affect calls made after they are set.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Dados

Public Class ParametrosARDAO

	Private glfDataBaseCPODBC As DAODatabase
	Private glfValidaIntegridade As Boolean


	Public Sub New()
		' Starts on the shared global connection; BancoDados can replace it before any load or
		' save.
		glfDataBaseCPODBC = glbDataBaseCPODBC
		glfValidaIntegridade = True

	End Sub

	Public WriteOnly Property BancoDados() As DAODatabase
		Set(ByVal Value As DAODatabase)
			glfDataBaseCPODBC = Value
		End Set
	End Property

	Public WriteOnly Property ValidaIntegridade() As Boolean
		Set(ByVal Value As Boolean)
			glfValidaIntegridade = Value
		End Set
	End Property

	Public Function CarregaParametros(ByRef parDados As Torravo.CP.ParametrosARDTO, Optional ByVal parExercicio As Short = 0) As Boolean
		Dim varSQL As String
		Dim varTabelaExercicio As String

		If parExercicio = 0 Then
			' PEGA A TABELA DO EXERCICIO CORRENTE
			varTabelaExercicio = "ParametrosIntegracaoAR"
		Else
			' CARREGA TABELA DO EXERCICIO INFORMADO
			varTabelaExercicio = Trim(Left(glbPrefixoSQL, Len6(glbPrefixoSQL) - 3)) & Trim(Right(CStr(parExercicio), 2)) & "_CPC.dbo.ParametrosIntegracaoAR"
		End If

		varSQL = "SELECT * FROM " & varTabelaExercicio
		' FirstOrDefault leaves parDados as Nothing when the table has no rows, yet the function
		' still returns True, so callers must check parDados themselves.
		parDados = supEnumeraSQL(Of Torravo.CP.ParametrosARDTO)(varSQL, GARMETIX.Financeira.Dominio.enuPlataforma.SQLApenasLeitura, glfDataBaseCPODBC).FirstOrDefault

		CarregaParametros = True
	End Function

	Public Function GravaParametros(ByVal parDados As Torravo.CP.ParametrosARDTO, ByRef parMensagem As String) As Boolean
		Dim varContainer As New clsContainerDB
		Dim varCCrypto As New CP.CriptoGlobal

		If Not varCCrypto.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.PARAMETROS_INTEGRACAO_SELLENOR_AR) Then
			Return False
		End If
		' The check runs only while ValidaIntegridade is True; parMensagem is passed ByRef to
		' ValidacaoIntegridade, and a failed Inicializar returns False without touching it.
		If glfValidaIntegridade AndAlso Not varCCrypto.ValidacaoIntegridade(parMensagem) Then
			' CriptoBD inconsistente
			Return False
		End If

		varContainer.InicializarDB("ParametrosIntegracaoAR", Nothing, glfDataBaseCPODBC, GARMETIX.Financeira.Dominio.enuPlataforma.SQLServer, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Preparacao)
		varContainer.Servico = GARMETIX.Financeira.Dados.enumContainerDBServico.enuUpdateInsert
		' dtExercicio is the key for the update-or-insert, so saving again for the same exercise
		' targets the same key.
		varContainer.CamposChave = "dtExercicio"
		varContainer.Data.FieldByName("dtExercicio").AsInteger = parDados.dtExercicio
		varContainer.Data.FieldByName("idIntegracao").AsInteger = parDados.idIntegracao
		varContainer.Data.FieldByName("idFormaContabilizacao").AsInteger = parDados.idFormaContabilizacao
		varContainer.Data.FieldByName("cdContaReceitaClassificar").AsInteger = parDados.cdContaReceitaClassificar
		varContainer.Data.FieldByName("dsCaminhoArquivoInterface").AsString = parDados.dsCaminhoArquivoInterface
		varContainer.Data.FieldByName("dsCaminho").AsString = parDados.dsCaminho
		varContainer.Data.FieldByName("nrVersao").AsInteger = parDados.nrVersao
		varContainer.Data.FieldByName("cdCredor").AsInteger = parDados.cdCredor
		' The author and timestamp come from the session user and the current date, not from
		' parDados.
		varContainer.Data.FieldByName("cdUsuario").AsInteger = glbcdUsuarioAutentica
		varContainer.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()

		If Not varContainer.Executar Then
			Return False
		End If
		' Executar estrutura de backup a partir do container DB original, gravado no DB principal
		If Not varCCrypto.GeraEstruturaBackupPeloContainerDBOriginalGravado(varContainer) Then
			Return False
		End If

		varContainer = Nothing
		varCCrypto = Nothing

		GravaParametros = True
	End Function

End Class
