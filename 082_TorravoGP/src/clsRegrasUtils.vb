Imports VBLibrary
Imports SULibrary

''' <summary>
''' Shared helpers for the eSocial rules: database lookups, name checks and report messages.
''' </summary>
Friend Class clsRegrasUtils

    ''' <summary>
    ''' Valida se itemValidacao possui campos validos contra bug SUA-8.3.2/SUA-53
    ''' </summary>
    ''' <param name="invalidContent">Objeto invalidContent não apto a ser validado</param>
    ''' <param name="itemValidacao">Objeto itemValidacao não apto a ser validado</param>
    ''' <returns>True se itemValidacao é apto a ser usado para validação, False caso contrário</returns>
    Public Function ValidaConteudoInvalido(invalidContent As ConteudoInvalido, itemValidacao As clsItemValidacao) As Boolean
        ValidaConteudoInvalido = False

        ' SUA-8.3.2/SUA-53 Validar se itemValidacao está preenchido
        If Not invalidContent Is Nothing AndAlso Not itemValidacao Is Nothing Then
            ' Or evaluates both sides. In VB a Nothing string equals "", so a Nothing Campo or
            ' Tabela counts as empty.
            If Not (itemValidacao.Campo = "" Or itemValidacao.Tabela = "") Then
                ValidaConteudoInvalido = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Executa a validação da regra do campo e registra no relatório, caso ele seja inválido
    ''' </summary>
    ''' <param name="validaCampo">Regra a ser validada</param>
    ''' <param name="invalidContent">Objeto invalidContent não apto a ser validado</param>
    ''' <param name="itemValidacao">Objeto itemValidacao não apto a ser validado</param>
    ''' <returns>True se o campo é válido, False caso contrário</returns>
    Public Function ExecutaValidaCampo(validaCampo As clsRegraValidaCampo, invalidContent As ConteudoInvalido, itemValidacao As clsItemValidacao, Dados As DAORecordset, Relatorio As clsRelatorioService, MSG As String, Optional ByVal camposExtra As clsCamposExtraMensagem = Nothing) As Boolean
        Dim MSG_COMPLEMENTARES As String = ""
        Dim resultadoValidaCampo As Boolean
        ' Stops the rule from adding its own report line. The message is composed and added
        ' below instead.
        validaCampo.SetPermiteAdicionarLinhaRelatorio(False)
        resultadoValidaCampo = validaCampo.ExecutaValidacao(invalidContent, itemValidacao, Dados, Relatorio)
        If resultadoValidaCampo = False Then
            If Not camposExtra Is Nothing Then
                MSG_COMPLEMENTARES = camposExtra.RetornaMensagem
            End If

            ' The message is MSG, then the validated content, then the rule in parentheses,
            ' then any extras. For example "Nome inválido: " & "JOAO" & " (R1) " gives "Nome
            ' inválido: JOAO (R1) ".
            Relatorio.AdicionarMensagemRelatorio(CStr(MSG & validaCampo.GetConteudoValidado() & " (" & validaCampo.GetRegraUtilizada() & ") " & MSG_COMPLEMENTARES), itemValidacao.GetToaster())
            ' Each failed field adds exactly one error to the item.
            Call itemValidacao.AumentaQuantidadeErros(1)
            ExecutaValidaCampo = False
        Else
            ExecutaValidaCampo = True
        End If
    End Function

    Public Function RetornaRecordset(itemValidacao As clsItemValidacao, cdPessoa As Integer) As DAORecordset
        Dim rs As DAORecordset
        Dim cmdSQL As String

        ' Callers read the column by the alias FKCAMPOORIGINAL. The table named in Tabela must
        ' have a cdPessoa column.
        cmdSQL = "SELECT " & Trim(itemValidacao.Campo) & " AS FKCAMPOORIGINAL " & _
                 " FROM " & Trim(itemValidacao.Tabela) & _
                 " WHERE cdPessoa = " & cdPessoa

        ' supCreateRecordset returns False on success throughout this class. When it returns
        ' True, the function exits and leaves the result Nothing.
        If supCreateRecordset(cmdSQL, 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Function

        Return rs
    End Function

    ''' <summary>
    ''' Retorna um recordset com os dependentes do cdPessoa informado.
    ''' Param opcional ApenasFilhos vem falso para retornar apenas filhos e menor que 21 anos, considera grau de dependencia que no eSocial é Filho Cuidado
    ''' </summary>
    ''' <param name="cdPessoa"></param>
    ''' <param name="ApenasFilhos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDependentes(cdPessoa As Integer, Optional ByVal ApenasFilhos As Boolean = False) As DAORecordset
        Dim rs As DAORecordset
        Dim cmdSQL As String
        cmdSQL = ""
        ' DISTINCT keeps one row per dependant when it is linked to several DEPENDENTEVERBA
        ' rows.
        cmdSQL = cmdSQL & "SELECT DISTINCT" & vbNewLine
        cmdSQL = cmdSQL & " P.nmPessoa," & vbNewLine
        cmdSQL = cmdSQL & " P.NrCpf," & vbNewLine
        cmdSQL = cmdSQL & " P.DtNascimento," & vbNewLine
        cmdSQL = cmdSQL & " P.CdPessoa," & vbNewLine
        cmdSQL = cmdSQL & " D.CdGrauDependencia" & vbNewLine
        cmdSQL = cmdSQL & "FROM DEPENDENTEVERBA DV" & vbNewLine
        cmdSQL = cmdSQL & "INNER JOIN DEPENDENTE D" & vbNewLine
        cmdSQL = cmdSQL & "ON (DV.CdPessoa = D.CdPessoa" & vbNewLine
        cmdSQL = cmdSQL & "AND DV.CdDependente = D.CdDependente)" & vbNewLine
        cmdSQL = cmdSQL & "INNER JOIN PESSOA P" & vbNewLine
        cmdSQL = cmdSQL & "ON (P.CdPessoa = D.cdPessoaDependente)" & vbNewLine
        ' This is a LEFT JOIN, so a link with no matching FUNCIONARIO row still passes the
        ' dtRescisao IS NULL test below. Only links whose registration has a rescission date
        ' are dropped.
        cmdSQL = cmdSQL & "LEFT JOIN FUNCIONARIO F" & vbNewLine
        cmdSQL = cmdSQL & "ON (F.cdMatricula = DV.CdMatricula)" & vbNewLine
        cmdSQL = cmdSQL & String.Format("WHERE D.CdPessoa = {0}", cdPessoa) & vbNewLine & vbNewLine
        ' The relationship must be current. That means both dates are empty, or it started
        ' before now with no end, or now falls between start and end. A row with no start date
        ' but an end date is excluded.
        cmdSQL = cmdSQL & "AND (   (D.DtInicioRelacao IS NULL AND D.DtFimRelacao IS NULL)" & vbNewLine
        cmdSQL = cmdSQL & "     OR (D.DtInicioRelacao < GETDATE() AND D.DtFimRelacao IS NULL)" & vbNewLine
        cmdSQL = cmdSQL & "     OR (GETDATE() BETWEEN D.DtInicioRelacao and D.DtFimRelacao)" & vbNewLine
        cmdSQL = cmdSQL & "    )" & vbNewLine & vbNewLine
        cmdSQL = cmdSQL & "AND F.dtRescisao IS NULL" & vbNewLine & vbNewLine
        ' The age in years is whole days divided by 365.25, so 7305 days gives 20.0, which
        ' passes when the limit is 21. The limit is the highest nrIdadeLimite among this
        ' dependant's rows for verba 1158. If there is no such row, MAX is NULL and the
        ' dependant is left out. A NULL DtNascimento also leaves the dependant out.
        cmdSQL = cmdSQL & "AND (DATEDIFF(DAY,  P.DtNascimento, GETDATE())/365.25) <= (SELECT MAX(DV.nrIdadeLimite)" & vbNewLine
        cmdSQL = cmdSQL & "                                                           FROM DependenteVerba DV" & vbNewLine
        cmdSQL = cmdSQL & "                                                           WHERE DV.cdPessoa = D.cdPessoa" & vbNewLine
        cmdSQL = cmdSQL & "                                                           AND DV.cdDependente = D.cdDependente" & vbNewLine
        cmdSQL = cmdSQL & "                                                           AND DV.cdVerba = 1158)" & vbNewLine & vbNewLine
        cmdSQL = cmdSQL & "AND (DV.dtSuspensao IS NULL OR DV.dtSuspensao > GETDATE())" & vbNewLine & vbNewLine
        ' When ApenasFilhos is True, only grade -2 and the grades from
        ' GetGrausDependenciasConsiderar are kept. When it is False, all grades are returned.
        If ApenasFilhos Then
            cmdSQL = cmdSQL + "AND D.CdGrauDependencia IN(-2, " & GetGrausDependenciasConsiderar() & ") "
        End If
        ' A failed query returns Nothing rather than an empty recordset.
        If supCreateRecordset(cmdSQL, 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Return Nothing

        Return rs
    End Function

    ''' <summary>
    ''' Define se recebe Recordset com filhos da pessoa no Relacionamento, deve validar tbm os dependentes com grau que pode ser considerado Filho Cuidado em relação ao Filho
    ''' </summary>
    ''' <param name="Dados"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DependentePrecisaCPF(Dados As DAORecordset) As Boolean
        ' A dependant with no birth date never needs a CPF. Age is measured against glbDtRef,
        ' not today, with 8 years as the threshold.
        If IsNull(Dados("DtNascimento").Value) Then
            Return False
        ElseIf VB6VariantMethods.DateDiff6("yyyy", Dados("DtNascimento").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 8 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Retorna algum valor da tabela da Pessoa. Exemplo de utilizaçaõ PESSOA, campo InStatusCiclo.
    ''' </summary>
    ''' <param name="Campo"></param>
    ''' <param name="cdPessoa"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCampoTabelaPessoa(Campo As String, cdPessoa As Integer) As String
        Dim Sql As String
        GetCampoTabelaPessoa = ""
        Sql = ""
        Sql = Sql & " SELECT " & Campo & " FROM PESSOA WHERE CdPessoa = " & cdPessoa
        Dim Rs As DAORecordset
        If supCreateRecordset(Sql, 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, Rs) = False Then
            ' Campo is used both in the SELECT and as the field name to read back, so it must
            ' be a plain column name, not an expression or alias. A failed query or a NULL
            ' value returns "".
            If Not IsNull(Rs(Campo).Value) Then
                Return CStr(Rs(Campo).Value)
            End If
        End If

    End Function

    ''' <summary>
    ''' Retorna via ID quais grau de dependencia direcionado para esocial deve ser considerado Filho Cuidado e Filho.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetGrausDependenciasConsiderar() As String
        Dim sql As String
        sql = "SELECT * FROM GRAUDEPENDENCIA WHERE cdGrauDependencia_eSocial IN( SELECT ID FROM eSocial_CampoItem WHERE ID_CAMPO=72000 AND CD_ITEM IN('03','06','08') ) "
        Dim rs As DAORecordset
        Dim separador As String = ""
        Dim retorno As String = ""

        If supCreateRecordset(sql, 0, Nothing, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, rs) = False Then
            While Not rs.EOF
                ' Builds a comma-separated list of CdGrauDependencia values, e.g. "3, 5, 9".
                retorno &= separador & rs("CdGrauDependencia").Value
                separador = ", "
                rs.MoveNext()
            End While
        End If

        ' Falls back to " -2" so the IN list built in GetDependentes is never empty. In that
        ' case the list reads IN(-2,  -2).
        If retorno = "" Then
            retorno = " -2"
        End If

        GetGrausDependenciasConsiderar = retorno

    End Function

    ''' <summary>
    ''' Retorna o Recordset da tabela EMPRESA UNICA
    ''' </summary>
    ''' <param name="campos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTabelaEmpresa(Optional ByVal campos As String = " * ") As DAORecordset
        Dim Sql As String
        Dim Rs As DAORecordset
        Sql = ""
        Sql = " SELECT " & campos & " FROM EMPRESA "
        GetTabelaEmpresa = Nothing
        If supCreateRecordset(Sql, 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, Rs) = False Then
            Return Rs
        End If
    End Function

    '>-------------------------------------------------------------------------------<
    'função para retornar Recordset de acordo com parametros.
    '
    'Parametros:
    '
    'parTabela --> Tabela que deseja ser buscados os dados;
    'parCampos --> Campos que desejam ser buscados. Opcional, caso não seja informado irá retornar todos.
    'parCondicao --> Condição que deseja ser buscada. Opcional, pode ser utilizado para fazer join.
    'Ex.: cdTabela = myTabela.cdTabela

    Public Function GetTabela(parTabela As String, Optional parCampos As String = " * ", Optional parCondicao As String = "", Optional usarGPG As Boolean = False) As DAORecordset
        Dim Sql As String
        Sql = ""
        ' Every query is filtered by glbNrInscricao, so parTabela must have an nrInscricao
        ' column. parCondicao is appended after AND, so it must not start with WHERE.
        Sql = " SELECT " & parCampos & " FROM " & parTabela & " WHERE nrInscricao = " & glbNrInscricao

        GetTabela = Nothing

        If parCondicao <> "" Then
            Sql = Sql & " AND " & parCondicao
        End If

        Dim Rs As DAORecordset
        ' usarGPG switches from the company database to glbDataBaseODBC.
        If supCreateRecordset(Sql, 0, Nothing, If(usarGPG, glbDataBaseODBC, glbDatabaseEmpresaODBC), CType(2, TipoRecordset), glbPlataforma, Rs) = False Then
            GetTabela = Rs
        End If

    End Function

    ''' <summary>
    ''' Retorna a descrição do campo base de acordo com o nome do campo e nome da tabela informado.
    ''' Caso o Substituto for diferente de vazio, irá retornar ele.
    ''' </summary>
    ''' <param name="nomeCampo">Nome do Campo a ser buscado a descrição</param>
    ''' <param name="nomeTabela">Nome da tabela que possui o nome de campo informado</param>
    ''' <returns></returns>
    Public Function GetDescricaoCampo(nomeCampo As String, nomeTabela As String, Optional ByVal Substituto As String = "") As String
        Dim Rs As DAORecordset
        Dim cmdSQL As String

        GetDescricaoCampo = ""

        ' A non-empty Substituto is returned without querying.
        If Substituto <> "" Then
            GetDescricaoCampo = Substituto
            Exit Function
        End If

        cmdSQL = _
            " SELECT dsCampo" & _
            " FROM CAMPOBASEDADOS " & _
            " WHERE NMCAMPO='" & Replace(nomeCampo, "'", "''") & "'" & _
            " AND nmTabela='" & Replace(nomeTabela, "'", "''") & "' "

        If Not supCreateRecordset(cmdSQL, 0, Nothing, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, Rs) Then
            If Not Rs.EOF Then
                GetDescricaoCampo = CStr(Rs("dsCampo").Value)
            Else
                ' When no description is registered, the field name itself is returned. When
                ' the query fails, the result is "".
                GetDescricaoCampo = nomeCampo
            End If
        End If
    End Function

    ''' <summary>
    ''' Retorna True se o comando SQL retornar um EOF igual a False 
    ''' </summary>
    ''' <param name="ComandoSQL"></param>
    ''' <param name="usarGPG">Por padrão roda a Query no banco de cada empresa. Caso precise em outro lugar é so definir como True</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SQLExists(ComandoSQL As String, Optional ByVal usarGPG As Boolean = False) As Boolean
        Dim RS As DAORecordset
        SQLExists = False
        ' By default the query runs on the company database. A failed query returns False.
        If supCreateRecordset(ComandoSQL, 0, Nothing, IIf(usarGPG = False, glbDatabaseEmpresaODBC, glbDataBaseODBC), CType(2, TipoRecordset), glbPlataforma, RS) = False Then
            Return IIf(RS.EOF = False, True, False)
        End If
    End Function

    ''' <summary>
    ''' Verifica se existe o valor informado com a chave do campoItem esocial e com opçao de outros filtros opcionais, equivale faz um EXIST SQL
    ''' Ex: SELECT 1 FROM eSocial_CampoItem WHERE nm_campo ='CPF' AND cd_item IN('NJ','C')
    ''' </summary>
    ''' <param name="IDcampo"></param>
    ''' <param name="nomeCampo"></param>
    ''' <param name="ValoresValidos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValorValidoEsocialCampoItem(IDcampo As Integer, Optional nomeCampo As String = "", Optional ByVal ValoresValidos As String = "") As Boolean
        Dim Sql As String
        Dim RS As DAORecordset
        Sql = ""
        ValorValidoEsocialCampoItem = False
        ' IDcampo is matched against the item's own ID (CI.ID), not against ID_CAMPO.
        Sql = Sql & " SELECT C.NM_CAMPO,CI.ID,CI.CD_ITEM                 "
        Sql = Sql & " FROM eSocial_CampoItem CI                          "
        Sql = Sql & " INNER JOIN eSocial_Campo C ON(CI.ID_CAMPO=C.ID)    "
        Sql = Sql & " WHERE CI.ID= " & IDcampo

        If nomeCampo <> "" Then
            Sql = Sql & " AND C.NM_CAMPO='" & Replace(nomeCampo, "'", "''") & "'"
        End If

        If ValoresValidos <> "" Then
            ' ValoresValidos goes into IN() exactly as given, so it must already be a quoted,
            ' comma-separated list such as 'NJ','C'.
            Sql = Sql & " AND CI.CD_ITEM IN(" & ValoresValidos & ")"
        End If

        If supCreateRecordset(Sql, 0, Nothing, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, RS) = False Then
            ValorValidoEsocialCampoItem = If(RS.EOF = False, True, False)
        End If

    End Function


    ''' <summary>
    ''' Retorna a Chave do Campo até então utilizada para salvar a informação no Banco de dados
    ''' </summary>
    ''' <param name="IDcampo"></param>
    ''' <param name="nomeCampo"></param>
    ''' <param name="ValoresValidos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaValorEsocialCampoItem(IDcampo As Integer, Optional nomeCampo As String = "", Optional ByVal ValoresValidos As String = "") As String
        Dim Sql As String
        Dim RS As DAORecordset
        Sql = ""
        RetornaValorEsocialCampoItem = False
        Sql = Sql & " SELECT CI.CD_ITEM as cd_Item                 "
        Sql = Sql & " FROM eSocial_CampoItem CI                          "
        Sql = Sql & " INNER JOIN eSocial_Campo C ON(CI.ID_CAMPO=C.ID)    "
        Sql = Sql & " WHERE CI.ID= " & IDcampo

        If nomeCampo <> "" Then
            Sql = Sql & " AND C.NM_CAMPO='" & Replace(nomeCampo, "'", "''") & "'"
        End If

        If ValoresValidos <> "" Then
            Sql = Sql & " AND CI.CD_ITEM IN(" & ValoresValidos & ")"
        End If

        If supCreateRecordset(Sql, 0, Nothing, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, RS) = False Then
            If RS.EOF = False Then
                ' Only the first row's CD_ITEM is returned.
                RetornaValorEsocialCampoItem = CStr(RS("CD_ITEM").Value)
            End If
        End If

    End Function

    Public Function ValorValidoEsocialTabela(ID As Integer, nomeTabela As String, Optional ByVal CampoChave As String = "PKID") As Boolean
        ' Always runs on glbDataBaseODBC. ID is compared unquoted, so CampoChave must be
        ' numeric.
        Return SQLExists(" SELECT 1 FROM " & nomeTabela & " WHERE " & CampoChave & " = " & ID, True)
    End Function

    Public Function IsInvalidValue(rs As DAORecordset, nomeCampo As String) As Boolean
        'Código espelhado do processo de migração
        Return Trim(CStr(rs(nomeCampo).Value)) = "" Or Trim(CStr(rs(nomeCampo).Value)) = "0"

    End Function

    ''' <summary>
    ''' Verifica se o tipo de cargo informado é comissionado
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CargoEstaComissionado(TpCargo As Int16) As Boolean
        Dim rs As DAORecordset
        Dim Sql As String = "SELECT * FROM TIPOCARGO WHERE CdTipoCargo = " & TpCargo
        Dim Retorno As Boolean
        Retorno = False

        If supCreateRecordset(Sql, 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) = False Then
            If rs.EOF = False Then
                ' Only inComissionado = 1 counts. A missing row or a failed query gives False.
                If rs("inComissionado").Value = 1 Then
                    Retorno = True
                End If
            End If
        End If

        Return Retorno
    End Function

    ''' <summary>
    ''' Verifica se a natureza da rubrica está fora da validade
    ''' </summary>
    ''' <param name="cdNaturezaRubrica">Natureza da Rubrica</param>
    ''' <returns>False caso o código seja inválido ou haja falha na consulta, True caso ocorra alerta</returns>
    Public Function NaturezaRubricaForaDaValidade(cdNaturezaRubrica As Integer) As Boolean
        ' A code of zero or below returns False without querying.
        If cdNaturezaRubrica <= 0 Then Return False

        Dim dtAtual As Date = Date.Now
        Dim rs As DAORecordset
        Dim Sql As String

        ' A row matches only when both DT_INICIO and DT_FIM are before now, meaning the
        ' validity has ended. A NULL DT_FIM never matches, so an open-ended nature is not
        ' reported.
        Sql = _
            " SELECT * FROM esocial_naturezarubrica WHERE cdNaturezaRubrica = " & cdNaturezaRubrica & " AND ( DT_INICIO < '" & dtAtual.ToSql & "'  AND  DT_FIM < '" & dtAtual.ToSql & "') "

        If Not supCreateRecordset(Sql, 0, Nothing, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then
            If Not rs.EOF Then
                Return True
            End If
        Else
            'Erro ao testar naturezaRubrica
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Valida se um determinado Nome atende aos requisitos do eSocial
    ''' </summary>
    ''' <param name="nomePessoa">Nome a ser validado</param>
    ''' <param name="MSG">Mensagem com o motivo da invalidação</param>
    ''' <returns>True se o nome é válido, False caso contrário</returns>
    Public Function RegraGeralValidaNome(nomePessoa As String, ByRef MSG As String) As Boolean
        Dim i As Int16

        ' A blank name skips every check and returns True with MSG unchanged.
        RegraGeralValidaNome = True

        'Não pode ser branco
        If Trim(nomePessoa) <> "" Then

            'Não pode ter espaço no começo
            If Mid(nomePessoa, 1, 1) = " " Then
                RegraGeralValidaNome = False
                MSG = "Não pode começar com espaço"
                'Não pode ter dois espaços seguidos
            Else
                nomePessoa = Trim(nomePessoa)
                If InStr(1, nomePessoa, "  ") > 0 Then
                    RegraGeralValidaNome = False
                    MSG = "Nome não pode ter mais de um espaço entre palavras"
                Else
                    'Não pode ter mais de 3 letras iguais consecutivas
                    If VB6Methods.Len6(nomePessoa) >= 3 Then
                        ' Each character is compared with the two before it, so three equal
                        ' characters in a row fail, e.g. "Joaaao". On the first hit the
                        ' function exits and later checks do not run.
                        For i = 3 To VB6Methods.Len6(nomePessoa)
                            If Mid(nomePessoa, i, 1) = Mid(nomePessoa, i - 1, 1) And _
                               Mid(nomePessoa, i, 1) = Mid(nomePessoa, i - 2, 1) Then
                                RegraGeralValidaNome = False
                                MSG = "Nome não pode conter mais que três letras iguais consecutivas"
                                Exit Function
                            End If
                        Next
                    End If
                    'Deve ter pelo menos duas palavras
                    If InStr(1, nomePessoa, " ") = 0 Then
                        RegraGeralValidaNome = False
                        MSG = "O nome deve ter pelo menos duas palavras"
                        'Primeira Palava deve ter pelo menos 2 letras
                    ElseIf InStr(1, nomePessoa, " ") < 3 Then
                        RegraGeralValidaNome = False
                        MSG = "A primeira parte do nome deve ter pelo menos duas letras"
                    Else
                        'Não pode ter mais de 2 letras isoladas (abreviação) em sequencia
                        If VB6Methods.Len6(nomePessoa) >= 4 Then
                            ' This looks for spaces at i, i+2 and i+4, meaning two
                            ' single-letter words in a row. In "Ana B C Silva" the spaces at
                            ' 4, 6 and 8 match, so the name is rejected.
                            For i = 1 To VB6Methods.Len6(nomePessoa) - 4
                                If Mid(nomePessoa, i, 1) = " " And _
                                   Mid(nomePessoa, i + 2, 1) = " " And _
                                   Mid(nomePessoa, i + 4, 1) = " " Then
                                    RegraGeralValidaNome = False
                                    MSG = "Nome não pode ter mais de 2 letras isoladas (abreviações) em sequência"
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Retorna se um determinado Nome possui abreviações indevidas
    ''' </summary>
    ''' <param name="nome">Nome a ser validado</param>
    ''' <returns>True se o nome é abreviado, False caso contrário</returns>
    Public Function IsNomeAbreviado(nome As String) As Boolean
        Dim aPedacos() As String
        Dim i As Int16

        IsNomeAbreviado = False

        'Não pode ter abreviações SAVE 1148
        'aqui devo tirar o "e" do nome, pois se não, dá INVALIDO pois ninguem possui "e" como sobrenome!
        aPedacos = VB6Methods.Split6(nome, " ", -1, CompareMethod.Binary)
        For i = 0 To VB6ArrayMethods.UBound6(aPedacos, 1) - 1
            ' A lone "e" or "E" is accepted as a connector, as in "Maria e Silva". Any other
            ' one-letter piece marks the name as abbreviated.
            If VB6Methods.Len6(Trim(aPedacos(i))) = 1 And UCase(aPedacos(i)) <> "E" Then
                IsNomeAbreviado = True
                Exit Function
            End If
        Next

        'Não pode conter pontuações
        If InStr(1, nome, ".") > 0 Then IsNomeAbreviado = True
    End Function

    Public Function CidadeExiste(cdMunicipio As String) As Boolean
        Dim Rs As DAORecordset
        ' The municipality code is compared as quoted text.
        Dim sql As String = "SELECT 1 FROM MUNICIPIO WHERE CdMunicipio = '" & Replace(cdMunicipio, "'", "''") & "'"
        Dim retorno As Boolean = True

        If Not supCreateRecordset(sql, 0, Nothing, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, Rs) Then
            Return Not Rs.EOF
        End If

        Return retorno
    End Function

End Class
