' Describes one filter condition on a column: the column name, a comparison operator and a value.
' The value is stored as text whatever the column's data type. The strings start empty, and
' Operador starts at the enum's zero value until it is set.
Imports System.Runtime.InteropServices
Imports SULibrary

<ProgId("asGridPaginadaP.clsAS_FiltroColuna")>
<VBLibrary.VB6Object("asGridPaginadaP.clsAS_FiltroColuna")>
Public Class clsAS_FiltroColuna

    Private glfNomeColuna As String = ""
    Private glfOperador As enuContainerComparisonOperator
    Private glfValor As String = ""

    Public Property NomeColuna() As String
        Get
            Return glfNomeColuna
        End Get
        Set(ByVal pValue As String)
            glfNomeColuna = pValue
        End Set
    End Property

    Public Property Operador() As enuContainerComparisonOperator
        Get
            Return glfOperador
        End Get
        Set(ByVal pValue As enuContainerComparisonOperator)
            glfOperador = pValue
        End Set
    End Property

    Public Property Valor() As String
        Get
            Return glfValor
        End Get
        Set(ByVal pValue As String)
            glfValor = pValue
        End Set
    End Property

End Class
