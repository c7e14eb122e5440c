' Wraps FatoGeradorDAO for single-code lookups and a selection dialog, and maps a superávit flag
' to a fato gerador code. Lookups pass the code as a one-item list, so they see the same active
' vigência in force that the DAO query selects. ConsultaFatoGerador sets the glb* dialog globals
' before calling supConsultaTabela2, then reads and clears glbItemSelect afterwards.
Imports SULibrary
Imports VBLibrary

Public Class FatoGeradorSRV

    Friend Enum enuFatoGerador
        enuFatoGerador_Provisao = 1
        enuFatoGerador_Devido = 2
    End Enum

    Public Function CarregaValoresCodigo(parCodigo As Short, ByRef parDados As clsContainer) As Boolean
        Dim myDAO As New FatoGeradorDAO
        ' CStr(CInt(5)) gives "5", a one-item code list; a code of 0 or below yields no rows
        ' because the query also requires CODIGO > 0.
        Dim ret = myDAO.CarregaValores(CStr(CInt(parCodigo)), parDados)
        Return ret
    End Function

    Public Function ObterValorContaCorrente(paridSuperavitFinanceiro As String) As Integer
        ' P maps to 1 and F to 2 through enuFatoGerador; any other value, including an empty
        ' string, gives 0.
        If paridSuperavitFinanceiro = "P" Then
            Return enuFatoGerador.enuFatoGerador_Provisao
        ElseIf paridSuperavitFinanceiro = "F" Then
            Return enuFatoGerador.enuFatoGerador_Devido
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the ID of the loaded row as text, or Nothing when loading fails.
    ''' </summary>
    Public Function ObterID(parCodigo As Short) As String
        Dim vgrfrnDAO As New FatoGeradorDAO
        Dim vgrfrnsDados As clsContainer

        If vgrfrnDAO.CarregaValores(CStr(CInt(parCodigo)), vgrfrnsDados) Then
            Return CStr(vgrfrnsDados.FieldByName("ID").AsInteger)
        End If
        vgrfrnsDados = Nothing
    End Function

    ''' <summary>
    ''' Same single-code load, returning DESCRICAO, or Nothing when loading fails.
    ''' </summary>
    Public Function ObterDescricao(parCodigo As Short) As String
        Dim vgrfrnDAO As New FatoGeradorDAO
        Dim vgrfrnsDados As clsContainer

        If vgrfrnDAO.CarregaValores(CStr(CInt(parCodigo)), vgrfrnsDados) Then
            Return vgrfrnsDados.FieldByName("DESCRICAO").AsString
        End If
        vgrfrnsDados = Nothing
    End Function

    Public Function ConsultaFatoGerador(ByRef parCodigo As Integer) As Boolean
        Dim vgrSQL As String = ""
        Dim myDAO As New FatoGeradorDAO

        ' An empty code list yields the unfiltered query, so the dialog lists every active code in
        ' its current vigência.
        vgrSQL = myDAO.ObterSQL_CarregaValores("")

        glbConnect = glbDataBasePAODBC.Connect

        ' These globals configure the dialog: glbRetorno names the column handed back, and
        ' glbNomeColunas and glbTamanhoColunas pair up by position, giving Código width 7 and
        ' Descrição width 40.
        glbCampo = "@CODIGO DESCRICAO"
        glbRetorno = "CODIGO"

        glbTituloConsulta = "Fato Gerador da Contribuição"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"

        supConsultaTabela2("SOMENTEPADRAO", vgrSQL, 0, Nothing)
        ' A non-empty glbItemSelect marks a selection. Its returned value goes through Val and
        ' CInt into parCodigo, and glbItemSelect is then reset so a later consultation does not
        ' see this choice. With no selection, parCodigo is left unchanged and the result is False.
        If glbItemSelect <> "" Then
            parCodigo = CInt(Val(supRetiraRetorno()))
            ConsultaFatoGerador = True
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Function

End Class
