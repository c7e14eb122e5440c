' Holds one row of SICOM_HISTORICO_MODULO_EDITAL as a clsBaseDAO subclass, using auto-implemented
' properties that all share the same three attributes. There are three ways to build it. The empty
' constructor does nothing. The value constructor fills the fields without touching the database
' or the ID. The ID constructor loads every column of the matching row and sets glfID.
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_Sicom_Historico_Modulo_Edital
    Inherits clsBaseDAO
    ''' <summary>
    ''' This property and ID_TIPO_CADASTRO_LICITACAO_TCE are Integer? so a missing link can be
    ''' stored as Nothing. The loading constructor reads both with AsIntegerNullable.
    ''' </summary>
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_SICOM_MODULO_EDITAL As Integer?
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_PROCESSOLICITATORIO As Integer
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_TIPO_CADASTRO_LICITACAO_TCE As Integer?
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_SICOM_ACAO_MODULO_EDITAL As Integer
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_EVENTO_FUNCIONALIDADE As Integer
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property ID_FUNCIONALIDADE As Integer
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property CODIGO_USUARIO As Integer
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property DATA As Date
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property HORA As String
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Writes the compiler-generated backing fields directly rather than the properties. glfID is
    ''' left unset, so the object has no row ID after this constructor.
    ''' </summary>
    Public Sub New(pIdSicomModuloEdital As Integer?, pIdProcessoLicitatorio As Integer, pIdTipoCadastroLicitacaoTce As Integer?, pIdSicomAcaoModuloEdital As Integer, pIdEventoFuncionalidade As Integer, pIdFuncionalidade As Integer, pCodigoUsuario As Integer, pData As Date, pHora As String)
        _ID_SICOM_MODULO_EDITAL = pIdSicomModuloEdital
        _ID_PROCESSOLICITATORIO = pIdProcessoLicitatorio
        _ID_TIPO_CADASTRO_LICITACAO_TCE = pIdTipoCadastroLicitacaoTce
        _ID_SICOM_ACAO_MODULO_EDITAL = pIdSicomAcaoModuloEdital
        _ID_EVENTO_FUNCIONALIDADE = pIdEventoFuncionalidade
        _ID_FUNCIONALIDADE = pIdFuncionalidade
        _CODIGO_USUARIO = pCodigoUsuario
        _DATA = pData
        _HORA = pHora
    End Sub
    ''' <summary>
    ''' Looks up a single row by primary key. When no row matches, every property and glfID keep
    ''' their defaults.
    ''' </summary>
    Public Sub New(pId As Integer)
        Dim sSql As String
        sSql = MontaSqlConsulta("", "")
        sSql += " WHERE ID = " & pId
        Using Q As New clsQuery("", Nothing)
            Q.Open(sSql, -1)
            If Not Q.EOF Then
                glfID = Q.Field("ID").AsInteger
                ' Nullable columns use AsIntegerNullable and the rest use AsInteger, matching each
                ' property's declared type.
                _ID_SICOM_MODULO_EDITAL = Q.Field("ID_SICOM_MODULO_EDITAL").AsIntegerNullable
                _ID_PROCESSOLICITATORIO = Q.Field("ID_PROCESSOLICITATORIO").AsInteger
                _ID_TIPO_CADASTRO_LICITACAO_TCE = Q.Field("ID_TIPO_CADASTRO_LICITACAO_TCE").AsIntegerNullable
                _ID_SICOM_ACAO_MODULO_EDITAL = Q.Field("ID_SICOM_ACAO_MODULO_EDITAL").AsInteger
                _ID_EVENTO_FUNCIONALIDADE = Q.Field("ID_EVENTO_FUNCIONALIDADE").AsInteger
                _ID_FUNCIONALIDADE = Q.Field("ID_FUNCIONALIDADE").AsInteger
                _CODIGO_USUARIO = Q.Field("CODIGO_USUARIO").AsInteger
                _DATA = Q.Field("DATA").AsDate
                _HORA = Q.Field("HORA").AsString
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Table name required by clsBaseDAO.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "SICOM_HISTORICO_MODULO_EDITAL"
        End Get
    End Property
End Class
