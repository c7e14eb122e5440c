' Records version 5150500 through supAtualizaVersao and AtualizaVersaoEmpresa with no schema
' change; runtime errors end silently.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GP.Comum
Module SchemaUpdate5150500

    Public Sub AtualizaVersao5150500()

        On Error GoTo TrataErro


        If supAtualizaVersao(5150500, 5150500) Then AtualizaVersaoEmpresa(5150500, 5150500)

TrataErro:

    End Sub

End Module
