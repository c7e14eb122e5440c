' Reads and deletes PREVISAO_RECEITA_CONVENIO rows on the DAODatabase the caller passes in. The
' delete returns the Boolean result of supExecutaSQL, while the load fills a clsContainer with
' every row joined to its Receita code and sends load failures to TratamentoExcecoes.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports System.Linq

Public Class PrevisaoReceitaConvenioDAO
    Implements IPrevisaoReceitaConvenioDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Remover(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IPrevisaoReceitaConvenioDAO.Remover

        ' Both keys are numbers appended directly, so every row matching the unit and sequence
        ' pair is removed.
        Dim sSQL As String = " DELETE FROM PREVISAO_RECEITA_CONVENIO"
        sSQL += " WHERE CD_UNIDADE_GESTORA = " & parcdUnidadeGestora
        sSQL += "   AND NR_SEQUENCIA = " & parnrSequencia

        Return supExecutaSQL(sSQL, 512, parDataBaseMovto)

    End Function

    Public Function ObterTodasComReceita(parDataBaseMovto As DAODatabase) As clsContainer Implements IPrevisaoReceitaConvenioDAO.ObterTodasComReceita
        Dim sSQL As String = ""
        Dim ADORecordset As clsContainer = New clsContainer()

        ' The inner join drops any previsao whose ID_RECEITA has no matching Receita row, and
        ' cdReceita is added beside all PREVISAO columns.
        sSQL = "SELECT PREVISAO.*"
        sSQL += "    , Receita.cdReceita"
        sSQL += "  FROM PREVISAO_RECEITA_CONVENIO PREVISAO"
        sSQL += " INNER JOIN Receita ON (Receita.ID = PREVISAO.ID_RECEITA)"

        ' When the load fails, the exception message routine is called; the container is still
        ' returned afterwards if that call returns.
        If Not ADORecordset.LoadFromSQL(sSQL, parDataBaseMovto, 640, False) Then
            Call TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
        End If

        ObterTodasComReceita = ADORecordset

    End Function

End Class
