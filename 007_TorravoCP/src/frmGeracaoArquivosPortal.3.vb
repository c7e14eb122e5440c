' Clears the form on the first paint after Tag is set to the reset marker, and restores the global
' database settings on unload.
Imports SULibrary.modSULIB

Partial Public Class frmGeracaoArquivosPortal
    Inherits SUControls.SUForm

#Region "FORMATAÇÃO DO FORMULÁRIO"

    Private Sub Form_Paint() Handles Me.Paint

        If Tag = "#LIMPAR#" Then
            ' Tag is reset first so later paints skip the clearing.
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload


        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
        End If
    End Sub

#End Region

End Class
