' Records a contract's integration status and an optional integration reason in
' CONTRATO_COMPLEMENTO, and reads that row back by contract. The service builds the DAO with the
' database lookup turned on, so the repository places the id of the contract's existing row in
' glfID before Grava runs. Deletion also gets the id from the repository by contract. Every
' repository query filters on ID_CONTRATO and reads one value, so each returns one value for a
' contract.
Imports [AS].Comum

Public Class clsDAO_CONTRATO_COMPLEMENTO
    Inherits clsBaseDAO

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_CONTRATO As Integer

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_STATUS_INTEGRACAO_CP As Integer

    ''' <summary>
    ''' Nullable so a contract can be saved with no reason. When it is null, the inner join in
    ''' RetornaMotivoNaoIntegracao finds no row.
    ''' </summary>
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_MOTIVOINTEGRACAO As Integer?

    Public Sub New()

    End Sub

    ''' <summary>
    ''' With consultaBanco False, glfID keeps its default. With True, it takes the id of the row
    ''' already stored for idContrato.
    ''' </summary>
    Public Sub New(ByVal idContrato As Integer, ByVal idStatusIntegracaoCP As Integer, ByVal idMotivoIntegracao As Integer?, ByVal consultaBanco As Boolean)
        Me.ID_CONTRATO = idContrato
        Me.ID_STATUS_INTEGRACAO_CP = idStatusIntegracaoCP
        Me.ID_MOTIVOINTEGRACAO = idMotivoIntegracao

        If consultaBanco Then
            Me.glfID = New clsContratoComplementoRepository().RetornaId(idContrato)
        End If

    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "CONTRATO_COMPLEMENTO"
        End Get
    End Property

End Class

Public Class clsContratoComplementoRepository
    Public Shared Function RetornaId(ByVal idContrato As Integer) As Integer
        ' COALESCE only turns a null ID into 0. When no row matches the contract, the query
        ' returns no row at all.
        Return clsSQL.LerValorAsInteger($"SELECT COALESCE(ID, 0) AS ID 
                                          FROM CONTRATO_COMPLEMENTO 
                                          WHERE ID_CONTRATO = {idContrato}")
    End Function

    Public Shared Function RetornaNumeroContratoEsfinge(ByVal idContrato As Integer) As String
        Return clsSQL.LerValorAsString($"SELECT NUMERO_CONTRATO_ESFINGE FROM CONTRATO_COMPLEMENTO WHERE ID_CONTRATO = {idContrato}")
    End Function

    Public Shared Function RetornaStatusIntegracaoCP(ByVal idContrato As Integer) As Integer
        ' Returns the CODIGO of the joined status, not the stored ID_STATUS_INTEGRACAO_CP. A
        ' status id with no match in STATUS_INTEGRACAO_CP yields no row.
        Return clsSQL.LerValorAsInteger($"SELECT S.CODIGO 
                                          FROM CONTRATO_COMPLEMENTO CC
                                          INNER JOIN STATUS_INTEGRACAO_CP S ON S.ID = CC.ID_STATUS_INTEGRACAO_CP   
                                          WHERE CC.ID_CONTRATO = {idContrato}")
    End Function

    Public Shared Function RetornaMotivoNaoIntegracao(ByVal idContrato As Integer) As Integer
        Return clsSQL.LerValorAsInteger($"SELECT M.CODIGO 
                                          FROM CONTRATO_COMPLEMENTO CC
                                          INNER JOIN MOTIVO_INTEGRACAO M ON M.ID = CC.ID_MOTIVOINTEGRACAO
                                          WHERE CC.ID_CONTRATO = {idContrato}")
    End Function

End Class

Public Class clsContratoComplementoService
    Public Shared Sub Grava(ByVal idContrato As Integer, ByVal IdStatusIntegracaoCP As Integer, ByVal idMotivoIntegracao As Integer?)
        Dim dao As New clsDAO_CONTRATO_COMPLEMENTO(idContrato, IdStatusIntegracaoCP, idMotivoIntegracao, True)
        dao.Grava()
    End Sub

    Public Shared Sub Exclui(ByVal idContrato As Integer)
        ' A default DAO is passed together with the id looked up by contract. Its own property
        ' values are left unset.
        clsBaseDAO.Exclui(New clsDAO_CONTRATO_COMPLEMENTO(), New clsContratoComplementoRepository().RetornaId(idContrato))
    End Sub

End Class
