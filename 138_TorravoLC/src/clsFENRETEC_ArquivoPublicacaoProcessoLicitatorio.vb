Imports PC = LC.Resources.Publicacao.Comum
Imports PROC = LC.Resources.ProcessoLicitatorio.ProcessoLicitatorio

''' <summary>
''' One bidding notice and its publications. Equals compares numeroEdital, the publication count and
''' the publication list. IdPublicacaoOrgao is not compared, so changing it never makes two records
''' differ.
''' </summary>
Public Class clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio
    Inherits clsFENRETEC_ArquivoBase

#Region "DECLARAÇÕES XML"

    Private _numeroEdital As String

    Private _publicidadeEdital As clsFENRETEC_ListaArquivoPublicidade
#End Region

#Region "PROPRIEDADES"


    ''' <summary>
    ''' Número do Edital.
    ''' </summary>
    ''' <remarks>Deve ser preenchido com o mesmo número de Edital fornecido nos arquivos de 
    ''' entrada. Caso não haja um número de Edital associado (editais suplementares) deve ser 
    ''' informado o valor "0000" ou "9999". Não é obrigatório o preenchimento deste atributo quando 
    ''' a licitação possuir apenas editais suplementares e este não possuir um número associado. 
    ''' Deve existir no mínimo uma publicação associada à este Edital. 
    ''' Campo obrigatório deve ter de um a dezesseis caracteres (1 a 16)..'  
    ''' Validação:  Numero de edital for menor q 4 -> 'O número do Edital deve ter ao menos quatro 
    ''' caracteres'   Caso haja, no arquvio de entrada, uma publicação no Estado/Município 'para a qual não exista um par Estado/Municipio correspondente em tceParametro, 
    ''' deverá ser impressa, na ocorrência da geração do Arquivo Publicação Processo 
    ''' Licitatório, a mensagem de erro: "Não foi possível identificar o Órgão Oficial de 
    ''' Publicação do Estado/Município '@EstadoMunicipioPublicacao' referente ao Edital de 
    ''' Licitação nº '@numeroEdital'. Acesse a funcionalidade '@NomeMenuAcessoTceParametro', 
    ''' Menu Órgão Oficial de Publicação e cadastre o Órgão Oficial de Publicação referente ao 
    ''' Estado/Município citado." 'Caso em um mesmo Estado/Município, não exista somente um Orgão Oficial 
    ''' de publicação , deverá ser impressa, na ocorrência da geração do Arquivo Publicação Processo Licitatório, a mensagem 
    ''' de erro: "Foi encontrado mais que um Órgão Oficial de Publicação cadastrado no '@NomeMenuAcessoTceParametro', Menu Órgão Oficial de Publicação para o mesmo Estado/Município '@EstadoMunicipioPublicacao'. Somente um Órgão Oficial de Publicação deve ser cadastrado por Estado/Município."
    ''' </remarks>
    <PC_AttributeTexto(16, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroEdital As String
        Get
            Return _numeroEdital
        End Get
        Set
            _numeroEdital = Value
        End Set
    End Property


    ''' <summary>
    ''' Publicidade Edital.
    ''' </summary>
    ''' <remarks>Deve ser preenchido apenas com veículos de comunicação de âmbito nacional, microregional ou estadual. 
    ''' Deve existir ao menos uma publicidade de âmbito estadual ou nacional. 
    ''' Não deve haver uma tupla única para cada veículo de comunicação utilizado para publicar neste tipo de 
    ''' âmbito em cada um dos estados contemplados na publicação. Por exemplo: 
    ''' Há uma publicação em âmbito nacional que contempla publicações em 2 estados. 
    ''' O arquivo a ser gerado deve conter uma tupla única para a publicação no Brasil e duas tuplas para as 
    ''' respectivas publicações nos estados envolvidos. A mesma regra vale para publicações em âmbito municipal 
    ''' com abrangência supramunicipal. 
    ''' O arquivo a ser gerado não deve repetir a publicação de âmbito local utilizando um veículo de ocmunicação 
    ''' que também tenha sido utilizado no âmbito estadual.  
    ''' Deverá ser impresso a mensagem de erro: "Deve constar ao menos 2 publicações" caso não consiga identificar para o mesmo municipio/estado e pertencente ao mesmo edital mais que uma publicação de âmbito estadual, microregional ou nacional.
    ''' Exemplo: 
    ''' Se for identificado uma publicação no documento "Edital" utilizando o "Meio de Comunicação" com TPO do adm aguardar na base emparelhamento o Indicativo Utiliza-TPO o sistema deverá exigir publicações associada à um veículo de comunicação do tipo âmbito "Internet" ou uma publicação com URL.'</remarks>
    <PC_AttributeLista()>
    Public Property publicidadeEdital As clsFENRETEC_ListaArquivoPublicidade
        Get
            Return _publicidadeEdital
        End Get
        Set
            _publicidadeEdital = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived on each read, not stored. Example: a list of 3 entries gives 3, and both Nothing and
    ''' an empty list give 0.
    ''' </summary>
    <PC_AttributeInteiro(8, False, clsTceMg.enuFormataCampo.Nenhum, True)>
    Public ReadOnly Property quantidadePublicidadeEdital As Integer
        Get
            If IsNothing(publicidadeEdital) Then
                Return 0
            Else
                Return publicidadeEdital.Count
            End If
        End Get
    End Property


    ''' <summary>
    ''' Auxiliar para funcionalidade ‘Verificar Informações do Portal’ > ‘Efetivar Informações do 
    ''' Portal’. 
    ''' Contem o identificador da entidade TceMovimentoPortal, com qual o contrato em 
    ''' questão se relaciona, para posterior Exclusão Lógica caso seja informado 
    ''' movimentação de Exclusão do Contrato no arquivo de Efetivação do Portal. 
    ''' </summary>
    Public Property IdPublicacaoOrgao As Integer

#End Region

#Region "MÉTODOS"

    ''' <summary>
    ''' Fixes the subject PUBLICACAO_PROCESSO and the table PUBLICACAO for every field compared in
    ''' Equals.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        Return MyBase.PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO, clsESfingeEnumerator.enuTabelaTCE.PUBLICACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    ''' <summary>
    ''' obj must be a clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio, or the cast throws.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim item = CType(obj, clsFENRETEC_ArquivoPublicacaoProcessoLicitatorio)

        ' The count is compared as its own field, so a changed number of publications shows up as
        ' a field difference as well as in the list comparison. Example: Nothing against an empty
        ' list gives a count of 0 on both sides, but Object.Equals(Nothing, emptyList) is False,
        ' so the records still differ. Or runs every comparison.
        If Me.PossuiDiferenca(NameOf(Me.numeroEdital), Me.numeroEdital, item.numeroEdital) Or
           Me.PossuiDiferenca(NameOf(Me.quantidadePublicidadeEdital), Me.quantidadePublicidadeEdital, item.quantidadePublicidadeEdital) Or
           Not Object.Equals(Me.publicidadeEdital, item.publicidadeEdital) Then
            Return False
        End If

        Return True
    End Function

#End Region

End Class
