' Shows a lookup dialog that lists public goods for one country, one state and one function code,
' and hands the chosen code and description back to the caller. _retornaSQL builds the query text,
' and ConsultaF2 passes it to clsConsultaF2 as a paginated grid search.
Imports SULibrary

Public Class clsBemPublicoTce
    Private Shared Function _retornaSQL(ByVal pCodigoPais As Integer, _
                                        ByVal pCodigoUf As Integer, _
                                        ByVal pCodigoFuncaoBemPublico As Integer) As String
        ' The three integers are placed straight into the WHERE clause, so only goods whose
        ' function belongs to the matching state and function code are returned, sorted by
        ' description.
        Return String.Empty & _
               " SELECT BP.CODIGO, BP.DESCRICAO " & _
               " FROM BEM_PUBLICO_TCE BP " & _
               " INNER JOIN FUNCAO_BEM_PUBLICO_TCE FBP ON(FBP.ID = BP.ID_FUNCAO_BEM_PUBLICO_TCE) " & _
               " INNER JOIN UNIDADEFEDERACAO UF ON(UF.ID = FBP.ID_UNIDADEFEDERACAO) " & _
               " WHERE UF.cdPais = " & CStr(pCodigoPais) & _
               "   AND UF.cdUf = " & CStr(pCodigoUf) & _
               "   AND FBP.CODIGO = " & CStr(pCodigoFuncaoBemPublico) & _
               " ORDER BY BP.DESCRICAO "
    End Function
    Public Shared Sub ConsultaF2(ByVal pFormChamador As SUControls.SUForm, _
                                 ByVal pCodigoPais As Integer, _
                                 ByVal pCodigoUf As Integer, _
                                 ByVal pCodigoFuncaoBemPublico As Integer, _
                                 ByRef pCodigo As Integer, _
                                 ByRef pDescricao As String)
        Dim lConsultaF2 As New clsConsultaF2
        With lConsultaF2
            .TituloConsulta = "Consulta do Bem Público"
            .NomeTabela = String.Empty
            .Retorno = "CODIGO DESCRICAO"
            .SQL = _retornaSQL(pCodigoPais, _
                               pCodigoUf, _
                               pCodigoFuncaoBemPublico)
            .FormChamador = pFormChamador
            .Largura = 7500
            .AdicionaCampoLista("CODIGO", "Código", 10, False, False)
            .AdicionaCampoLista("DESCRICAO", "Descrição", 125, True, False)
            .ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.GridPaginada)
            ' If no row was picked, pCodigo and pDescricao keep the values the caller passed in.
            ' Otherwise the two supRetiraRetorno calls are read in the same order as Retorno, code
            ' first and then description.
            If .ItemSelect <> String.Empty Then
                pCodigo = CInt(supRetiraRetorno())
                pDescricao = supRetiraRetorno()
            End If
        End With
    End Sub
End Class
