Option Strict Off
Option Explicit On

Imports Torravo.Comum
Imports SULibrary
Imports System.Data.OleDb

Partial Public Class clrCalculoValeTransp
    Inherits SUControlador

    ' **********************************************************************************
    '  Rotinas da classe
    ' **********************************************************************************

    Public Sub cmdCancela_Click()

        '*** Esta rotina cancela o processamento normal da rotina principal marcando a
        '*** variavel binária que controla se deve ou não continuar o processamento.

        Try

            If Not glfProcessando Then Exit Sub

            ' -1 is the Boolean True value as a Short, so the main routine sees cancellation
            ' requested.
            glfCancelaCalculo = -1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

End Class
