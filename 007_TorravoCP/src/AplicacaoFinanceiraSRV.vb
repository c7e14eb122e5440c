''' <summary>
''' Converts between the code and ID of a financial application type and fetches its description.
''' Each of these lookups loads one record through AplicacaoFinanceiraDAO into a SULibrary container
''' and reads a single field from the first row. A failed load and an empty result both fall back to
''' an empty string or zero rather than raising. ConsultaTipoAplicacao instead opens a SULibrary
''' lookup screen, which is configured entirely through shared global settings that must be assigned
''' before supConsultaTabela2 runs.
''' </summary>
Public Class AplicacaoFinanceiraSRV

    Public Function ObterDescricao(ByVal parCodigo As Short) As String
        Dim AplicacaoFinanceiraDAO As New AplicacaoFinanceiraDAO
        Dim rs As New SULibrary.clsContainer

        ObterDescricao = ""

        ' A failed load and a missing row both yield "", so callers cannot tell the two apart.
        If Not AplicacaoFinanceiraDAO.CarregaValores(parCodigo, rs) Then
            ObterDescricao = ""
            Exit Function
        End If

        If Not rs.EOF Then
            ObterDescricao = rs.FieldByName("DESCRICAO").AsString
        End If

    End Function

    Public Function ObterID(ByVal parCodigo As Integer) As Integer
        Dim AplicacaoFinanceiraDAO As New AplicacaoFinanceiraDAO
        Dim rs As New SULibrary.clsContainer

        ObterID = 0

        If Not AplicacaoFinanceiraDAO.CarregaValores(parCodigo, rs) Then
            ObterID = 0
            Exit Function
        End If

        If Not rs.EOF Then
            ObterID = rs.FieldByName("ID").AsInteger
        End If

    End Function

    Public Function ObterCodigo(ByVal parID As Integer) As Integer
        Dim AplicacaoFinanceiraDAO As New AplicacaoFinanceiraDAO
        Dim rs As New SULibrary.clsContainer

        ObterCodigo = 0
        ' Loads by ID, the reverse of ObterID, so these two methods convert between code and ID.
        If Not AplicacaoFinanceiraDAO.CarregaValoresID(parID, rs) Then
            ObterCodigo = 0
            Exit Function
        End If

        If Not rs.EOF Then
            ObterCodigo = rs.FieldByName("CODIGO").AsInteger
        End If

    End Function

    Public Function ConsultaTipoAplicacao(ByRef parCodigo As Short) As Boolean
        Dim dao As New AplicacaoFinanceiraDAO
        ' supConsultaTabela2 reads every global assigned below, so all of them must be set before
        ' it is called.
        SULibrary.modSUSQL.glbConnect = CP.modConstantesGerais.glbDataBasePAODBC.Connect

        SULibrary.modSULIB.glbTituloConsulta = "Tipo de Aplicação Financeira"
        SULibrary.modSULIB.glbNomeTabela = "TIPO_APLICACAO_FINANCEIRA"
        SULibrary.modSULIB.glbCampo = "@CODIGO DESCRICAO"
        SULibrary.modSULIB.glbRetorno = "CODIGO"
        SULibrary.modSULIB.glbSQL = dao.ObterSQL_CarregaValores("") & " ORDER BY CODIGO"
        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbTamanhoColunas = "7 400"

        SULibrary.modSULIB.supConsultaTabela2("SOMENTEPADRAO", SULibrary.modSULIB.glbSQL, 12000, Nothing)

        ' When nothing was selected, parCodigo keeps the value it came in with.
        If SULibrary.modSULIB.glbItemSelect <> "" Then
            parCodigo = SULibrary.modSULIB.glbItemSelect
            ' Clears the shared selection so a later lookup cannot pick up this one's result.
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ConsultaTipoAplicacao = True
        Else
            ConsultaTipoAplicacao = False
        End If
    End Function

End Class
