' Scans every row of ESTADOCIVIL and reports each one whose eSocial code is null or is not
' accepted for the estCiv item. Each bad row adds one error and is labelled "CdEstadoCivil -
' DsEstadoCivil".
Imports VBLibrary
Imports SULibrary
Class clsRegraEstadoCivil
    Implements clsRegra


    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim sSql As String
        Dim rs As DAORecordset
        Dim util As New clsRegrasUtils

        sSql = " SELECT * FROM ESTADOCIVIL "


        ' This query uses glbDataBaseODBC rather than the glbDatabaseEmpresaODBC connection used
        ' by most other table scans; the loop runs only when supCreateRecordset returns False.
        If (supCreateRecordset(sSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rs) = False) Then

            Do While (Not rs.EOF)

                If IsNull(rs.Fields("cdEstadoCivil_eSocial").value) Then
                    Relatorio.AdicionarMensagemRelatorio(util.GetDescricaoCampo("cdEstadoCivil_eSocial", "EstadoCivil", "Código do Estado Civil para o eSocial") & " está nulo. ", "" & rs.Fields("CdEstadoCivil").Value & " - " & rs.Fields("DsEstadoCivil").Value)
                    itemValidacao.AumentaQuantidadeErros(1)
                Else
                    ' Only a non-null code reaches this lookup, so each row yields at most one
                    ' error.
                    If Not (util.ValorValidoEsocialCampoItem(rs.Fields("cdEstadoCivil_eSocial").value, "estCiv", "")) Then
                        Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & util.GetDescricaoCampo("cdEstadoCivil_eSocial", "EstadoCivil", "Código do Estado Civil") & " para o eSocial. ", "" & rs.Fields("CdEstadoCivil").Value & " - " & rs.Fields("DsEstadoCivil").Value)
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If

                End If
                rs.MoveNext()
            Loop

        End If
    End Function

End Class
