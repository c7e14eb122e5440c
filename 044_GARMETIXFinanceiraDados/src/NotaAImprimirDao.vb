' Deletes pending print entries from NotaAImprimir on the movement database the caller passes in.
' The rows are picked by form generator, unit, issue year, empenho number and sub-empenho
' sequence.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class NotaAImprimirDAO
    Implements INotaAImprimirDAO

    Public Function Remover(parcdUnidadeGestora As Short,
                            paridFormularioGerador As CodigoImpressaoNotaImprimir,
                            pardtAnoEmissao As Short,
                            parnrEmpenho As String,
                            parnrSequenciaSubEmpenho As Short,
                            parnrSequencia As Integer,
                            parDataBaseMovto As DAODatabase) As Boolean Implements INotaAImprimirDAO.Remover

        Dim sqlRemove As String = " DELETE FROM NotaAImprimir"
        ' The enum is written as its Integer value.
        sqlRemove &= " WHERE idFormularioGerador = " & CInt(paridFormularioGerador)
        sqlRemove &= "   AND cdUnidadeGestora = " & parcdUnidadeGestora
        sqlRemove &= "   AND dtAnoEmissao = " & pardtAnoEmissao
        sqlRemove &= "   AND nrEmpenho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parnrEmpenho)
        sqlRemove &= "   AND nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho

        ' A sequence of 0 or less removes every line of that sub-empenho, while a positive one,
        ' e.g. 3, removes only that line.
        If parnrSequencia > 0 Then
            sqlRemove &= "   AND nrSequencia = " & parnrSequencia
        End If

        Return supExecutaSQL(sqlRemove, 512, parDataBaseMovto)
    End Function

    Public Sub Dispose() Implements INotaAImprimirDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
