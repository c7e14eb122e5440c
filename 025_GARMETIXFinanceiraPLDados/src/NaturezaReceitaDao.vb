' Reads natureza de receita data for an exercise year through the FC_PPANaturezaReceita table
' function. One method returns a single parent nature, and the other loads code/id pairs into a
' clsContainer.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class NaturezaReceitaDao : Implements INaturezaReceitaDao
    Protected Overridable Sub Dispose(disposing As Boolean)
        If (disposing) Then
        End If
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Joins the given nature's hierarchy rows to their parent natures and keeps parents with
    ''' idOrigemNatureza 1. TOP 1 with the descending code order picks the parent with the highest
    ''' cdNaturezaReceita, and FirstOrDefault yields Nothing when there is none.
    ''' </summary>
    Public Function ObterNaturezaTCE(parIdNaturezaReceitaPPA As Integer, parExercicio As Short, parDataBasePpa As DAODatabase) As NaturezaReceita Implements INaturezaReceitaDao.ObterNaturezaTCE
        Dim strSql As String = "SELECT TOP 1 Natureza.idNaturezaReceita, Natureza.cdNaturezaReceita, Natureza.dsNaturezaReceita" &
            $" FROM FC_PPANaturezaReceita({parExercicio}) Natureza" &
            " INNER Join PPAHierarquiaNaturezaReceita Hierarquia ON (Hierarquia.idNaturezaReceitaPai = Natureza.idNaturezaReceita)" &
            " WHERE Natureza.idOrigemNatureza = 1" &
            $"  AND Hierarquia.idNaturezaReceita = {parIdNaturezaReceitaPPA}" &
            " ORDER BY Natureza.cdNaturezaReceita DESC"

        Dim result = supEnumeraSQL(Of NaturezaReceita)(strSql, 512, parDataBasePpa)

        Return result.FirstOrDefault
    End Function

    Public Function ObterIdNaturezaAno(parAno As Integer, parDataBasePPA As DAODatabase) As clsContainer Implements INaturezaReceitaDao.ObterIdNaturezaAno
        Dim container As New clsContainer

        ' Loads every code/id pair the table function returns for parAno, with no filter.
        Dim strSql As String = $"SELECT  cdNaturezaReceita, idNaturezaReceita  FROM  [dbo].[Fc_ppanaturezareceita]({parAno}) "
        container.LoadFromSQL(strSql, parDataBasePPA, 512, False)
        Return container
    End Function
End Class
