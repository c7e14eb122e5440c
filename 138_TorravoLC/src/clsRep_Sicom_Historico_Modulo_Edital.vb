' Loads the history rows recorded for one process from SICOM_HISTORICO_MODULO_EDITAL, joined to
' module, event, feature and user data, and maps each row to a
' clsObj_Sicom_Historico_Modulo_Edital. _retornaSql builds the query text, RetornaHistorico runs
' it through clsSQL and walks the recordset, and IsUltimoHistoricoTransmitido reads just the
' action code of the newest row. Both reading paths order by history ID descending, so the first
' row is always the latest entry.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary
Public Class clsRep_Sicom_Historico_Modulo_Edital

#Region " Structure "

#End Region

#Region " Leitura dos dados "


    ''' <summary>
    ''' Rows come newest first through ORDER BY SHME.ID DESC; with the flag set, TOP 1 is placed
    ''' right after SELECT, so a process with history IDs 10, 11 and 15 yields only row 15.
    ''' </summary>
    Private Shared Function _retornaSql(ByVal pIdProcessoLicitatorio As Integer, ByVal pExibirApenasUltimoHistoricoProcesso As Boolean) As String
        Dim sql As New System.Text.StringBuilder(String.Empty)

        sql.AppendLine(String.Format(" SELECT {0} SHME.ID, SHME.ID_SICOM_MODULO_EDITAL, SHME.ID_PROCESSOLICITATORIO, SHME.ID_TIPO_CADASTRO_LICITACAO_TCE, SHME.ID_SICOM_ACAO_MODULO_EDITAL, ", If(pExibirApenasUltimoHistoricoProcesso, " TOP 1 ", "")))
        sql.AppendLine(" 	   SHME.ID_EVENTO_FUNCIONALIDADE, SHME.ID_FUNCIONALIDADE, SHME.CODIGO_USUARIO, U.nmUsuario AS NOME_USUARIO, SHME.DATA, SHME.HORA, ")
        sql.AppendLine(" 	   EF.CODIGO AS CODIGO_EVENTO_FUNCIONALIDADE, F.CODIGO AS CODIGO_FUNCIONALIDADE, SME.EXERCICIO_REFERENCIA, SME.MES_REFERENCIA, ")
        sql.AppendLine(" 	   SME.SEQUENCIA_REMESSA, SME.SEQUENCIA_REMESSA_EXTERNA ")
        sql.AppendLine(" FROM SICOM_HISTORICO_MODULO_EDITAL SHME ")
        sql.AppendLine(" LEFT JOIN SICOM_MODULO_EDITAL SME ON(SME.ID = SHME.ID_SICOM_MODULO_EDITAL) ")
        sql.AppendLine(" LEFT JOIN EVENTO_FUNCIONALIDADE EF ON(EF.ID = SHME.ID_EVENTO_FUNCIONALIDADE) ")
        sql.AppendLine(" LEFT JOIN FUNCIONALIDADE F ON(F.ID = SHME.ID_FUNCIONALIDADE) ")
        sql.AppendLine(" LEFT JOIN USUARIO U ON(U.cdUsuario = SHME.CODIGO_USUARIO) ")
        sql.AppendLine(String.Format(" WHERE SHME.ID_PROCESSOLICITATORIO = {0} ", pIdProcessoLicitatorio))
        sql.AppendLine(" ORDER BY SHME.ID DESC ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Returns an empty list, never Nothing, both when the query call reports failure and when it
    ''' finds no rows.
    ''' </summary>
    Public Shared Function RetornaHistorico(ByVal pIdProcessoLicitatorio As Integer, Optional ByVal pExibirApenasUltimoHistoricoProcesso As Boolean = False) As List(Of clsObj_Sicom_Historico_Modulo_Edital)
        Dim loRetorno As New List(Of clsObj_Sicom_Historico_Modulo_Edital)

        Dim loRst As DAORecordset = Nothing
        If clsSQL.ConsultaSqlPadrao(_retornaSql(pIdProcessoLicitatorio, pExibirApenasUltimoHistoricoProcesso), loRst, 0) Then
            If loRst.EOF = False Then
                Do While loRst.EOF = False
                    ' The event and feature objects are built from the joined CODIGO columns, not
                    ' from the IDs stored in the history row.
                    Dim loObjEventoFuncionalidade As New clsEventoFuncionalidade(CInt(loRst("CODIGO_EVENTO_FUNCIONALIDADE").Value))
                    Dim loObjFuncionalidade As New clsFuncionalidade(CInt(loRst("CODIGO_FUNCIONALIDADE").Value))

                    loRetorno.Add(New clsObj_Sicom_Historico_Modulo_Edital(CInt(loRst("ID").Value), CInt(loRst("ID_SICOM_MODULO_EDITAL").Value), CInt(loRst("ID_PROCESSOLICITATORIO").Value), CInt(loRst("ID_TIPO_CADASTRO_LICITACAO_TCE").Value),
                                                                           loObjEventoFuncionalidade, loObjFuncionalidade, CInt(loRst("CODIGO_USUARIO").Value), CStr(loRst("NOME_USUARIO").Value), _
                                                                           CDate(loRst("DATA").Value), CStr(loRst("HORA").Value), CInt(loRst("ID_SICOM_ACAO_MODULO_EDITAL").Value), CShort(loRst("EXERCICIO_REFERENCIA").Value), CShort(loRst("MES_REFERENCIA").Value), CInt(loRst("SEQUENCIA_REMESSA").Value), CStr(loRst("SEQUENCIA_REMESSA_EXTERNA").Value)))
                    loRst.MoveNext()
                Loop
            End If
            ' The recordset is closed only on the success branch, after all rows have been read.
            loRst.Close()
            Return loRetorno
        Else
            Return loRetorno
        End If
    End Function

    Public Shared Function IsUltimoHistoricoTransmitido(ByVal pIdProcessoLicitatorio As Integer) As Boolean
        ' True only when the action code of the newest history row for the process equals 2; the
        ' left join keeps that row even without a matching action.
        Return clsSQL.LerValorAsInteger("select TOP 1 A.Codigo from Sicom_Historico_Modulo_Edital H left join Sicom_Acao_Modulo_Edital A on A.ID = H.ID_Sicom_Acao_Modulo_Edital where ID_ProcessoLicitatorio = " & pIdProcessoLicitatorio & " order by H.ID DESC") = 2
    End Function

#End Region

End Class
