' Saves, reads and clears rows of TIPO_ENSINO_SIOPE in the PA database. Saving goes through a
' clsContainerDB in update-or-insert mode, with DESCRICAO set as the key field. Reading fills a
' TipoEnsinoSiope from a forward-only recordset. Removal runs a delete through a container with no
' key fields set.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class TipoEnsinoSiopeDAO
    Public Function GravarTipoEnsinoSiope(parTipoEnsino As TipoEnsinoSiope) As Boolean

        Dim objContainer As New clsContainerDB

        objContainer.Inicializar("TIPO_ENSINO_SIOPE", enuBancoFinanceira.enuPA, TipoParametro.ODBC)
        objContainer.CampoID = "ID"
        objContainer.CamposChave = "DESCRICAO"
        objContainer.Servico = enumContainerDBServico.enuUpdateInsert

        objContainer("ID").AsInteger = parTipoEnsino.Id
        objContainer("DESCRICAO").AsString = parTipoEnsino.Descricao

        Return objContainer.Executar()

    End Function

    ''' <summary>
    ''' Returns True and sets parRetornoTipoEnsino once the query runs; with no matching row the
    ''' caller receives a new object with Id 0 and empty Descricao. If the query fails or a runtime
    ''' error occurs, it returns False and leaves the ByRef argument as it was.
    ''' </summary>
    Public Function ObterTipoEnsinoPorId(parIdTipoEnsino As Integer, ByRef parRetornoTipoEnsino As TipoEnsinoSiope) As Boolean
        Dim objRs As DAORecordset

        On Error GoTo LIBERA_OBJETOS

        Dim objTipoEnsino As New TipoEnsinoSiope
        Dim stSQL As String

        stSQL = ""
        stSQL = stSQL & " SELECT TES.ID, TES.DESCRICAO"
        stSQL = stSQL & "   FROM TIPO_ENSINO_SIOPE TES"
        stSQL = stSQL & "  WHERE TES.ID = " & parIdTipoEnsino

        If Not supCreateRecordset(stSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ForwardOnly, glbPlataforma, objRs) Then Exit Function
        With objRs
            If Not .EOF Then
                objTipoEnsino.Id = .Item("Id").Value
                objTipoEnsino.Descricao = .Item("Descricao").Value
            End If
        End With

        parRetornoTipoEnsino = objTipoEnsino

        ObterTipoEnsinoPorId = True

LIBERA_OBJETOS:
        objTipoEnsino = Nothing
    End Function

    Public Function RemoverTodosRegistros() As Boolean

        Dim objContainer As New clsContainerDB

        objContainer.Inicializar("TIPO_ENSINO_SIOPE", enuBancoFinanceira.enuPA, TipoParametro.ODBC)
        objContainer.Servico = enumContainerDBServico.enuDelete

        Return objContainer.Executar()

    End Function


End Class
