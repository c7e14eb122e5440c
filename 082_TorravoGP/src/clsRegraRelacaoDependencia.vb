' Checks every row of GrauDependencia for its eSocial dependent-type code. A null code, or a code
' not accepted under the "tpDep" domain, is reported once per row with the row's code and
' description as context, adding one error each. The item's own data are not consulted.
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Class clsRegraRelacaoDependencia
    Implements clsRegra

    Public Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim rst As DAORecordset
        Dim sSQL As String = " SELECT * FROM GrauDependencia "
        Dim objregras = New clsRegrasUtils

        If supCreateRecordset(sSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rst) Then

            While Not rst.EOF

                ' The null test comes first, so the domain check only ever sees non-null codes.
                If IsNull(rst("cdGrauDependencia_eSocial").Value) Then
                    Call Relatorio.AdicionarMensagemRelatorio(objregras.GetDescricaoCampo("cdGrauDependencia_eSocial", "GrauDependencia", "Código do Tipo de Dependente para o eSocial") & " está nulo. ", "" & rst("CdGrauDependencia").Value & " - " & rst("DsGrauDependencia").Value)
                    Call itemValidacao.AumentaQuantidadeErros(1)

                ElseIf objregras.ValorValidoEsocialCampoItem(rst("cdGrauDependencia_eSocial").Value, "tpDep", "") = False Then
                    Call Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & objregras.GetDescricaoCampo("cdGrauDependencia_eSocial", "GrauDependencia", "Código do Tipo de Dependente") & " para o eSocial. ", "" & rst("CdGrauDependencia").Value & " - " & rst("DsGrauDependencia").Value)
                    Call itemValidacao.AumentaQuantidadeErros(1)

                End If

                rst.MoveNext()

            End While

        End If

    End Function


End Class
