' Produces the patrimonial statement for a management unit and date range. It validates the
' request, sets the user, and has the PP routine build a temporary table. The table name is
' returned in "TabelaDemonstrativoPP". The table's columns are then checked, and a silent abort is
' raised with a message in "Retorno" when the table is missing or incomplete.
Option Explicit On
Imports SULibrary.modSUSQL

Public Class clsPP_DemonstrativoPatrimonialService
	Public Shared Sub Executa(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
		Dim nomeTabelaTemp = ""

		ValidaCampos(dados, retorno)
		clsASComponenteService.PreencheUsuario(dados.FieldByName("glbCdUsuario").AsShort)

		If Not retorno.FieldExists("TabelaDemonstrativoPP") Then
			retorno.AddField("TabelaDemonstrativoPP", SULibrary.enuContainerDataType.cftString)
		End If

		' An empty result container gets one row so the field assignment below has a record to
		' write to.
		If retorno.Count = 0 Then
			retorno.Insert()
		End If

		' ConsideraDepreciacao arrives as text, so it must be something CBool accepts, such as
		' "True" or "1". Other text throws, and the command layer reports that as the message.
		Torravo.PP.modDemonstrativoPatrimonial.FunPesquisaDadosDemonstrativoPatrimonialDLL(dados.FieldByName("cdUnidadeGestora").AsInteger, dados.FieldByName("dtInicio").AsDate, dados.FieldByName("dtFim").AsDate, True, False, False, True, nomeTabelaTemp, CBool(dados.FieldByName("ConsideraDepreciacao").AsString))

		' The routine reports failure by leaving the table name empty instead of throwing.
		If String.IsNullOrEmpty(nomeTabelaTemp) Then
			clsASComponenteService.InsereMensagem(retorno, "Retorno", "Não foi possível executar o Demonstratrivo Patrimonial")
			[AS].Comum.modTrataErrosCompat.LancaSilentAbort(Nothing)
		End If

		retorno.FieldByName("TabelaDemonstrativoPP").AsString = nomeTabelaTemp

		Dim arquivo As New SULibrary.clsContainer

		' Only the column layout is needed here; TOP 1 loads the field list without reading the
		' whole table.
		arquivo.LoadFieldsFromSQL("SELECT TOP 1 * FROM " + nomeTabelaTemp, glbDataBaseODBC, 0)

		If Not arquivo.FieldExists("cdItem") OrElse Not arquivo.FieldExists("cdClasseReduzido") OrElse Not arquivo.FieldExists("dtMovimento") OrElse Not arquivo.FieldExists("vlIngresso") OrElse Not arquivo.FieldExists("vlBaixa") OrElse Not arquivo.FieldExists("vlResultadoAvaliacao") OrElse Not arquivo.FieldExists("vlDepreciacao") OrElse Not arquivo.FieldExists("vlItem") OrElse Not arquivo.FieldExists("cdTpBaixa") OrElse Not arquivo.FieldExists("cdTpIngresso") OrElse Not arquivo.FieldExists("cdUG") OrElse Not arquivo.FieldExists("vlEntradaClassificacao") OrElse Not arquivo.FieldExists("vlEntradaLocalizacao") OrElse Not arquivo.FieldExists("vlEntradaLocalizacao") Then
			clsASComponenteService.InsereMensagem(retorno, "Retorno", "Não foi possível executar o demonstratrivo patrimonial.")
			[AS].Comum.modTrataErrosCompat.LancaSilentAbort(Nothing)
		End If
	End Sub

	''' <summary>
	''' Each required request field is checked, with its display label passed for the error message.
	''' </summary>
	Private Shared Sub ValidaCampos(ByVal dados As SULibrary.clsContainer, ByVal retorno As SULibrary.clsContainer)
		clsASComponenteService.ValidaCampo(dados, retorno, "cdUnidadeGestora", "UG")
		clsASComponenteService.ValidaCampo(dados, retorno, "dtInicio", "Data Inicial")
		clsASComponenteService.ValidaCampo(dados, retorno, "dtFim", "Data Final")
		clsASComponenteService.ValidaCampo(dados, retorno, "ConsideraDepreciacao", "Considera Depreciação")
		clsASComponenteService.ValidaCampo(dados, retorno, "glbCdUsuario", "Usuário")
	End Sub
End Class
