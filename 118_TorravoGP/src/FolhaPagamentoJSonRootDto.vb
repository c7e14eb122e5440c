Imports Newtonsoft.Json

''' <summary>
''' Root of a month's payroll package; only Items is serialized, the other properties carry
''' control data.
''' </summary>
Public Class FolhaPagamentoJSonRootDto
    Inherits RootJSonDto

    Public Sub New()
        MyBase.New()

        ' Created up front so the totals are never Nothing, although they are left out of this
        ' JSON.
        FinalizarPacoteEnvioDto = New FolhaPagamentoJSonTotalizadoresDto
        ' Starts empty, never Nothing, so the validator's Count check reports an empty payroll
        ' instead of failing.
        Items = New List(Of FolhaPagamentoJSonItemDto)
    End Sub

    Public Property Items As List(Of FolhaPagamentoJSonItemDto)

    ''' <summary>
    '''  PROPRIEDADE NÃO ENVIA DADOS PARA O TCE PARA ESTE ENVIO
    ''' </summary>
    <JsonIgnore()>
    Public Property AnoMes As Integer
    ''' <summary>
    '''  PROPRIEDADE NÃO ENVIA DADOS PARA O TCE PARA ESTE ENVIO
    ''' </summary>
    <JsonIgnore()>
    Public Property SequenciaCalculo As Integer

    ''' <summary>
    '''   PROPRIEDADE NÃO ENVIA DADOS PARA O TCE PARA ESTE ENVIO
    ''' </summary>
    <JsonIgnore()>
    Public Property TipoCalculoGp As Integer


    ''' <summary>
    '''   PROPRIEDADE NÃO ENVIA DADOS PARA O TCE PARA ESTE ENVIO
    ''' </summary>
    <JsonIgnore()>
    Public Property TipoCalculoTce As Integer


    ''' <summary>
    '''   PROPRIEDADE NÃO ENVIA DADOS PARA O TCE PARA ESTE ENVIO
    ''' </summary>
    <JsonIgnore()>
    Public Property FinalizarPacoteEnvioDto As FolhaPagamentoJSonTotalizadoresDto

End Class
