''' <summary>
''' Sets every nonzero IN_UTILIZA_CP in SIOPE_PARAMETRO to -1, so a stored 1 becomes -1 while 0
''' stays 0. The GPG step is empty.
''' </summary>
Public Class SiopeParameterUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Atualiza_ParametroSIOPE()
    End Sub
    Public Sub Atualiza_ParametroSIOPE()
        Dim strSql As String
        strSql = "UPDATE SIOPE_PARAMETRO SET  IN_UTILIZA_CP = -1 WHERE IN_UTILIZA_CP <> 0"
        funExecutaSQLEx(strSql, 128, glbDatabaseEmpresaODBC)
    End Sub
End Class
