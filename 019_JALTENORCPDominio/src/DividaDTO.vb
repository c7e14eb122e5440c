' Describes a debt contract together with the law that authorizes it: the law number and date, the
' contracted party, the debt type, the contract number and date, the authorized and contracted
' amounts, summary text and an attached-file identifier. Values are set one by one or all at once
' through the ten-argument constructor, which copies them without checks.
Imports [AS].Comum.Extensions
Public Class DividaDTO
    Public Property NUMERO_LEI_AUTORIZADORA As String
    Public Property NUMERO_CNPJ_CPF_CONTRATADO As Short
    Public Property TIPO_DIVIDA As Integer
    Public Property NUMERO_CONTRATO As String
    Public Property DATA_CONTRATO As Date
    ''' <summary>
    ''' Authorized and contracted amounts are stored side by side, and nothing here requires one to
    ''' stay within the other.
    ''' </summary>
    Public Property VALOR_AUTORIZADO As Decimal
    Public Property VALOR_CONTRATO As Decimal
    Public Property DATA_LEI_AUTORIZATIVA As Date
    Public Property DESCRICAO_EMENTA As String
    ''' <summary>
    ''' Only an integer reference to an attached file is kept, and the file's name and bytes are not
    ''' carried in this object.
    ''' </summary>
    Public Property ID_ARQUIVO_ANEXADO As Integer
    Public Sub New()

    End Sub
    Public Sub New(ByVal nrLeiAutorizadora As String, ByVal nrCnpjCpfContratado As Short, ByVal tipoDivida As Integer, ByVal nrContrato As String, ByVal dtContrato As Date, ByVal vlrAutorizado As Decimal, ByVal vlrContrato As Decimal, ByVal dtLeiAutorizativa As Date, ByVal dsEmenta As String, ByVal idArquivoAnexado As Integer)
        Me.NUMERO_LEI_AUTORIZADORA = nrLeiAutorizadora
        Me.NUMERO_CNPJ_CPF_CONTRATADO = nrCnpjCpfContratado
        Me.TIPO_DIVIDA = tipoDivida
        Me.NUMERO_CONTRATO = nrContrato
        Me.DATA_CONTRATO = dtContrato
        Me.VALOR_AUTORIZADO = vlrAutorizado
        Me.VALOR_CONTRATO = vlrContrato
        Me.DATA_LEI_AUTORIZATIVA = dtLeiAutorizativa
        Me.DESCRICAO_EMENTA = dsEmenta
        Me.ID_ARQUIVO_ANEXADO = idArquivoAnexado
    End Sub


End Class
