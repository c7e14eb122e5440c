' Blocks keyboard input on masked fields of an indexed control array whose Tag is "inCertidao",
' zeroing the key in both KeyDown and KeyPress; errors go to supTrataErro.
Option Explicit On

Imports System.Environment
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GP.Comum

Partial Public Class frmPortalAtualizaCadastro
    Inherits Torravo.GP.frmBase

#Region "Auto-Generated Controls Event Handlers"

    Private Sub mskCampo_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If mskCampo(Index).Tag = "inCertidao" Then
                ' Zeroing the ByRef key code cancels keys such as Delete, which never reach
                ' KeyPress.
                KeyCode = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub mskCampo_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
        Try
            If mskCampo(Index).Tag = "inCertidao" Then
                ' Zeroing the ByRef character discards what was typed.
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

#End Region

End Class
