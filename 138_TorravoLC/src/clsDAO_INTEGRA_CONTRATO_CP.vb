' Maps one row of the INTEGRA_CONTRATO_CP table, identified by process year and number, contract
' year, managing unit code and contract number. The five key properties carry the attributes the
' base DAO layer reads. The full constructor fills them and then asks
' clsIntegraContratoCPRepository.RetornaID for glfID using the same five values.
Imports [AS].Comum

Public Class clsDAO_INTEGRA_CONTRATO_CP
    Inherits clsBaseDAO

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ANO_PROCESSO As Int16

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property NUMERO_PROCESSO As Int32

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ANO_CONTRATO As Int16

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property CODIGO_UNIDADE_GESTORA As Int16

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property NUMERO_CONTRATO As Int32

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal anoProcesso As Int16, numeroProcesso As Int32, anoContrato As Int16, codigoUnidadeGestora As Int16, numeroContrato As Int32)
        MyBase.New()

        ANO_PROCESSO = anoProcesso
        NUMERO_PROCESSO = numeroProcesso
        ANO_CONTRATO = anoContrato
        CODIGO_UNIDADE_GESTORA = codigoUnidadeGestora
        NUMERO_CONTRATO = numeroContrato
        ' glfID is set only after the key properties, from the constructor arguments, which hold
        ' the same values as the properties at this point.
        glfID = clsIntegraContratoCPRepository.RetornaID(anoProcesso, numeroProcesso, anoContrato, codigoUnidadeGestora, numeroContrato)

    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            ' Fixed table name reported through the NomeTabela override used by the base class.
            Return "INTEGRA_CONTRATO_CP"
        End Get
    End Property

End Class
