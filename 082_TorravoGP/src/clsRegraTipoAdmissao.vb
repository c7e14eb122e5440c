Imports GP.DAO
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Checks every row of TipoAdmissao rather than the current person, so dados is not read.
''' </summary>
Friend Class clsRegraTipoAdmissao
    Implements clsRegra

    ''' <summary>
    ''' Each admission type needs a non-null eSocial code that is a valid tpAdmissao item. The
    ''' null check runs first, so a row gives at most one error. Results go only to Relatorio
    ''' and the error count.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim strSQL As String
        Dim objRecordset As DAORecordset
        Dim objUitls As New clsRegrasUtils
        ' Reads through glbDataBaseODBC, not the company database that the person rules use.
        strSQL = " SELECT * FROM TipoAdmissao "
        ' Abre o recordset de Relacionamento entre a Tabela de Admissao e de Admissao eSocial 
        If Not modSUSQL.supCreateRecordset(strSQL, 0, Nothing, modSUSQL.glbDataBaseODBC, TipoRecordset.trSomenteLeitura, modSUSQL.glbPlataforma, objRecordset) Then Exit Function
        ' Inicializa o Loop
        While objRecordset.EOF = False 'Enquanto o arquivo nao terminar 
            'Verifica ser a informacao esta nula 
            If IsNull(objRecordset("CdTpAdmissao_eSocial").Value) Then
                ' Adiciona a mensagem dizendo que o campo esta nulo 
                Relatorio.AdicionarMensagemRelatorio(objUitls.GetDescricaoCampo("CdTpAdmissao_eSocial", "TipoAdmissao", "Código do Tipo de Admissão para o eSocial") & " está nulo. ", "" & objRecordset("CdAdmissao").Value & " - " & objRecordset("DsAdmissao").Value)
                ' Aumenta a quantidade de erros encontrados 
                itemValidacao.AumentaQuantidadeErros(1)
                'Verifica se o relacionamento existe
            ElseIf Not objUitls.ValorValidoEsocialCampoItem(objRecordset("CdTpAdmissao_eSocial").Value, "tpAdmissao", "") Then
                ' Adiciona a mensagem que o relacionamento nao exsiste 
                Relatorio.AdicionarMensagemRelatorio("Não consta o Relacionamento " & objUitls.GetDescricaoCampo("CdTpAdmissao_eSocial", "TipoAdmissao", "Código do Tipo de Admissão") & " para o eSocial. ", "" & objRecordset("CdAdmissao").Value & " - " & objRecordset("DsAdmissao").Value)
                ' Aumenta a quantidade de erros encontrados 
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            ' Move para o proximo registro 
            objRecordset.MoveNext()
        End While
    End Function

End Class
