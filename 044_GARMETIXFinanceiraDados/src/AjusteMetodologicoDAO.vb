' Stores and reads the AJUSTE_METODOLOGICO rows, which Obter looks up by bimester, against the
' DAODatabase passed in. Each method runs one statement whose "?" marks are filled, in order, from
' the arguments that follow it. The reads share the Campos column list.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Grava e lê os ajustes metodológicos de cada bimestre (tabela AJUSTE_METODOLOGICO do banco de
''' movimento).
''' </summary>
Public Class AjusteMetodologicoDAO
    Implements IAjusteMetodologicoDAO

    ''' <summary>
    ''' Unaliased columns shared by both reads.
    ''' </summary>
    Private Const Campos As String = "SELECT ID, BIMESTRE, PAGAMENTO_PRECATORIOS, AJUSTES_RPPS, OUTROS_AJUSTES FROM AJUSTE_METODOLOGICO"

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parAjusteMetodologico As AjusteMetodologico, parDataBaseCPE As DAODatabase) As Boolean Implements IAjusteMetodologicoDAO.Adicionar
        With parAjusteMetodologico
            ' ID is not sent, and the four values follow the column list in order.
            Return supExecutaSQLParametros("INSERT INTO AJUSTE_METODOLOGICO (BIMESTRE, PAGAMENTO_PRECATORIOS, AJUSTES_RPPS, OUTROS_AJUSTES) VALUES (?, ?, ?, ?)",
                                           parDataBaseCPE, .Bimestre, .PagamentoPrecatorios, .AjustesRPPS, .OutrosAjustes)
        End With
    End Function

    Public Function Atualizar(parAjusteMetodologico As AjusteMetodologico, parDataBaseCPE As DAODatabase) As Boolean Implements IAjusteMetodologicoDAO.Atualizar
        With parAjusteMetodologico
            ' The bimester itself can be changed, and Id goes last for the WHERE.
            Return supExecutaSQLParametros("UPDATE AJUSTE_METODOLOGICO SET BIMESTRE = ?, PAGAMENTO_PRECATORIOS = ?, AJUSTES_RPPS = ?, OUTROS_AJUSTES = ? WHERE ID = ?",
                                           parDataBaseCPE, .Bimestre, .PagamentoPrecatorios, .AjustesRPPS, .OutrosAjustes, .Id)
        End With
    End Function

    Public Function Excluir(parId As Integer, parDataBaseCPE As DAODatabase) As Boolean Implements IAjusteMetodologicoDAO.Excluir
        Return supExecutaSQLParametros("DELETE FROM AJUSTE_METODOLOGICO WHERE ID = ?", parDataBaseCPE, parId)
    End Function

    ''' <summary>O ajuste do bimestre; Nothing quando não há.</summary>
    Public Function Obter(parBimestre As Integer, parDataBaseCPE As DAODatabase) As AjusteMetodologico Implements IAjusteMetodologicoDAO.Obter
        ' With no ORDER BY, if several rows share a bimester, the row returned is the first the
        ' database yields.
        Return supEnumeraSQLParametros(Of AjusteMetodologico)(Campos & " WHERE BIMESTRE = ?", parDataBaseCPE, parBimestre).FirstOrDefault
    End Function

    Public Function ObterTodos(parDataBaseCPE As DAODatabase) As List(Of AjusteMetodologico) Implements IAjusteMetodologicoDAO.ObterTodos
        ' The list runs from the lowest bimester to the highest.
        Return supEnumeraSQL(Of AjusteMetodologico)(Campos & " ORDER BY BIMESTRE", 512, parDataBaseCPE).ToList
    End Function

End Class
