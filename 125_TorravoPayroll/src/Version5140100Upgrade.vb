' Only records version 5140100 through supAtualizaVersao and AtualizaVersaoEmpresa without
' changing the schema; a False result or error shows the translated message.
Imports SULibrary
Imports VBLibrary

Module Version5140100Upgrade
    Public Sub AtualizaVersao5140100()

        On Error GoTo TrataErro

        If supAtualizaVersao(5140100, 5140100) Then

            If AtualizaVersaoEmpresa(5140100, 5140100) Then
                Exit Sub
            End If

        End If

TrataErro:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub
End Module
