' Writes the edited termination-penalty and default text of the current cDados contract row back
' to the CONTRATO table, then logs the change against the given menu.
Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

    Public Sub AtualizaManutencaoContratoTceMg(ByVal pMenu As Object)
        ' Only these two text columns change, matched by the integer PKID; the texts pass through
        ' StringToSQL before being placed in the statement.
        Global.[AS].Comum.clsSQL.ExecutaSemConversao(
            "" &
            " UPDATE CONTRATO SET " &
            String.Format(" dsMultaRescisoria = {0} ,", Global.[AS].Comum.clsSQL.StringToSQL(cDados.Fields("dsMultaRescisoria").AsString, False)) &
            String.Format(" dsInadimplencia = {0} ", Global.[AS].Comum.clsSQL.StringToSQL(cDados.Fields("dsInadimplencia").AsString, False)) &
            String.Format(" WHERE PKID = {0} ", cDados.Fields("PKID").AsInteger)
        )

        ' The log also names identifying fields that are not updated, and always records the
        ' instrument type as the literal 1.
        Global.[AS].Comum.clsSQL.LogAtualizacao(pMenu,
                                      String.Format(
                                      "Alt Contrato - dtAnoInstrumentoContratual = {0}; nrInstrumentoContratual = {1}; tpInstrumentoContratual = {2} ; cdUnidadeGestora = {3}; dsMultaRescisoria = {4}; dsInadimplencia = {5};",
                                      cDados.Fields("dtAnoInstrumentoContratual").AsInteger, cDados.Fields("nrInstrumentoContratual").AsInteger, 1S, cDados.Fields("cdUnidadeGestora").AsInteger,
                                      cDados.Fields("dsMultaRescisoria").AsString, cDados.Fields("dsInadimplencia").AsString))
    End Sub

End Class
