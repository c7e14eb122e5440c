' Loads idArtigoCaixa, idSequenciaArtigoCaixa and idAutenticacao from ParametrosTesouraria through
' CarregaSQL_Mvto into a new container returned to the caller.
Imports SULibrary
Public Class ParametrosTesourariaDAO

    Public Function ObterParametro() As clsContainer

        Dim lcSQL As String = "SELECT idArtigoCaixa, idSequenciaArtigoCaixa, idAutenticacao FROM ParametrosTesouraria"
        Dim lcDataLocal As New clsContainer

        Call CarregaSQL_Mvto(lcSQL, lcDataLocal, False)

        Return lcDataLocal

    End Function
End Class
