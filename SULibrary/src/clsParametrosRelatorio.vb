''' <summary>The parameters the program keeps for a report (the ParametrosRelatorio row of its code).</summary>
Public Class clsParametrosRelatorio

    ''' <summary>The document type the report is published as in the document management (0 for none).</summary>
    Public Property tpDocumentoGD As Integer

    ''' <summary>Reads the report's parameters from the program's database (none kept: all zero).</summary>
    Public Sub Carrega(ByVal parCodigoRelatorio As Integer)
        tpDocumentoGD = CInt(If(modSUSQL.supValorSQLParametros("SELECT tpDocumentoGD FROM ParametrosRelatorio WHERE cdRelatorio = ?", Nothing, parCodigoRelatorio), 0))
    End Sub
End Class
