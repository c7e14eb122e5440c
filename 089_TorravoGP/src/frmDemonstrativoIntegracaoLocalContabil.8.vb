' Adds two Friend structures to the form class, one holding a Short and two Strings, the other two
' Shorts.
Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    Friend Structure typColunas
        Public Niveis As Short
        Public Valores As String
        Public Aparece As String
    End Structure

    Friend Structure typTamanhoColunas
        Public Tamanho As Short
        Public Distancia As Short
    End Structure
End Class
