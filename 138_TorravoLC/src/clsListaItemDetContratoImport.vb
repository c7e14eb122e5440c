' A list of imported contract detail items whose default order is the sequence in which they were
' imported.
Imports [AS].Comum

Public Class clsListaItemDetContratoImport
    Inherits clsListaObj(Of clsItemDetContratoImport)

    Public Sub New()
        MyBase.New(New List(Of clsItemDetContratoImport))
    End Sub

    Public Overrides Sub OrdenaPadrao()
        Me.glpLista = Me.glpLista.OrderBy(Function(x) x.SequenciaImportacao).ToList
    End Sub

End Class
