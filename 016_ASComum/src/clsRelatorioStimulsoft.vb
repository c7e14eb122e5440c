' Loads a report layout, either from a file already in the application's Relatorios folder or from
' bytes written there, and feeds it variables, a database connection and data containers through
' the inherited ConfiguraVariavel, AdicionaConexao and AdicionaContainer calls. Object lists pass
' through RetornaContainerLista, which turns them into a named container, and are registered under
' a connection name built from that container name. Setting CdRelatorio loads the report's
' parameter row and stores the code that MontaCabecalho later reads to decide the footer flag, so
' the code must be set before the header is built.
Imports System.Text
Imports System.IO
Imports SULibrary
Imports System.Reflection

Public MustInherit Class clsRelatorioStimulsoft
    Inherits clsRelatorioDesenvolvimento

    ''' <summary>
    ''' Report code kept by the CdRelatorio setter; it stays 0 until that setter runs, and
    ''' MontaCabecalho then skips the footer check.
    ''' </summary>
    Private glfCdRelatorio As Short

    Public Sub New(ByVal pNomeArquivo As String)
        CriaRelatorio(pNomeArquivo)
    End Sub

    Public Sub New(ByVal pNome As String, ByVal pRelatorio As Byte())
        CriaRelatorio(pNome, pRelatorio)
    End Sub

    ''' <summary>
    ''' Setting the code publishes it as the report variable cdRelatorio and registers that report's
    ''' PARAMETROSRELATORIO row as the container ParametrosRelatorio under the connection name
    ''' "XML", so the layout can read its name, closing text and picture path.
    ''' </summary>
    Public WriteOnly Property CdRelatorio() As Integer
        Set(ByVal pCodigo As Integer)
            glfCdRelatorio = pCodigo
            ConfiguraVariavel("cdRelatorio", glfCdRelatorio)

            Dim Cont As New clsContainer
            Cont.LoadFromSQL("SELECT nmRelatorio" _
                           & "        ,dsTextoFinal" _
                           & "        ,dsCaminhoFigura" _
                           & "   FROM PARAMETROSRELATORIO " _
                           & " WHERE cdRelatorio = " & glfCdRelatorio, glbDataBaseODBC, 0, False)
            Cont.Name = "ParametrosRelatorio"
            AdicionaContainer("XML", Cont)
        End Set
    End Property

    ''' <summary>
    ''' Header values come from session globals; inImprimeRodape is set here only when a code above
    ''' zero was set and its parameters load, so otherwise the layout's own value stays in effect.
    ''' </summary>
    Public Sub MontaCabecalho(ByVal pNmRelatorio As String)
        ConfiguraVariavel("nmPrefeitura", glbPrefeitura.nmMunicipio)
        ConfiguraVariavel("nmRelatorio", pNmRelatorio)
        ConfiguraVariavel("cdUsuario", glbCdUsuario)
        ConfiguraVariavel("nmUsuario", glbnmUsuario)

        'Verificações se o Rodapé deverá ser impresso ou não.
        If (glfCdRelatorio > 0) Then
            If (glbNovoParametrosRelatorio.Carrega(glfCdRelatorio)) Then
                ' The flag reaches the layout as the text "true" or "false", not as a Boolean.
                ConfiguraVariavel("inImprimeRodape", IIf(glbNovoParametrosRelatorio.inImprimeRodape = enuSimNao.snSim, "true", "false"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves the name under the application path's Relatorios folder and throws if the file is
    ''' missing; on success it binds the ODBC connection under the old system acronym and exposes
    ''' that acronym and the database name as variables.
    ''' </summary>
    Private Sub CriaRelatorio(ByVal parArquivo As String)
        'Diretório Padrão
        Dim parCaminhoArquivo As String = Path.Combine(supCaminhoAplicacao(), "Relatorios", parArquivo)

        If Not File.Exists(parCaminhoArquivo) Then
            Throw New Exception(String.Format("Arquivo '{0}' não encontrado", parCaminhoArquivo))
        Else
            CaminhoRelatorio = parCaminhoArquivo
            AdicionaConexao(glbGenericas.SiglaSistemaAntiga, glbDataBaseODBC.Connect)
            ConfiguraVariavel("dsSistema", glbGenericas.SiglaSistemaAntiga)
            ConfiguraVariavel("nmBanco", glbSistema.NomeBase)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing item gives an empty list, so the container name then comes from T itself rather
    ''' than from an element.
    ''' </summary>
    Public Sub AdicionaListaItem(Of T)(ByVal aItem As T,
                                 Optional ByVal aNomeContainer As String = "",
                                 Optional ByVal aNomeConexao As String = "",
                                 Optional ByVal aSomenteCamposComCustomAttribute As Boolean = True,
                                 Optional ByVal aCaminhoSalvarXML As String = "")
        Dim lst As New List(Of T)

        If aItem IsNot Nothing Then lst.Add(aItem)

        AdicionaLista(lst, aNomeContainer, aNomeConexao, aSomenteCamposComCustomAttribute, aCaminhoSalvarXML)
    End Sub

    Public Sub AdicionaLista(ByVal aLista As IEnumerable(Of Object),
                             Optional ByVal aNomeContainer As String = "",
                             Optional ByVal aNomeConexao As String = "",
                             Optional ByVal aSomenteCamposComCustomAttribute As Boolean = True,
                             Optional ByVal aCaminhoSalvarXML As String = "")
        Dim nomeConexao = aNomeConexao
        ' The container is built first because its name supplies the default connection name, for
        ' example a container ITEM is registered as XML_ITEM.
        Dim Cont = RetornaContainerLista(aLista, aNomeContainer, aSomenteCamposComCustomAttribute, aCaminhoSalvarXML)

        If String.IsNullOrEmpty(nomeConexao) Then
            nomeConexao = $"XML_{Cont.Name}"
        End If
        AdicionaContainer(nomeConexao, Cont)
    End Sub

    Private Function RetornaContainerLista(ByVal aLista As IEnumerable(Of Object),
                             Optional ByVal aNomeContainer As String = "",
                             Optional ByVal aSomenteCamposComCustomAttribute As Boolean = True,
                             Optional ByVal aCaminhoSalvarXML As String = "") As clsContainer

        Dim conversor As New clsListToContainer
        Dim nomeConexao = aNomeContainer

        conversor.MontaContainer(aLista, aSomenteCamposComCustomAttribute, False)

        ' Without an explicit name the element type name is upper-cased and a leading CLS removed,
        ' for example clsItemNota becomes ITEMNOTA.
        If String.IsNullOrEmpty(nomeConexao) Then
            Dim tipo As Type

            If aLista.Count > 0 Then
                tipo = aLista(0).GetType()
            Else
                ' With no elements the type is read from the list's Item indexer, so a List(Of
                ' clsNota) still yields NOTA.
                tipo = aLista.GetType().GetProperty("Item").PropertyType
            End If

            nomeConexao = tipo.Name.ToUpper

            If nomeConexao.StartsWith("CLS") Then
                nomeConexao = nomeConexao.Substring(3)
            End If
        End If

        conversor.Container.Name = nomeConexao

        ' Only in development mode, and only when a folder is given, the data and its schema are
        ' saved as NAME.XML and NAME.XSD, creating the folder if needed.
        If supModoDesenvolvimento() Then
            If Not String.IsNullOrEmpty(aCaminhoSalvarXML) Then
                If Not Directory.Exists(aCaminhoSalvarXML) Then Directory.CreateDirectory(aCaminhoSalvarXML)
                Dim caminhoArquivo As String = Path.Combine(aCaminhoSalvarXML, conversor.Container.Name)

                conversor.Container.SaveDataSetXML($"{caminhoArquivo}.XML")
                conversor.Container.SaveDataSetXSD($"{caminhoArquivo}.XSD")
            End If
        End If

        Return conversor.Container
    End Function

    ''' <summary>
    ''' Writes the bytes, decoded as UTF-8, over any file of that name in the Relatorios folder,
    ''' creating the folder first; unlike the file constructor it adds no connection and no
    ''' dsSistema or nmBanco variables.
    ''' </summary>
    Private Sub CriaRelatorio(ByVal pNome As String, ByVal pRelatorio As Byte())
        ' Diretório Padrão
        Dim pCaminho As String = String.Format("{0}\Relatorios", supCaminhoAplicacao())
        If Not Directory.Exists(pCaminho) Then
            Directory.CreateDirectory(pCaminho)
        End If

        pCaminho = String.Format("{0}\{1}", pCaminho, pNome)

        Using sw As New StreamWriter(pCaminho)
            sw.Write(Encoding.UTF8.GetString(pRelatorio))

            sw.Close()
        End Using

        CaminhoRelatorio = pCaminho
    End Sub
End Class
