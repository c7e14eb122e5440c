' Builds the master list of process types that every service call starts from. When integration is
' on, the list comes from the TipoProcesso table; otherwise it comes from a fixed set in code.
' Each call returns a new list, so services can insert or remove entries without touching later
' calls. A second helper reads one modality code back from the table by Id.
Imports MelroNex.Repository


Public Class clsTipoProcessoRepository

    Public Shared Function MontaLista() As List(Of clsTipoProcessoObject)

        Dim lista As New List(Of clsTipoProcessoObject)

        If glbSistema.IntegracaoLC.Integrado Then

            Using query As New clsQuery

                With query

                    .Append("SELECT ID, cdTpProcesso, cdTpModalidade, dsTpProcesso")
                    .Append("  FROM TipoProcesso")
                    ' Ordering by process and then modality keeps combo order stable, with each
                    ' process's modalities listed together.
                    .Append(" ORDER BY cdTpProcesso, cdTpModalidade")

                    .Open()

                    .Iterate(
                        Sub()
                            lista.Add(New clsTipoProcessoObject(query("ID").AsInteger, query("cdTpProcesso").AsShort, query("cdTpModalidade").AsShort, query("dsTpProcesso").AsString))
                        End Sub
                        )

                End With

            End Using
        Else
            lista.Add(New clsTipoProcessoObject(enuTipoProcesso.DispensaPorLimite, enuTipoProcesso.DispensaPorLimite, enuTipoModalidade.Nenhum, "Dispensa por Limite"))
            lista.Add(New clsTipoProcessoObject(enuTipoProcesso.DispensaPorJustificativa, enuTipoProcesso.DispensaPorJustificativa, enuTipoModalidade.Nenhum, "Dispensa por Justificativa"))
            lista.Add(New clsTipoProcessoObject(enuTipoProcesso.Inexigibilidade, enuTipoProcesso.Inexigibilidade, enuTipoModalidade.Nenhum, "Inexigibilidade"))

            lista.Add(New clsTipoProcessoObject(4, enuTipoProcesso.Licitatorio, enuTipoModalidade.Concorrencia, "Concorrência"))
            lista.Add(New clsTipoProcessoObject(5, enuTipoProcesso.Licitatorio, enuTipoModalidade.TomadaPreco, "Tomada de Preço"))
            lista.Add(New clsTipoProcessoObject(6, enuTipoProcesso.Licitatorio, enuTipoModalidade.Convite, "Convite"))
            lista.Add(New clsTipoProcessoObject(7, enuTipoProcesso.Licitatorio, enuTipoModalidade.Concurso, "Concurso"))
            lista.Add(New clsTipoProcessoObject(8, enuTipoProcesso.Licitatorio, enuTipoModalidade.Leilao, "Leilão"))
            lista.Add(New clsTipoProcessoObject(9, enuTipoProcesso.Licitatorio, enuTipoModalidade.AlienacaoBemConcorrencia, "Alienação de Bens (Concorrência)"))
            lista.Add(New clsTipoProcessoObject(10, enuTipoProcesso.Licitatorio, enuTipoModalidade.AlienacaoBemTomadaPreco, "Alienação de Bens (Tomada de Preço)"))
            lista.Add(New clsTipoProcessoObject(11, enuTipoProcesso.Licitatorio, enuTipoModalidade.PregaoEletronico, "Pregão"))

            lista.Add(New clsTipoProcessoObject(12, enuTipoProcesso.Inexigibilidade, enuTipoModalidade.ChamamentoPublico, "Chamamento Público/Credenciamento"))
        End If

        Return lista

    End Function

    ''' <summary>
    ''' Reads cdTpModalidade straight from the table whatever the integration flag; the Integer id
    ''' is formatted into the SQL text.
    ''' </summary>
    Public Shared Function RetornaCodigoModalidade(ByVal id As Integer) As modEnuProcessoLC.enuTipoModalidade

        Return clsSQL.LerValorAsEnum(Of modEnuProcessoLC.enuTipoModalidade)($"SELECT cdTpModalidade FROM TIPOPROCESSO WHERE ID = {id}")

    End Function

End Class
