' Reads idListaNotaLancDireto from ParametrosImpressao through CarregaSQL_CP and returns the
' filled container to the caller.
Imports SULibrary
Public Class ParametrosImpressaoDAO

    Public Function ObterParametro() As clsContainer

        Dim lcSQL As String = "SELECT idListaNotaLancDireto FROM ParametrosImpressao"
        Dim lcDataLocal As New clsContainer

        Call CarregaSQL_CP(lcSQL, lcDataLocal, False)

        Return lcDataLocal

    End Function
End Class
