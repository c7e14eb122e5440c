' Maintains the bank service post registry in POSTO_ATENDIMENTO_BACEN. It reads rows by ID or in
' full, inserts, updates and deletes them, deactivates all active posts at once, and builds a
' filtered listing query. Reads go through ConverterRecordSetEmViewModel, which maps the
' recordset's current row, and each read closes its recordset in Finally. Activity is stored as
' 'S' or 'N' and converted to and from Boolean on each path, and writes return the Boolean from
' supExecutaSQL.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class PostoAtendimentoDAO
    Implements IPostoAtendimentoDAO

#Region "IDisposable Support"
    ''' <summary>
    ''' Nothing to release; only finalization is suppressed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Maps only the row the recordset is positioned on and never moves it, so callers own the
    ''' iteration and must check EOF first.
    ''' </summary>
    Private Function ConverterRecordSetEmViewModel(
            snpConsulta As DAORecordset) As PostoAtendimento

        Dim lntPosto As PostoAtendimento
        Dim lntId As Integer

        lntPosto = New PostoAtendimento

        lntId = CInt(snpConsulta("ID").Value)
        lntPosto.Id = lntId

        ' Any value other than 'S', including 'N', maps to False.
        lntPosto.Ativo = IIf(CStr(snpConsulta("Ativo").Value) = "S", True, False)
        lntPosto.Nome = CStr(snpConsulta("NOME").Value)
        ' Bairro, Numero, Complemento and CnpjEntidade are trimmed on read, while Nome, Endereco,
        ' CEP and the bank CNPJ keep whatever spacing is stored.
        lntPosto.Bairro = CStr(snpConsulta("BAIRRO").Value).Trim
        lntPosto.CnpjBanco = CStr(snpConsulta("CNPJ_BANCO").Value)
        lntPosto.CodigoBanco = CShort(snpConsulta("CODIGO_BANCO").Value)
        lntPosto.Endereco = CStr(snpConsulta("ENDERECO").Value)
        lntPosto.Numero = CStr(snpConsulta("NUMERO").Value).Trim
        lntPosto.Complemento = CStr(snpConsulta("COMPLEMENTO").Value).Trim
        lntPosto.CEP = CStr(snpConsulta("CEP").Value)
        lntPosto.Municipio = CInt(snpConsulta("MUNICIPIO").Value)
        lntPosto.CnpjEntidade = CStr(snpConsulta("CNPJ_ENTIDADE").Value).Trim
        ' DataInclusao is not read, so objects loaded here leave it at its default.
        lntPosto.DataUltimaImportacao = CDate(snpConsulta("DATA_ULTIMA_IMPORTACAO").Value)

        Return lntPosto

    End Function

#End Region

#Region "Métodos Públicos"
    Function Obter(parID As Integer, parDatabasePA As DAODatabase) As PostoAtendimento Implements IPostoAtendimentoDAO.Obter
        Dim lntConsulta As DAORecordset = Nothing

        ' Query failure returns Nothing, the same result as a missing ID, so callers cannot tell
        ' the two apart.
        If supConsultaSQL(" SELECT * FROM POSTO_ATENDIMENTO_BACEN" &
                          $" WHERE ID = {parID}",
                          VBLibrary.dbAppLibrary.dblCompact,
                          parDatabasePA, lntConsulta) = False Then
            Return Nothing
        End If

        Try

            ' Only the first matching row is converted.
            If Not lntConsulta.EOF Then
                Return ConverterRecordSetEmViewModel(lntConsulta)
            Else
                Return Nothing
            End If

        Finally
            If lntConsulta IsNot Nothing Then
                lntConsulta.Close()
            End If
        End Try
    End Function

    Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of PostoAtendimento) Implements IPostoAtendimentoDAO.ObterTodos
        Dim lntConsulta As DAORecordset = Nothing
        Dim lstPostos As New List(Of PostoAtendimento)

        If supConsultaSQL("SELECT * FROM POSTO_ATENDIMENTO_BACEN ORDER BY ID",
                          VBLibrary.dbAppLibrary.dblCompact,
                          parDataBasePA, lntConsulta) = False Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter a lista de postos.")
        End If

        Try
            ' Rows arrive ordered by ID. Each is mapped and then the cursor advances until EOF, so
            ' an empty table yields an empty list.
            While lntConsulta.EOF = False
                lstPostos.Add(ConverterRecordSetEmViewModel(lntConsulta))
                lntConsulta.MoveNext()
            End While

            Return lstPostos

        Catch ex As Exception
            ' A mapping error, such as a value CShort or CDate cannot convert, is reported, and
            ' Nothing is returned instead of a partial list.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            If lntConsulta Is Nothing = False Then
                lntConsulta.Close()
            End If
        End Try

    End Function

    Function Adicionar(parPosto As PostoAtendimento, parDataBasePA As DAODatabase) As Boolean Implements IPostoAtendimentoDAO.Adicionar
        ' Columns and values are built as parallel lists that must stay in the same order; ID is
        ' not supplied.
        Dim strCampos,
            strValores As String

        strCampos = "   CNPJ_BANCO"
        strCampos &= " , CODIGO_BANCO"
        strCampos &= " , NOME"
        strCampos &= " , ATIVO"
        strCampos &= " , ENDERECO"
        strCampos &= " , NUMERO"
        strCampos &= " , COMPLEMENTO"
        strCampos &= " , BAIRRO"
        strCampos &= " , CEP"
        strCampos &= " , MUNICIPIO"
        strCampos &= " , CNPJ_ENTIDADE"
        strCampos &= " , DATA_INCLUSAO"
        strCampos &= " , DATA_ULTIMA_IMPORTACAO"

        strValores = "   " & parPosto.CnpjBanco.ToSqlComString
        ' Numeric fields are concatenated unquoted, while text goes through ToSqlComString.
        strValores &= " , " & parPosto.CodigoBanco
        strValores &= " , " & parPosto.Nome.ToSqlComString
        ' Stored as 'S' or 'N', the same convention the reader maps back to Boolean.
        strValores &= " , " & If(parPosto.Ativo, "S", "N").ToSqlComString
        strValores &= " , " & parPosto.Endereco.ToSqlComString
        strValores &= " , " & parPosto.Numero.ToSqlComString
        strValores &= " , " & parPosto.Complemento.ToSqlComString
        strValores &= " , " & parPosto.Bairro.ToSqlComString
        strValores &= " , " & parPosto.CEP.ToSqlComString
        strValores &= " , " & parPosto.Municipio
        strValores &= " , " & parPosto.CnpjEntidade.ToSqlComString
        ' DataInclusao is written only here; Atualizar never changes it.
        strValores &= " , " & parPosto.DataInclusao.ToSqlComDataHora
        strValores &= " , " & parPosto.DataUltimaImportacao.ToSqlComData

        Return modSUSQL.supExecutaSQL("INSERT INTO POSTO_ATENDIMENTO_BACEN" &
                                      "(" & strCampos & ")" &
                                      " VALUES " &
                                      "(" & strValores & ")",
                                     dbAppLibrary.dblCompact, parDataBasePA)

    End Function

    Function Atualizar(parPosto As PostoAtendimento, parDataBasePA As DAODatabase) As Boolean Implements IPostoAtendimentoDAO.Atualizar

        ' Every mapped column except ID and DATA_INCLUSAO is overwritten from parPosto, matched by
        ' its Id. An Id with no row changes nothing.
        Return modSUSQL.supExecutaSQL("UPDATE POSTO_ATENDIMENTO_BACEN" &
                                       "  SET" & $"   CNPJ_BANCO = {parPosto.CnpjBanco.ToSqlComString}" &
                                              $" , CODIGO_BANCO = {parPosto.CodigoBanco}" &
                                              $" , NOME = {parPosto.Nome.ToSqlComString}" &
                                              $" , ATIVO = {If(parPosto.Ativo, "S", "N").ToSqlComString}" &
                                              $" , ENDERECO = {parPosto.Endereco.ToSqlComString}" &
                                              $" , NUMERO = {parPosto.Numero.ToSqlComString}" &
                                              $" , COMPLEMENTO = {parPosto.Complemento.ToSqlComString}" &
                                              $" , BAIRRO = {parPosto.Bairro.ToSqlComString}" &
                                              $" , CEP = {parPosto.CEP.ToSqlComString}" &
                                              $" , MUNICIPIO = {parPosto.Municipio}" &
                                              $" , DATA_ULTIMA_IMPORTACAO = {parPosto.DataUltimaImportacao.ToSqlComData}" &
                                              $" , CNPJ_ENTIDADE = {parPosto.CnpjEntidade.ToSqlComString}" &
                                              $" WHERE ID = {parPosto.Id}",
                                       dbAppLibrary.dblCompact, parDataBasePA)


    End Function

    Function DesativarTodosCadastros(parDataBasePPA As DAODatabase) As Boolean Implements IPostoAtendimentoDAO.DesativarTodosCadastros
        ' Touches only rows that are currently 'S', setting each to 'N'. Those posts then stay out
        ' of ObterSQLConsulta until Atualizar sets them active again or they are added anew.
        Return modSUSQL.supExecutaSQL("UPDATE POSTO_ATENDIMENTO_BACEN" &
                                      " SET ATIVO = 'N'" &
                                      " WHERE ATIVO = 'S'",
                                      dbAppLibrary.dblCompact,
                                      parDataBasePPA)
    End Function

    Function Excluir(parID As Integer, parDataBasePA As DAODatabase) As Boolean Implements IPostoAtendimentoDAO.Excluir
        ' Deletes at most the one row with that ID, and the outcome is whatever supExecutaSQL
        ' reports.
        Return modSUSQL.supExecutaSQL("DELETE FROM POSTO_ATENDIMENTO_BACEN WHERE ID = " & parID,
                                      dbAppLibrary.dblCompact, parDataBasePA)
    End Function

    ''' <summary>
    ''' Lists the active posts of one bank with their municipality name. The INNER JOIN drops posts
    ''' whose MUNICIPIO has no match in PPAMunicipioIBGE.
    ''' </summary>
    Public Function ObterSQLConsulta(parCodigoBanco As Short, parCodigoMunicipio As Integer, parBairro As String) As String Implements IPostoAtendimentoDAO.ObterSQLConsulta
        Dim lstrSqlOrigem As String

        lstrSqlOrigem = "SELECT Posto.Id"
        lstrSqlOrigem += "    , Posto.Nome"
        lstrSqlOrigem += "    , Posto.Endereco"
        lstrSqlOrigem += "    , Posto.Numero"
        lstrSqlOrigem += "    , Posto.Complemento"
        lstrSqlOrigem += "    , Posto.Bairro"
        lstrSqlOrigem += "    , PPAMunicipioIBGE.dsNomeMunicipio Municipio"
        lstrSqlOrigem += "  FROM POSTO_ATENDIMENTO_BACEN Posto"
        lstrSqlOrigem += "  INNER JOIN PPAMunicipioIBGE ON (PPAMunicipioIBGE.cdMunicipioIBGECompleto = Posto.MUNICIPIO)"
        lstrSqlOrigem += $" WHERE Posto.CODIGO_BANCO = {parCodigoBanco}"
        lstrSqlOrigem += "    AND Posto.ATIVO = 'S'"

        ' Zero or a negative code means no municipality filter. For example, (1, 0, " ") keeps
        ' only the bank and active conditions.
        If parCodigoMunicipio > 0 Then
            lstrSqlOrigem += $" AND Posto.MUNICIPIO = {parCodigoMunicipio}"
        End If

        ' Blank or whitespace-only neighbourhoods are ignored; any other value must equal BAIRRO
        ' exactly as stored.
        If String.IsNullOrWhiteSpace(parBairro) = False Then
            lstrSqlOrigem += $" AND Posto.BAIRRO = {parBairro.ToSqlComString}"
        End If

        lstrSqlOrigem += " ORDER BY Nome"

        Return lstrSqlOrigem
    End Function


#End Region

End Class
