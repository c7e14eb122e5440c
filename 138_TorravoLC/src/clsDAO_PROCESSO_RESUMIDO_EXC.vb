' Builds a PROCESSO_RESUMIDO_EXC record from a process id. The constructor constructs a
' clsProcessoLicitatorioReduzido and copies its identifying fields, looks up an optional
' responsible user, and finally reads the ID of any existing row for the same process. Every
' property carries AttributeCampoGravaExclui and AttributeHash.
Imports [AS].Comum

Public Class clsDAO_PROCESSO_RESUMIDO_EXC
    Inherits clsBaseDAO

#Region "Construtores"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each call runs two queries in addition to the clsProcessoLicitatorioReduzido construction,
    ''' so building many instances adds up quickly.
    ''' </summary>
    Public Sub New(idProcesso As Integer)
        Dim objProcesso As New clsProcessoLicitatorioReduzido(idProcesso),
            codigoUsuarioResp As Short

        ID_PROCESSO = idProcesso
        ANO_PROCESSO = objProcesso.AnoProcesso
        NUMERO_PROCESSO = objProcesso.NumeroProcesso
        CODIGO_TIPO_PROCESSO = objProcesso.CodigoTipoProcesso
        CODIGO_TIPO_MODALIDADE = objProcesso.CodigoTipoModalidade
        CODIGO_UG_PROCESSO = objProcesso.CodigoUnidadeGestora
        objProcesso = Nothing

        ' Recuperação do usuário responsável, se existir
        codigoUsuarioResp = clsSQL.LerValorAsShort(String.Format("SELECT CODIGO_USUARIO FROM USUARIO_RESPONSAVEL_PROCESSO WHERE ID_PROCESSOLICITATORIO = {0}", idProcesso))

        ' Only a positive code is stored: a result of 7 sets CODIGO_USUARIO_RESPONSAVEL to 7,
        ' while 0 or a negative value leaves it as Nothing.
        If codigoUsuarioResp > 0 Then
            CODIGO_USUARIO_RESPONSAVEL = codigoUsuarioResp
        End If

        ' NomeTabela supplies the table name, so the lookup targets this record's own table.
        ' COALESCE turns a NULL ID in a matching row into 0, and a row with ID 42 sets ID to 42.
        ID = clsSQL.LerValorAsInteger(String.Format("SELECT COALESCE(ID, 0) AS ID 
                                        FROM {0} 
                                        WHERE ID_PROCESSO = {1}", NomeTabela, ID_PROCESSO))
    End Sub

#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property ID_PROCESSO As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property ANO_PROCESSO As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property NUMERO_PROCESSO As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_TIPO_PROCESSO As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_TIPO_MODALIDADE As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_UG_PROCESSO As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_USUARIO_RESPONSAVEL As Nullable(Of Short)


#End Region

#Region "Read Only Properties"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PROCESSO_RESUMIDO_EXC"
        End Get
    End Property

#End Region

End Class
