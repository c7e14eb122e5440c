' Holds the inputs of an MG Anexo 15 report: report code, management unit and group, unit
' description, date range and output path.
Imports System

Public Class RelAnexo15MGDto

    Public Sub New()

    End Sub

    Public Property parCdRelatorio As Short
    Public Property parCdUG As String
    Public Property parinGrupoUG As String
    Public Property pardsUnidadeGestora As String
    Public Property parDataInicial As DateTime
    Public Property parDataFinal As DateTime
    Public Property parCaminhoGeracao As String

End Class
