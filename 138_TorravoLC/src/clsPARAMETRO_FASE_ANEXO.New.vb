Imports SULibrary

Partial Public Class clsPARAMETRO_FASE_ANEXO

    ''' <summary>
    ''' Loads the document type tied to a routine phase (its PARAMETRO_FASE_ANEXO row: ID and
    ''' IMPEDITIVO) with the type's code and description (TIPO_DOCUMENTO_ANEXO) and the phase's
    ''' caption given. False, the object left as it was, when the routine has no such row.
    ''' </summary>
    Public Function Inicializa(ByVal pIdRoteiroFuncTipoAnexo As Short, ByVal pIdTipoDocumentoAnexo As Short, ByVal pDsFase As String) As Boolean
        Dim lrecDados As DAORecordset = Nothing
        If Not supConsultaSQLParametros("SELECT P.ID, P.IMPEDITIVO, T.CD_TIPO_DOCUMENTO, T.DS_TIPO_DOCUMENTO" &
                                        "  FROM PARAMETRO_FASE_ANEXO P" &
                                        "  LEFT JOIN TIPO_DOCUMENTO_ANEXO T ON T.PKID = P.ID_TIPO_DOCUMENTO_ANEXO" &
                                        " WHERE P.ID_ROTEIRO_FUNC_TIPO_ANEXO = ? AND P.ID_TIPO_DOCUMENTO_ANEXO = ?",
                                        glbDataBaseODBC, lrecDados, pIdRoteiroFuncTipoAnexo, pIdTipoDocumentoAnexo) Then Return False
        Try
            If lrecDados.EOF Then Return False
            glfID = CInt(lrecDados.Fields("ID").Value)
            glfID_ROTEIRO_FUNC_TIPO_ANEXO = pIdRoteiroFuncTipoAnexo
            glfID_TIPO_DOCUMENTO_ANEXO = pIdTipoDocumentoAnexo
            glfIMPEDITIVO = Not IsDBNull(lrecDados.Fields("IMPEDITIVO").Value) AndAlso CBool(lrecDados.Fields("IMPEDITIVO").Value)
            glfCD_TIPO_DOCUMENTO = CShort(Val(lrecDados.Fields("CD_TIPO_DOCUMENTO").Value & ""))
            glfDS_TIPO_DOCUMENTO = lrecDados.Fields("DS_TIPO_DOCUMENTO").Value & ""
            glfDS_FASE = pDsFase
            Return True
        Finally
            lrecDados.Close()
        End Try
    End Function

End Class
