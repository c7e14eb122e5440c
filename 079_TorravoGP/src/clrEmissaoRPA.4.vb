' Closes out a report run by finishing the report, clearing the form fields, and then dropping the
' work table unless the update or simulate option is checked.
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGlbDef

Partial Public Class clrEmissaoRPA
    Inherits SUControlador


    Private Sub FimRelatorio(parNomeTabela As String)
        supFinalizaRelatorio(Nothing)

        LimpaCampos()

        ' The table named by parNomeTabela is dropped only when neither option is checked, and IF
        ' EXISTS lets the drop pass when the table is absent.
        If Not optAtualiza.Checked AndAlso Not optSimula.Checked Then
            supCreateRecordset(String.Format("DROP TABLE IF EXISTS {0}", parNomeTabela),
                                                    128,
                                                    glbDatabaseWork,
                                                    glbDataBaseWorkODBC,
                                                    supCreateTemporaryTable, glbPlataforma)
        End If
    End Sub

End Class
