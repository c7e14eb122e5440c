' Sets up the shared database environment for one of four supply subsystems, chosen from the name
' of the INI file in the path it is given. Inicializa sets the executing subsystem and opens its
' ODBC connections through module-level globals. It also selects the default database, stores an
' optional DAO workspace and loads client data. Opening happens only for the first active
' connection, and Finaliza closes everything once the shared counter falls back to zero. Every
' instance therefore shares the same databases, and each Inicializa should be paired with one
' Finaliza.
Imports [AS].Comum
Imports SULibrary.JalbeniaInfra
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic

<System.Runtime.InteropServices.ProgId("TorravoSuprimentos.SuprimentosAmbiente"), VBLibrary.VB6Object("TorravoSuprimentos.SuprimentosAmbiente")> Public Class SuprimentosAmbiente
	Inherits SULibrary.JalbeniaInfra.ObjetoRemoto
	Implements SULibrary.JalbeniaInfra.IAmbiente


	''' <summary>
	''' Indices 1 to 4 match the EBancos values (LC=1, PP=2, CM=3, AF=4); slot 0 of glbBancoDados is
	''' never filled, so 0 and anything outside the range yield Nothing.
	''' </summary>
	Private ReadOnly Property IAmbiente_This(ByVal parIndice As Short) As IBancoDados Implements IAmbiente.this
		Get
			If parIndice >= 1 AndAlso parIndice <= 4 Then
				IAmbiente_This = glbBancoDados(parIndice)
			Else
				IAmbiente_This = Nothing
			End If
		End Get
	End Property

	Private Sub IAmbiente_Inicializa(parCaminho As String, Optional ByRef parTransacao As Object = Nothing) Implements IAmbiente.Inicializa
		Dim Dlg As Object
		Dim versao As Decimal

		Dlg = New clsRotinas


		glbGenericas.ModoGrafico = True

		glbDiasPreservaLogSeguranca = 1

		' InStr matches the INI name anywhere in the path. If none of the four names appears, no
		' routines are initialised and glbSistemaExecutor keeps whatever value it already had.
		If InStr(1, parCaminho, "PPCETIL.INI") > 0 Then
			glbSistemaExecutor = EBancos.ePP

			If Not glbRotinas.Inicializa(clsSistema.SistemaPP.IdentificadorSistema, clsVersaoSistema.Sistema) Then
				Throw New Exception("Não foi possível inicializar as rotinas.")
			End If

			glbGenericas.CodigoIdentificadorSistema = clsSistema.SistemaPP.IdentificadorSistema
			glbnmSistema = "PP - Patrimônio Público"
		ElseIf InStr(1, parCaminho, "LCCETIL.INI") > 0 Then
			glbSistemaExecutor = EBancos.eLC

			If Not glbRotinas.Inicializa(clsSistema.SistemaLC.IdentificadorSistema, clsVersaoSistema.Sistema) Then
				Throw New Exception("Não foi possível inicializar as rotinas.")
			End If

			glbGenericas.CodigoIdentificadorSistema = clsSistema.SistemaLC.IdentificadorSistema
			glbnmSistema = "LC - Licitações e Contratos"
		ElseIf InStr(1, parCaminho, "CMCETIL.INI") > 0 Then
			glbSistemaExecutor = EBancos.eCM

			If Not glbRotinas.Inicializa(clsSistema.SistemaCM.IdentificadorSistema, clsVersaoSistema.Sistema) Then
				Throw New Exception("Não foi possível inicializar as rotinas.")
			End If

			glbGenericas.CodigoIdentificadorSistema = clsSistema.SistemaCM.IdentificadorSistema
			glbnmSistema = "CM - Compras e Materiais"
		ElseIf InStr(1, parCaminho, "AFCETIL.INI") > 0 Then
			glbSistemaExecutor = EBancos.eAF

			If Not glbRotinas.Inicializa(clsSistema.SistemaAF.IdentificadorSistema, clsVersaoSistema.Sistema) Then
				Throw New Exception("Não foi possível inicializar as rotinas.")
			End If

			glbGenericas.CodigoIdentificadorSistema = clsSistema.SistemaAF.IdentificadorSistema
			glbnmSistema = "AF - Administração de Frotas"
		End If

		' The counter is shared by every instance, so only the first caller opens databases; later
		' callers reuse the connections already open.
		glbConexoesAtivas_DLL = glbConexoesAtivas_DLL + 1

		If glbConexoesAtivas_DLL = 1 Then
			' A trailing "|" is appended so a single path still splits into two elements. "a.ini"
			' gives ("a.ini",""), UBound 1, single connection; "a|b|c|d" gives five elements,
			' UBound 4, multi-database mode.
			Dim partes() As String = VBLibrary.VB6Methods.Split6(parCaminho & "|", "|", -1, CompareMethod.Binary)
			Select Case VBLibrary.VB6ArrayMethods.UBound6(partes, 1)
				Case 1
					subInicializaConexao(partes(0))
				Case Else
					subInicializaConexaoMultiBD(partes)
			End Select
		End If

		' This runs on every call, including those that skipped opening, so each caller's default
		' database follows the current executor.
		Select Case glbSistemaExecutor
			Case EBancos.ePP
				glbDataBaseODBC = glbDataBasePPODBC
			Case EBancos.eLC
				glbDataBaseODBC = glbDataBaseLCODBC
			Case EBancos.eCM
				glbDataBaseODBC = glbDataBaseCMODBC
			Case EBancos.eAF
				glbDataBaseODBC = glbDataBaseAFODBC
		End Select


		If Not (parTransacao Is Nothing) Then
			If TypeOf parTransacao Is VBLibrary.DAOWorkspace Then
				glbWorkSpaceTransacao = CType(parTransacao, VBLibrary.DAOWorkspace)
			End If
		End If

		versao = supRetornaVersao()
		glbPlataforma = 2
		glbDiasPreservaLogSeguranca = 1

		' This must come after glbDataBaseODBC is set, because the client queries run against it.
		Call sugCarregaDadosCliente()

		Call clsInicializacaoSistema.Inicializa()
	End Sub

	''' <summary>
	''' Creates all four wrappers so Finaliza can disconnect each slot, but opens only the
	''' executor's database. It uses the "ODBC32" type and stores the connection in the slot
	''' numbered by its EBancos value.
	''' </summary>
	Public Sub subInicializaConexao(parParametro As String)
		Dim contador As Integer

		For contador = 1 To 4
			glbBancoDados(contador) = New BancoDadosDao
		Next


		Select Case glbSistemaExecutor
			Case EBancos.ePP
				If supAbreBancoDadosODBC(parParametro, "ODBC32", glbDataBasePPODBC) Then
					glbBancoDados(2).ObjetoNativo = glbDataBasePPODBC

					' In DAO, a QueryTimeout of 0 disables the timeout, so long reports are not
					' cut off.
					glbDataBasePPODBC.QueryTimeout = 0
				End If
			Case EBancos.eLC
				If supAbreBancoDadosODBC(parParametro, "ODBC32", glbDataBaseLCODBC) Then
					glbBancoDados(1).ObjetoNativo = glbDataBaseLCODBC

					glbDataBaseLCODBC.QueryTimeout = 0
				End If
			Case EBancos.eCM
				If supAbreBancoDadosODBC(parParametro, "ODBC32", glbDataBaseCMODBC) Then
					glbBancoDados(3).ObjetoNativo = glbDataBaseCMODBC

					glbDataBaseCMODBC.QueryTimeout = 0
				End If
			Case EBancos.eAF
				If supAbreBancoDadosODBC(parParametro, "ODBC32", glbDataBaseAFODBC) Then
					glbBancoDados(4).ObjetoNativo = glbDataBaseAFODBC

					glbDataBaseAFODBC.QueryTimeout = 0
				End If
		End Select
	End Sub

	''' <summary>
	''' Paths are positional in the order LC, PP, CM, AF; the loop stops before the last element,
	''' which is the empty piece left by the appended "|".
	''' </summary>
	Private Sub subInicializaConexaoMultiBD(parArray() As String)
		Dim lcCaminho As String = "", ppCaminho As String = "", cmCaminho As String = "", afCaminho As String = ""
		Dim contador As Short

		For contador = 0 To UBound(parArray) - 1
			If contador = 0 Then lcCaminho = parArray(contador)
			If contador = 1 Then ppCaminho = parArray(contador)
			If contador = 2 Then cmCaminho = parArray(contador)
			If contador = 3 Then afCaminho = parArray(contador)
		Next

		For contador = 1 To 4
			glbBancoDados(contador) = New BancoDadosDao
		Next

		' Each open is nested in the previous one, so a failure stops the chain. If PP fails, CM
		' and AF stay as wrappers without a native database.
		If supAbreBancoDadosODBC(lcCaminho, "ODBC", glbDataBaseLCODBC) Then
			glbBancoDados(1).ObjetoNativo = glbDataBaseLCODBC

			glbDataBaseLCODBC.QueryTimeout = 0
			If supAbreBancoDadosODBC(ppCaminho, "ODBC", glbDataBasePPODBC) Then
				glbBancoDados(2).ObjetoNativo = glbDataBasePPODBC

				glbDataBasePPODBC.QueryTimeout = 0

				If supAbreBancoDadosODBC(cmCaminho, "ODBC", glbDataBaseCMODBC) Then
					glbBancoDados(3).ObjetoNativo = glbDataBaseCMODBC

					glbDataBaseCMODBC.QueryTimeout = 0
					If supAbreBancoDadosODBC(afCaminho, "ODBC", glbDataBaseAFODBC) Then
						glbBancoDados(4).ObjetoNativo = glbDataBaseAFODBC
						glbDataBaseAFODBC.QueryTimeout = 0
					End If
				End If
			End If
		End If
	End Sub

	Private Sub IAmbiente_Finaliza() Implements IAmbiente.Finaliza
		Dim contador As Integer

		glbConexoesAtivas_DLL = glbConexoesAtivas_DLL - 1

		' Using <= 0 also tears down when Finaliza is called more times than Inicializa.
		If glbConexoesAtivas_DLL <= 0 Then
			For contador = 1 To 4
				If Not glbBancoDados(contador) Is Nothing Then
					' Close errors are swallowed so that Desconecta and clearing the slot still
					' run for every populated slot.
					Try
						Select Case contador
							Case 1
								If Not glbDataBaseLCODBC Is Nothing Then glbDataBaseLCODBC.Close()

							Case 2
								If Not glbDataBasePPODBC Is Nothing Then glbDataBasePPODBC.Close()

							Case 3
								If Not glbDataBaseCMODBC Is Nothing Then glbDataBaseCMODBC.Close()

							Case 4
								If Not glbDataBaseAFODBC Is Nothing Then glbDataBaseAFODBC.Close()

						End Select
					Catch
					End Try

					glbBancoDados(contador).Desconecta()
					glbBancoDados(contador) = Nothing
				End If
			Next contador
		End If
	End Sub

End Class
