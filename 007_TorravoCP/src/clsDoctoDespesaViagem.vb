''' <summary>
''' Deletes the travel-document records linked to one commitment, identified by unit, emission year
''' and number, and optionally by one liquidation sequence. It first selects the matching
''' idDocumentoViagem rows from DocumentoViagemComplementar. For each id it then deletes that
''' complementary row and the transport and beneficiary rows with the same id and unit. The function
''' returns True only when the select and every delete succeed; any failed step exits with the
''' default False.
''' </summary>
Public Class clsDoctoDespesaViagem
    Public Function ExcluiDocumentoViagem(parCdUnidadeGestora As Integer, pardtAnoEmissao As Int16, parnrEmpenho As String, parnrLiquidacao As Integer) As Boolean

        Dim rchk As DAORecordset
        Dim strSQL As String
        Dim lngIdDocumentoViagem As Integer

        strSQL = "SELECT idDocumentoViagem, nrEmpenho FROM DocumentoViagemComplementar"
        strSQL = strSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        strSQL = strSQL & "   AND dtAnoEmissao = " & pardtAnoEmissao
        strSQL = strSQL & "   AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        ' A liquidation number of zero or less adds no sequence filter, so every travel document
        ' of the commitment is selected and deleted.
        If parnrLiquidacao > 0 Then
            strSQL = strSQL & "   AND seqLiquidacao = " & parnrLiquidacao
        End If

        If Not supConsultaSQL(strSQL, 0, glbDataBaseTCODBC, rchk) Then Exit Function
        Do While Not rchk.EOF
            ' The id is taken before the deletes because each delete statement for the three
            ' tables is keyed on it together with the unit.
            lngIdDocumentoViagem = rchk!idDocumentoViagem

            strSQL = "DELETE FROM DocumentoViagemComplementar"
            strSQL = strSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            strSQL = strSQL & "   AND idDocumentoViagem = " & lngIdDocumentoViagem
            If Not supCreateRecordset(strSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.RSTipoForwardOnly, glbPlataforma) Then Exit Function


            strSQL = " DELETE FROM DocumentoViagem_Trasporte "
            strSQL = strSQL & " WHERE IdDocumentoViagem = " & lngIdDocumentoViagem
            strSQL = strSQL & "   AND CDUNIDADEGESTORA = " & parCdUnidadeGestora
            If Not supCreateRecordset(strSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.RSTipoForwardOnly, glbPlataforma) Then Exit Function

            strSQL = " DELETE FROM DocumentoViagem_Beneficiario"
            strSQL = strSQL & " WHERE IdDocumentoViagem = " & lngIdDocumentoViagem
            strSQL = strSQL & "   AND CDUNIDADEGESTORA = " & parCdUnidadeGestora
            If Not supCreateRecordset(strSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.RSTipoForwardOnly, glbPlataforma) Then Exit Function

            ' The cursor keeps walking the rows read by the initial select, even though the
            ' complementary row behind it has just been deleted.
            rchk.MoveNext()
        Loop
        rchk.Close()

        ' Also reached when the select finds no rows, so an empty match counts as success.
        ExcluiDocumentoViagem = True

    End Function

End Class
