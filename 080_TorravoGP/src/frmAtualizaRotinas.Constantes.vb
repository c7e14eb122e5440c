Imports SULibrary

Partial Friend Class frmAtualizaRotinas

    ' The kind of recordset that the update steps of this screen pass to supCreateRecordset by
    ' the bare name Tabela (the table's statements and the check of the server's databases); the
    ' module modATUALIZA's private field of that name is not it.
    Private Const Tabela As TipoRecordset = TipoRecordset.RS_ABRIR_TABELA

End Class
