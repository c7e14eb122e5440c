' Generic repository base in which Inicializa stores a U and returns the instance cast to V, so
' the calls can be chained. InfoArquivo reads that stored value back, so it holds Nothing until
' Inicializa has run.
Option Strict On
Option Explicit On

Imports VB = SULibrary.VBCore
Imports SULibrary.WindowsControls

Public MustInherit Class clsPC_RepositoryBase(Of T, U As clsPC_InfoArquivoBase, V As clsPC_RepositoryBase(Of T, U, V))


    Protected _infoArquivo As clsPC_InfoArquivoBase

    Public Function Inicializa(infoArquivo As U) As V
        Me._infoArquivo = infoArquivo
        ' The cast succeeds only when the concrete object is a V; otherwise CType throws
        ' InvalidCastException.
        Return CType(Me, V)
    End Function

    Protected ReadOnly Property InfoArquivo() As U
        Get
            Return CType(Me._infoArquivo, U)
        End Get
    End Property

    Public MustOverride Function MontaArquivo() As T
    Protected MustOverride Function MontaSql() As String

End Class
