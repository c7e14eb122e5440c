' Handles start-up when the command line carries the "(Informações Gerenciais)" marker.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Module modINICIOIG

    Public Function InicioChamaIG_IG() As Short

        ' Verifica se o programa foi executado pelo IG.

        If InStr(Command(), "(Informações Gerenciais)") > 0 Then

            glbGenericas.MDI = mdiPrincipal
            DenifirFundoTelaHomologacao()
            If Not funChamadaIGOk() Then

                VB6Methods.MsgBox6("ERRO - Os Parametros de Inicialização não são válidos", vbCritical, Nothing)

            End If

            ' Returns -1 whenever the marker is present, even after a failed call. Without the
            ' marker, the result stays 0.
            Return True

        End If

    End Function

End Module
