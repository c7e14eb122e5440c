' Logs the last global SQL statement and the current runtime error to the shared log file.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCEPR_Versao
    Implements clsTriggerTCE_DB

    Private Sub subTrataErro()

        'Tratamento de Erro
        'Variável global SQL.
        VB6FileMethods.FilePrintLine6(modComum.locFile, glbSQL)

        ' Call before Err is cleared, since it reads the active error.
        VB6FileMethods.FilePrintLine6(modComum.locFile, "Erro: " & Err.Number & " - " & ErrorToString())

    End Sub

End Class
