' Stand-in for the suite's communication server (the COM server "CetilComServer.Servidor"), which is
' not to be had here: the legal-texts integration creates it before each command and calls none of
' its members (the commands go through clsIntegrador), so it only has to be there.
''' <summary>The communication server as CreateObject6("CetilComServer.Servidor") finds it.</summary>
<VBLibrary.VB6Object("CetilComServer.Servidor")>
Public Class ServidorComunicacao
End Class
