' Keeps a year's mapping from source natures to target natures in table DE_PARA_NATUREZA_TCE on
' the movement database. New rows are built by translating both nature keys into integer IDs
' through two dictionaries. Rows are read back as DTOs, and the table can be wiped.
' VerificaUsoDePara decides whether the mapping applies at all.
Imports SULibrary
Imports VBLibrary

Partial Public Class DeParaNaturezaDao
    Implements IDeParaNaturezaDao

    Private Sub InsereDePara(ByVal parNaturezaDe As String, ByVal parNaturezaPara As String)
        ' A row is added only when the source key is known; the target key is looked up without
        ' any check.
        If glfDicionarioNaturezaDE.ContainsKey(parNaturezaDe) Then
            glfTabelaDePara.Data.Insert()
            glfTabelaDePara.Data.FieldByName("ID_NATUREZA_DE").AsInteger = glfDicionarioNaturezaDE.Item(parNaturezaDe)
            glfTabelaDePara.Data.FieldByName("ID_NATUREZA_PARA").AsInteger = glfDicionarioNaturezaPara.Item(parNaturezaPara)
        End If
    End Sub

    Public Function DeletarDeParaAno(parDataBaseMovto As DAODatabase) As Boolean Implements IDeParaNaturezaDao.DeletarDeParaAno


            ' Removes every row in the table, whatever its year, and reports False when the
            ' statement fails.
            If Not supExecutaSQL("DELETE FROM DE_PARA_NATUREZA_TCE", 512, parDataBaseMovto) Then
                Return False
            End If
            Return True

    End Function
        Public Function BuscaDeParaAno(ByVal parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of DeParaNaturezaDTO) Implements IDeParaNaturezaDao.BuscaDeParaAno
        ' Rows whose source ID is zero are left out, and the result is turned into a list before
        ' it is returned.
        Return supEnumeraSQL(Of DeParaNaturezaDTO)("SELECT * FROM DE_PARA_NATUREZA_TCE where ID_NATUREZA_DE  <> 0", 512, parDataBaseMovto).ToList


    End Function

    Public Function VerificaUsoDePara(ByVal parUF As String) As Boolean Implements IDeParaNaturezaDao.VerificaUsoDePara
        ' Only state SP in financial year 2021 uses the mapping; every other pair returns False.
        If (parUF = "SP") AndAlso glbExercicio = 2021 Then
            Return True
        Else
            Return False
        End If
    End Function




    Public Sub Dispose() Implements IDeParaNaturezaDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
