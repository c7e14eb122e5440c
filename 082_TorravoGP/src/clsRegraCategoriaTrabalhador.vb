''' <summary>
''' Applies a rule to every VinculoEmpregaticio row, checking the row's eSocial worker category. A
''' null category is reported as null. A non-null category is reported when the helper does not find
''' it as a PKID of eSocial_Categoria_Trabalhador. Each problem adds a report line keyed by "code -
''' description" and increments the item's error counter, which propagates to its ancestors. Validar
''' never assigns its result, so it returns False.
''' </summary>
Class clsRegraCategoriaTrabalhador
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim rs As VBLibrary.DAORecordset
        Dim sql As String = " SELECT * FROM VinculoEmpregaticio  "
        Dim helper As clsRegrasUtils = New clsRegrasUtils

        If (Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, Nothing, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs)) = 0 Then
            Do While Not rs.EOF
                If IsNull(rs("cdCategoriaTrabalhador_eSocial").Value) Then
                    Relatorio.AdicionarMensagemRelatorio(helper.GetDescricaoCampo("cdCategoriaTrabalhador_eSocial", "VinculoEmpregaticio", "Categoria do Trabalhador para o eSocial") & " está nulo. ", "" & (rs("CdVinculoEmpregaticio").Value) & " - " & rs("DsVinculoEmpregaticio").Value)
                    itemValidacao.AumentaQuantidadeErros()
                ElseIf Not (helper.ValorValidoEsocialTabela(rs("cdCategoriaTrabalhador_eSocial").Value, "eSocial_Categoria_Trabalhador", "PKID")) Then
                    Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & helper.GetDescricaoCampo("cdCategoriaTrabalhador_eSocial", "VinculoEmpregaticio", "Categoria do Trabalhador") & " para o eSocial. ", "" & (rs("CdVinculoEmpregaticio").Value) & " - " & rs("DsVinculoEmpregaticio").Value)
                    itemValidacao.AumentaQuantidadeErros()
                End If
                rs.MoveNext()
            Loop
        End If

    End Function
End Class
