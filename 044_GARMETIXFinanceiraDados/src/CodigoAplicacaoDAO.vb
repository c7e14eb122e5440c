Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports SULibrary.Utils

''' <summary>
''' Builds and runs queries over CodigoAplicacao. Code formatting depends on
''' ParametrosSistema.MascaraCodigoAplicacao and UtilizaCodigoAplicacao, and both are read each
''' time the SQL is built.
''' </summary>
Public Class CodigoAplicacaoDAO : Implements ICodigoAplicacaoDAO

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Libera os recursos utilizados pelo objeto
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Libera os recursos utilizados pelo objeto
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub Dispose() Implements ICodigoAplicacaoDAO.Dispose
        ' The overridable Dispose(Boolean) is empty, so disposing releases nothing and
        ' SuppressFinalize only skips finalization.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' -----------------------------------------------------------------------------
    '''<summary>
    ''' Obtém um Código de Aplicação a partir do ID Interno.
    '''</summary>
    '''<remarks>
    ''' Esta rotina obtém um objeto Código de Aplicação pela sua chave primária (ID).
    '''</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function Obter(ByVal parID As Integer,
                          ByVal parDatabaseMovto As DAODatabase) As CodigoAplicacao Implements ICodigoAplicacaoDAO.Obter

        Dim sql As String
        ' parID is an Integer, so only digits and a sign reach the SQL text.
        sql = " SELECT * FROM CodigoAplicacao" &
              " WHERE idCodigoAplicacao = " & parID

        ' Returns Nothing when no row matches the ID.
        Obter = supEnumeraSQL(Of CodigoAplicacao)(sql, 512, parDatabaseMovto).FirstOrDefault

    End Function

#Region " ObterPorCodigoAplicacao "

    ''' -----------------------------------------------------------------------------
    '''<summary>
    ''' Obtém um Código de Aplicação a partir do código de aplicação.
    '''</summary>
    '''<remarks>
    ''' Esta rotina obtém um objeto Código de Aplicação pelo campo cdAplicacao.
    '''</remarks>
    ''' -----------------------------------------------------------------------------
    Function ObterPorCodigoAplicacao(ByVal parCdAplicacao As Integer,
                                     ByVal parDataBaseMovto As DAODatabase) As CodigoAplicacao Implements ICodigoAplicacaoDAO.ObterPorCodigoAplicacao

        Dim sql As String
        sql = " SELECT * FROM CodigoAplicacao" &
              " WHERE cdAplicacao = " & parCdAplicacao

        ' Only the first match is returned. With no ORDER BY, the database decides which row
        ' comes back when cdAplicacao repeats.
        ObterPorCodigoAplicacao = supEnumeraSQL(Of CodigoAplicacao)(sql, 512, parDataBaseMovto).FirstOrDefault

    End Function

#End Region


#Region " ObterSQLConsulta "

    ''' <summary>
    ''' Length of the mask before its first '.'. InStr gives the 1-based position of that dot,
    ''' Left6 keeps the text up to and including it, and the -1 drops the dot. Example: for
    ''' ##.### the position is 3, the kept text is ##., so the result is 2.
    ''' </summary>
    Private Function RetornarTamanhoPrefixoMascaraCodigoAplicacao() As Integer

        Return Len6(Left6(ParametrosSistema.MascaraCodigoAplicacao, InStr(1, ParametrosSistema.MascaraCodigoAplicacao, "."))) - 1

    End Function

#Region "RetornarMascaraPrefixoMascaraCodigoAplicacao"
    ''' ----------------------------------------------------------------------------- 
    ''' <summary> 
    ''' A variável deve retornar o formato da máscara sem os espaços da mesma.
    ''' Ex: Máscara = ## ###
    ''' Retorno = 00 000
    ''' </summary> 
    ''' ----------------------------------------------------------------------------- 
    Private Function RetornarMascaraPrefixoMascaraCodigoAplicacao() As String

        'A varíavel deve retornar o formato da máscara sem os espaços da mesma.
        'Ex: Máscara = ## ###
        'Retorno = 00 000
        RetornarMascaraPrefixoMascaraCodigoAplicacao = Left6(ParametrosSistema.MascaraCodigoAplicacao.Replace("#", "0"),
                                                             RetornarTamanhoPrefixoMascaraCodigoAplicacao)

    End Function
#End Region


    Private Function RetornarTamanhoSufixoMascaraCodigoAplicacao() As Integer

        Return Len6(Right6(ParametrosSistema.MascaraCodigoAplicacao, InStr(1, ParametrosSistema.MascaraCodigoAplicacao, ".")))

    End Function

#Region "RetornarMascaraSufixoMascaraCodigoAplicacao"
    ''' ----------------------------------------------------------------------------- 
    ''' <summary> 
    ''' A variável deve retornar o formato da máscara sem os espaços da mesma.
    ''' Ex: Máscara = ## ###
    ''' Retorno = 00 000
    ''' </summary> 
    ''' ----------------------------------------------------------------------------- 
    Private Function RetornarMascaraSufixoMascaraCodigoAplicacao() As String

        'A varíavel deve retornar o formato da máscara sem os espaços da mesma.
        'Ex: Máscara = ## ###
        'Retorno = 00 000
        RetornarMascaraSufixoMascaraCodigoAplicacao = Right6(ParametrosSistema.MascaraCodigoAplicacao.Replace("#", "0"),
                                                            RetornarTamanhoSufixoMascaraCodigoAplicacao)

    End Function
#End Region

#Region " Efetuar Formatação "
    ''' <summary>
    ''' Returns SQL text used as the CODIGO column, not a value. With Com_Mascara it is the bare
    ''' column name. Otherwise it is an expression that zero-pads cdAplicacao and puts a '.'
    ''' between prefix and suffix.
    ''' </summary>
    Private Function ObterCampoCodigoAplicacaoComMascara() As String

        Dim vCampoCodigoAplicacaoComMascara As String = Nothing

        If ParametrosSistema.UtilizaCodigoAplicacao = enuidAplicacao.Com_Mascara Then
            vCampoCodigoAplicacaoComMascara = "cdAplicacao"

        Else

            ' The +1 counts the '.' placed between prefix and suffix. Example: mask ##.###
            ' gives 2 + 3 + 1 = 6, the length of 00.000. The substring built below left-pads
            ' cdAplicacao with zeros to the mask's digit count: with 00000 and width 5, code
            ' 123 becomes 00123.
            Dim vTamanhoMascara As Integer = (RetornarTamanhoPrefixoMascaraCodigoAplicacao() +
                                              RetornarTamanhoSufixoMascaraCodigoAplicacao() + 1)

            'TRECHO QUE SERÁ TRUNCADO PARA FORMATAR DADOS.
            Dim vTrechoSubstring As String = String.Format("right('{0}' + rtrim(cdAplicacao),{1})",
                                                           ParametrosSistema.MascaraCodigoAplicacao _
                                                                            .Replace(".", "") _
                                                                            .Replace("#", "0"),
                                                           ParametrosSistema.MascaraCodigoAplicacao _
                                                                            .Replace(".", "").Length)

            ' CAST AS VARCHAR(prefix length) cuts the padded digits down to their leading
            ' part, and RIGHT(suffix length) keeps the trailing part. Example with mask ##.###
            ' and code 123: the padded 00123 gives prefix 00 and suffix 123, so the column
            ' reads 00.123.
            vCampoCodigoAplicacaoComMascara = String.Format("left(right('{0}' + cast(left({1}, {2}) AS VARCHAR({3})), {4}) + '.' + " &
                                       "right('{5}' + cast(right({6}, {7}) AS VARCHAR({8})), {9}), {10}) ",
                                       RetornarMascaraPrefixoMascaraCodigoAplicacao(),
                                       vTrechoSubstring,
                                       vTamanhoMascara,
                                       RetornarTamanhoPrefixoMascaraCodigoAplicacao(),
                                       RetornarTamanhoPrefixoMascaraCodigoAplicacao(),
                                       RetornarMascaraSufixoMascaraCodigoAplicacao(),
                                       vTrechoSubstring,
                                       RetornarTamanhoSufixoMascaraCodigoAplicacao(),
                                       RetornarTamanhoSufixoMascaraCodigoAplicacao(),
                                       RetornarTamanhoSufixoMascaraCodigoAplicacao(),
                                       vTamanhoMascara)

        End If

        Return vCampoCodigoAplicacaoComMascara

    End Function
#End Region

    ''' -----------------------------------------------------------------------------
    '''<summary>
    ''' Obtém uma lista de códigos de aplicação ATIVOS formatando o código da unidade
    ''' gestora para visualização com as respectivas máscaras configuradas.
    '''</summary>
    '''<remarks>
    ''' Esta rotina é utilizada pelos combos de códigos de UG existentes nas telas.
    '''</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function ObterSQLConsulta(ByVal parcdUG As Int16) As String Implements ICodigoAplicacaoDAO.ObterSQLConsulta

        ' Returns only the SQL text. Nothing runs here.
        Dim SQL As String

        SQL = String.Format("SELECT {0} AS CODIGO, nmAplicacao DESCRICAO",
                            ObterCampoCodigoAplicacaoComMascara())
        SQL &= "  FROM CodigoAplicacao"

        '04/04/2017 CHAMADO 504045
        If ParametrosSistema.UFPrefeitura = "SP" OrElse ParametrosSistema.UFPrefeitura = "ES" Then

            ' The group filter applies only when UFPrefeitura is SP or ES. Passing 9999 as
            ' parcdUG skips it there as well and lists every code.
            If parcdUG <> 9999 Then
                ' Codes of group 9999 are always listed. Codes of other groups are listed only
                ' when that group's inGrupoUnidadeGestora list holds parcdUG.
                SQL &= "   WHERE (cdGrupoUnidadeGestora = 9999"
                SQL &= "    OR (cdGrupoUnidadeGestora <> 9999"
                SQL &= "   AND EXISTS (SELECT cdGrupoUnidadeGestora"
                SQL &= "                 FROM GrupoUnidadeGestora"
                ' The four patterns match the UG in the middle, at the end, at the start, or
                ' as the only item of a list written as (a,b,c). Example: (3,12,45) matches UG
                ' 12 through %,12,% but does not match UG 2. A list with spaces after the
                ' commas matches none of them.
                SQL &= "                WHERE (inGrupoUnidadeGestora LIKE '%," & parcdUG & ",%'"
                SQL &= "                   OR  inGrupoUnidadeGestora LIKE '%," & parcdUG & ")'"
                SQL &= "                   OR  inGrupoUnidadeGestora LIKE '(" & parcdUG & ",%'"
                SQL &= "                   OR  inGrupoUnidadeGestora LIKE '(" & parcdUG & ")')"
                ' The three closing parentheses end the EXISTS, the OR branch and the WHERE
                ' group opened above. Keep them balanced when changing a condition.
                SQL &= "   AND GrupoUnidadeGestora.cdGrupoUnidadeGestora = CodigoAplicacao.cdGrupoUnidadeGestora) ) )"
            End If
        End If

        ' ORDER BY is appended after the optional WHERE, so it must stay the last clause.
        SQL &= " ORDER BY cdAplicacao"

        Return SQL

    End Function

#End Region

End Class
