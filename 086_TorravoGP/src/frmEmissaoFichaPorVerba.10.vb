' Declares a Friend record type nested in the form that groups a short code, descriptions, a short
' calculation type and a Double amount.
Option Strict Off
Option Explicit On

Imports GP.DAO

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase
#Region "Declaração de Variaveis"

    Friend Structure typFormadora
        Dim cdVerba As Short
        Dim DsVerba As String
        Dim tpCalculo As Short
        ''' <summary>
        ''' Held as a String, while the numeric amount is kept separately in Valor.
        ''' </summary>
        Dim vlComplemento As String
        Dim dsComplemento As String
        Dim Valor As Double
    End Structure
#End Region 'Fim da declaração de Variaveis

End Class
