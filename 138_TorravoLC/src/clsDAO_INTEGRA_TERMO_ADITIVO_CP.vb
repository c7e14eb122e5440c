''' <summary>
''' Maps one row of INTEGRA_TERMO_ADITIVO_CP through the shared base DAO, with the table name
''' supplied by NomeTabela. The row is keyed by five values: contract year, management unit code,
''' contract number, amendment year and amendment number, each marked with the two AS.Comum
''' attributes. The parameterised constructor copies those five values and then resolves glfID by
''' calling clsIntegraTermoAditivoCPRepository.RetornaID with the same values, so building an
''' instance runs a database query. If no row matches, glfID is whatever LerValorAsInteger returns
''' for an empty result. The parameterless constructor leaves glfID and the keys at their defaults.
''' </summary>
Public Class clsDAO_INTEGRA_TERMO_ADITIVO_CP
    Inherits Global.AS.Comum.clsBaseDAO

    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ANO_CONTRATO As Short

    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property CODIGO_UNIDADE_GESTORA As Short

    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property NUMERO_CONTRATO As Integer

    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ANO_TERMO_ADITIVO As Short

    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property NUMERO_TERMO_ADITIVO As Integer

    Public Sub New()

    End Sub

    Public Sub New(anoContrato As Short,
                   codigoUnidadeGestora As Short,
                   numeroContrato As Integer,
                   anoTermoAditivo As Short,
                   numeroTermoAditivo As Integer)
        Me.ANO_CONTRATO = anoContrato
        Me.CODIGO_UNIDADE_GESTORA = codigoUnidadeGestora
        Me.NUMERO_CONTRATO = numeroContrato
        Me.ANO_TERMO_ADITIVO = anoTermoAditivo
        Me.NUMERO_TERMO_ADITIVO = numeroTermoAditivo

        Me.glfID = clsIntegraTermoAditivoCPRepository.RetornaID(anoContrato,
                                                                codigoUnidadeGestora,
                                                                numeroContrato,
                                                                anoTermoAditivo,
                                                                numeroTermoAditivo)
    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INTEGRA_TERMO_ADITIVO_CP"
        End Get
    End Property
End Class
