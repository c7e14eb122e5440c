Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Classe para manipulação de dados de Municípios.
''' </summary>
Public Class clsMunicipio

    Private glfID As Integer
    Private glfPais As Integer
    Private glfUF As Integer
    Private glfMunicipio As Integer
    Private glfNomeMunicipio As String
    Private glfSiglaUF As String
    Private glfIBGE As Integer

    Public Property SiglaUF As String
        Get
            Return glfSiglaUF
        End Get
        Set(value As String)
            glfSiglaUF = value
        End Set
    End Property

    Public Property NomeMunicipio As String
        Get
            Return glfNomeMunicipio
        End Get
        Set(value As String)
            glfNomeMunicipio = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(value As  Integer)
            glfID = value
        End Set
    End Property

    Public Property CodigoIBGE() As Integer
        Get
            Return glfIBGE
        End Get
        Set(value As Integer)
            glfIBGE = value
        End Set
    End Property

    Public Property Pais As Integer
        Get
            Return glfPais
        End Get
        Set(ByVal value As Integer)
            glfPais = value
        End Set
    End Property

    Public Property Municipio As Integer
        Get
            Return glfMunicipio
        End Get
        Set(ByVal value As  Integer)
            glfMunicipio = value
        End Set
    End Property
    Public Property UF As Integer
        Get
            Return glfUF
        End Get
        Set(ByVal value As Integer)
            glfUF = value
        End Set
    End Property

    ''' <summary>
    ''' Gera consulta F2 em relação a tabela de municípios
    ''' </summary>
    ''' <param name="pFormChamador">Formulário que irá chamar/exibir</param>
    Public Sub ConsultaF2(ByVal pFormChamador As SUControls.SUForm)

        ' The SQL comes only from RetornaSQLConsulta, with no filter, so the dialog lists every
        ' municipality that has a matching UF and country, ordered by name.
        Dim lVF2 As New Global.[AS].Comum.clsConsultaF2
        Dim lSQL As New System.Text.StringBuilder(String.Empty)

        '----------------------------------------------------------------------------------------------------------------------
        ' Atribui valores do objeto
        '----------------------------------------------------------------------------------------------------------------------
        lSQL.Clear()
        lSQL = RetornaSQLConsulta("")

        With lVF2
            .TituloConsulta = "Consulta dos Municípios"
            ' NomeTabela is left empty because the full SQL is supplied through .SQL.
            .NomeTabela = String.Empty
            ' The two supRetiraRetorno reads below follow this order: ID first, then nmMunicipio.
            ' Changing one without the other swaps or breaks the values.
            .Retorno = "ID nmMunicipio"
            .SQL = lSQL.ToString
            .FormChamador = pFormChamador
            .Largura = 10000

            .AdicionaCampoLista("ID", "ID", 9, False, False)
            .AdicionaCampoLista("cdMunicipio", "Município", 9, False, False)
            .AdicionaCampoLista("nmMunicipio", "Nome do Município", 35, True, False)
            .AdicionaCampoLista("sgUF", "UF", 5, False, False)
            .AdicionaCampoLista("nmUF", "Nome da UF", 20, False, False)
            .AdicionaCampoLista("cdPais", "País", 5, False, False)
            .AdicionaCampoLista("nmPais", "Nome do País", 15, False, False)

            .ExecutaConsulta(Global.[AS].Comum.clsConsultaF2.enuTipoConsultaF2.Normal)
            ' If nothing is selected, the current ID and name are kept.
            If .ItemSelect <> String.Empty Then
                ' Only ID and name are filled here. SiglaUF, UF, Pais, Municipio and CodigoIBGE
                ' keep their previous values.
                glfID = CInt(supRetiraRetorno())
                glfNomeMunicipio = supRetiraRetorno()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Pesquisa dado na base por meio dos parâmetros fornecidos
    ''' </summary>
    ''' <param name="pID">Identificador do município</param>
    ''' <param name="pMensagem">Variável por referência que retorna a mensagem de erro</param>
    Public Sub BuscaPorID(ByVal pID As Integer, ByRef pMensagem As String)

        Dim lSQL As New System.Text.StringBuilder(String.Empty)
        Dim lRS As VBLibrary.DAORecordset

        '----------------------------------------------------------------------------------------------------------------------
        ' Monta SQL de pesquisa
        '----------------------------------------------------------------------------------------------------------------------

        lSQL.Clear()
        ' pID is an Integer, so only digits are added to the WHERE clause.
        lSQL = RetornaSQLConsulta("WHERE M.ID = " & pID)

        '----------------------------------------------------------------------------------------------------------------------
        ' Executa SQL de pesquisa
        '----------------------------------------------------------------------------------------------------------------------

        If supConsultaSQL(lSQL.ToString, SULibrary.modSUSQL.enTipoParametroConsultaSQL.pcsConsulta, glbDataBaseODBC, lRS) Then
            If Not lRS.EOF Then
                ' When a row is found, only ID, name and SiglaUF are set. The other code fields
                ' are not changed.
                glfID = lRS.Fields("ID").Value
                glfNomeMunicipio = lRS.Fields("nmMunicipio").Value.ToString()
                glfSiglaUF = lRS.Fields("sgUF").Value.ToString()
            Else
                ' pMensagem is only written when nothing is found. On success, or when
                ' supConsultaSQL fails, it keeps whatever the caller passed in.
                pMensagem = "Município não cadastrado."
                glfNomeMunicipio = ""
            End If
            ' The recordset is closed only after a successful query.
            lRS.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rotina que faz a buscado município referente a <paramref name="municipio"/>, <paramref name="uf"/> e <paramref name="pais"/>.
    ''' </summary>
    ''' <param name="municipio">Código do município.</param>
    ''' <param name="pais">Código do país.</param>
    ''' <param name="uf">Código da UF.</param>
    Public Function Busca(ByVal municipio As Long, _
                           ByVal pais As Long, _
                           ByVal uf As Long) As Boolean
        'varivável que faz a busca dos dados.
        Dim query As New Global.[AS].Comum.clsQuery("")
        'a busca será feita pelo modelo de query.
        query.Append(String.Format("SELECT * FROM Municipio WHERE cdPais = {0} AND cdMunicipio = {1} AND cdUF = {2}", _
                                   pais, municipio, uf))
        'abre a consulta.
        query.Open()

        'verifica se o recordset está posicionado no alo.
        If Not query.EOF Then
            'grava os dados recuperados nas respectivas variáveis.
            glfID = query.Field("ID").Value
            ' Busca fills every code field and CodigoIBGE, but never SiglaUF.
            glfNomeMunicipio = query.Field("nmMunicipio").Value.ToString
            glfPais = query.Field("cdPais").Value
            glfMunicipio = query.Field("cdMunicipio").Value
            glfUF = query.Field("cdUF").Value
            glfIBGE = query.Field("FK_MUNICIPIO_IBGE").Value

            Busca = True
        Else
            ' When there is no match, all fields keep their previous values.
            Busca = False
        End If

    End Function

#Region " Métodos privados "

    ''' <summary>
    ''' 	Retorna SQL de padrão de consulta de Município
    ''' </summary>
    ''' 	<param name="pCondicaoWhere">Condicao de where para filtrar a consulta. Use "WHERE" na string.</param>
    ''' 	<return>Objeto contendo a SQL do padrão de consulta de Município. </return>
    ''' 	<remarks>Utilizado como "template" pela DAO</remarks>
    Private Function RetornaSQLConsulta(ByVal pCondicaoWhere As String) As System.Text.StringBuilder

        Dim lSQL As New System.Text.StringBuilder(String.Empty)
        lSQL.Clear()

        lSQL.AppendLine(" SELECT M.ID, M.cdMunicipio, M.nmMunicipio, M.cdUF, UF.sgUF, UF.nmUF, M.cdPais, P.nmPais ")
        lSQL.AppendLine(" FROM Municipio M ")
        ' These are inner joins. A municipality with no UF row for the same cdPais and cdUF, or no
        ' country row, is left out of the results.
        lSQL.AppendLine(" INNER JOIN UnidadeFederacao UF ON(UF.cdPais = M.cdPais ")
        lSQL.AppendLine("                               AND UF.cdUF = M.cdUF) ")
        lSQL.AppendLine(" INNER JOIN Pais P ON(P.cdPais = M.cdPais) ")

        ' A blank or whitespace-only condition is ignored. Any other text is added as it is, so it
        ' must start with "WHERE".
        If Len(Trim(pCondicaoWhere)) > 0 Then
            lSQL.AppendLine(pCondicaoWhere)
        End If

        ' ORDER BY comes after the condition, so the condition must not include its own ORDER BY.
        lSQL.AppendLine(" ORDER BY M.nmMunicipio ")

        Return lSQL

    End Function

#End Region

End Class
