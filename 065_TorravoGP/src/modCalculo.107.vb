' Runs an SQL template with a number filled into its {0} placeholder and returns the resulting
' recordset, retrying once with 1 when calculation type 3 finds no rows.
Imports VB = Microsoft.VisualBasic
Imports SULIB = SULibrary.modSULIB
Imports Torravo.GP.modRotinasComExcessao

Partial Public Module modCALCULO

    Private Function subSqlMovimentoVariavel(pglbSQL As String, pglcTipoCalculo As Short, pglcSqHabilitacao As Short) As VBLibrary.DAORecordset

        Dim rs As VBLibrary.DAORecordset

        Try

            Call funConsultaSQLEx(String.Format(pglbSQL, pglcSqHabilitacao), 0, glbDatabaseEmpresaODBC, rs)

            ' Only calculation type 3 retries an empty result, using 1 in place of
            ' pglcSqHabilitacao; other types return the empty recordset.
            If pglcTipoCalculo = 3 AndAlso rs.RecordCount <= 0 Then

                Call funConsultaSQLEx(String.Format(pglbSQL, 1), 0, glbDatabaseEmpresaODBC, rs)

            End If

            subSqlMovimentoVariavel = rs

        Catch ex As Exception

            ' After showing the error, the function returns Nothing.
            Call SULIB.supSMsgBox(SULIB.supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

End Module
