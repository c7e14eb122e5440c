' Checks every row of the Escala table for problems that would block its eSocial submission. Each
' problem adds one report message and one error to itemValidacao. Each row is first parsed into a
' new clsEscalaTrabalho from its dsConteudo and nrDias columns to detect an all-zero schedule.
' Three coded columns then go through the same two-step test: a null value is reported as null,
' and otherwise clsRegrasUtils.ValorValidoEsocialCampoItem must accept it for the matching eSocial
' item. Problems add up instead of stopping the scan, so one row can add up to four errors.
Imports VBLibrary
Imports SULibrary

Class clsRegraEscalaHorarioEmpregador
    Implements clsRegra

    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim sSql As String
        Dim util As New clsRegrasUtils
        Dim rs As DAORecordset

        sSql = " SELECT * FROM Escala "

        ' The rows are read only when supCreateRecordset returns False; a True return skips the
        ' whole scan and no message is produced.
        If Not supCreateRecordset(sSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then

            Do While (Not rs.EOF)

                ' A fresh object per row keeps one schedule's parsed state from carrying into the
                ' next row.
                Dim escala As New clsEscalaTrabalho

                ' IsEscalaZerada is asked only after Parse has loaded this row's dsConteudo and
                ' nrDias into the object.
                escala.Parse(rs.Fields("dsConteudo").Value, rs.Fields("nrDias").Value)
                If escala.IsEscalaZerada Then
                    ' Every message for this row is tagged with "CdEscala - DsEscala" so the
                    ' report points at the schedule to fix.
                    Relatorio.AdicionarMensagemRelatorio("Escala de trabalho zerada", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If

                ' The null check comes first so ValorValidoEsocialCampoItem only receives a real
                ' value; for example, a row with a null cdRegimeJornada adds one error here and
                ' skips the item lookup.
                If IsNull(rs.Fields("cdRegimeJornada").Value) Then
                    Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("cdRegimeJornada", "Escala", "Regime de Jornada") & " está nulo.", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                Else
                    ' tpRegJor names the eSocial item the code must belong to; the two checks
                    ' below follow the same pattern with tpJornada and tmpParc.
                    If Not (util.ValorValidoEsocialCampoItem(rs.Fields("cdRegimeJornada").Value, "tpRegJor", "")) Then
                        Relatorio.AdicionarMensagemRelatorio("Campo " & util.GetDescricaoCampo("cdRegimeJornada", "Escala", "Regime de Jornada") & " sem informação cadastrada. ", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                        itemValidacao.AumentaQuantidadeErros(1)

                    End If
                End If

                If IsNull(rs.Fields("cdTpRegJor").Value) Then
                    Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("cdTpRegJor", "Escala", "Tipo de Jornada") & " está nulo. ", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                Else
                    If Not (util.ValorValidoEsocialCampoItem(rs.Fields("cdTpRegJor").Value, "tpJornada", "")) Then
                        Relatorio.AdicionarMensagemRelatorio("Campo " & util.GetDescricaoCampo("cdTpRegJor", "Escala", "Tipo de Jornada") & " sem informação cadastrada. ", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                        itemValidacao.AumentaQuantidadeErros(1)

                    End If
                End If

                If IsNull(rs.Fields("tmpParc").Value) Then
                    Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("tmpParc", "Escala", "Contrato em Tempo Parcial") & " está nulo. ", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                Else
                    If Not (util.ValorValidoEsocialCampoItem(rs.Fields("tmpParc").Value, "tmpParc", "")) Then
                        Relatorio.AdicionarMensagemRelatorio("Campo " & util.GetDescricaoCampo("tmpParc", "Escala", "Contrato em Tempo Parcial") & " sem informação cadastrada. ", "" & rs.Fields("CdEscala").Value & " - " & rs.Fields("DsEscala").Value)
                        itemValidacao.AumentaQuantidadeErros(1)

                    End If
                End If

                ' Every branch above falls through to this move, so a row with errors still
                ' advances the loop.
                rs.MoveNext()

            Loop

        End If

    End Function
End Class
