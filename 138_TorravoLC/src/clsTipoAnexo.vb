' Opens the attachment-type lookup through the shared global query settings, and resolves the TCE
' code linked to an attachment type.
Imports SULibrary

Public Class clsTipoAnexo

    Public Sub ConsultaF2(ByVal pTipoFases As String)

        glbTituloConsulta = "Consulta Tipos de Anexo"
        glbNomeTabela = "TIPO_DOCUMENTO_ANEXO"

        glbCampo = "CD_TIPO_DOCUMENTO @DS_TIPO_DOCUMENTO FK_TIPO_DOCUMENTO_ANEXO_FASE DS_EXTENSAO"
        glbNomeColunas = "[Código] [Descrição] [Tipo] [Extensão]"
        glbTamanhoColunas = "[06] [55] [6] [10]"

        glbRetorno = "CD_TIPO_DOCUMENTO"

        glbSQL = " SELECT T.CD_TIPO_DOCUMENTO, T.DS_TIPO_DOCUMENTO, T.FK_TIPO_DOCUMENTO_ANEXO_FASE, T.DS_EXTENSAO "
        glbSQL &= "  FROM  TIPO_DOCUMENTO_ANEXO T "
        ' pTipoFases is inserted as-is inside IN, so it must be a comma-separated list of phase
        ' codes such as 1,2; an empty value lists every type. The WHERE on TPPai drops types
        ' without a parent phase despite the LEFT JOINs.
        If pTipoFases <> String.Empty Then
            glbSQL &= "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TP ON TP.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_FASE"
            glbSQL &= "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_FASE AS TPPai ON TPPai.PKID = TP.FK_FASE_PAI"
            glbSQL &= " WHERE TPPai.CD_FASE IN (" & pTipoFases & ")"
        End If

        glbConnect = glbDataBaseODBC.Connect

        frmConsultaTabela.Width = 9000

        supConsultaTabela("")

	End Sub


    Public Shared Function RetornaCdTipoDocAnexoTCE(pCdTipoDocAnexo As Integer) As Integer
        Dim Ret As Integer

        Try
            ' COALESCE yields 0 when the type has no TCE link. On an error Ret keeps its default,
            ' so 0 is returned then too.
            Ret = CInt(supValorSQL("SELECT COALESCE(TT.CD_TIPO_DOCUMENTO_ANEXO_TCE,0) AS CD_TIPO_DOCUMENTO_ANEXO_TCE" & vbNewLine & _
                                  "  FROM TIPO_DOCUMENTO_ANEXO T" & vbNewLine & _
                                  "  LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TT" & vbNewLine & _
                                  "    ON TT.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_TCE" & vbNewLine & _
                                  " Where T.CD_TIPO_DOCUMENTO = " & pCdTipoDocAnexo, CInt(0), glbDataBaseODBC, "CD_TIPO_DOCUMENTO_ANEXO_TCE", CInt(0)))
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try

        Return Ret

    End Function

End Class
