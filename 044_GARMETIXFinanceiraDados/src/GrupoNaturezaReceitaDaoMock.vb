' Returns revenue-nature groups for a nature id, always at least one. Every call gets the
' MultasJurosDividaAtivaValoresOriginarios group, and only id 2 also adds Juros. So ObterTodos(2)
' has two items and ObterTodos(1) has one, all described as Grupo.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class GrupoNaturezaReceitaDaoMock : Implements IGrupoNaturezaReceitaDao

#Region "IDisposable"

    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Function ObterTodos(paridNaturezaReceita As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of GrupoNaturezaReceita) Implements IGrupoNaturezaReceitaDao.ObterTodos
        Dim lista As New List(Of GrupoNaturezaReceita)
        lista.Add(New GrupoNaturezaReceita With {.Codigo = enuCodigoGruposAssuntoPlano.MultasJurosDividaAtivaValoresOriginarios, .Descricao = "Grupo"})
        If paridNaturezaReceita = 2 Then
            lista.Add(New GrupoNaturezaReceita With {.Codigo = enuCodigoGruposAssuntoPlano.Juros, .Descricao = "Grupo"})
        End If
        Return lista
    End Function

End Class
