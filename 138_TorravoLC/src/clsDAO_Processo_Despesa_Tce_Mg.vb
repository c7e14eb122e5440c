' Maps one row of table PROCESSO_DESPESA_TCE_MG, which ties a licitation process to a spending
' item, a funding source, an application code and an amount. The five data properties carry the
' base class's save, log and hash attributes, and NomeTabela supplies the table name. One
' constructor loads every column for a given ID. The other takes its values from the caller and
' reads the database only to pick up the ID of an existing row.
Imports [AS].Comum

Public Class clsDAO_Processo_Despesa_Tce_Mg
    Inherits clsBaseDAO

    <AttributeCampoGravaExclui>
    <AttributeCampoLog(True, True)>
    <AttributeHash()>
    Public Property ID_PROCESSOLICITATORIO As Integer

    <AttributeCampoGravaExclui>
    <AttributeCampoLog(True, True)>
    <AttributeHash()>
    Public Property ID_DESPESA As Integer

    <AttributeCampoGravaExclui>
    <AttributeCampoLog(True, True)>
    <AttributeHash()>
    Public Property ID_FONTERECURSO As Integer

    <AttributeCampoGravaExclui>
    <AttributeCampoLog(True, True)>
    <AttributeHash()>
    Public Property ID_CODIGOAPLICACAO As Integer

    <AttributeCampoGravaExclui>
    <AttributeCampoLog(True, True)>
    <AttributeHash()>
    Public Property VALOR As Decimal

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PROCESSO_DESPESA_TCE_MG"
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The properties come from the arguments. The query by pId only copies the stored row's ID
    ''' into glfID, so when no row matches, glfID is left untouched while the properties still hold
    ''' the caller's values.
    ''' </summary>
    Public Sub New(ByVal pId As Integer, ByVal pIdProcessoLicitatorio As Integer, ByVal pIdDespesa As Integer, ByVal pIdFonteRecurso As Integer, ByVal pIdCodigoAplicacao As Integer, ByVal pValor As Decimal)

        ID_PROCESSOLICITATORIO = pIdProcessoLicitatorio
        ID_DESPESA = pIdDespesa
        ID_FONTERECURSO = pIdFonteRecurso
        ID_CODIGOAPLICACAO = pIdCodigoAplicacao
        VALOR = pValor

        Dim strSql As String = MontaSqlConsulta()
        strSql = strSql + " WHERE ID = " & pId
        Using objQR As New clsQuery
            objQR.Open(strSql)
            If Not objQR.EOF Then
                glfID = objQR.Field("ID").AsInteger
            End If
        End Using

    End Sub

    ''' <summary>
    ''' When no row has this ID, glfID is not set and every property stays at zero.
    ''' </summary>
    Public Sub New(ByVal pId As Integer)

        Dim strSql As String = MontaSqlConsulta()
        strSql = strSql + " WHERE ID = " & pId
        Using objQR As New clsQuery
            objQR.Open(strSql)
            If Not objQR.EOF Then
                glfID = objQR.Field("ID").AsInteger
                ID_PROCESSOLICITATORIO = objQR.Field("ID_PROCESSOLICITATORIO").AsInteger
                ID_DESPESA = objQR.Field("ID_DESPESA").AsInteger
                ID_FONTERECURSO = objQR.Field("ID_FONTERECURSO").AsInteger
                ID_CODIGOAPLICACAO = objQR.Field("ID_CODIGOAPLICACAO").AsInteger
                VALOR = objQR.Field("VALOR").AsDecimal
            End If
        End Using

    End Sub

End Class
