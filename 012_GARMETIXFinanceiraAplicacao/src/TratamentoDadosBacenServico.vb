' Converts Bacen data on banks, agencies, service posts and currency quotes into view models,
' reading it either from CSV files or from collections already deserialized from JSON. Banks come
' from a CSV, and each bank's CNPJ is rebuilt from its ISPB. Agencies and posts are tied to a bank
' by the first eight CNPJ digits, after cooperative roots have been redirected to one CNPJ per
' cooperative group. The bank and municipality lists are loaded from the database once per
' instance and kept in two fields for later calls. Rows with no matching bank are dropped, and
' public methods report exceptions through TratamentoExcecoes and return Nothing.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class TratamentoDadosBacenServico
    Implements ITratamentoDadosBacenServico

    ''' <summary>
    ''' Per-instance caches filled lazily by ObterListaMunicipios and ObterListaBancos. Every later
    ''' call on the same instance reuses them, whatever database is passed.
    ''' </summary>
    Private glfListaMunicipios As List(Of MunicipioViewModel)
    Private glfListaBancos As List(Of BancoViewModel)

    ''' <summary>
    ''' Reads the bank CSV (comma-delimited, with a header) row by row and keeps only rows whose
    ''' Número_Código gives a value above zero through Val6. Each kept row yields one BancoViewModel
    ''' whose CNPJ is derived from the ISPB column.
    ''' </summary>
    Public Function ObterDadosBanco(parArquivoCVS As String) As ICollection(Of BancoViewModel) Implements ITratamentoDadosBacenServico.ObterDadosBanco
        Dim lfLeitor As New LeitorCSV
        Dim lfAuxContainer As SULibrary.clsContainer

        Dim lfRetorno As New List(Of BancoViewModel)
        Dim lfNovoRegistro As BancoViewModel

        Dim lfCnpj As AutoStringBuilder
        Dim lfoFuncoesCPF As New FuncoesCNPJ

        Try
            lfLeitor.PossuiCabecalho = True
            lfLeitor.Delimitador = ","
            lfAuxContainer = lfLeitor.Importar(parArquivoCVS)

            Do While Not lfAuxContainer.EOF
                If VB6VariantMethods.Val6(lfAuxContainer.FieldByName("Número_Código").AsString) > 0 Then
                    ' The 8-character ISPB becomes the CNPJ root, followed by the branch part
                    ' "0001" and then the check digits from CalcularDV. For example, ISPB
                    ' "12345678" gives "123456780001" plus those digits.
                    lfCnpj = lfAuxContainer.FieldByName("ISPB").AsString & "0001"
                    lfCnpj &= lfoFuncoesCPF.CalcularDV(lfCnpj)
                    ' A CNPJ that fails validation is reported with the bank code, but the record
                    ' is still built and added below.
                    If Not lfoFuncoesCPF.ValidarCNPJ(lfCnpj) Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível validar o CNPJ (" & lfCnpj & ") do Banco " & lfAuxContainer.FieldByName("Número_Código").AsInteger)
                    End If
                    lfNovoRegistro = New BancoViewModel
                    lfNovoRegistro.NumeroCnpj = lfCnpj
                    lfNovoRegistro.CodigoBacen = lfAuxContainer.FieldByName("Número_Código").AsInteger
                    lfNovoRegistro.NomeCompleto = lfAuxContainer.FieldByName("Nome_Extenso").AsString
                    lfNovoRegistro.NomeReduzido = lfAuxContainer.FieldByName("Nome_Reduzido").AsString
                    lfRetorno.Add(lfNovoRegistro)
                End If
                ' MoveNext must run for every row, kept or skipped; otherwise EOF never becomes
                ' true and the loop does not end.
                lfAuxContainer.MoveNext()
            Loop
            Return lfRetorno

        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Takes the 8-character root of an agency CNPJ. If the root belongs to one of the cooperative
    ''' sets below, it returns that group's fixed 14-digit CNPJ; otherwise it returns the input
    ''' unchanged. The checks run in order, so a root listed in two sets resolves to the earlier
    ''' group. The input must have at least 8 characters, or Substring raises.
    ''' </summary>
    Private Function DeParaCNPJCooperativas(parCNPJAgencia As String) As String
        Dim lfCNPJRaizAgencia As String

        lfCNPJRaizAgencia = parCNPJAgencia.Substring(0, 8)

        If CNPJPertenceCooperativaSicredi(lfCNPJRaizAgencia) Then
            Return "01181521000155"
        ElseIf CNPJPertenceCooperativaSicoob(lfCNPJRaizAgencia) Then
            Return "02038232000164"
        ElseIf CNPJPertenceCooperativaAilos(lfCNPJRaizAgencia) Then
            Return "05463212000129"
        ElseIf CNPJPertenceCooperativaUnicred(lfCNPJRaizAgencia) Then
            Return "00315557000111"
        ElseIf CNPJPertenceCooperativaCresol(lfCNPJRaizAgencia) Then
            Return "10398952000169"
        ElseIf CNPJPertenceCooperativaUniprimeCentral(lfCNPJRaizAgencia) Then
            Return "03046391000173"
        ElseIf CNPJPertenceCooperativaUniprimeNorteParana(lfCNPJRaizAgencia) Then
            Return "02398976000190"
        ElseIf CNPJPertenceCooperativaCredisis(lfCNPJRaizAgencia) Then
            Return "04632856000130"
        Else
            Return parCNPJAgencia
        End If

    End Function

    ''' <summary>
    ''' Resolves a bank by comparing the first 8 characters of each bank's NumeroCnpj with the root
    ''' of the redirected agency CNPJ, and returns the first match in list order. For example, an
    ''' agency root "02398976" maps to "02398976000190", whose root is again "02398976". Any
    ''' exception, such as a CNPJ shorter than 8 characters, is reported and yields Nothing.
    ''' </summary>
    Private Function ObterBancoPorCNPJ(parListaBancoViewModel As ICollection(Of BancoViewModel), parCNPJAgencia As String) As BancoViewModel
        Dim lfCNPJRaizAgencia As String

        Try
            lfCNPJRaizAgencia = DeParaCNPJCooperativas(parCNPJAgencia).Substring(0, 8)
            For Each myBanco As BancoViewModel In parListaBancoViewModel
                If myBanco.NumeroCnpj.Substring(0, 8) = lfCNPJRaizAgencia Then
                    Return myBanco
                End If
            Next
            Return Nothing
        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Linear search by CodigoBacen that returns the first bank with that code, or Nothing when no
    ''' bank matches.
    ''' </summary>
    Private Function ObterBancoPorCodigo(parListaBancoViewModel As ICollection(Of BancoViewModel), parCodigoBacen As Int16) As BancoViewModel

        Try
            For Each myBanco As BancoViewModel In parListaBancoViewModel
                If myBanco.CodigoBacen = parCodigoBacen Then
                    Return myBanco
                End If
            Next
            Return Nothing
        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Normalizes municipality and neighbourhood in place through ByRef, so the caller's variables
    ''' change. A parenthesised suffix on the municipality is moved into the neighbourhood. For
    ''' "CIDADE (DISTRITO)" with neighbourhood "CENTRO", "(" is at position 8 and ")" at 17, so Mid
    ''' takes 8 characters, "DISTRITO". The municipality becomes "CIDADE" and the neighbourhood
    ''' "CENTRO (DISTRITO)".
    ''' </summary>
    Private Sub AjustarDescricaoMunicipioBairro(ByRef parMunicipio As String, ByRef parBairro As String, parUF As String)
        Dim lfPosicao As Int16
        Dim lfDescricaoComplemento As String

        ' The position comes from the text before ToUpper, so the later Mid and Substring calls
        ' assume upper-casing keeps the length. A ")" must follow the "(", or Mid receives a
        ' negative length and raises.
        lfPosicao = InStr(parMunicipio, "(")
        parBairro = AjustarDescricaoBairro(parBairro)
        parMunicipio = parMunicipio.ToUpper
        ' parUF is passed ByVal, so this uppercase copy is used only for CorrigirNomeMunicipio and
        ' the caller's UF text stays as it was.
        parUF = parUF.ToUpper
        If lfPosicao > 0 Then
            lfDescricaoComplemento = Mid(parMunicipio, lfPosicao + 1, InStr(parMunicipio, ")") - lfPosicao - 1)
            parMunicipio = parMunicipio.Substring(0, lfPosicao - 1).Trim
            ' The suffix is skipped when the neighbourhood already contains it, so a name like
            ' "CENTRO (DISTRITO)" is not extended twice.
            If InStr(parBairro, lfDescricaoComplemento) = 0 Then
                parBairro = parBairro & " (" & lfDescricaoComplemento & ")"
            End If
        End If

        parMunicipio = CorrigirNomeMunicipio(parMunicipio, parUF)

    End Sub

    ''' <summary>
    ''' Cleans the text with AjustarTexto, then with fugRetiraCaracteresTexto on the trimmed
    ''' uppercase result. Text that ends up empty is replaced with "NÃO INFORMADO", so the
    ''' neighbourhood is never blank.
    ''' </summary>
    Private Function AjustarDescricaoBairro(parBairro As String) As String

        parBairro = AjustarTexto(parBairro)
        parBairro = FuncoesGerais.fugRetiraCaracteresTexto(parBairro.Trim.ToUpper)
        If parBairro.Length = 0 Then parBairro = "NÃO INFORMADO"

        Return parBairro
    End Function

    ''' <summary>
    ''' Rewrites specific municipality spellings, per UF, into the spellings ObterMunicipio can
    ''' match. The comparison is exact, so the name must already be uppercase and written without
    ''' accents, just as in these literals. Any name not listed is returned unchanged.
    ''' </summary>
    Private Function CorrigirNomeMunicipio(parMunicipio As String, parUF As String) As String
        If parUF = "RJ" Then
            If parMunicipio = "TRAJANO DE MORAIS" Then Return "TRAJANO DE MORAES"
        ElseIf parUF = "MG" Then
            If parMunicipio = "BRASOPOLIS" Then
                Return "BRAZOPOLIS"
            ElseIf parMunicipio = "SAO TOME DAS LETRAS" Then
                Return "SAO THOME DAS LETRAS"
            ElseIf parMunicipio = "DONA EUZEBIA" Then
                Return "DONA EUSEBIA"
            End If
        ElseIf parUF = "CE" Then
            If parMunicipio = "ITAPAGE" Then Return "ITAPAJE"
        ElseIf parUF = "PA" Then
            If parMunicipio = "SANTA ISABEL DO PARA" Then
                Return "SANTA IZABEL DO PARA"
            ElseIf parMunicipio = "ELDORADO DOS CARAJAS" Then
                Return "ELDORADO DO CARAJAS"
            End If
        ElseIf parUF = "RN" Then
            If parMunicipio = "CAMPO GRANDE" Then Return "AUGUSTO SEVERO"
        End If
        Return parMunicipio
    End Function

    ''' <summary>
    ''' Searches only municipalities of the given UF. It compares the accent-free uppercase list
    ''' name with the input, trying exact equality first and then apostrophe, "D'", hyphen and " DE
    ''' "/" DO " variants in the order written, and returns the first hit. For example, list name
    ''' "EMBU-GUACU" matches input "EMBU GUACU" through the hyphen replacement.
    ''' </summary>
    Private Function ObterMunicipio(parListaMunicipioViewModel As ICollection(Of MunicipioViewModel),
                                    parMunicipio As String,
                                    parUF As String) As MunicipioViewModel
        Dim lfMunicipio As String

        For Each myMunicipio As MunicipioViewModel In parListaMunicipioViewModel
            ' UF is compared exactly. The CSV caller passes the raw UF column here, not the
            ' uppercase copy made in AjustarDescricaoMunicipioBairro.
            If myMunicipio.UnidadeFederacao = parUF Then
                lfMunicipio = FuncoesGerais.fugRetiraAcentoTexto(myMunicipio.Nome.ToUpper, "'")
                If lfMunicipio = parMunicipio Then
                    Return myMunicipio
                ElseIf lfMunicipio.Replace("'", "") = parMunicipio Then
                    Return myMunicipio
                ElseIf lfMunicipio = parMunicipio.Replace("D'", "DO ") Then
                    Return myMunicipio
                ElseIf lfMunicipio = parMunicipio.Replace("-", " ") Then
                    Return myMunicipio
                ElseIf lfMunicipio.Replace("-", " ") = parMunicipio Then
                    Return myMunicipio
                ElseIf lfMunicipio = parMunicipio.Replace(" DE ", " DO ") Then
                    Return myMunicipio
                ElseIf lfMunicipio = parMunicipio.Replace(" DO ", " DE ") Then
                    Return myMunicipio
                End If
            End If
        Next
        ' Reached only after every municipality of the UF has failed all the variants.
        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o município " & parMunicipio & "-" & parUF)
        Return Nothing

    End Function

    ''' <summary>
    ''' Lazy load: the database is queried only when the cache is Nothing or empty. An empty result
    ''' is therefore fetched again on each call, while a non-empty one is kept for the instance's
    ''' lifetime.
    ''' </summary>
    Private Function ObterListaBancos(parDataBasePPA As DAODatabase) As List(Of BancoViewModel)
        Dim lfServicoBanco As IBancoServico

        If glfListaBancos Is Nothing OrElse glfListaBancos.Count = 0 Then
            lfServicoBanco = New BancoServico(False)
            glfListaBancos = lfServicoBanco.ObterTodos(True, parDataBasePPA)
        End If

        Return glfListaBancos

    End Function

    ''' <summary>
    ''' Same lazy caching as ObterListaBancos, but for municipalities; the list is loaded again only
    ''' while the cache is Nothing or empty.
    ''' </summary>
    Private Function ObterListaMunicipios(parDataBasePPA As DAODatabase) As List(Of MunicipioViewModel)
        Dim lfServicoMunicipio As IMunicipioServico

        If glfListaMunicipios Is Nothing OrElse glfListaMunicipios.Count = 0 Then
            lfServicoMunicipio = New MunicipioServico(False)
            glfListaMunicipios = lfServicoMunicipio.ObterTodos(parDataBasePPA)
        End If

        Return glfListaMunicipios

    End Function

    ''' <summary>
    ''' Removes the characters ChrW(146), ChrW(150) and double quotes, then trims and uppercases.
    ''' Callers use it before the FuncoesGerais cleaners.
    ''' </summary>
    Private Function AjustarTexto(parTexto As String) As String
        Return parTexto.Replace(ChrW(146), "").Replace(ChrW(150), "").Replace("""", "").Trim.ToUpper
    End Function

    ''' <summary>
    ''' Maps each service post from the JSON collection to a PostoAtendimentoViewModel. A post whose
    ''' CNPJ root matches no cached bank is silently left out, so the result can be shorter than the
    ''' input.
    ''' </summary>
    Public Function ObterDadosPostoAtendimento(parJSONPostoAtendimento As ICollection(Of PostoAtendimentoBacenJson), parDataBasePPA As DAODatabase) As ICollection(Of PostoAtendimentoViewModel) Implements ITratamentoDadosBacenServico.ObterDadosPostoAtendimento
        Dim lfLista As New List(Of PostoAtendimentoViewModel)
        Dim lfNovoRegistro As PostoAtendimentoViewModel
        Dim lfFormato As Globalization.DateTimeFormatInfo
        Dim lfBanco As BancoViewModel
        Dim lfListaBancos As ICollection(Of BancoViewModel)

        Try
            If parJSONPostoAtendimento Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível buscar a relação de postos de atendimento.")
            End If
            lfFormato = New Globalization.DateTimeFormatInfo
            ' Dates arrive as day/month/year text, and Convert.ToDateTime reads them through this
            ' provider instead of the current culture.
            lfFormato.ShortDatePattern = "dd/MM/yyyy"
            lfListaBancos = ObterListaBancos(parDataBasePPA)
            For Each myRegistro As PostoAtendimentoBacenJson In parJSONPostoAtendimento
                ' Padding to 14 with zeros lets DeParaCNPJCooperativas take its 8-character root
                ' even from a short value. For example, "12345678" becomes "12345678000000"; only
                ' the first 8 characters matter for the match.
                lfBanco = ObterBancoPorCNPJ(lfListaBancos, myRegistro.Cnpj.PadRight(14, "0"c))
                If lfBanco IsNot Nothing Then
                    lfNovoRegistro = New PostoAtendimentoViewModel
                    lfNovoRegistro.Ativo = True
                    lfNovoRegistro.CnpjBanco = lfBanco.NumeroCnpj
                    lfNovoRegistro.CodigoBanco = lfBanco.CodigoBacen
                    lfNovoRegistro.Nome = FuncoesGerais.fugRetiraCaracteresTexto(AjustarTexto(myRegistro.NomePosto))
                    lfNovoRegistro.Endereco = FuncoesGerais.fugRetiraAcentoTexto(AjustarTexto(myRegistro.Endereco))
                    lfNovoRegistro.Numero = myRegistro.Numero
                    lfNovoRegistro.Complemento = FuncoesGerais.fugRetiraCaracteresTexto(AjustarTexto(myRegistro.Complemento))
                    lfNovoRegistro.CEP = myRegistro.Cep
                    lfNovoRegistro.Bairro = AjustarDescricaoBairro(myRegistro.Bairro)
                    lfNovoRegistro.Municipio = myRegistro.MunicipioIbge
                    ' Strips CNPJ punctuation, so "12.345.678/0001-99" becomes "12345678000199".
                    lfNovoRegistro.CnpjEntidade = myRegistro.CnpjAssist.Replace(".", "").Replace("/", "").Replace("-", "")
                    lfNovoRegistro.DataUltimaImportacao = Convert.ToDateTime(myRegistro.Posicao, lfFormato)
                    lfLista.Add(lfNovoRegistro)
                End If
            Next
            Return lfLista

        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' JSON overload for agencies. It rebuilds each agency CNPJ from three parts, attaches it to a
    ''' bank by root, and keeps only agencies whose bank is found.
    ''' </summary>
    Public Function ObterDadosAgenciaBacen(parJSONAgencias As ICollection(Of AgenciaBacenJSON), parDataBasePPA As DAODatabase) As ICollection(Of AgenciaBacenViewModel) Implements ITratamentoDadosBacenServico.ObterDadosAgenciaBacen
        Dim lfLista As New List(Of AgenciaBacenViewModel)
        Dim lfNovoRegistro As AgenciaBacenViewModel
        Dim lfFormato As Globalization.DateTimeFormatInfo
        Dim lfBanco As BancoViewModel
        Dim lfListaBancos As ICollection(Of BancoViewModel)
        Dim lfCnpj As String

        Try
            If parJSONAgencias Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível buscar a relação de agências.")
            End If
            lfFormato = New Globalization.DateTimeFormatInfo
            lfFormato.ShortDatePattern = "dd/MM/yyyy"
            lfListaBancos = ObterListaBancos(parDataBasePPA)
            For Each myRegistro As AgenciaBacenJSON In parJSONAgencias
                ' The dotted base, the sequential part and the check digits are joined. For
                ' example, "12.345.678" & "0001" & "99" gives "12345678000199".
                lfCnpj = myRegistro.CnpjBase.Replace(".", "") & myRegistro.CnpjSequencial & myRegistro.CnpjDv
                lfBanco = ObterBancoPorCNPJ(lfListaBancos, lfCnpj)
                If lfBanco IsNot Nothing Then
                    lfNovoRegistro = New AgenciaBacenViewModel
                    lfNovoRegistro.Ativo = True
                    lfNovoRegistro.CnpjBanco = lfBanco.NumeroCnpj
                    lfNovoRegistro.CodigoBanco = lfBanco.CodigoBacen
                    lfNovoRegistro.CnpjAgencia = lfCnpj
                    lfNovoRegistro.Nome = FuncoesGerais.fugRetiraCaracteresTexto(AjustarTexto(myRegistro.NomeAgencia))
                    ' Convert.ToInt32 raises on a code that is not numeric; that sends the whole
                    ' batch to the Catch, which returns Nothing rather than a partial list.
                    lfNovoRegistro.Codigo = Convert.ToInt32(myRegistro.CodigoCompe)
                    lfNovoRegistro.Endereco = FuncoesGerais.fugRetiraAcentoTexto(AjustarTexto(myRegistro.Endereco))
                    lfNovoRegistro.Numero = myRegistro.Numero
                    lfNovoRegistro.Complemento = FuncoesGerais.fugRetiraCaracteresTexto(AjustarTexto(myRegistro.Complemento))
                    lfNovoRegistro.CEP = myRegistro.Cep
                    lfNovoRegistro.Bairro = AjustarDescricaoBairro(myRegistro.Bairro)
                    lfNovoRegistro.Municipio = myRegistro.MunicipioIbge
                    lfNovoRegistro.DataInicio = Convert.ToDateTime(myRegistro.DataInicio, lfFormato)
                    lfNovoRegistro.DataUltimaImportacao = Convert.ToDateTime(myRegistro.Posicao, lfFormato)
                    lfLista.Add(lfNovoRegistro)
                End If
            Next
            Return lfLista

        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' CSV overload for agencies (semicolon-delimited, with a header). Unlike the JSON path, it
    ''' also turns the municipality name into a municipality code through name normalization and
    ''' lookup.
    ''' </summary>
    Public Function ObterDadosAgenciaBacen(parArquivoCVS As String, parDataBasePPA As DAODatabase) As ICollection(Of AgenciaBacenViewModel) Implements ITratamentoDadosBacenServico.ObterDadosAgenciaBacen
        Dim lfLeitor As New LeitorCSV
        Dim lfAuxContainer As SULibrary.clsContainer
        Dim lfNovoRegistro As AgenciaBacenViewModel
        Dim lfBanco As BancoViewModel
        Dim lfMunicipioBacen As MunicipioViewModel
        Dim lfMunicipio As String, lfBairro As String
        Dim lfListaBancos As ICollection(Of BancoViewModel)
        Dim lfListaMunicipios As ICollection(Of MunicipioViewModel)
        Dim lfCnpj As String

        Dim lfRetorno As New List(Of AgenciaBacenViewModel)

        Try
            lfLeitor.PossuiCabecalho = True
            lfLeitor.Delimitador = ";"
            lfAuxContainer = lfLeitor.Importar(parArquivoCVS)

            ' Both caches are filled before the loop, so every row uses the same bank and
            ' municipality lists.
            lfListaBancos = ObterListaBancos(parDataBasePPA)
            lfListaMunicipios = ObterListaMunicipios(parDataBasePPA)
            Do While Not lfAuxContainer.EOF
                lfMunicipio = lfAuxContainer.FieldByName("MUNICíPIO").AsString
                lfBairro = lfAuxContainer.FieldByName("BAIRRO").AsString
                lfCnpj = lfAuxContainer.FieldByName("CNPJ").AsString.Replace(".", "") &
                         lfAuxContainer.FieldByName("SEQUENCIAL DO CNPJ").AsString &
                         lfAuxContainer.FieldByName("DV DO CNPJ").AsString
                lfBanco = ObterBancoPorCNPJ(lfListaBancos, lfCnpj)
                ' AndAlso makes CDbl run only for rows with a known bank. A COMPE code that is not
                ' numeric raises and ends the import in the Catch, and rows with code zero are
                ' skipped.
                If lfBanco IsNot Nothing AndAlso CDbl(lfAuxContainer.FieldByName("CÓD COMPE AG").AsString) > 0 Then
                    ' Must run before ObterMunicipio: it moves the parenthesised part out of
                    ' lfMunicipio and applies the spelling corrections the lookup depends on.
                    AjustarDescricaoMunicipioBairro(lfMunicipio,
                                                    lfBairro,
                                                    lfAuxContainer.FieldByName("UF").AsString)
                    lfMunicipioBacen = ObterMunicipio(lfListaMunicipios,
                                                      lfMunicipio,
                                                      lfAuxContainer.FieldByName("UF").AsString)
                    If lfMunicipioBacen Is Nothing Then
                        TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("Não foi possível localizar o municício {0}/{1}", lfMunicipio, lfAuxContainer.FieldByName("UF").AsString))
                    End If
                    lfNovoRegistro = New AgenciaBacenViewModel
                    With lfNovoRegistro
                        .Ativo = True
                        .CnpjBanco = lfBanco.NumeroCnpj
                        .CodigoBanco = lfBanco.CodigoBacen
                        .CnpjAgencia = lfCnpj
                        .Nome = FuncoesGerais.fugRetiraCaracteresTexto(lfAuxContainer.FieldByName("NOME AGÊNCIA").AsString)
                        .Codigo = lfAuxContainer.FieldByName("CÓD COMPE AG").AsString
                        .Bairro = lfBairro
                        .DataInicio = lfAuxContainer.FieldByName("DATA INÍCIO").AsDate
                        .DataUltimaImportacao = "01/01/1990"
                        .Municipio = lfMunicipioBacen.Codigo
                    End With
                    lfRetorno.Add(lfNovoRegistro)
                End If
                ' Advances on every row, kept or not, so the loop always reaches EOF.
                lfAuxContainer.MoveNext()
            Loop
            Return lfRetorno

        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Turns each quote entry into one CotacaoMoedaViewModel with Id 0. Every entry gets the
    ''' currency code passed by the caller, and only the buying quote is kept. The date is formatted
    ''' with Format6 into day/month/year text; lfFormato plays no part in that conversion.
    ''' </summary>
    Public Function ObterDadosCotacaoMoeda(parJSONCotacaoMoeda As ICollection(Of CotacaoMoedaJSON), parCodigoMoeda As Integer) As ICollection(Of CotacaoMoedaViewModel) Implements ITratamentoDadosBacenServico.ObterDadosCotacaoMoeda
        Dim lfRetorno As New List(Of CotacaoMoedaViewModel)
        Dim lfEntidade As CotacaoMoedaViewModel = Nothing
        Try
            If parJSONCotacaoMoeda Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível buscar a relação da Cotação de Moedas.")
            End If

            Dim lfFormato As New Globalization.DateTimeFormatInfo
            lfFormato.ShortDatePattern = "dd/MM/yyyy"
            For Each myRegistro As CotacaoMoedaJSON In parJSONCotacaoMoeda
                lfEntidade = New CotacaoMoedaViewModel
                lfEntidade.Id = 0
                lfEntidade.CodigoMoeda = parCodigoMoeda
                lfEntidade.Cotacao = myRegistro.cotacaoCompra
                lfEntidade.DataCotacao = VB6Methods.Format6(myRegistro.dataHoraCotacao, "dd/mm/yyyy", 0, 0)
                lfRetorno.Add(lfEntidade)
            Next
            Return lfRetorno

        Catch excException As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(excException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Membership test on exact 8-character CNPJ roots, used by DeParaCNPJCooperativas; the caller
    ''' must pass the root, not the full CNPJ. It is checked first, so it wins over any later set
    ''' sharing a root.
    ''' </summary>
    Private Function CNPJPertenceCooperativaSicredi(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "91586982", "03662047", "03750034", "95213211", "92796564", "87853206", "19962468", "89126130", "88471024", "95424891", "03000142", "90608712", "91159764", "03212823", "04525997", "87779625", "87780268", "87900411", "87784088", "87795639", "87781530", "87789178", "87733770", "87510475", "87900601", "89468565", "89990501", "92555150", "89049738", "88894548", "88099247", "88038260", "90729369", "87067757", "95594941", "87780284", "87733077", "88530142", "90497256", "02843443", "03793242", "10348181", "77984870", "76059997", "78414067", "79052122", "79086997", "79342069", "78907607", "79063574", "79457883", "81054686", "81099491", "81115149", "81206039", "81466286", "81192106", "81706616", "82065285", "82527557", "84974278", "02924977", "04886317", "06078926", "07070495", "07206072", "03065046", "73113243", "04484490", "04463602", "57647653", "04853988", "72128440", "32983165", "32995755", "33022690", "33021064", "26549311", "26529420", "26555235", "37442605", "70431630", "10772401", "26408187", "26408161", "24654881", "03042597", "03566655", "06332931", "10736214", "00068389", "02245493", "02923389", "04237413", "09343038", "35571249", "41180092", "70038237", "70241658", "72257793", "83315408", "86913993", "97489280", "26191078", "04146333", "03428338", "01151186", "55453900", "08041950", "03128973", "41255225", "08143326", "25626490"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same exact-root test for the second cooperative group, checked only when the first set did
    ''' not match.
    ''' </summary>
    Private Function CNPJPertenceCooperativaSicoob(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "54603022", "44469161", "53923116", "59869560", "49389307", "67960229", "71328769", "44373041", "66788142", "53935029", "00966246", "01637949", "53623781", "54037916", "05463934", "67096909", "00259231", "00309024", "00429890", "00694389", "00694877", "00698609", "00707903", "00803287", "00804046", "00869687", "00952415", "01009908", "01042487", "01060307", "01152097", "01205736", "01259518", "01389651", "01559914", "01604998", "01609345", "01644264", "01657678", "01667352", "01667766", "01692448", "01699652", "01703620", "01736516", "01739375", "01760242", "02015588", "02031139", "02057584", "02090126", "02144899", "02173447", "02197569", "02232383", "02275781", "02282165", "02335109", "02338666", "02382755", "02447120", "02448839", "02466552", "02480577", "02493000", "02528151", "02587492", "02641969", "02674113", "02794761", "02876918", "02883398", "02931668", "03033469", "03047549", "03102185", "03320525", "03326437", "03329154", "03358914", "03412878", "03419786", "03459850", "03519240", "03528402", "03535065", "03612764", "03620772", "03632872", "03645752", "03732359", "03862898", "03941182", "04013172", "04079285", "04120633", "04138455", "04174720", "04181542", "04247370", "04321309", "04388688", "04529074", "04694278", "04715685", "04751713", "04833655", "04876393", "04894460", "05158093", "05203605", "05241619", "05247312", "05392810", "05477038", "05582619", "05856736", "05888589", "06174009", "06324872", "07026923", "07097064", "07122321", "07194313", "07318874", "07669921", "07789195", "07946216", "08044854", "08071414", "08742188", "08795285", "09004796", "09403026", "09424988", "09579249", "10175348", "10262276", "10319386", "11907520", "12384953", "14046512", "17361536", "18966739", "19402130", "19449602", "19869338", "19875244", "21110927", "21661202", "21670187", "21797311", "21866694", "22656789", "22724710", "22749014", "22753982", "22760839", "23623636", "23949522", "24048910", "24431221", "24610065", "25353939", "25363615", "25387655", "25387671", "25387713", "25395435", "25404542", "25420696", "25528753", "25536764", "25606237", "25683475", "25743311", "25798596", "26014175", "26072728", "26178111", "26178533", "26359745", "31804966", "31815293", "32430233", "32467086", "32615247", "33924028", "37076205", "38588174", "41669227", "41707258", "41753500", "41931221", "41931445", "42873828", "42880617", "42887133", "42898825", "53236808", "54190525", "62673470", "63917579", "64237530", "64276058", "64480833", "65229254", "65239402", "65560658", "66259110", "66398496", "66402207", "68512748", "69346856", "71146450", "71154876", "71237184", "71238232", "71243034", "71261184", "71297899", "71378426", "71392047", "71419600", "71437123", "71441406", "71698674", "73326449", "73398646", "74026998", "78483310", "78825270", "78834975", "78840071", "78858107", "78862083", "78865995", "80959612", "80959638", "81011686", "81014060", "81016131", "81292278", "81367880", "81607046", "82133182", "83836114", "84156470", "86389236", "86564051", "86585049", "86791837", "86829827", "00068987", "00815319", "00968602", "01187961", "01330295", "01566038", "01664968", "01720488", "02000895", "02137018", "02254376", "02282709", "02935307", "04406371", "05222094", "05861932", "06910457", "07108146", "07599206", "09552111", "09576849", "09639338", "24795049", "24799033", "24830879", "26960328", "32474884", "33370115", "33579731", "33615055", "37395399", "37631058", "41697103", "41805003", "47074323", "54401286", "57563728", "73422792", "74220948", "78825023", "85291086"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Exact-root test for the third group in DeParaCNPJCooperativas' order.
    ''' </summary>
    Private Function CNPJPertenceCooperativaAilos(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "82639451", "16779741", "02405189", "08075352", "10311218", "10143743", "09512539", "09590601", "08850613", "05979692", "10218474", "03461243", "03427097"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Exact-root test for the fourth group, checked after the three sets above.
    ''' </summary>
    Private Function CNPJPertenceCooperativaUnicred(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "74064502", "01039011", "00075847", "74114042", "73443863", "04355489", "94243839", "94433109", "95163002", "73750424", "01526924", "01572667", "01635462", "01705236", "01796302", "02641032", "07714057", "86803939", "01090027", "39231527", "04445917", "36900256", "71884498", "70937271", "01727929", "71163315", "71432926", "17689407", "71418784", "01110032", "01709266"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Exact-root test for the fifth group in the redirect chain.
    ''' </summary>
    Private Function CNPJPertenceCooperativaCresol(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "00971300", "01155801", "02446089", "02448310", "02663426", "02766672", "02844024", "02904125", "02904138", "02910987", "02934201", "03015152", "03485130", "03965737", "04261151", "04281182", "04350225", "04490531", "04565791", "04622657", "04663561", "05070112", "05211129", "05220232", "05220243", "05231945", "05241145", "05269976", "05276770", "05277312", "05425526", "05442759", "05494591", "05745533", "05863726", "05983995", "06031727", "06126780", "06139650", "07215632", "07252614", "07268499", "07320890", "07412987", "07465539", "07509426", "07512780", "07925729", "07946451", "07958405", "08055016", "08488377", "08560508", "08647473", "08652872", "08805562", "09330158", "09433005", "09463721", "09488496", "10453077", "10520232", "11969853", "17343510", "73254757"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Exact-root test for the sixth group. Its list includes "03046391", the same root as the CNPJ
    ''' it is redirected to.
    ''' </summary>
    Private Function CNPJPertenceCooperativaUniprimeCentral(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "01286361", "01736243", "01848322", "03046391", "37554441", "73647935"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Single-root test. Its redirect target "02398976000190" has this same root, so for such
    ''' agencies only the branch and check digits change.
    ''' </summary>
    Private Function CNPJPertenceCooperativaUniprimeNorteParana(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "02398976"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Last test in the chain; a root matching none of the sets keeps the agency's own CNPJ.
    ''' </summary>
    Private Function CNPJPertenceCooperativaCredisis(parCNPJ As String) As Boolean

        Select Case parCNPJ
            Case "05439425", "03222753", "05597773", "02309070", "03985375"
                Return True
            Case Else
                Return False
        End Select

    End Function

End Class
