Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Module VersionUpgrader

    Public Sub AtualizaVersao5090100()

        glbDtRef = LeDataReferencia()
        '------------------------------------------------------------------------------------------------------------------
        'Para atualizar as tabelas de versão é necessário executar esta rotina para atualizar a versão do cliente
        '------------------------------------------------------------------------------------------------------------------

        On Error GoTo L_Erro

        If modSULIB.supAtualizaVersao(5090100, 5090100) Then
            If AtualizaVersaoEmpresa(5090100, 5090100) Then
                ' Leaving here skips the error message below; only success of both the shared and
                ' company steps reaches this line.
                Exit Sub
            End If
        End If

' Also reached when either step returns False without raising an error.
L_Erro:
        VB6Methods.MsgBox6(modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

End Module
