' A version step derived from clsVersaoBase. AtualizarGPG is empty, and AtualizarBaseEmpresa calls
' a private AtualizarCampoClassifReservaVaga whose body is empty, so running it changes no
' database.
Imports VB = Microsoft.VisualBasic

Imports GP.Global
Imports GP.DAO

Imports SUControls.SCD

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Comum

Public Class Version21_1_13_2Update
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizarCampoClassifReservaVaga()
    End Sub

    Private Sub AtualizarCampoClassifReservaVaga()

    End Sub

End Class
