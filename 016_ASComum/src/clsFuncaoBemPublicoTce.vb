' Shows a paged F2 lookup of codes and descriptions from FUNCAO_BEM_PUBLICO_TCE for one country
' and state, matched through a join to UNIDADEFEDERACAO, and returns the chosen code and
' description through ByRef parameters.
Imports SULibrary
Imports SUControls

Public Class clsFuncaoBemPublicoTce

	''' <summary>
	''' Both codes are Integers turned to text with CStr, so only digits and a sign reach the
	''' filter; rows are sorted by description.
	''' </summary>
	Private Shared Function _retornaSQL(pCodigoPais As Integer, pCodigoUf As Integer) As String
		Return String.Empty & " SELECT FBP.CODIGO, FBP.DESCRICAO " &
		       " FROM FUNCAO_BEM_PUBLICO_TCE FBP " &
		       " INNER JOIN UNIDADEFEDERACAO UF ON(UF.ID = FBP.ID_UNIDADEFEDERACAO) " &
		       " WHERE UF.cdPais = " & CStr(pCodigoPais) &
		       "   AND UF.cdUf = " & CStr(pCodigoUf) &
		       " ORDER BY FBP.DESCRICAO "
	End Function

	Public Shared Sub ConsultaF2(pFormChamador As SUForm, pCodigoPais As Integer, pCodigoUf As Integer, ByRef pCodigo As Integer, ByRef pDescricao As String)
		Dim consulta As New clsConsultaF2() With {
			.TituloConsulta = "Consulta da Função do Bem Público",
			.NomeTabela = String.Empty,
			.Retorno = "CODIGO DESCRICAO",
			.SQL = _retornaSQL(pCodigoPais, pCodigoUf),
			.FormChamador = pFormChamador,
			.Largura = 7500
		}

		consulta.AdicionaCampoLista("CODIGO", "Código", 10, False, False)
		consulta.AdicionaCampoLista("DESCRICAO", "Descrição", 125, True, False)
		consulta.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)

		' With nothing selected, both ByRef arguments keep their values; otherwise the two
		' supRetiraRetorno calls are made in the order CODIGO, DESCRICAO listed in Retorno, and
		' CInt throws if the first value is not numeric.
		If consulta.ItemSelect <> String.Empty Then
			pCodigo = CInt(supRetiraRetorno())
			pDescricao = supRetiraRetorno()
		End If
	End Sub
End Class
