' Fills and formats one debt report, either by the 2017-onward path or the older 2015 path.
' GerarRelatorio copies its arguments into class-level fields and sets the number masks. It then
' loads data and, when asked, writes the spreadsheet. InicializaVariaveis is a lighter entry that
' sets only the fields CarregarDados reads, and it supplies a fresh container for them.
' CarregarDados loads into whatever glfclsDividaConsolidada holds, so one of the two entry points
' must set that field first. The header routine depends on glfImprimeSemestral and locLinhaXLS
' being set beforehand.
Option Strict Off
Option Explicit On


Imports GARMETIX.Financeira.Biblioteca
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio.Contabilidade
Imports SULibrary
Imports EnumFinalizador = GARMETIX.Financeira.CP.Aplicacao.FinalizadorRelatorioSIAFI.TipoRelatorio
Imports enumUnidadeGestora = GARMETIX.Financeira.Dominio.DominioConsolidadoUnidadeGestora.UnidadeGestora

Partial Public Class clsSICONFI_RGF_ANEXO02

	'-> locVariaveis para Geração em XLS
	''' <summary>
	''' Writes a three-row header starting at locLinhaXLS and leaves locLinhaXLS three rows further
	''' down. There are 7 columns for half-year layout and 8 for four-month layout.
	''' </summary>
	Public Sub ImprimeXLS_2017_Cabecalho(ByVal parTitulo As String)
		subXLSImprimeCelula(parTitulo, locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "C", XL_FORMATO.XL_GERAL, "", False, 0, "")
		supXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8))
		' The title cell spans columns 1 to 4 across all three header rows, so the title text
		' written above ends up in one merged block.
		supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 4)
		' The exercise-balance banner covers only the period columns: 6 to 7 in half-year mode, or
		' 6 to 8 in four-month mode.
		supXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, IIf(glfImprimeSemestral, 7, 8))
		subXLSImprimeCelula("SALDO DO", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		' The year comes from the global movement date, not from a parameter of this routine.
		subXLSImprimeCelula("SALDO DO EXERCÍCIO DE " & Year(VariaveisGlobais.glbDtMovimento), locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		subXLSPulaLinha(1, locLinhaXLS)
		subXLSImprimeCelula("EXERCÍCIO", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		subXLSImprimeCelula("Até o 1º", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		subXLSImprimeCelula("Até o 2º", locLinhaXLS, 7, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		If glfImprimeSemestral = False Then
			subXLSImprimeCelula("Até o 3º", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		End If
		subXLSPulaLinha(1, locLinhaXLS)
		subXLSImprimeCelula("ANTERIOR", locLinhaXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		If glfImprimeSemestral = False Then 
			subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
			subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 7, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
			subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 8, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		Else 
			subXLSImprimeCelula("Semestre", locLinhaXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
			subXLSImprimeCelula("Semestre", locLinhaXLS, 7, "C", locFonteXLS, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.XlCorPadrao, enuIndiceCores.cyan, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
		End If
		subXLSPulaLinha(1, locLinhaXLS)
		' The row counter has moved down three times by now, so locLinhaXLS - 3 to locLinhaXLS - 1
		' is exactly the header block just written. For example, a start at row 10 gives borders
		' on rows 10 to 12.
		supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 7, 8), XL_BORDAEXTERNA.Xlb_InferiorDireita_Diag, -4138, 0, XL_BORDAINTERNA.Xlb_Todas, -4138)
	End Sub
	Public Function InitDatabase(ByVal parINI As String) As Object
		' The INI argument goes to the global initializer with the other options fixed.
		objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)
	End Function
	Public Sub GerarRelatorio(ByVal parCdUG As String, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parImprimeSemestral As Boolean, ByVal parUGRPPS As String, ByVal parQuadrimestre As Short, ByVal pardsUnidadegestora As String, ByVal parMilhares As Boolean, ByVal parCdRelatorio As Short, ByVal parGeraRelatorio As Boolean, Optional ByVal parDividaConsolidada As SULibrary.clsContainer = Nothing, Optional ByVal parDetalhamentoDividaContratual As SULibrary.clsContainer = Nothing, Optional ByVal parnrSaltoLinhas As Short = 0, Optional ByVal pardsComentario1 As String = "", Optional ByVal pardsComentario2 As String = "", Optional ByVal pardsComentario3 As String = "", Optional ByVal paridImprimeRodape As String = "", Optional ByVal parDivergenciaRCL As SULibrary.clsContainer = Nothing)
		' CShort raises an error on a code that is not numeric or that falls outside the Short
		' range, such as "40000".
		glfCdUG = CShort(parCdUG)
		glfDtMesInicial = pardtMesInicial
		glfDtMesFinal = pardtMesFinal
		glfImprimeSemestral = parImprimeSemestral
		glfUGRPPS = parUGRPPS
		glfGeracaoRelatorio = parGeraRelatorio
		glfCdRelatorio = parCdRelatorio
		glfMilhares = parMilhares
		glfDSUnidadeGestora = pardsUnidadegestora
		glfQuadrimestre = parQuadrimestre
		' Two-month mode is always off on this entry, whatever an earlier InicializaVariaveis call
		' set.
		glfImprimeBimestral = False 
		glfclsDividaConsolidada = parDividaConsolidada
		glfClsDetalhamentoDividaContratual = parDetalhamentoDividaContratual
		glfDivergenciasRCL = parDivergenciaRCL
		' The line counter is reset each time, so repeated runs on one instance do not carry rows
		' over.
		glfContadorLinha = 0

		' The thousands option switches the display mask from two decimals to none and picks the
		' matching spreadsheet format code, 1 or 3.
		If glfMilhares = True Then
			glfLocMilhares = 1000
			locMascara.Value = "###,###,###,###,##0"
			locMascaraXLS = 1
		Else 
			glfLocMilhares = 1
			locMascara.Value = "####,###,###,##0.00"
			locMascaraXLS = 3
		End If
		' Exercises from 2017 onward use the CarregarDados path. Earlier years use the older
		' loader, which always prints its spreadsheet.
		If glbExercicio >= 2017 Then
			Call CarregarDados()
			' Both conditions must hold before printing. Otherwise the data is only loaded into
			' the container for the caller to read.
			If glfGeracaoRelatorio And Not glfEhSistemaIARO Then
				Call ImprimeXLS_2017_Sintetico()
			End If
		Else 
			Call CarregaDados()
			Call ImprimeXLS_2015_Sintetico()
		End If

		' The cursor is set back to default only when the routine reaches this line.
		VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	Public Sub InicializaVariaveis(ByVal parCdUG As Short, ByVal parUGRPPS As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parImprimeSemestral As Boolean, ByVal parImprimeBimestral As Boolean, ByVal parGeracaoRelatorio As Boolean)
		' Each call replaces the container, so data loaded earlier through this instance is no
		' longer referenced by the field.
		glfclsDividaConsolidada = New SULibrary.clsContainer()

		glfCdUG = parCdUG
		glfUGRPPS = parUGRPPS
		glfDtMesInicial = parMesInicial
		glfDtMesFinal = parMesFinal
		glfImprimeSemestral = parImprimeSemestral
		glfImprimeBimestral = parImprimeBimestral
		glfGeracaoRelatorio = parGeracaoRelatorio
	End Sub
	Public Sub CarregarDados()
		' The arguments follow the order of the fields set by InicializaVariaveis or
		' GerarRelatorio. The container returned by the loader is copied into
		' glfclsDividaConsolidada.
		glfclsDividaConsolidada.LoadFromContainer(funCarregaDados_2017(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, glfImprimeSemestral, glfImprimeBimestral, glfGeracaoRelatorio), "", False)
	End Sub

End Class
