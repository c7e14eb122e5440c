' Sets the treasury movement date in the ParametrosTesouraria table with one UPDATE run on the
' caller's database object.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class ParametrosTesourariaDAO
    Implements IParametrosTesourariaDAO

    Public Sub Dispose() Implements IParametrosTesourariaDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function AtualizaDataMovimento(pardtMovimento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosTesourariaDAO.AtualizaDataMovimento
        ' There is no WHERE clause, so every row of the table receives the date.
        Return supExecutaSQL("UPDATE ParametrosTesouraria SET dtMovimentoTesouraria =" & fugAjustaConsultaSQLComData(pardtMovimento), 512, parDataBaseMovto)
    End Function

End Class
