' Refreshes the bank and municipality registers from a corporate data source. Each Atualizar
' method fetches a JSON list, maps it to view models and passes the list to the matching service's
' Importar method with the caller's database. A null or empty fetch, a failed mapping or a
' rejected import all end in False, and any exception is reported through TratamentoExcecoes and
' also becomes False. Private helpers build agency models by matching each record to a bank by
' CNPJ and to a municipality by IBGE code or by name. Several interface members only throw
' NotImplementedException.
Imports GARMETIX.Financeira.Utils

Public Class AtualizacaoCadastrosCorporativoServico
    Implements IAtualizacaoCadastrosServico
    ''' <summary>
    ''' Shared JSON fetcher; the "/agencia" and "/banco" requests both go through it.
    ''' </summary>
    Private glfImportacaoDadosCorporativo As New ImportacaoDadosCorporativo
    ''' <summary>
    ''' The services are built once per instance, with the constructor flag False, and are reused on
    ''' every call.
    ''' </summary>
    Private glfBancoServico As IBancoServico = New BancoServico(False)
    Private glfAgenciaServico As IAgenciaServico = New AgenciaServico(False)
    Private glfMunicipioServico As IMunicipioServico = New MunicipioServico(False)
    ''' <summary>
    ''' Only suppresses finalization; none of the fields above are disposed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Municipalities are read from the agency endpoint because each agency address carries an IBGE
    ''' code, UF and municipality name. Duplicates are not removed here, so a municipality with
    ''' several agencies appears once per agency in the list given to Importar.
    ''' </summary>
    Public Function AtualizarMunicipio(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarMunicipio
        Dim locListaMunicipiosJSON As ICollection(Of AgenciaCorporativoJSON) = Nothing
        Dim locListaMunicipios As List(Of MunicipioViewModel) = New List(Of MunicipioViewModel)
        Try
            locListaMunicipiosJSON = glfImportacaoDadosCorporativo.ObterJSON(Of List(Of AgenciaCorporativoJSON))("/agencia")
            ' An empty or missing response counts as a failure, and nothing is imported.
            If locListaMunicipiosJSON Is Nothing OrElse locListaMunicipiosJSON.Count = 0 Then
                Return False
            End If
            locListaMunicipios = ObterDadosMunicipio(locListaMunicipiosJSON)
            ' Nothing means the mapping hit an exception, which has already been reported.
            If locListaMunicipios Is Nothing Then
                Return False
            End If
            If Not glfMunicipioServico.Importar(locListaMunicipios, parDataBasePPA) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            ' The exception is passed to TratamentoExcecoes first, and then the method still
            ' returns False instead of propagating it.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' A new AgenciaServico is created on each call and handed to the bank import together with the
    ''' bank list.
    ''' </summary>
    Public Function AtualizarBanco(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarBanco
        Dim locListaBancosJSON As ICollection(Of BancoCorporativoJSON) = Nothing
        Dim locListaBancoViewModel As List(Of BancoViewModel) = New List(Of BancoViewModel)
        Dim locAgenciaServico As IAgenciaServico = New AgenciaServico(False)
        Try
            locListaBancosJSON = glfImportacaoDadosCorporativo.ObterJSON(Of List(Of BancoCorporativoJSON))("/banco")
            If locListaBancosJSON Is Nothing OrElse locListaBancosJSON.Count = 0 Then
                Return False
            End If
            locListaBancoViewModel = ObterDadosBanco(locListaBancosJSON)
            If locListaBancoViewModel Is Nothing Then
                Return False
            End If
            If Not glfBancoServico.Importar(locListaBancoViewModel, locAgenciaServico, parDataBasePPA) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function
    Public Function AtualizarPostoAtendimento(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarPostoAtendimento
        Throw New NotImplementedException()
    End Function
    Public Function AtualizarAgenciaBacen(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarAgenciaBacen
        Throw New NotImplementedException()
    End Function
    Public Function AtualizarAgencia(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarAgencia
        Throw New NotImplementedException()
    End Function
    Public Function AtualizarCotacaoMoeda(ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parMoedaViewModel As ICollection(Of MoedaViewModel), ByVal parDataBasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.AtualizarCotacaoMoeda
        Throw New NotImplementedException()
    End Function
    ''' <summary>
    ''' Returns Nothing, not a partial list, if any record fails, for example when enderecoAgencia
    ''' is Nothing.
    ''' </summary>
    Private Function ObterDadosMunicipio(ByVal parListaMunicipiosJSON As ICollection(Of AgenciaCorporativoJSON)) As List(Of MunicipioViewModel)
        Dim locMunicipio As MunicipioViewModel
        Dim locListaMunicipioViewModel As New List(Of MunicipioViewModel)
        Try
            For Each locMunicipioJSON As AgenciaCorporativoJSON In parListaMunicipiosJSON
                ' CodigoReduzido drops the first two digits of the IBGE code. For example, 1234567
                ' becomes "34567" and then 34567. A code with fewer than three digits makes
                ' Substring throw, so the whole list is lost.
                locMunicipio = New MunicipioViewModel() With {
                        .Codigo = locMunicipioJSON.enderecoAgencia.municipioIBGE,
                        .CodigoReduzido = CInt(locMunicipioJSON.enderecoAgencia.municipioIBGE.ToString.Substring(2)),
                        .UnidadeFederacao = locMunicipioJSON.enderecoAgencia.uf,
                        .Nome = locMunicipioJSON.enderecoAgencia.nomeMunicipio
                    }
                locListaMunicipioViewModel.Add(locMunicipio)
            Next
            Return locListaMunicipioViewModel
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Copies the four fields one to one; any exception makes the result Nothing.
    ''' </summary>
    Private Function ObterDadosBanco(ByVal locListaBancosJSON As ICollection(Of BancoCorporativoJSON)) As List(Of BancoViewModel)
        Dim locBanco As BancoViewModel
        Dim locListaBancoViewModel As New List(Of BancoViewModel)
        Try
            For Each locBancoJSON As BancoCorporativoJSON In locListaBancosJSON
                locBanco = New BancoViewModel() With {
                  .NumeroCnpj = locBancoJSON.cnpj,
                  .CodigoBacen = locBancoJSON.numeroBanco,
                  .NomeCompleto = locBancoJSON.nomeCompleto,
                  .NomeReduzido = locBancoJSON.nomeReduzido
                }
                locListaBancoViewModel.Add(locBanco)
            Next
            Return locListaBancoViewModel
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Loads every bank (ObterTodos with True) and every municipality from the database before the
    ''' loop, so each lookup is done in memory. The CType casts assume both services return a List.
    ''' Any other collection type throws, and the method then returns Nothing.
    ''' </summary>
    Private Function ObterDadosAgencia(ByVal locListaAgenciasJSON As ICollection(Of AgenciaCorporativoJSON), ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of AgenciaViewModel)
        Dim locListaBancoViewModel As New List(Of BancoViewModel)
        Dim locListaMunicipioViewModel As New List(Of MunicipioViewModel)
        Dim locAgencia As AgenciaViewModel
        Dim locListaAgenciaViewModel As New List(Of AgenciaViewModel)
        Try
            locListaBancoViewModel = CType(CType(New BancoServico(False), IBancoServico).ObterTodos(True, parDataBasePPA), List(Of BancoViewModel))
            locListaMunicipioViewModel = CType(CType(New MunicipioServico(False), IMunicipioServico).ObterTodos(parDataBasePPA), List(Of MunicipioViewModel))
            For Each locAgenciaJSON As AgenciaCorporativoJSON In locListaAgenciasJSON
                ' The bank lookup and the year of dataInicio run for every record, even for
                ' records that the checks below then discard.
                locAgencia = New AgenciaViewModel With {
                       .AnoCriacao = locAgenciaJSON.dataInicio.Year(),
                       .Ativo = True,
                       .Banco = ObterBancoPorCNPJ(locListaBancoViewModel, locAgenciaJSON.cnpj),
                       .Codigo = locAgenciaJSON.codigoCompe,
                       .Nome = locAgenciaJSON.nomeAgencia
                    }
                ' A record is kept only when it has a banco object and a positive id; all other
                ' records are dropped without any message.
                If locAgenciaJSON.banco IsNot Nothing Then
                    If locAgenciaJSON.id > 0 Then
                        ' The bairro name is upper-cased before it is stored, and the municipality
                        ' is resolved against the list loaded above.
                        locAgencia.Bairro = MontaBairro(locListaMunicipioViewModel, locAgenciaJSON.enderecoAgencia.nomeMunicipio, locAgenciaJSON.enderecoAgencia.uf, locAgenciaJSON.enderecoAgencia.municipioIBGE, locAgenciaJSON.enderecoAgencia.bairro.ToUpper)
                        locListaAgenciaViewModel.Add(locAgencia)
                    End If
                End If
            Next
            Return locListaAgenciaViewModel
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Compares only the first 8 characters, which form the CNPJ root shared by all branches of one
    ''' institution. For example, "12345678000190" matches "12345678000271". The first bank that
    ''' matches wins. A CNPJ shorter than 8 characters, or Nothing, ends in the catch and returns
    ''' Nothing.
    ''' </summary>
    Private Function ObterBancoPorCNPJ(ByVal parListaBancoViewModel As List(Of BancoViewModel), ByVal parCNPJAgencia As String) As BancoViewModel
        Try
            For Each locBancoViewModel As BancoViewModel In parListaBancoViewModel
                If locBancoViewModel.NumeroCnpj.Substring(0, 8) = parCNPJAgencia.Substring(0, 8) Then
                    Return locBancoViewModel
                End If
            Next
            Return Nothing
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try
    End Function
    Private Function MontaBairro(ByVal parListaMunicipioViewModel As ICollection(Of MunicipioViewModel), ByVal parNomeMunicipio As String, ByVal parUF As String, ByVal parCodigoIBGE As Integer, ByVal parNomeBairro As String) As BairroViewModel
        Return New BairroViewModel With {.Nome = parNomeBairro, .Municipio = ObterMunicipio(parListaMunicipioViewModel, parNomeMunicipio, parUF, parCodigoIBGE)}
    End Function
    ''' <summary>
    ''' A non-zero IBGE code is matched exactly against Codigo, and the name is ignored. A code of 0
    ''' falls back to name matching within the same UF. In that case parMunicipio is compared
    ''' exactly as given, so it must already be upper-case and unaccented.
    ''' </summary>
    Private Function ObterMunicipio(ByVal parListaMunicipioViewModel As ICollection(Of MunicipioViewModel), ByVal parMunicipio As String, ByVal parUF As String, ByVal parCodigoIBGE As Long) As MunicipioViewModel
        Dim locMunicipioBase As String
        For Each locMunicipioViewModel As MunicipioViewModel In parListaMunicipioViewModel
            If parCodigoIBGE = 0 Then
                If locMunicipioViewModel.UnidadeFederacao = parUF Then
                    ' The stored name is upper-cased and has its accents removed before
                    ' comparison. The "'" argument is passed to fugRetiraAcentoTexto as it stands.
                    locMunicipioBase = FuncoesGerais.fugRetiraAcentoTexto(locMunicipioViewModel.Nome.ToUpper, "'")
                    ' Accepts common spelling variants: an apostrophe removed, "D'" written as "DO
                    ' ", a hyphen versus a space on either side, and " DE " swapped with " DO ".
                    ' For example, an incoming "PORTO-NOVO" matches a stored "PORTO NOVO" through
                    ' the hyphen replacement.
                    If locMunicipioBase = parMunicipio OrElse
                        locMunicipioBase.Replace("'", "") = parMunicipio OrElse
                        locMunicipioBase = parMunicipio.Replace("D'", "DO ") OrElse
                        locMunicipioBase = parMunicipio.Replace("-", " ") OrElse
                        locMunicipioBase.Replace("-", " ") = parMunicipio OrElse
                        locMunicipioBase = parMunicipio.Replace(" DE ", " DO ") OrElse
                        locMunicipioBase = parMunicipio.Replace(" DO ", " DE ") Then
                        Return locMunicipioViewModel
                    End If
                End If
            Else
                If parCodigoIBGE = locMunicipioViewModel.Codigo Then
                    Return locMunicipioViewModel
                End If
            End If
        Next
        ' When nothing matches, the message is passed to TratamentoExcecoes. If that call returns,
        ' Nothing is returned, and the bairro is built with a Nothing Municipio.
        TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o município " + parMunicipio + "-" + parUF)
        Return Nothing
    End Function
    Public Function TratarAgenciaNaoImportadoPeloBacen(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAtualizacaoCadastrosServico.TratarAgenciaNaoImportadoPeloBacen
        Throw New NotImplementedException()
    End Function
    Public Function ObterTodosMunicipios() As List(Of MunicipioViewModel) Implements IAtualizacaoCadastrosServico.ObterTodosMunicipios
        Throw New NotImplementedException()
    End Function
End Class
