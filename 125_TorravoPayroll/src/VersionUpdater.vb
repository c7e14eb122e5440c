' Runs two update steps for version 5140300 and shows a critical message unless both succeed.
Imports SULibrary
Imports VBLibrary.VB6Methods

Friend Module VersionUpdater

    Public Sub AtualizaVersao5140300()

        On Error GoTo TrataErro

        If supAtualizaVersao(5140300, 5140300) Then
            If AtualizaVersaoEmpresa(5140300, 5140300) Then
                Exit Sub
            End If
        End If

' Reached on a raised error, or when either step returns False.
TrataErro:
        Call MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

End Module
