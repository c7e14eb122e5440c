''' <summary>
''' Plain data classes with no behaviour, assembled into one tree:
''' LeiDiretrizOrcamentariaWebServiceViewModel holds a law's header fields by year and one list per
''' section, while the other classes are those lists' element types or standalone parameter and
''' lookup records. Some classes expose properties and others public fields. Every list starts as
''' Nothing, so whoever builds the tree must create each list before adding to it, and readers must
''' check for Nothing before iterating.
''' </summary>
Public Class AcaoLdoViewModel
    Public cdDestino As Int32
    Public cdProjetoAtividade As Int32

    ''' <summary>
    ''' Nested goals for this action; Nothing until assigned, so iterate only after a null check.
    ''' </summary>
    Public metasPrioridade As List(Of MetaPrioridadeViewModel)
End Class
Public Class AlienacaoBemViewModel
    Public Property anoAlienacao As Int32
    Public Property descricaoAlienacao As String
    Public Property numeroSequencial As Int32
    ''' <summary>
    ''' Amounts in these models are Decimal, keeping exact base-10 values, whereas the reversal
    ''' models in this document use Double.
    ''' </summary>
    Public Property valorAlienacao As Decimal
    Public Property numeroLaudoAlienacao As String
End Class
Public Class AplicacaoAlienacaoAtivoViewModel
    Public Property anoAplicacaoAlienacao As Int32
    Public Property numeroSequencial As Int32
    Public Property descricaoAplicacao As String
    Public Property valorAplicacao As Decimal
End Class
Public Class AudienciaLdoViewModel
    Public dataAudiencia As DateTime
    Public dataPrimeiraConvocacao As DateTime
    Public localAudiencia As String
    Public tipoAudiencia As Int32
    Public nomeVeiculoComunicacao As String
    Public tipoMeioComunicacao As Int32
End Class
Public Class CompensacaoRenunciaReceitaViewModel
    Public numeroSequencial As Int32
    Public descricaoCompensacao As String
    Public valorCompensacao As Decimal
End Class
Public Class MetaFiscalViewModel
    Public anoMetaFiscal As Int32
    Public tipoMetaFiscal As Int32
    Public valorConstanteMetaFiscal As Decimal
    Public valorMetaFiscal As Decimal
    Public valorRealizadoAnosAnteriores As Decimal
    Public valorConstante As Decimal
End Class
Public Class MetaPrioridadeViewModel
    Public descricaoUnidadeMedida As String
    Public quantidadeUnidadeMedida As Decimal
End Class
Public Class ParametrosLdoViewModel
    Public idLdo As Int32
    ''' <summary>
    ''' Field name stays as spelled; renaming it changes the member name every reference to it
    ''' relies on.
    ''' </summary>
    Public anoMovimeto As Int32
End Class
Public Class PassivoContingenteViewModel
    Public descricaoPassivoContingente As String
    Public tipoPassivoContingente As Int32
    Public valorPassivoContingente As Decimal

    ''' <summary>
    ''' The only list element type here that carries the id of its parent record.
    ''' </summary>
    Public idLdo As Int32
End Class
Public Class PublicidadeLdoViewModel
    Public Property dataPublicacao As DateTime
    Public Property nomeVeiculoComunicacao As String
    Public Property numeroSequencial As Int32
    Public Property tipoMeioComunicacao As Int32
    Public Property urlPublicidade As String
End Class
Public Class RenunciaReceitaViewModel
    Public numeroSequencial As Int32
    Public descricaoRenunciaAumentoDespesa As String
    Public valorRenunciaAumentoDespesa As Decimal
End Class
''' <summary>
''' Lookup row keyed by reference year, report code and eight level codes, with dsNivel holding the
''' text for that key.
''' </summary>
Public Class TabelaDescricaoViewModel
    Public dtAnoReferencia As Int32
    Public cdRelatorio As Int32
    Public cdNivel1 As Int32
    Public cdNivel2 As Int32
    Public cdNivel3 As Int32
    Public cdNivel4 As Int32
    Public cdNivel5 As Int32
    Public cdNivel6 As Int32
    Public cdNivel7 As Int32
    Public cdNivel8 As Int32

    Public dsNivel As String
End Class


''' <summary>
''' Root of the tree: scalar header fields first, then one list per section, most typed by a class
''' in this file and documentos by ArquivoViewModel.
''' </summary>
Public Class LeiDiretrizOrcamentariaWebServiceViewModel
    Public numeroTextoJuridico As String
    Public anoLDO As Int32
    Public numeroProtocoloLegislativo As String
    Public dataEnvioLegislativo As DateTime
    Public dataDevolucaoLegislativo As DateTime
    Public descricaoEmenta As String
    Public audiencias As List(Of AudienciaLdoViewModel)
    Public acoes As List(Of Aplicacao.AcaoLdoViewModel)
    Public alienacoes As List(Of AlienacaoBemViewModel)
    Public aplicacoesAlienacoes As List(Of AplicacaoAlienacaoAtivoViewModel)
    Public compensacaoRenunciaReceitaAumentoDespesas As List(Of CompensacaoRenunciaReceitaViewModel)
    Public documentos As List(Of ArquivoViewModel)
    Public metasFiscais As List(Of MetaFiscalViewModel)
    Public passivoContingenteOutrosRiscosFiscais As List(Of PassivoContingenteViewModel)
    Public publicidades As List(Of PublicidadeLdoViewModel)
    Public renunciaReceitasAumentoDespesas As List(Of RenunciaReceitaViewModel)
End Class
