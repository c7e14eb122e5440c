' A version step derived from clsVersaoBase. Its constructor, AtualizarGPG and
' AtualizarBaseEmpresa are all empty, so running it changes no database.
Imports VB = Microsoft.VisualBasic

Imports GP.Global
Imports GP.DAO

Imports SUControls.SCD

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Comum

Public Class Version21_1_12_6Update
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

End Class
