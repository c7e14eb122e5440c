' Defines the data shapes for this report's rows and the helpers that write its closing comments
' to a spreadsheet. A typEstruturaNiveis row holds its own four value slots, a prior balance,
' extra slots and an array of typNivelContasContabeis account entries, each of which also has four
' value slots. Clone on each structure replaces the array fields with results from CloneArray6, so
' the copy does not keep the array references that the plain assignment copies. The spreadsheet
' wrappers act only when glfGeracaoRelatorio is set. When it is not, the line-skip wrapper still
' moves the row counter.
Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO02

	''' <summary>
	''' A value of 0 means no operation, 1 means the entry is added and 2 means it is subtracted.
	''' </summary>
	Friend Enum enuRegraOperacao
		'Tab.SICONFI                  'Tab.GEOR
		enuSemOperacao = 0
		enuSomar = 1 'Soma
		enuSubtrair = 2 'SubtraÃ§Ã£o
	End Enum

	Friend Structure typNivelContasContabeis
		Implements System.ICloneable

		''' <summary>
		''' Stays Nothing until InitializeUDT or New(Boolean) runs, because a structure's default
		''' initialisation does not allocate arrays; MarshalAs fixes it at four Currency elements
		''' for interop.
		''' </summary>
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.Currency)> Public Valores() As Decimal
		Public SaldoAnterior As Decimal
		Public cdContaContabil As Integer
		Public Operacao As enuRegraOperacao
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public UsarUGRPPS As Boolean
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public RpNaoProcessado As Boolean
		Public FiltroSQL As String 'Guarda o Filtro SQL da ConfiguraÃ§Ã£o
		Public idNatureza As Short 'Tipo 1 = AÃ§Ã£o, 2 = RP

		Public cdGrupoAssunto As Integer 'Grupo do Assunto
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public lgValoresNegativos As Boolean 'Indica se Ã© para zerar o total dos valores negativos

		''' <summary>
		''' The Boolean is ignored. The constructor exists so that callers get Valores allocated in
		''' the same step.
		''' </summary>
		Public Sub New(ByVal dummyArg As Boolean)
			InitializeUDT()
		End Sub

		Public Sub InitializeUDT()
			' An upper bound of 3 gives indices 0 to 3, the four elements that SizeConst:=4
			' declares.
			ReDim Valores(3)
		End Sub

		Public Function Clone() As typNivelContasContabeis
			' Assigning Me copies every field, including the Valores reference, so that field is
			' replaced on the next line.
			Dim copia As typNivelContasContabeis = Me
			copia.Valores = VBLibrary.VB6Support.CloneArray6(Of Decimal)(Valores, False)
			Return copia
		End Function

		Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
			Return Clone()
		End Function

	End Structure

	Friend Structure typEstruturaNiveis
		Implements System.ICloneable

		Public cdGrupo As String
		Public cdNivel As Short
		Public cdNivelSuperior As Short
		Public dsNivel As String
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public lgUsaBorda As Boolean 'Indica se as celulas desejam borda
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public lgFundoCinza As Boolean 'Indica se o fundo da linha desejada ficara em cinza 13 - Esta opÃ§Ã£o desabilita as duas prÃ³ximas
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public lgApenasDescricao As Boolean 'Neste caso nÃ£o apresentara valor
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public lgAnalitico As Boolean 'Indica que sera tratado para abrir os contas contabeis
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.Currency)> Public Valores() As Decimal
		Public SaldoAnterior As Decimal
		''' <summary>
		''' InitializeUDT does not allocate this array, so it stays Nothing until a caller assigns
		''' it.
		''' </summary>
		Public tabContasContabeis() As typNivelContasContabeis
		Public Operacao As enuRegraOperacao

		''' <summary>
		''' A second set of four value slots, paired with SaldoAdicional.
		''' </summary>
		<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.Currency)> Public ValoresAdicionais() As Decimal
		Public SaldoAdicional As Decimal

		Public idRegistro As String

		Public Sub New(ByVal dummyArg As Boolean)
			InitializeUDT()
		End Sub

		Public Sub InitializeUDT()
			ReDim Valores(3)
			ReDim ValoresAdicionais(3)
		End Sub

		Public Function Clone() As typEstruturaNiveis
			Dim copia As typEstruturaNiveis = Me
			' All three array fields are replaced after the structure assignment. The String
			' fields stay shared, which is harmless because .NET strings are immutable.
			copia.tabContasContabeis = VBLibrary.VB6Support.CloneArray6(Of typNivelContasContabeis)(tabContasContabeis, False)
			copia.Valores = VBLibrary.VB6Support.CloneArray6(Of Decimal)(Valores, False)
			copia.ValoresAdicionais = VBLibrary.VB6Support.CloneArray6(Of Decimal)(ValoresAdicionais, False)
			Return copia
		End Function

		Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
			Return Clone()
		End Function

	End Structure

	Friend Enum enumQuadrosAnexo02
		QUADRO_DIVIDACONSOLIDADA = 1 'Quadro:DÃ­vida Consolidada
		QUADRO_DETALHAMENTODIVIDACONTRATUAL = 2 'Quadro:Detalhamento da DÃ­vida Contratual
	End Enum

	''' <summary>
	''' Prints nothing when glfIdImprimeRodape is "N" or when all three comments are blank after
	''' Trim.
	''' </summary>
	Public Sub ImprimeComentarioFinal()

		If Not glfIdImprimeRodape = "N" Then
			If Not (Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "") Then
				'Se tenho algum comentÃ¡rio final...
				Dim w1 As Short
				' Leaves glfNrSaltoLinhas blank rows before the comments. When that value is 0 the
				' loop does not run.
				For w1 = 1 To glfNrSaltoLinhas
					Call subXLSPulaLinha(1, locLinhaXLS)
				Next
				' Each comment is checked on its own, so blank ones are skipped without leaving an
				' empty row.
				If Not Trim(glfDsComentario1) = "" Then
					Call subXLSImprimeCelula(glfDsComentario1, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
					' Merges the comment's row from column 1 to column 7 when glfImprimeSemestral
					' is set, and to column 8 otherwise.
					Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
					Call subXLSPulaLinha(1, locLinhaXLS)
				End If
				If Not Trim(glfDsComentario2) = "" Then
					Call subXLSImprimeCelula(glfDsComentario2, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
					Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
					Call subXLSPulaLinha(1, locLinhaXLS)
				End If
				If Not Trim(glfDsComentario3) = "" Then
					Call subXLSImprimeCelula(glfDsComentario3, locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
					Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
					Call subXLSPulaLinha(1, locLinhaXLS)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Merges cells only when glfGeracaoRelatorio is True; otherwise it does nothing.
	''' </summary>
	Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
		If glfGeracaoRelatorio Then Call supXLSAgrupaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parOrientacao, parAutoAjustarAltura)
	End Sub

	''' <summary>
	''' When glfGeracaoRelatorio is False, the row counter is still advanced by the increment, so 10
	''' becomes 11, and later row positions come out the same with or without output.
	''' </summary>
	Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)
		If glfGeracaoRelatorio Then
			Call supXLSPulaLinha(parIncremento, parLinha)
		Else
			parLinha += parIncremento
		End If
	End Sub

	''' <summary>
	''' Starts a new page only when generating the report. Otherwise parLinha is left unchanged.
	''' </summary>
	Public Sub subXLSNovaPagina(ByRef parLinha As Integer)
		If glfGeracaoRelatorio Then Call supXLSNovaPagina(parLinha)
	End Sub

End Class
