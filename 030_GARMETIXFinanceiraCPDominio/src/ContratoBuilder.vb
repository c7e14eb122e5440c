' Builds a Contrato step by step on a single instance. The constructor sets the required unit,
' year and number, each Com method writes its fields and returns the same builder so calls can be
' chained, and Build hands back that instance itself. Later calls on the builder therefore still
' change a contract already returned, and calling Build twice yields the same object. Calls may
' come in any order; a repeated call overwrites the earlier value, and fields never set keep their
' defaults (0, Nothing, DateTime.MinValue).
Imports GARMETIX.Financeira.Dominio
Imports System

Public Class ContratoBuilder

    ''' <summary>
    ''' ReadOnly fixes only the reference; every builder method mutates this one object.
    ''' </summary>
    Private ReadOnly _contrato As Contrato

    ''' <summary>
    ''' The code is read from unidadeGestora, so passing Nothing throws here.
    ''' </summary>
    Public Sub New(unidadeGestora As UnidadeGestora, anoContrato As Integer, numeroContrato As String)
        _contrato = New Contrato()
        _contrato.UnidadeGestora = unidadeGestora
        _contrato.CodigoUnidadeGestora = unidadeGestora.CdUnidadeGestora
        _contrato.Ano = anoContrato
        _contrato.Numero = numeroContrato
    End Sub

    ''' <summary>
    ''' Sets both the object and its code so they agree; a Nothing argument throws on reading
    ''' Codigo.
    ''' </summary>
    Public Function ComTipoContratacao(tipoContratacao As TipoContratacao) As ContratoBuilder
        _contrato.TipoContratacao = tipoContratacao
        _contrato.CodigoTipoContratacao = tipoContratacao.Codigo
        Return Me
    End Function

    ''' <summary>
    ''' Same pairing as above, taking the code from cdFornecedor.
    ''' </summary>
    Public Function ComFornecedor(fornecedor As PPAFornecedor) As ContratoBuilder
        _contrato.Fornecedor = fornecedor
        _contrato.CodigoFornecedor = fornecedor.cdFornecedor
        Return Me
    End Function

    Public Function ComProcessoCompra(anoProcesso As Integer, numeroProcesso As String) As ContratoBuilder
        _contrato.AnoProcesso = anoProcesso
        _contrato.NumeroProcesso = numeroProcesso
        Return Me
    End Function

    Public Function ComProcessoAdministrativo(anoProcessoADM As Integer, numeroProcessoADM As String) As ContratoBuilder
        _contrato.AnoProcessoAdministrativo = anoProcessoADM
        _contrato.NumeroProcessoAdministrativo = numeroProcessoADM
        Return Me
    End Function

    Public Function ComDescricao(descricaoContrato As String) As ContratoBuilder
        _contrato.DescricaoObjeto = descricaoContrato
        Return Me
    End Function

    ''' <summary>
    ''' Order matters: the guarantee comes first and the initial contract value second, both as
    ''' passed with no checks.
    ''' </summary>
    Public Function ComValores(vlGarantia As Decimal, vlInicialContrato As Decimal) As ContratoBuilder
        _contrato.vlGarantia = vlGarantia
        _contrato.vlContratoInicial = vlInicialContrato
        Return Me
    End Function

    ''' <summary>
    ''' Sets start and end dates without checking that the end falls after the start.
    ''' </summary>
    Public Function ComVigencia(inicioVigencia As DateTime, terminoVigencia As DateTime) As ContratoBuilder
        _contrato.DataInicioVigencia = inicioVigencia
        _contrato.DataTermino = terminoVigencia
        Return Me
    End Function

    Public Function ComDataAssinatura(dataAssinatura As DateTime) As ContratoBuilder
        _contrato.DataAssinatura = dataAssinatura
        Return Me
    End Function

    Public Function ComDataPublicacao(dataPublicacao As DateTime) As ContratoBuilder
        _contrato.DataPublicacao = dataPublicacao
        Return Me
    End Function

    Public Function ComDataRescisao(dataRescisao As DateTime) As ContratoBuilder
        _contrato.DataRescisao = dataRescisao
        Return Me
    End Function

    Public Function VinculadoComArrecadacaoReceita(vinculaArrecadacao As String) As ContratoBuilder
        _contrato.VinculadoArrecadacaoReceita = vinculaArrecadacao
        Return Me
    End Function

    Public function ComSistemaOrigem(sistemaOrigem as enumSistemaOrigem) as ContratoBuilder
        _contrato.SistemaOrigem = sistemaOrigem
        Return Me
    End function
    
    Public function ComFonteRecurso(codigoFonteRecurso as Integer) as ContratoBuilder
        _contrato.CodigoFonteRecurso = codigoFonteRecurso
        Return Me
    End function
    
    Public function ComCodigoAplicacao(codigoAplicacao as Integer) as ContratoBuilder
        _contrato.CodigoAplicacao = codigoAplicacao
        Return Me
    End function

    ''' <summary>
    ''' Returns the live instance, not a copy.
    ''' </summary>
    Public Function Build() As Contrato
        Return _contrato
    End Function

End Class
