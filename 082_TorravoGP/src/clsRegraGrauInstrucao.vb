' Reads the instruction event code from EMPRESA and checks every EventoOcorrencia row of that
' event. Each row whose eSocial education level is null or not accepted for the grauInstr item is
' reported as one error, labelled "cdEvento - dsOcorrencia".
Imports VBLibrary
Imports SULibrary
Class clsRegraGrauInstrucao
    Implements clsRegra

    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rs As DAORecordset
        Dim rs2 As DAORecordset
        Dim util As New clsRegrasUtils

        ' A True return from supCreateRecordset is treated as failure and ends the rule with no
        ' messages; only the first EMPRESA row's cdEventoInstrucao is used.
        If supCreateRecordset("SELECT cdEventoInstrucao FROM EMPRESA", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs2) Then
            Exit Function
        End If

        ' The event rows come from glbDataBaseODBC, while the event code itself came from the
        ' company connection.
        If supCreateRecordset(" SELECT * FROM EventoOcorrencia where cdEvento = " & Val(rs2.Fields("cdEventoInstrucao").Value), 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
            Exit Function
        End If
        ' rs2 is closed only after its value has been placed in the second query's SQL text.
        rs2.Close()

        Do While (Not rs.EOF)

            If IsNull(rs.Fields("cdGrauInstrucaoeSocial").value) Then
                Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("cdGrauInstrucaoeSocial", "EventoOcorrencia", "Grau de Instrução do eSocial") & " está nulo. ", "" & rs.Fields("cdEvento").Value & " - " & rs.Fields("dsOcorrencia").Value)
                itemValidacao.AumentaQuantidadeErros(1)
            Else
                If Not (util.ValorValidoEsocialCampoItem(rs.Fields("cdGrauInstrucaoeSocial").value, "grauInstr", "")) Then
                    Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & util.GetDescricaoCampo("cdGrauInstrucaoeSocial", "EventoOcorrencia", "Grau de Instrução") & " para o eSocial. ", "" & rs.Fields("cdEvento").Value & " - " & rs.Fields("dsOcorrencia").Value)
                    itemValidacao.AumentaQuantidadeErros(1)

                End If
            End If

            rs.MoveNext()
        Loop


    End Function

End Class
