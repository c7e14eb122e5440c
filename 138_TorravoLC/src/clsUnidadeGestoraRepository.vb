' Builds the SQL behind the unidade gestora lookups and loads single records for
' clsUnidadeGestoraService. MontaSQLConsulta returns the text for a picker list that shows only
' the units the current user (glbCdUsuario) is allowed to see. CarregaUnidadeGestora runs a
' similar query for one code but reports permission as a flag instead of filtering on it. Both
' queries take, for each unit, the row with the greatest dtAno that is not after the requested
' year. RetornaCodigoUG_FENRETEC reads the TCE code from a separate table, and the nested classes
' carry the loaded values back to the service.
Imports System.Text
Imports [AS].Comum

Public Class clsUnidadeGestoraRepository

    Shared Function MontaSQLConsulta(dtAno As Short, Optional retornaUGsConsolidadas As Boolean = False) As String

        Dim sql As New StringBuilder
        sql.AppendLine("SELECT UG.dtAno AS dtAno")
        ' The code is returned as text left-padded to four digits, so 12 becomes '0012'. Callers
        ' parse it back into a number.
        sql.AppendLine("     , RIGHT('0000' + Cast(UG.CdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora")
        sql.AppendLine("     , UG.dsUnidadeGestora AS dsUnidadeGestora")
        sql.AppendLine("  FROM UnidadeGestora UG")
        sql.AppendLine(" INNER JOIN PERMISSAOUSUARIOxUG PU")
        sql.AppendLine("    ON PU.cdUnidadeGestora = UG.cdUnidadeGestora")
        sql.AppendLine("   AND PU.cdUsuario = {0}", SULibrary.modSULIB.glbCdUsuario)
        ' The inner join keeps only units for which this user has a permission row flagged -1, the
        ' Visual Basic value of True.
        sql.AppendLine("   AND PU.inPossuiPermissao = -1")
        ' The correlated subquery takes each unit's latest year up to dtAno. For example, a unit
        ' with rows for years 5 and 8 and a dtAno of 7 yields its year-5 row.
        sql.AppendLine(" WHERE UG.dtAno = (SELECT MAX(UG2.dtAno)")
        sql.AppendLine("                     FROM UNIDADEGESTORA UG2")
        sql.AppendLine("                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora")
        sql.AppendLine("                      AND UG2.dtAno <= {0})", dtAno)

        ' Codes of 9990 and above count as consolidated units. They are left out of the list
        ' unless the caller asks for them.
        If Not retornaUGsConsolidadas Then
            sql.AppendLine(" AND UG.cdUnidadeGestora < 9990")
        End If

        sql.AppendLine(" ORDER BY UG.cdUnidadeGestora")

        Return sql.ToString

    End Function

    Public Shared Function CarregaUnidadeGestora(dtAno As Short, cdUnidadeGestora As Short) As clsUnidadeGestora

        Using QRY As clsQuery = clsQuery.NewRaw(vbNullString)
            QRY.Append("SELECT UG.dtAno AS dtAno")
            QRY.Append("     , RIGHT('0000' + Cast(UG.CdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora")
            QRY.Append("     , UG.dsUnidadeGestora AS dsUnidadeGestora")
            ' Because this is a LEFT JOIN, the unit is still found when the user has no permission
            ' row, and inPermissao then becomes 0. ValidaUnidadeGestora can then report a missing
            ' permission instead of "not registered".
            QRY.Append("     , CASE WHEN PU.cdUnidadeGestora IS NOT NULL THEN")
            QRY.Append("         PU.inPossuiPermissao")
            QRY.Append("       ELSE")
            QRY.Append("         0")
            QRY.Append("       END AS inPermissao")
            QRY.Append("  FROM UnidadeGestora UG")
            QRY.Append("  LEFT JOIN PERMISSAOUSUARIOxUG PU")
            QRY.Append("    ON PU.cdUnidadeGestora = UG.cdUnidadeGestora")
            QRY.Append("   AND PU.cdUsuario = {0}", SULibrary.modSULIB.glbCdUsuario)
            QRY.Append(" WHERE UG.dtAno = (SELECT MAX(UG2.dtAno)")
            QRY.Append("                     FROM UNIDADEGESTORA UG2")
            QRY.Append("                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora")
            QRY.Append("                      AND UG2.dtAno <= {0})", dtAno)
            QRY.Append("   AND UG.cdUnidadeGestora = {0}", cdUnidadeGestora)
            QRY.Open()

            ' No row means no version of this code exists up to dtAno, and the caller receives
            ' Nothing.
            If Not QRY.HasRecords Then
                CarregaUnidadeGestora = Nothing
                Exit Function
            End If

            CarregaUnidadeGestora = New clsUnidadeGestora( _
                ano:=QRY.Field("dtAno").AsShort, _
                codigo:=QRY.Field("cdUnidadeGestora").AsShort, _
                descricao:=QRY.Field("dsUnidadeGestora").AsString, _
                possuiPermissao:=QRY.Field("inPermissao").AsBoolean)

        End Using

    End Function

    Friend Shared Function RetornaCodigoUG_FENRETEC(codigo As Short) As Integer
        Dim sql As String

        ' The code is written directly into the statement, and only the first column of the result
        ' is read.
        sql = "SELECT UNIDADE_GESTORA_TCE " & vbNewLine &
              "                                           FROM DADOS_ESFINGE_WEBSERVICE" & vbNewLine &
              "                                          WHERE UNIDADE_GESTORA = " & CInt(codigo)

        ' CarregaUnidadeGestoraSC treats a result of 0 as a TCE code that is not registered.
        RetornaCodigoUG_FENRETEC = clsSQL.LerValorAsInteger(sql)
    End Function

    ''' <summary>
    ''' Read-only snapshot of one loaded unit. Its values are set only by the constructor.
    ''' </summary>
    Public Class clsUnidadeGestora
        Public Sub New(ano As Short, codigo As Short, descricao As String, possuiPermissao As Boolean)
            _Ano = ano
            _Codigo = codigo
            _Descricao = descricao
            _PossuiPermissao = possuiPermissao
        End Sub
        Public ReadOnly Property Ano As Short
        Public ReadOnly Property Codigo As Short
        Public ReadOnly Property Descricao As String
        Public ReadOnly Property PossuiPermissao As Boolean
    End Class

    ''' <summary>
    ''' Pairs a loaded unit with its TCE code, as returned by CarregaUnidadeGestoraSC.
    ''' </summary>
    Public Class clsUnidadeGestoraSC
        Public Property UnidadeGestora As clsUnidadeGestoraRepository.clsUnidadeGestora
        Public Property CodigoUgTCE As Integer
    End Class

End Class
