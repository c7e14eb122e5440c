' Builds the full path of CPODBC.INI for a fiscal year. It reads the folder configured in
' PARAMETROSINTEGRACAOLCCP for that year and idIntegracao 2, then appends the file name.
Imports SULibrary

Public Class clsIntegracaoCPRepository
    Public Shared Function RetornaCaminhoCP(anoExercicio As Short) As String
        Dim pathDBF As String = Global.AS.Comum.clsSQL.LerValorAsString(String.Format("SELECT dsCaminho 
                                                      FROM PARAMETROSINTEGRACAOLCCP 
                                                      WHERE dtAnoExercicio = {0} 
                                                        AND idIntegracao = 2", anoExercicio))

        If Not supAmbienteDesktop() Then
            ' Outside the desktop environment the configured folder is discarded and replaced by
            ' the year's subfolder under supCaminhoAplicacao, so the database query is still run
            ' but its result is unused.
            pathDBF = IO.Path.Combine(supCaminhoAplicacao, anoExercicio.ToString)
        End If

        Return IO.Path.Combine(pathDBF, "CPODBC.INI")
    End Function
End Class
