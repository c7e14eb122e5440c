' Reports each absence reason taking part in SEFIP whose eSocial absence code is null or has no
' match in the eSocial reason table. Each faulty row adds one error, and rows whose
' inParticipaSefip is 0 are skipped.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Friend Class clsRegraMotivoAfastamentoVerba
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim rs As DAORecordset
        Dim SQL As String
        Dim uGeral As New clsRegrasUtils

        SQL = " SELECT * FROM MotivoAfastamento  "
        ' The recordset is walked only when supCreateRecordset returns 0; any other result reports
        ' nothing.
        If supCreateRecordset(SQL, 0, Nothing, glbDataBaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, rs) = 0 Then
            Do Until rs.EOF
                If rs.Fields("inParticipaSefip").Value <> 0 Then
                    If IsNull(rs.Fields("codMotAfast_eSocial").Value) Then
                        ' GetDescricaoCampo names the field, with the given text as fallback, and
                        ' the row is identified as cdAfastamento - dsAfastamento.
                        Relatorio.AdicionarMensagemRelatorio("" & uGeral.GetDescricaoCampo("codMotAfast_eSocial", "MotivoAfastamento", "Motivo do Afastamento Temporario eSocial") & " está nulo. ", rs.Fields("cdAfastamento").Value & " - " & rs.Fields("dsAfastamento").Value)
                        itemValidacao.AumentaQuantidadeErros(1)
                    Else
                        ' A non-null code must be found in the PKID column of the eSocial reason
                        ' table, or the missing relationship is reported.
                        If Not uGeral.ValorValidoEsocialTabela(rs.Fields("codMotAfast_eSocial").Value, "eSocial_Motivo_Afastamento ", "PKID") Then
                            Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & uGeral.GetDescricaoCampo("codMotAfast_eSocial", "MotivoAfastamento", "Motivo do Afastamento Temporario") & " para o eSocial.", rs.Fields("cdAfastamento").Value & " - " & rs.Fields("dsAfastamento").Value)
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    End If
                End If
                rs.MoveNext()
            Loop
        End If

    End Function

End Class
