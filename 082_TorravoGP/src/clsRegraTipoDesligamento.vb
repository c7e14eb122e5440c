Imports GP.DAO
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Checks every TipoDesligamento row rather than the current person, so dados is not read.
''' </summary>
Friend Class clsRegraTipoDesligamento
    Implements clsRegra

    ''' <summary>
    ''' Each dismissal type needs a non-null code that exists in
    ''' eSocial_Motivo_Desligamento.cd_motivo_desligamento. The null check runs first, so a row
    ''' gives at most one error.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim strSQL As String
        Dim objRecordset As DAORecordset
        Dim objUitls As New clsRegrasUtils
        ' Reads through glbDataBaseODBC. Rows are named in the report as CdDesligamento -
        ' DsDesligamento.
        strSQL = " SELECT * FROM TipoDesligamento "
        ' Abre o recordset de Relacionamento entre a Tabela de Desligamento e de Desligamento eSocial 
        If Not modSUSQL.supCreateRecordset(strSQL, 0, Nothing, modSUSQL.glbDataBaseODBC, TipoRecordset.trSomenteLeitura, modSUSQL.glbPlataforma, objRecordset) Then Exit Function
        ' Inicializa o Loop
        While objRecordset.EOF = False 'Enquanto o arquivo nao terminar 
            'Verifica ser a informacao esta nula 
            If IsNull(objRecordset("cdMtvDeslig_eSocial").Value) Then
                ' Adiciona a mensagem dizendo que o campo esta nulo 
                Relatorio.AdicionarMensagemRelatorio(objUitls.GetDescricaoCampo("cdMtvDeslig_eSocial", "TipoDesligamento", "Motivo do Desligamento para o eSocial") & " está nulo. ", "" & objRecordset("CdDesligamento").Value & " - " & objRecordset("DsDesligamento").Value)
                ' Aumenta a quantidade de erros encontrados 
                itemValidacao.AumentaQuantidadeErros(1)
                'Verifica se o relacionamento existe
            ElseIf Not objUitls.ValorValidoEsocialTabela(objRecordset("cdMtvDeslig_eSocial").Value, "eSocial_Motivo_Desligamento", "cd_motivo_desligamento") Then
                ' Adiciona a mensagem que o relacionamento nao exsiste 
                Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & objUitls.GetDescricaoCampo("cdMtvDeslig_eSocial", "TipoDesligamento", "Motivo do Desligamento") & " para o eSocial.", "" & objRecordset("CdDesligamento").Value & " - " & objRecordset("DsDesligamento").Value)
                ' Aumenta a quantidade de erros encontrados 
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            ' Move para o proximo registro 
            objRecordset.MoveNext()
        End While
    End Function


End Class
