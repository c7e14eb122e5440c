' Looks up standardized posting sets: one function opens a search screen dated the end of the
' current exercise year, the other reads one set's description and idCLP into a container.
Imports Torravo
Imports Torravo.CP

Module modConsultasDLL

    ''' <summary>
    ''' Consulta todos os Conjuntos de lançamento padronizado (Tabela de {PPAConjuntoLancamentoPadronizado} para uma deter. CLP)
    ''' </summary>
    Function fugConsultaCLP(ByRef parRetorno As Integer) As Boolean
        ' parRetorno is ByRef so the screen's selection reaches the caller.
        Return New CP.frmArgumentosPesquisaCLP_LCP().MostraTela(1, "31/12/" & glbExercicio, parRetorno)
    End Function

    Public Function fugRetornaCLP(ByVal parValor As Integer) As SULibrary.clsContainer

        Dim vSQLString As String

        ' The subquery keeps only the newest dtVigencia among rows with idSituacao = 0, so a set
        ' without such rows yields an empty container.
        vSQLString = "SELECT dsConjuntoLancamento, idCLP" &
                     "  FROM PPAConjuntoLancamentoPadronizado A" &
                     " WHERE idConjuntoLancamento = " & parValor &
                     "   AND dtVigencia = (SELECT MAX(dtVigencia) " &
                     "                       FROM PPAConjuntoLancamentoPadronizado B " &
                     "                      WHERE A.idConjuntoLancamento = B.idConjuntoLancamento " &
                     "                        AND idSituacao = 0 )"

        Dim vContainer As New SULibrary.clsContainer
        CP.modContainer.CarregaSQL_PA(vSQLString, vContainer, False)
        Return vContainer

    End Function


End Module
