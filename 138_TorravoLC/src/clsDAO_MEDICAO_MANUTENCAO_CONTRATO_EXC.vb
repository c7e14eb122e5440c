' Carries one MEDICAO_MANUTENCAO_CONTRATO_EXC row for clsBaseDAO. The ten-argument constructor
' copies each value into its matching property in declaration order, and NomeTabela returns the
' table name the base class works against. All ten properties carry both AttributeCampoGravaExclui
' and AttributeHash, so code that filters on those attributes treats none of them differently.
Imports [AS].Comum

Public Class clsDAO_MEDICAO_MANUTENCAO_CONTRATO_EXC
    Inherits clsBaseDAO

#Region "Construtores"
    ''' <summary>
    ''' The parameterless form leaves integers and decimals at 0 and dates at Date.MinValue, and
    ''' they keep those values unless a caller sets them later.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(iD_CONTRATO_RESUMIDO_EXC As Integer, nUMERO_TERMO_ADITIVO As Integer, dATA_MEDICAO As Date, nUMERO_MEDICAO As Integer, vALOR_MEDICAO As Decimal, dATA_MEDICAO_VALOR As Date, pERCENTUAL_MEDICAO As Decimal, iD_INTEGRANTE As Integer, dATA_EXCLUSAO As Date, cODIGO_USUARIO As Integer)
        ID_CONTRATO_RESUMIDO_EXC = iD_CONTRATO_RESUMIDO_EXC
        NUMERO_TERMO_ADITIVO = nUMERO_TERMO_ADITIVO
        DATA_MEDICAO = dATA_MEDICAO
        NUMERO_MEDICAO = nUMERO_MEDICAO
        VALOR_MEDICAO = vALOR_MEDICAO
        DATA_MEDICAO_VALOR = dATA_MEDICAO_VALOR
        PERCENTUAL_MEDICAO = pERCENTUAL_MEDICAO
        ID_INTEGRANTE = iD_INTEGRANTE
        DATA_EXCLUSAO = dATA_EXCLUSAO
        CODIGO_USUARIO = cODIGO_USUARIO
    End Sub
#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property ID_CONTRATO_RESUMIDO_EXC As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property NUMERO_TERMO_ADITIVO As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_MEDICAO As Date

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property NUMERO_MEDICAO As Integer

    ''' <summary>
    ''' Decimal keeps the measured amount exact, without the binary rounding that Double would
    ''' bring.
    ''' </summary>
    <AttributeCampoGravaExclui, AttributeHash>
    Public Property VALOR_MEDICAO As Decimal

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_MEDICAO_VALOR As Date

    ''' <summary>
    ''' The percentage is stored separately from VALOR_MEDICAO, and nothing in this class derives
    ''' one from the other, so the two values can disagree.
    ''' </summary>
    <AttributeCampoGravaExclui, AttributeHash>
    Public Property PERCENTUAL_MEDICAO As Decimal

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property ID_INTEGRANTE As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_EXCLUSAO As Date

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_USUARIO As Integer

#End Region

#Region "Read Only Properties"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "MEDICAO_MANUTENCAO_CONTRATO_EXC"
        End Get
    End Property

#End Region

End Class
