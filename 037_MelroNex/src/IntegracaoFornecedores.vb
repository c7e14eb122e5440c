' Receives supplier requests as a loosely typed object, turns them into a FornecedorDTO through a
' JSON round trip, and dispatches by reflection to the public method named in the DTO's Comando
' property. The chosen method reads the request from the shared _dados field and writes its
' outcome into the shared _retorno container, so Executa must set both before any of them runs.
' Inclusion maps the DTO, numbers and stores the supplier and then its bank accounts inside one
' transaction. The lookup methods only report the code of a supplier that already exists.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports SULibrary.CetilInfra
Imports Newtonsoft
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports Torravo.CP

Public Class IntegracaoFornecedores
    Inherits ObjetoRemoto
    Implements IComando2

    ''' <summary>
    ''' Generic message used when the activity log or a bank account cannot be written.
    ''' </summary>
    Private ReadOnly MENSAGEM_PADRAO_ERRO As String = "Não foi possível incluir o credor no GARMETIX CP."

    Private _dados As FornecedorDTO
    Private _retorno As clsContainer
    Dim _fornecedorServico As IFornecedorServico = New FornecedorServico(False)
    ''' <summary>
    ''' These services stay Nothing until SalvarContaCorrente creates them anew on each call.
    ''' </summary>
    Dim _contaCorrenteFornecedorServico As IContaCorrenteFornecedorServico
    Dim _bancoServico As IBancoServico
    Dim _agenciaServico As IAgenciaServico
    Private _tratamentoBacenServico As ITratamentoDadosBacenServico

    Public Sub New()
        ' Registers the DTO-to-view-model mappings that Mapper.Map in AdicionarFornecedor relies
        ' on.
        AutoMapperIntegracaoFornecedoresConfig.Inicializar()
    End Sub
    ''' <summary>
    ''' Replaces whatever the return container holds with a single row whose ErroDescricao column
    ''' carries the message, so callers find the error in the first row.
    ''' </summary>
    Private Sub CriarMensagemRetorno(parMensagem As String)
        _retorno.DeleteAll()
        _retorno.AddField("ErroDescricao", enuContainerDataType.ctString)
        _retorno.Insert()
        _retorno.FieldByName("ErroDescricao").AsString = parMensagem
    End Sub

    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements IComando2.Executa
        Dim funcao As Reflection.MethodInfo = Nothing
        Try
            _retorno = TryCast(parRetorno, clsContainer)
            _retorno.DeleteAll()

            ' Serializing and then deserializing turns any object whose property names match
            ' FornecedorDTO into a typed DTO; Newtonsoft ignores unmatched properties by default,
            ' and missing ones keep their default values.
            Dim dadosJson = Json.JsonConvert.SerializeObject(parDados)
            _dados = Json.JsonConvert.DeserializeObject(Of FornecedorDTO)(dadosJson)

            ' GetMethod with only a name is case-sensitive and finds public methods only, and the
            ' method is invoked with no arguments; a Comando that names a private helper such as
            ' SalvarContaCorrente yields Nothing.
            funcao = [GetType]().GetMethod(_dados.Comando)
            If funcao Is Nothing Then
                CriarMensagemRetorno($"Método '{_dados.Comando}' não encontrado.")
                Return False
            End If

            Return CBool(funcao.Invoke(Me, Nothing))
        Catch ex As Exception
            ' funcao is still Nothing if the failure came before the lookup, so the
            ' null-conditional leaves the method name empty in the message.
            CriarMensagemRetorno($"Exceção na chamada do método '{funcao?.Name}': {Environment.NewLine} {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a supplier from _dados under the unit glbCdUgCriacao and returns True after commit;
    ''' on failure the return container holds one error message.
    ''' </summary>
    Public Function AdicionarFornecedor() As Boolean
        Try
            Dim fornecedorViewModel = Mapper.Map(Of FornecedorDTO, PPAFornecedorViewModel)(_dados),
                msgErro As String

            ' Everything from numbering to the integrity check shares this transaction, so an
            ' exception anywhere, including inside SalvarContaCorrente, rolls back the supplier
            ' row and its accounts together.
            supBeginTrans()

            Dim servico = New FornecedorServico(False)
            Dim codigoUG = Convert.ToInt16(glbCdUgCriacao)

            ' The next code is taken inside the transaction and serves both as the supplier's key
            ' and as the owner code of every bank account saved next.
            Dim codigoFornecedor = servico.ObterProximaNumeracao(codigoUG, glbDataBasePAODBC)
            fornecedorViewModel.cdFornecedor = codigoFornecedor
            fornecedorViewModel.cdUnidadeGestora = codigoUG

            servico.Adicionar(fornecedorViewModel, glbDataBasePAODBC, glbDatabaseMvtoODBC)
            SalvarContaCorrente(codigoFornecedor)

            Dim fornCP As New Torravo.CP.Fornecedor
            ' The integrity check returns its reason through msgErro; a refusal undoes everything
            ' saved so far and sends that reason back.
            If Not fornCP.ProcessaIntegridadeRegistro(codigoUG, codigoFornecedor, msgErro) Then
                supRollback()
                CriarMensagemRetorno(msgErro)
                Return False
            Else
                glbFuncao = "Integracao de fornecedores"
                glbServico = "Inclusão Credor : código " & codigoFornecedor & " - Nome: " & fornecedorViewModel.nmFornecedor
                ' A failed log write is reported with the generic message, and the commit below is
                ' reached only if that call returns normally.
                If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao(MENSAGEM_PADRAO_ERRO)
                End If
            End If
            supCommitTrans()
            Return True
        Catch ex As Exception
            supRollback()
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function


    Public Function ExisteFornecedor() As Boolean
        Try
            Dim servico = New FornecedorServico(False)
            Dim codigoUG = Convert.ToInt16(glbCdUgCriacao)
            ' Decimal.Parse needs a numeric string, so an empty document or one containing slashes
            ' or hyphens raises FormatException and the method returns False with that message.
            Dim CPF As Decimal = Decimal.Parse(_dados.CpfCnpj)
            Dim fornecedor = servico.ObterPorCpfCnpj(CPF, codigoUG, glbDataBasePAODBC)
            ' The column is always added, but a row only when a supplier is found: True with no
            ' row means not found, and True with one row carries the code.
            _retorno.AddField("CodigoFornecedor", enuContainerDataType.ctInteger)
            If fornecedor IsNot Nothing Then
                _retorno.Insert()
                _retorno.FieldByName("CodigoFornecedor").Value = fornecedor.cdFornecedor
            End If
            Return True
        Catch ex As Exception
            supRollback()
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same return contract as ExisteFornecedor, but a foreign supplier is found by state
    ''' registration number together with the supplier type translated from the incoming id.
    ''' </summary>
    Public Function ExisteFornecedorEstrangeiro() As Boolean
        Try
            Dim servico = New FornecedorServico(False)
            Dim codigoUG = Convert.ToInt16(glbCdUgCriacao)
            Dim tipoFornecedor As enumTipoFornecedor = ObterIdTipoFornecedorCPEnum(_dados.IdTipoFornecedor)
            Dim fornecedor = servico.ObterPorNumeroInscricaoEstadual(_dados.NumeroInscricaoEstadual, tipoFornecedor,
                                                                     codigoUG, glbDataBasePAODBC)
            _retorno.AddField("CodigoFornecedor", enuContainerDataType.ctInteger)
            If fornecedor IsNot Nothing Then
                _retorno.Insert()
                _retorno.FieldByName("CodigoFornecedor").Value = fornecedor.cdFornecedor
            End If
            Return True
        Catch ex As Exception
            supRollback()
            CriarMensagemRetorno(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Ids 1, 2, 6 and 7 have their own enum members; any other value, for example 0 or 3, falls
    ''' back to serviceTerceiros.
    ''' </summary>
    Private Function ObterIdTipoFornecedorCPEnum(parIdTipoFornecedorLC As Integer) As enumTipoFornecedor
        Select Case parIdTipoFornecedorLC
            Case 1
                Return enumTipoFornecedor.CredorDemandante
            Case 2
                Return enumTipoFornecedor.Cooperativa
            Case 7
                Return enumTipoFornecedor.CooperativaCredito
            Case 6
                Return enumTipoFornecedor.Agente_de_Custodia
            Case Else
                Return enumTipoFornecedor.serviceTerceiros
        End Select
    End Function

    ''' <summary>
    ''' All accounts are validated before any is saved: the first loop checks each account's bank
    ''' and agency and collects the registered agencies, and the second builds and stores one
    ''' account row per entry from them.
    ''' </summary>
    Private Sub SalvarContaCorrente(codigoFornecedor As Integer)
        Dim agenciasAdicionais = New Dictionary(Of String, AgenciaViewModel)

        'Instancia serviços
        _bancoServico = New BancoServico(False)
        _agenciaServico = New AgenciaServico(False)
        _contaCorrenteFornecedorServico = New ContaCorrenteFornecedorServico(False)
        _tratamentoBacenServico = New TratamentoDadosBacenServico()

        'Carrega agências adicionais
        For Each cc In _dados.ContasFornecedor
            Dim banco As BancoViewModel = _bancoServico.ObterPorCodigo(cc.CodigoBanco, glbDataBasePAODBC)
            If banco Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao( _
                    "Certifique-se que o banco/agência é autorizado pelo BACEM e atualize a rotina no CPAdm" & _
                    " ou então reveja o cadastro realizado no GARMETIX LC.")
            ElseIf Not banco.Ativo Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(
                    $"O banco {cc.CodigoBanco} está inativo e o mesmo não poderá ser utilizado.")
            End If

            ' The agency is looked up by the bank's Bacen code and the agency number converted to
            ' Int16, so a non-numeric number or one above 32767 raises an exception that aborts
            ' the whole inclusion.
            Dim ag As AgenciaViewModel = _agenciaServico.ObterAgencia(banco.CodigoBacen, Convert.ToInt16(cc.NumeroAgencia),
                                                                      glbDataBasePAODBC)
            If ag Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(
                    $"Certifique-se que a agência {cc.NumeroAgencia}-{cc.NomeAgencia} é autorizada pelo BACEM e atualize a rotina no CPAdm" &
                    " ou então reveja o cadastro realizado no GARMETIX LC.")
            ElseIf Not ag.Ativo Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(
                    $"Agência {ag.Codigo} - {ag.Nome} está inativa e não poderá ser utilizada.")
            Else
                ' Two accounts at the same bank and agency produce the same key, and
                ' Dictionary.Add then throws ArgumentException.
                agenciasAdicionais.Add($"{banco.CodigoBacen}:{cc.NumeroAgencia}", ag)
            End If
        Next

        'Itera lista de contas correntes do fornecedor
        For Each cc In _dados.ContasFornecedor
            ' The key here is built from CodigoBanco rather than the Bacen code used in the first
            ' loop; a key not present raises KeyNotFoundException.
            Dim ag As AgenciaViewModel = agenciasAdicionais($"{cc.CodigoBanco}:{cc.NumeroAgencia}")
            ' Agency code and digit come from the registered agency, not the DTO; the account
            ' digit is left-padded to two characters, so "5" becomes "05", and every account is
            ' flagged as default with "S".
            Dim contaCorrenteCP = New ContaCorrenteFornecedorViewModel With {.CodigoUnidadeGestora = Convert.ToInt32(glbCdUgCriacao),
                                                                             .CodigoFornecedor = codigoFornecedor,
                                                                             .CodigoBanco = cc.CodigoBanco,
                                                                             .CodigoAgencia = ag.Codigo,
                                                                             .DigitoAgencia = ag.Digito,
                                                                             .NumeroContaCorrente = cc.NumeroContaCorrente,
                                                                             .DigitoContaCorrente = cc.DigitoContaCorrente.PadLeft(2, "0"c),
                                                                             .TipoContaCorrente = cc.CodigoTipoContaCorrente,
                                                                             .Padrao = "S"}

            'Salva conta corrente para o fornecedor
            If Not _contaCorrenteFornecedorServico.Adicionar(contaCorrenteCP, glbDataBasePAODBC) Then
                ' A refused insert is reported with the generic message.
                TratamentoExcecoes.sugRepassaMensagemExcecao(MENSAGEM_PADRAO_ERRO)
            End If
        Next
    End Sub

End Class
