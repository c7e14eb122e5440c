' Holds the module-level state shared by every environment and command instance. This includes the
' four DAO connections, the IBancoDados slots indexed by EBancos, the active-connection counter
' and the client data. The structures mirror Win32 layouts, with 32-bit Integer handles.
Option Explicit On
''' <summary>
''' These values double as indices into glbBancoDados, so changing a value moves its slot.
''' </summary>
Public Enum EBancos
	eLC = 1
	ePP = 2
	eCM = 3
	eAF = 4
End Enum

Public Structure PROCESS_INFORMATION
	Dim hProcess As Integer
	Dim hThread As Integer
	Dim dwProcessID As Integer
	Dim dwThreadID As Integer
End Structure

Public Structure RECT
	Dim Left As Integer
	Dim Top As Integer
	Dim Right As Integer
	Dim Bottom As Integer
End Structure

Public Structure STARTUPINFO
	Dim cb As Integer
	Dim lpReserved As String
	Dim lpDesktop As String
	Dim lpTitle As String
	Dim dwX As Integer
	Dim dwY As Integer
	Dim dwXSize As Integer
	Dim dwYSize As Integer
	Dim dwXCountChars As Integer
	Dim dwYCountChars As Integer
	Dim dwFillAttribute As Integer
	Dim dwFlags As Integer
	Dim wShowWindow As Short
	Dim cbReserved2 As Short
	Dim lpReserved2 As Integer
	Dim hStdInput As Integer
	Dim hStdOutput As Integer
	Dim hStdError As Integer
End Structure

Public Structure POINTAPI
	Dim X As Integer
	Dim Y As Integer
End Structure

Public Structure MSG
	Dim hWnd As Integer
	Dim message As Integer
	Dim wParam As Integer
	Dim lParam As Integer
	Dim time As Integer
	Dim pt As POINTAPI
End Structure

Module modSuprimentosServicos

	''' <summary>
	''' A fixed two-character buffer for the state code read in sugCarregaDadosCliente.
	''' </summary>
	Public glbUF As New VBLibrary.VB6FixedString(2)

	Public Const VERSAO_COMPATIVELPP As Integer = 5150508

	Public glbcdUsuarioAutentica As Short

	Public glbnmPrefeitura As String = ""
	Public glbnrLicencaCliente As String = ""

	Public glbDataBaseLCODBC As VBLibrary.DAODatabase
	Public glbDataBasePPODBC As VBLibrary.DAODatabase
	Public glbDataBaseAFODBC As VBLibrary.DAODatabase
	Public glbDataBaseCMODBC As VBLibrary.DAODatabase

	Public glbConexoesAtivas_DLL As Integer

	''' <summary>
	''' Declared with upper bound 4, giving five elements; only slots 1 to 4 are used.
	''' </summary>
	Public glbBancoDados(4) As SULibrary.JalbeniaInfra.IBancoDados
	Public glbSistemaExecutor As EBancos

	''' <summary>
	''' Reads the client name and serial from the first Parametros row, then the UF value. A zero
	''' return from supCreateRecordset means success, and the UF query runs only if the first query
	''' succeeded. An empty recordset leaves the previous values untouched.
	''' </summary>
	Public Sub sugCarregaDadosCliente()
		Dim rscliente As VBLibrary.DAORecordset

		If SULibrary.modSUSQL.supCreateRecordset("Parametros", 0, Nothing, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SomenteLeitura, SULibrary.modSUSQL.glbPlataforma, rscliente) = 0 Then
			If Not rscliente.EOF Then
				glbnmPrefeitura = CStr(rscliente!nmPrefeitura.Value)
				glbnrLicencaCliente = CStr(rscliente!nrSerie.Value)
			End If

			rscliente.Close()

			If SULibrary.modSUSQL.supCreateRecordset("SELECT dsValor FROM ParametrosGerais WHERE dsChave = 'UF'", 0, Nothing, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SomenteLeitura, SULibrary.modSUSQL.glbPlataforma, rscliente) = 0 Then
				If Not rscliente.EOF Then
					glbUF.Value = CStr(rscliente!dsValor.Value)
				End If

				rscliente.Close()
			End If
		End If
	End Sub

End Module
