' Supplies a constant list of TipoFundamentoLegal entries and reports initial-data insertion as
' successful without touching the database.
Imports System
Imports GARMETIX.Financeira.PL.Dominio

Public Class TipoFundamentoLegalDaoMock
    Implements ITipoFundamentoLegalDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function InsereDadosIniciais(db As VBLibrary.DAODatabase) As Boolean Implements ITipoFundamentoLegalDAO.InsereDadosIniciais
        ' Returns True with no effect, so ObterTodos is unaffected by whether this was called.
        Return True
    End Function

    Public Function ObterTodos(db As VBLibrary.DAODatabase) As ICollection(Of TipoFundamentoLegal) Implements ITipoFundamentoLegalDAO.ObterTodos
        ' Five fixed code and name pairs, built anew on each call. They are not in code order,
        ' since 11 comes before 3, so a caller needing order must sort.
        Return New List(Of TipoFundamentoLegal) From {
            New TipoFundamentoLegal(1, "Decreto"),
            New TipoFundamentoLegal(2, "AtoGestor"),
            New TipoFundamentoLegal(11, "ProjetoLei"),
            New TipoFundamentoLegal(3, "Resolucao"),
            New TipoFundamentoLegal(99, "Outros")
        }
    End Function
End Class
