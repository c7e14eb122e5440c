Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Module modGPLIB



	' ====================================================================
	' Nome: ConsultaTabelaDeCampo
	' ATENÇÃO.: urgência, fora das especificações - não revisado nem depurado
	' --------------------------------------------------------------------
	' Objetivo: Consultar em um sistema do usuário os dados ou uma tabela
	' Parâmetro: ptpCadastro (entrada), pnrCampo (entrada)
	' ====================================================================
	Public Sub ConsultaTabelaDeCampo(ptpCadastro As String, pnrCampo As String)
		' Pointer value 11 is the VB6 hourglass, shown until the dialog closes.
		VBLibrary.VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

		glbTituloConsulta = "Tabela de Campo"
		glbNomeTabela = "VariavelTabelaCampo"

		' Each bracketed field pairs by position with a header in the column names.
		glbCampo = "[cdTabelaCampo][dsTabelaCampo]"
		glbTamanhoColunas = ""
		glbNomeColunas = "[Código] [Descrição]"
		' The chosen row's cdTabelaCampo is returned.
		glbRetorno = "cdTabelaCampo"

		'retorno sql para acessar variaveis locais

		glbSQL = "Select cdTabelaCampo, dsTabelaCampo from " & "VariavelTabelaCampo where cdVariavelTipo = '" & Replace(ptpCadastro, "'", "''") & "' and nrVariavelCampo = '" & Replace(pnrCampo, "'", "''") & "'"


		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		' The lookup dialog reads every glb setting assigned above, so they must all be set before
		' this call.
		supConsultaTabela("", Nothing)

		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

	End Sub

End Module
