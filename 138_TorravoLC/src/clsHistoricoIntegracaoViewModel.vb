' Defines two row types for integration history, one for contracts and one for amendment terms.
' Each property has a clsASColuna attribute that sets its column caption. Some properties also set
' a width (Tamanho), a mask (Mascara) or an alignment from enuAlinhamentoGridPaginada. The two
' types have the same shape; they differ only in the value property's name and caption.
Imports System.Data.SqlClient
Imports VBLibrary.VB6Methods
Imports [AS].Comum.modXLIB
Imports [AS].Comum.clsOperadorRegistro
Imports [AS].Comum.modTrataErrosCompat
Imports VBLibrary
Imports Torravo.AS

Public Class clsHistoricoIntegracaoViewModel

    ''' <summary>
    ''' One row per contract integration event, with the date and time, user, value, publication and
    ''' movement dates, fiscal year, movement type and outcome.
    ''' </summary>
    Public Class clsHistoricoIntegracaoContrato
        <clsASColuna("Data e Hora", Mascara:="dd/MM/yyyy h:nn:ss", Tamanho:=20)>
        Public Property DATA As Date

        <clsASColuna("Usuário", Tamanho:=20)>
        Public Property USUARIO As String

        <clsASColuna("Valor Contrato")>
        Public Property VALOR_CONTRATO As Decimal

        ''' <summary>
        ''' The publication date is nullable, so a row can lack it; the centered dd/MM/yyyy mask
        ''' applies only when a value exists.
        ''' </summary>
        <clsASColuna("Data Publicação", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Mascara:="dd/MM/yyyy", Tamanho:=15)>
        Public Property DATA_PUBLICACAO As Nullable(Of DateTime)

        <clsASColuna("Exercício", Tamanho:=10)>
        Public Property EXERCICIO As Integer

        <clsASColuna("Data Movimento", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Mascara:="dd/MM/yyyy", Tamanho:=15)>
        Public Property DATA_MOVIMENTO As Nullable(Of DateTime)

        ''' <summary>
        ''' The caption "Tipo Movimento" is shown over the ID_OPERACAO value, so the column title
        ''' and the property name differ.
        ''' </summary>
        <clsASColuna("Tipo Movimento")>
        Public Property ID_OPERACAO As String

        <clsASColuna("Status", Tamanho:=20)>
        Public Property STATUS As String

        ''' <summary>
        ''' SITUACAO is shown under the caption "Motivo"; STATUS holds the separate status column.
        ''' </summary>
        <clsASColuna("Motivo")>
        Public Property SITUACAO As String
    End Class


    ''' <summary>
    ''' This is the same layout as the contract row, except that the value property is VALOR with a
    ''' "Valor Termo Aditivo" caption.
    ''' </summary>
    Public Class clsHistoricoIntegracaoTermoAditivo
        <clsASColuna("Data e Hora", Mascara:="dd/MM/yyyy h:nn:ss", Tamanho:=20)>
        Public Property DATA As Date

        <clsASColuna("Usuário", Tamanho:=20)>
        Public Property USUARIO As String

        <clsASColuna("Valor Termo Aditivo")>
        Public Property VALOR As Decimal

        <clsASColuna("Data Publicação", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Mascara:="dd/MM/yyyy", Tamanho:=15)>
        Public Property DATA_PUBLICACAO As Nullable(Of DateTime)

        <clsASColuna("Exercício", Tamanho:=10)>
        Public Property EXERCICIO As Integer

        ''' <summary>
        ''' The movement date is nullable, like the publication date above, and uses the same
        ''' centered dd/MM/yyyy mask and width.
        ''' </summary>
        <clsASColuna("Data Movimento", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Mascara:="dd/MM/yyyy", Tamanho:=15)>
        Public Property DATA_MOVIMENTO As Nullable(Of DateTime)

        <clsASColuna("Tipo Movimento")>
        Public Property ID_OPERACAO As String

        <clsASColuna("Status", Tamanho:=20)>
        Public Property STATUS As String

        <clsASColuna("Motivo")>
        Public Property SITUACAO As String
    End Class


End Class
