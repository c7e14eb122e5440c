' Turns a clsFornecedor into a FornecedorDTO for supplier integration with CP. The method copies
' contacts, identity, address and every bank account row onto the DTO, stamps the caller's command
' and management unit, and maps the person type to a CP supplier type. Foreign suppliers get a
' placeholder CPF and carry their foreign document in the state registration field. Every DTO is
' marked as an inclusion.
Imports SULibrary
Imports [AS].Comum
Imports Torravo.LC.clsIntegracaoInstrumentoContratualCPRepository

Public Class clsIntegracaoFornecedorCPRepository

    Public Const CNT_AdicionarFornecedor As String = "AdicionarFornecedor"
    Public Const CNT_ExisteFornecedor As String = "ExisteFornecedor"
    Public Const CNT_ExisteFornecedorEstrangeiro As String = "ExisteFornecedorEstrangeiro"

    Public Const CNT_IntegracaoFornecedores = "IntegracaoFornecedores"

    ''' <summary>
    ''' RetornarTipoPessoa returns FISICA and JURIDICA unchanged, so renumbering them changes the
    ''' IdTipoFornecedor that is sent.
    ''' </summary>
    Public Enum enuTipoPessoa
        FISICA = 1
        JURIDICA = 2
        FISICA_EST = 3
        JURIDICA_EST = 4
    End Enum

    ''' <summary>
    ''' Reads ContatoTelefone, ContatoFax, ContatoEmail and EnderecoComercial without checking for
    ''' Nothing, so all four must be set on the supplier before the call.
    ''' </summary>
    Public Shared Function AdicionaObjetoFornecedor(fornecedor As clsFornecedor, unidadeGestora As Integer, comando As String) As FornecedorDTO
        Dim fornecedorDTO As New FornecedorDTO
        Dim contaCorrenteFornecedorDTO As ContaCorrenteFornecedorDTO

        With fornecedorDTO
            .Comando = comando
            .CodigoUnidadeGestora = unidadeGestora
            .NomeContato = fornecedor.ContatoTelefone.PessoaContato
            .Telefone = fornecedor.ContatoTelefone.DescricaoContato
            .FaxTelex = fornecedor.ContatoFax.DescricaoContato
            .Email = fornecedor.ContatoEmail.DescricaoContato
            ' The creation year comes from the global glbExercicio, not from the supplier.
            .AnoCriacao = glbExercicio
            .Nome = fornecedor.nmFornecedor
            .NomeFantasia = fornecedor.nmFantasia

            ' Only types 1 and 2 send their real document; 3, 4 and any other value get the
            ' placeholder. For example, Tipo_Pessoa 3 sends "99999999999", puts
            ' nrDocumentoEstrangeiro in NumeroInscricaoEstadual, and maps to type 7.
            If fornecedor.Tipo_Pessoa = enuTipoPessoa.FISICA OrElse fornecedor.Tipo_Pessoa = enuTipoPessoa.JURIDICA Then
                .CpfCnpj = fornecedor.nrCPFCNPJ
            Else
                .CpfCnpj = "99999999999" 'CPF padrão para estrangeiro
            End If

            .NumeroInscricaMunicipal = fornecedor.nrInscricaoMunicipal
            ' For domestic suppliers this field is never assigned, so it keeps whatever default
            ' FornecedorDTO gives it.
            If fornecedor.Tipo_Pessoa = enuTipoPessoa.FISICA_EST OrElse fornecedor.Tipo_Pessoa = enuTipoPessoa.JURIDICA_EST Then
                .NumeroInscricaoEstadual = fornecedor.nrDocumentoEstrangeiro
            End If

            .IdTipoFornecedor = RetornarTipoPessoa(fornecedor.Tipo_Pessoa)
            .PIS = fornecedor.nrPis
            .CodigoContribuicaoIndividual = fornecedor.nrCIINSS
            .CodigoNaturezaCredito = fornecedor.cdNaturezaCredito
            .CodigoCboCargo = fornecedor.CodigoCboCargo
            .IdAptoReceberRecursosAntecipados = 2 'NÃO

            .NumeroLogradouro = fornecedor.EnderecoComercial.Numero
            .Endereco = fornecedor.EnderecoComercial.dsEndereco
            .Bairro = fornecedor.EnderecoComercial.Bairro
            .Cidade = fornecedor.EnderecoComercial.Municipio
            ' An empty CEP becomes 0; a non-empty CEP with a non-digit character, such as a hyphen
            ' between the digits, makes CInt throw.
            .CEP = If(fornecedor.EnderecoComercial.Cep.Length > 0, CInt(fornecedor.EnderecoComercial.Cep), 0)
            .UF = fornecedor.EnderecoComercial.SiglaEstado

            ' Each container row becomes a new ContaCorrenteFornecedorDTO added to
            ' ContasFornecedor; with no rows, nothing is added to that list.
            Dim rs As clsContainer = fornecedor.ContasCorrentes()

            While Not rs.EOF
                contaCorrenteFornecedorDTO = New ContaCorrenteFornecedorDTO

                contaCorrenteFornecedorDTO.CodigoBanco = rs.FieldByName("cdBanco").AsInteger
                contaCorrenteFornecedorDTO.NumeroAgencia = rs.FieldByName("cdAgencia").AsInteger
                contaCorrenteFornecedorDTO.DigitoAgencia = rs.FieldByName("dgAgencia").AsString
                contaCorrenteFornecedorDTO.NomeAgencia = rs.FieldByName("nmAgencia").AsString
                ' The account number is read AsCurrency, unlike the Integer bank and branch codes.
                contaCorrenteFornecedorDTO.NumeroContaCorrente = rs.FieldByName("cdContaCorrente").AsCurrency
                contaCorrenteFornecedorDTO.DigitoContaCorrente = rs.FieldByName("dgContaCorrente").AsString
                contaCorrenteFornecedorDTO.CodigoTipoContaCorrente = rs.FieldByName("cdTipoContaCorrente").AsInteger
                .ContasFornecedor.Add(contaCorrenteFornecedorDTO)
                rs.MoveNext()
            End While

            ' Matches CNT_TIPO_OPERACAO_CP_INCLUSAO in the imported class, but is written here as
            ' a literal.
            .idOperacao = "I" 'Fornecedor não possui Alteração será copiado da Unidade Gestora

        End With

        Return fornecedorDTO
    End Function

    ''' <summary>
    ''' Maps 1→1, 2→2, 3→7 and 4→6; any other value, including 0, falls to 9.
    ''' </summary>
    Private Shared Function RetornarTipoPessoa(tipoPessoa As Integer) As Integer
        Select Case tipoPessoa
            Case enuTipoPessoa.FISICA, enuTipoPessoa.JURIDICA
                Return tipoPessoa
            Case enuTipoPessoa.FISICA_EST
                Return 7
            Case enuTipoPessoa.JURIDICA_EST
                Return 6
            Case Else
                Return 9 '(COOPERATIVA)
        End Select
    End Function
End Class
