Imports LC.Libraries

''' <summary>
''' Status of one construction work or engineering service, keyed by its contract or amendment
''' number. Equals compares only that number and tipoSituacaoObra.
''' </summary>
Public Class clsFENRETEC_ArquivoSituacaoObraServicoEngenharia
    Inherits clsFENRETEC_ArquivoBase

#Region "DECLARAÇÕES XML"

    Private _numeroContratoAditivo As String

    ''' <summary>
    ''' Short, not Byte as in the other records. 0 is the unset value that ValidaSituacaoObra
    ''' reports.
    ''' </summary>
    Private _tipoSituacaoObra As Short

#End Region

    ''' <summary>
    ''' Created here so CriaObjetoCritica can read UgContrato, Processo, UgProcesso and
    ''' NumeroTermoAditivo without a null check. They stay 0 or Nothing until the caller fills them.
    ''' </summary>
    Sub New()
        Me.DadosValidacao = New clsDadosValidacao()
    End Sub

#Region "PROPRIEDADES"
    ''' <summary>
    ''' Nº Contrato/Termo Aditivo.
    ''' </summary>
    ''' <remarks>Deve ser informado o número de identificação do contrato ou termo aditivo, no TCE do convênio para o qual a informação de acompanhamento de obra se refere. 
    ''' Deve conter a seguinte composição de informações: "CT^99999^^9999^99999.999.9999.9999 TA^0001^1". No caso de um contrato sem termo aditivo, deve haver a informação 'TA^0000^0'. 
    ''' Caso o contrato ou convênio não possua número (campo vazio), deve ser informada a palavra "vazio". 
    ''' 'Onde: 
    ''''o primeiro conjunto de caracteres até o símbolo '^' é usado para informar a sigla do objeto vinculado, o 
    ''' qual pode ser: 'CT' para indicar Contrato', 'CV' para indicar Convênio ou 'AC' para indicar Ata de 
    ''' Registro de preços de compra; 
    ''' o segundo conjunto de caracteres até o próximo símbolo '^' é usado para informar o número 
    ''' do CT ou CV ou AC, sem zeros à esquerda e sem formatação. Exemplo: Para o CT 000250/2009, devese 
    ''' informar 250. Para o CV 003/2010, deve-se informar 3; 
    ''' o terceiro conjunto de caracteres até o próximo símbolo '^' é usado para informar o ano do CT ou 
    ''' CV ou AC, podendo ser informado com dois ou com quatro dígitos. Ex: 2013 ou 13; 
    ''' até o próximo símbolo '^' é usado para informar o número do Plano de Contas da UG no SIGEF no 
    ''' qual o CT ou CV foi registrado. Este número deve está presente no arquivo padrão SIGEF de Contas 
    ''' Contábeis e deve ser informado sem os pontos de separação. Exemplo: Para o Plano de Contas 
    ''' '3.3.3.0.10.1.00', deve-se informar 33303101000; 
    ''' o quarto conjunto de caracteres até o próximo símbolo '^' é usado para informar o tipo do termo 
    ''' aditivo ou o tipo do registro de preços de CT ou CV, podendo ter os seguintes valores: '0' (ZERO) - 
    ''' para indicar o documento 'Contrato'; '1' - para indicar uma Alteração qualitativa; '2' - para indicar 
    ''' uma Alteração acordada entre as partes; '3' - para indicar uma Alteração de aditamento; '5' - para 
    ''' indicar uma Prorrogação de prazo, '6' - para indicar uma Alteração de aditamento decorrente de 
    ''' reajuste; '7' - para indicar Alteração de aditivo de parcela de registro de preços; e '8' - para indicar 
    ''' uma Alteração de aditivo de parcela de registro de preços decorrente de reajuste; ', Os valores 6 - indica Alteração de contrato ou convênio com parcela objeto de reajuste e 7 - indica Aditivo de parcela de registro de preços não podem ser informados para o arquivo CESC-09 Contrato/Convênio; 
    ''' o quinto conjunto de caracteres apresentado após o símbolo '^' e até o final da cadeia de caracteres, 
    ''' indica o número do termo aditivo e deve ser informado com zeros à esquerda com quatro posições. 
    ''' Exemplo: Para o TA 1 do CT 000250/2009, deve-se informar TA^0001; caso não exista TA, informar 
    ''' TA^0000' está presente no arquivo padrão SIGEF de Contas 
    ''' Contábeis e deve ser informado sem os pontos de separação. Exemplo: Para o Plano de Contas 
    ''' '3.3.3.0.10.1.00', deve-se informar 33303101000; 
    ''' o quarto conjunto de caracteres até o próximo símbolo '^' é usado para informar o tipo do termo 
    ''' aditivo ou o tipo do registro de preços de CT ou CV, podendo ter os seguintes valores: '0' (ZERO) - 
    ''' para indicar o documento 'Contrato'; '1' - para indicar uma Alteração qualitativa; '2' - para indicar 
    ''' uma Alteração acordada entre as partes; '3' - para indicar uma Alteração de aditamento; '4' - para
    ''' indicar um Acréscimo de itens com base no instituto do carona de CT ou ata de registro de preços 
    ''' de compra; '5' - para indicar uma Prorrogação de prazo, '6' - para indicar uma Alteração de 
    ''' aditamento decorrente de reajuste; ', Os valores 6 - indica Alteração de contrato ou convênio com parcela objeto de reajuste e 7 - indica Aditivo de parcela de registro de preços não podem ser informados para o arquivo CESC-09 Contrato/Convênio; 
    ''' o quinto conjunto de caracteres apresentado após o símbolo '^' e até o final da cadeia de caracteres, 
    ''' indica o número do termo aditivo e deve ser informado com zeros à esquerda com quatro posições. 
    ''' Exemplo: Para o TA 1 do CT 000250/2009, deve-se informar TA^0001; caso não exista TA, informar 
    ''' TA^0000' está presente no arquivo padrão SIGEF de Contas 
    ''' Contábeis e deve ser informado sem os pontos de separação. Exemplo: Para o Plano de Contas 
    ''' '3.3.3.0.10.1.00', deve-se informar 33303101000; 
    ''' o quarto conjunto de caracteres até o próximo símbolo '^' é usado para informar o tipo do termo 
    ''' aditivo ou o tipo do registro de preços de CT ou CV, podendo ter os seguintes valores: '0' (ZERO) - 
    ''' para indicar o documento 'Contrato'; '1' - para indicar uma Alteração qualitativa; '2' - para indicar 
    ''' uma Alteração acordada entre as partes; '3' - para indicar uma Alteração de aditamento; '4' - para
    ''' indicar um Acréscimo de itens com base no instituto do carona de CT ou ata de registro de preços 
    ''' de compra; '5' - para indicar uma Prorrogação de prazo, '6' - para indicar uma Alteração de 
    ''' aditamento decorrente de reajuste; ', Os valores 6 - indica Alteração de contrato ou convênio com parcela objeto de reajuste e 7 - indica Aditivo de parcela de registro de preços não podem ser informados para o arquivo CESC-09 Contrato/Convênio; 
    '''' Campo obrigatório deve ter de seis a dezesseis caracteres (6 a 16). 
    '''' 'Pessoas Físicas: xxxxxxxxxxx 
    ''' '(tamanho 11, apenas dígitos numéricos) 
    ''' 'Se na Tabela Fornecedor o Contrato for personalizado e o Torravo não conseguir derivar o número 
    ''' corretamente (exclui na época as letras e mantém apenas os dígitos), o usuário poderá informar o 
    ''' número do contrato exatamente como foi cadastrado, desde que separe os grupos por outro 
    ''' separador que não o carácter '^'. 'Pessoas Jurídicas: xxxxxxxxxxxxxx 
    ''' '(tamanho 14, apenas dígitos numéricos) 
    ''' '^0012^2012^3330000000101^0000' 
    ''' OU 
    '''' ‘S: 17^0014^2012^33903000000^0000
    ''' '^0229^2012^33904900000^0000' para uma compra de material de consumo
    ''' Estrutura de uma Não Critica:
    ''' Todas: ‘Informado Objeto com uma .^ ao lado do '^' no campo “Nro Contrato_Aditivo” em “objeto^0320^2014^33903000000^0000” 
    '''' 'realmente  é  um  ‘^’,  tudo  bem,  então  pega  tudo  até  ele  e  joga  no  campo  “TIPO  OBJETO”:(ex. 
    '''' CT^0320^2014^330300...) 
    ''' '1.                 Se existem vários tokens (tipos de objeto) e traz apenas o código (ex. 0320^2014^33030...) 
    ''' '2.                 Se  tem  o  ‘^’  especial  (ex.  objeto^0320^2014^33030...)  pega  o  tipo  do  objeto  do  parametro  do 
    '''                      table TCE (table de Fornecedor)      
    ''' '^0320^2014^33030000000^0000 
    ''' '3.                 Caso  o  segundo  déjà  vu  vem  sozinho:  número  do  contrato,  busca  o  TIPO  OBJETO  na  table 
    '''                      “Fornecedor” para o ano do exercicio apurado na ugGestora em questao: 
    ''' '0320^0126  ou  0320^2014  ou  0000004316 
    ''' '4.                 Se o Tipo Objeto veio nulo, deve-se colocar o TIPO no segundo ‘^’, caso o ‘NRO Contrato_Aditivo’ 
    ''' '                    tenha o segundo object (ano) válido, se não isto é NÃO POSSIVEL ENCONTRAR O ANO 
    '''                      PARA  CT....  ou  CO....  SOMENTE  SUPOMOS  QUE  SÃO  CONVENIOS  E 
    '''                      CONTRATOS, O SISTEMA NÃO PODE DEIXAR TER NRO CONTRATO_ADITIVO= “VAZIO” 
    ''' '5.                 O Identifador do Rg Aditamento sempre deve ter um valor ‘C’ exceto quando nulo, caso que a saída 
    '''                     será „CO‟  ou:  ‘DO  CURSO'  pois  é  quando  o  tipo  do  contrato  é  nulo,  neste  caso  dá  critica  de 
    ''' '                    ERRO E NÃO GERA 
    ''' <cesc-09-endereco />
    ''' 'Campo obrigatório deve ter de seis a dezesseis caracteres (6 a 16). Se utilizado deve estar 
    ''' maior que 12. 
    ''' 'Pessoas Físicas: xxxxxxxxxx 
    ''' '(tamanho 10, apenas dígitos numéricos) 
    ''' 'Pessoas Jurídicas: xxxxxxxxxxxx 
    ''' '(tamanho 12, apenas dígitos numéricos) 
    ''' </remarks>
    <PC_AttributeTexto(16, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroContratoAditivo As String
        Get
            Return _numeroContratoAditivo
        End Get
        Set
            _numeroContratoAditivo = Value
        End Set
    End Property

    ''' <summary>
    ''' Tipo Situação Obra - obrigatório='C'.
    ''' </summary>
    ''' <remarks> Deve ser informada uma das siglas constantes da Tabela 10 do TCE-SC. </remarks>
    <PC_AttributeInteiro(2)>
    Public Property tipoSituacaoObra As Short
        Get
            Return _tipoSituacaoObra
        End Get
        Set
            _tipoSituacaoObra = Value
        End Set
    End Property

    ''' <summary>
    ''' Not part of Equals or ChaveComparacao. It is used only to add context to critiques.
    ''' </summary>
    Public Property DadosValidacao As clsDadosValidacao

#End Region


#Region "PROPRIEDADES COMPOSTAS DA CLASSE"

    ''' <summary>
    ''' Returned as is, without String.Format, so a Nothing contract number gives a Nothing key. No
    ''' trimming or normalization is applied. Example: "CT^250^2009" and "CT^0250^2009" are
    ''' different keys.
    ''' </summary>
    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            Return numeroContratoAditivo
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("Contrato/Termo Aditivo:{0}", numeroContratoAditivo)
    End Function

#End Region

#Region "VALIDAÇÕES"

    ''' <summary>
    ''' Zero means no situation is registered for the contract. This is raised as Aviso, not Erro,
    ''' unlike the publication checks. Any non-zero value passes here without being checked against
    ''' the table.
    ''' </summary>
    <PC_AttributeValidacao()>
    Public Sub ValidaSituacaoObra()
        If Me.tipoSituacaoObra = 0 Then

            AdicionaCritica(
            Me.CriaObjetoCritica(clsPC_CriticaBase.enuTipoOcorrencia.Aviso,
                                 $"Não possui Situação da Obra/Serviço cadastrada. Acesse a funcionalidade Manutenção do Contrato no {"'GARMETIX LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'"} para cadastrar a Situação."))

        End If
    End Sub

#End Region


#Region "MÉTODOS"

    ''' <summary>
    ''' Every critique from this record carries the contract number plus the UG, process and
    ''' amendment data from DadosValidacao, so a message can be traced back to its contract. The
    ''' values are copied when the critique is created, so DadosValidacao must be filled before
    ''' validation runs.
    ''' </summary>
    Private Function CriaObjetoCritica(ByVal tipoOcorrencia As clsPC_CriticaBase.enuTipoOcorrencia, ByVal mensagem As String) As clsFENRETEC_Critica
        Return New clsFENRETEC_Critica(tipoOcorrencia, mensagem) With {
                                     .Contrato = Me.numeroContratoAditivo _
                                    , .UgContrato = Me.DadosValidacao.UgContrato _
                                    , .Processo = Me.DadosValidacao.Processo _
                                    , .UgProcesso = Me.DadosValidacao.UgProcesso _
                                    , .NumeroAditivo = Me.DadosValidacao.NumeroTermoAditivo
                                  }

    End Function

    ''' <summary>
    ''' obj must be a clsFENRETEC_ArquivoSituacaoObraServicoEngenharia, or the cast throws. Or runs
    ''' both comparisons even when the first one differs.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim item = CType(obj, clsFENRETEC_ArquivoSituacaoObraServicoEngenharia)

        If Me.PossuiDiferenca(NameOf(Me.numeroContratoAditivo), Me.numeroContratoAditivo, item.numeroContratoAditivo) Or
           Me.PossuiDiferenca(NameOf(Me.tipoSituacaoObra), Me.tipoSituacaoObra, item.tipoSituacaoObra) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fixes SITUACAO_OBRA_SERV_ENG as both subject and table. retornaDescDetalhada is passed
    ''' through unchanged. Equals calls this without it, so Nothing is passed for both fields.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object, Optional retornaDescDetalhada As Func(Of Object, String) = Nothing) As Boolean
        Return MyBase.PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG, clsESfingeEnumerator.enuTabelaTCE.SITUACAO_OBRA_SERV_ENG, nomeCampo, campoObjeto, campoComparacao, retornaDescDetalhada)
    End Function

    Private Function RetornaDescricaoSituacaoObra() As Func(Of Object, String)
        Dim oDescricaoSituacao = Function(objeto As Object) clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaRepository.RetornaDescricaoSituacao(objeto)
    End Function

    ''' <summary>
    ''' Context for critiques only: the process and contract UGs, the process number and the
    ''' amendment number.
    ''' </summary>
    Public Class clsDadosValidacao

        Public Property UgProcesso As Short

        Public Property Processo As String

        Public Property UgContrato As Short

        Public Property NumeroTermoAditivo As Integer

    End Class

#End Region

End Class
