' Shared helpers for the finance modules: mapping entry-system names to short codes, building
' per-purpose folders under Documents\GARMETIX, splitting file paths, deriving another fiscal
' year's database prefix, and stripping accents or apostrophes from text.
' fugConverterObjetoParaContainer reads an object's public properties by reflection into a
' clsContainer record, using RetornarDataType to pick each field's type. FugAbreBancoDados opens
' an ODBC database through SULibrary and writes the global glbPlataforma on success; the other
' functions keep no state.
Imports System.Runtime.CompilerServices
Imports VBLibrary
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.IO
Imports SULibrary.modSULIB
Imports SULibrary
Imports Newtonsoft.Json
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VB = Microsoft.VisualBasic


<Extension()>
Public Module FuncoesGerais

    ''' <summary>
    ''' Comparison is case-insensitive through UCase, so "cpcetil" gives 1; any other name,
    ''' including an empty one, gives 0.
    ''' </summary>
    <Extension()> Public Function fugObterCodigoSistemaEntrada(ByVal parSistemaEntrada As String) As Short
        If UCase(parSistemaEntrada) = "CPCETIL" Then
            fugObterCodigoSistemaEntrada = 1
        ElseIf UCase(parSistemaEntrada) = "STCETIL" Then
            fugObterCodigoSistemaEntrada = 2
        ElseIf UCase(parSistemaEntrada) = "ORCETIL" Then
            fugObterCodigoSistemaEntrada = 3
        ElseIf UCase(parSistemaEntrada) = "IACETIL" Then
            fugObterCodigoSistemaEntrada = 4
        Else
            fugObterCodigoSistemaEntrada = 0
        End If
    End Function


    ''' <summary>
    ''' Retorna o Caminho Completo do diretório de arquivos do Sistema
    ''' Caso não exista, cria automaticamente.
    ''' </summary>
    ''' <param name="parTipoGeracao"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function fugObterDiretorioGeracao(ByVal parTipoGeracao As DiretorioGeracaoEnum) As String
        Dim pasta = ""
        Select Case parTipoGeracao
            Case DiretorioGeracaoEnum.ValidacoesConferencias
                pasta = "Validações_Conferências\"
            Case DiretorioGeracaoEnum.Empenhos
                pasta = "Empenhos\"
            Case DiretorioGeracaoEnum.ArquivoBancosCSV
                pasta = "ArquivosBancos\"
            Case Else
                pasta = "Diversos\"
        End Select

        ' The result always ends with a backslash, e.g. Documents\GARMETIX\Empenhos\, so callers
        ' can append a file name directly.
        Dim CaminhoConfiguracoes = String.Format("{0}\GARMETIX\" & pasta, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

        If Not Directory.Exists(CaminhoConfiguracoes) Then
            ' CreateDirectory also creates the GARMETIX parent folder when it is missing.
            Directory.CreateDirectory(CaminhoConfiguracoes)
        End If

        Return CaminhoConfiguracoes

    End Function

    ''' <summary>
    ''' Path.GetFileName keeps the text after the last separator, e.g. C:\Dados\Empenho.csv gives
    ''' Empenho.csv, while the next two helpers return Empenho and C:\Dados for the same path.
    ''' </summary>
    <Extension>
    Public Function fugObterNomeArquivo(parCaminhoCompletoArquivo As String) As String

        Return Path.GetFileName(parCaminhoCompletoArquivo)

    End Function

    <Extension>
    Public Function fugObterNomeArquivoSemExtensao(parCaminhoCompletoArquivo As String) As String

        Return Path.GetFileNameWithoutExtension(parCaminhoCompletoArquivo)

    End Function

    <Extension>
    Public Function fugObterDiretorioCaminhoComArquivo(parCaminhoCompletoArquivo As String) As String

        Return Path.GetDirectoryName(parCaminhoCompletoArquivo)

    End Function

    ''' <summary>
    ''' Obtem o nome do banco de dados do outro exercício pareado pelo seu código.
    ''' O Codigo da tabela GARMETIX.Financeira.CadastrosAuxiliares.Exercicio.Cod_Exercicio deve estar unificado com o nome do banco.
    ''' </summary>
    ''' <param name="parPrefixoSQL">String prefixo do bando de dados</param>
    ''' <param name="parExercicio">Codigo do exercício</param>
    ''' <param name="parNomeBanco">CPE - Unificado/ CPC - Contabilidade/ CPO - Orçamento/ CPT - Contratos</param>
    ''' <returns>String com o banco do exercício selecionado dentro do prefixo.</returns>
    <Extension>
    Public Function fugObterStringNomeBancoOutroExercicio(parPrefixoSQL As String, parExercicio As Integer, parNomeBanco As String) As String

        ' Comparison is case-sensitive and an unknown code returns an empty string. The prefix
        ' loses its last three characters and gains the year's last two digits plus a suffix, e.g.
        ' BASE23. with 2024 and CPE gives BASE24_CPE2024.dbo.; only CPE repeats the full year, and
        ' a prefix shorter than three characters makes Mid raise an error.
        If parNomeBanco = "CPE" Then
            Return Mid(parPrefixoSQL, 1, Len(parPrefixoSQL) - 3) & Right(parExercicio, 2) & "_CPE" & parExercicio & ".dbo."
        ElseIf parNomeBanco = "CPC" Then
            Return Mid(parPrefixoSQL, 1, Len(parPrefixoSQL) - 3) & Right(parExercicio, 2) & "_CPC.dbo."
        ElseIf parNomeBanco = "CPO" Then
            Return Mid(parPrefixoSQL, 1, Len(parPrefixoSQL) - 3) & Right(parExercicio, 2) & "_CPO.dbo."
        ElseIf parNomeBanco = "CPT" Then
            Return Mid(parPrefixoSQL, 1, Len(parPrefixoSQL) - 3) & Right(parExercicio, 2) & "_CPT.dbo."
        Else
            Return ""
        End If

    End Function

    Public Function fugModoDesenvolvimento() As Boolean
        Return supModoDesenvolvimento()
    End Function

    <Extension()>
    Public Function fugConfirmaAcaoUsuario(parTextoMensagem As String) As Boolean
        ' Only a MsgBoxResult.Yes answer counts as confirmation; every other answer returns False.
        Return supFMsgBox(parTextoMensagem, 292, 0) = MsgBoxResult.Yes
    End Function

    <Extension()>
    Public Function fugRetiraCaracteresTexto(parTexto As String) As String
        ' Only apostrophes are removed, and parTexto must not be Nothing because Replace is called
        ' on it.
        Return parTexto.Replace("'", "")
    End Function

    Public Function fugGerarGUID() As String
        ' Keeps the 36 characters starting at position 2, lower-cased; for a braced GUID such as
        ' {XXXXXXXX-...} that is the bare GUID text.
        Return LCase(Mid(supRetornaGUID(False), 2, 36))
    End Function

    ''' <summary>
    ''' Select Case compares Type objects for equality, so only the exact types listed match:
    ''' Boolean becomes dt_BYTE, Integer, Long and enums share dt_INTEGER, and any other generic
    ''' type, e.g. Integer? (Nullable(Of Integer)), falls into dt_EXCEL like Object, while types
    ''' such as Short become dt_NONE.
    ''' </summary>
    Private Function RetornarDataType(parType As Type) As enuContainerDataType

        Select Case parType

            Case GetType(Boolean)
                Return enuContainerDataType.dt_BYTE

            Case GetType(Integer), GetType(Long)
                Return enuContainerDataType.dt_INTEGER

            Case GetType(DateTime)
                Return enuContainerDataType.dt_DATE

            Case GetType(String)
                Return enuContainerDataType.dt_VARCHAR

            Case GetType(Object)
                Return enuContainerDataType.dt_EXCEL

            Case GetType(Decimal)
                Return enuContainerDataType.dt_DECIMAL

            Case Else
                If parType.IsEnum Then
                    Return enuContainerDataType.dt_INTEGER
                Else
                    If parType.IsGenericType Then
                        Return enuContainerDataType.dt_EXCEL
                    Else
                        Return enuContainerDataType.dt_NONE
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Passe uma Dto como parametro e será convertida automaticamente para um Container
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="parValores"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function fugConverterObjetoParaContainer(Of T)(parValores As T) As clsContainer

        Dim ValueNames As List(Of String)
        Dim cont As New clsContainer
        ValueNames = New List(Of String)
        ValueNames.Add("CascadeMode")
        ValueNames.Add("ValidationResult")
        ValueNames.Add("Erros")

        ' Only public instance properties are read, dropping the three validation-related names
        ' above and every array-typed property.
        Dim properties As List(Of PropertyInfo) = GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(Function(propInfo) Not ValueNames.Contains(propInfo.Name) AndAlso Not propInfo.PropertyType.IsArray).ToList

        cont.Insert()

        For Each prop In properties

            Dim propAttribute As DataMemberAttribute = Attribute.GetCustomAttribute(prop, GetType(DataMemberAttribute))
            ' A DataMember attribute with a non-empty Name renames the field, e.g.
            ' Name:="cd_conta" on CodigoConta yields field cd_conta; otherwise the property name
            ' is used.
            Dim propName As String = If(propAttribute Is Nothing OrElse String.IsNullOrEmpty(propAttribute.Name), prop.Name, propAttribute.Name)
            cont.AddField(propName, RetornarDataType(prop.PropertyType))

            ' parValores must not be Nothing, since each value is read from it by reflection.
            cont.Fields(propName).Value = prop.GetValue(parValores)

        Next

        Return cont

    End Function

    <Extension()>
    Public Function fugRetiraAcentoTexto(parTexto As String) As String

        ' With an empty keep-character no single character can match it, so every character
        ' outside codes 32–126 and every apostrophe becomes a space.
        Return fugRetiraAcentoTexto(parTexto, "")

    End Function

    <Extension()>
    Public Function fugRetiraAcentoTexto(parTexto As String, parManterCaracter As String) As String

        Dim letra As String = ""
        Dim vcont As Short

        ' The bound is computed once from the text without trailing spaces; each replacement is
        ' exactly one character, so positions stay aligned while parTexto is rebuilt in place.
        For vcont = 1 To VB6Methods.Len6(RTrim(parTexto))
            letra = Mid(parTexto, vcont, 1)

            ' Accented letters fold to their base letter, º, ° and ª to o or a, and the en dash to
            ' a hyphen, so Ação becomes Acao.
            Select Case letra

                Case "á", "à", "â", "ä", "ã"
                    letra = "a"

                Case "Á", "À", "Â", "Ä", "Ã"
                    letra = "A"

                Case "é", "è", "ê", "ë"
                    letra = "e"

                Case "É", "È", "Ê", "Ë"
                    letra = "E"

                Case "í", "ì", "î", "ï"
                    letra = "i"

                Case "Í", "Ì", "Î", "Ï"
                    letra = "I"

                Case "ó", "ò", "ô", "ö", "õ"
                    letra = "o"

                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    letra = "O"

                Case "ú", "ù", "û", "ü"
                    letra = "u"

                Case "Ú", "Ù", "Û", "Ü"
                    letra = "U"

                Case "ý", "ÿ"
                    letra = "y"

                Case "Ý"
                    letra = "Y"

                Case "ç"
                    letra = "c"

                Case "Ç"
                    letra = "C"

                Case "ñ"
                    letra = "n"

                Case "Ñ"
                    letra = "N"

                Case "º", "°"
                    letra = "o"

                Case "ª"
                    letra = "a"

                Case "–"
                    letra = "-"

            End Select

            ' Anything still outside 32–126 after folding, plus the apostrophe (code 39), turns
            ' into a space unless it equals parManterCaracter, which lets a caller keep one chosen
            ' symbol.
            If (Asc(letra) < 32) OrElse (Asc(letra) > 126) OrElse (Asc(letra) = 39) Then
                If letra <> parManterCaracter Then letra = " "
            End If

            parTexto = Left(parTexto, vcont - 1) & letra & Right(parTexto, VB6Methods.Len6(parTexto) - vcont)

        Next vcont

        Return parTexto

    End Function

    <Extension()>
    Public Function FugAbreBancoDados(parCaminhoINI As String, parDsProduto As String) As DAODatabase

        Try
            Dim NewDatabase As DAODatabase = Nothing

            Err.Number = 0
            ' A False result returns Nothing silently; the message box below appears only when an
            ' exception is raised.
            If supAbreBancoDadosODBC(parCaminhoINI, "ODBC32", NewDatabase) = False Then
                Return Nothing
            End If
            glbPlataforma = plODBC

            If Not NewDatabase Is Nothing Then
                NewDatabase.QueryTimeout = 0
                Return NewDatabase
            End If

            Return Nothing

        Catch ex As Exception
            ' Failures end as a message box and a Nothing result, so callers must test for Nothing
            ' rather than catch an exception.
            supSMsgBox("Erro ao tentar abrir o banco de dados do " & String.Format("{0} no caminho ", parDsProduto) & "'" & parCaminhoINI & "'.", 16)
            Return Nothing
        End Try

    End Function

    <Extension()>
    Public Function FugObterDescricaoEnumerador(parEnumerador As [Enum]) As String
        Return EnumHelper.GetEnumDescription(parEnumerador)
    End Function

End Module
