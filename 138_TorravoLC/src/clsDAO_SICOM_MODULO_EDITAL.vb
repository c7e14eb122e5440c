' Holds one row of the SICOM_MODULO_EDITAL table as a clsBaseDAO subclass, with eight values
' behind properties that all carry the same log, write/delete and hash attributes. The
' parameterless constructor leaves everything at defaults. The full constructor stores all eight
' values and then looks up an existing row by the four reference columns: unit, year, month and
' remittance sequence. If a row is found, it copies that row's ID into the inherited glfID.
' NomeTabela reports the table name to the base class.
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_SICOM_MODULO_EDITAL
    Inherits clsBaseDAO

    ''' <summary>
    ''' The first four fields form the lookup filter in the full constructor. The other four are
    ''' stored but never used to find the row.
    ''' </summary>
    Private glfCodigoUnidadeGestora As Int16
    Private glfExercicioReferencia As Int16
    Private glfMesReferencia As Int16
    Private glfSequenciaRemessa As Integer
    Private glfSequenciaRemessaExterna As String
    Private glfCodigoUsuario As Integer
    Private glfData As Date
    Private glfHora As String

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property CODIGO_UNIDADE_GESTORA As Int16
        Get
            Return glfCodigoUnidadeGestora
        End Get
        Set(value As Int16)
            glfCodigoUnidadeGestora = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property EXERCICIO_REFERENCIA As Int16
        Get
            Return glfExercicioReferencia
        End Get
        Set(value As Int16)
            glfExercicioReferencia = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property MES_REFERENCIA As Int16
        Get
            Return glfMesReferencia
        End Get
        Set(value As Int16)
            glfMesReferencia = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property SEQUENCIA_REMESSA As Integer
        Get
            Return glfSequenciaRemessa
        End Get
        Set(value As Integer)
            glfSequenciaRemessa = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property SEQUENCIA_REMESSA_EXTERNA As String
        Get
            Return glfSequenciaRemessaExterna
        End Get
        Set(value As String)
            glfSequenciaRemessaExterna = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property CODIGO_USUARIO As Integer
        Get
            Return glfCodigoUsuario
        End Get
        Set(value As Integer)
            glfCodigoUsuario = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property DATA As Date
        Get
            Return glfData
        End Get
        Set(value As Date)
            glfData = value
        End Set
    End Property
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()> Public Property HORA As String
        Get
            Return glfHora
        End Get
        Set(value As String)
            glfHora = value
        End Set
    End Property

    ''' <summary>
    ''' Creates an empty record with no database access. glfID and every field keep their type
    ''' defaults.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Assigns the fields before querying, so the object carries the caller's values even when no
    ''' matching row exists.
    ''' </summary>
    Public Sub New(pCodigoUnidadeGestora As Int16, pExercicioReferencia As Int16, pMesReferencia As Int16, pSequenciaRemessa As Int32, pSequenciaRemessaExterna As String, pCodigoUsuario As Integer, pData As Date, pHora As String)
        glfCodigoUnidadeGestora = pCodigoUnidadeGestora
        glfExercicioReferencia = pExercicioReferencia
        glfMesReferencia = pMesReferencia
        glfSequenciaRemessa = pSequenciaRemessa
        glfSequenciaRemessaExterna = pSequenciaRemessaExterna
        glfCodigoUsuario = pCodigoUsuario
        glfData = pData
        glfHora = pHora

        Dim sSql As String
        ' The filter is appended to the text returned by MontaSqlConsulta. The four values are
        ' numeric types and are concatenated unquoted. For example, unit 1, year 7, month 3 and
        ' sequence 12 produce "WHERE CODIGO_UNIDADE_GESTORA = 1 AND EXERCICIO_REFERENCIA = 7 AND
        ' MES_REFERENCIA = 3 AND SEQUENCIA_REMESSA = 12".
        sSql = MontaSqlConsulta("", "")
        sSql += " WHERE CODIGO_UNIDADE_GESTORA = " & pCodigoUnidadeGestora
        sSql += "   AND EXERCICIO_REFERENCIA = " & pExercicioReferencia
        sSql += "   AND MES_REFERENCIA = " & pMesReferencia
        sSql += "   AND SEQUENCIA_REMESSA = " & pSequenciaRemessa
        ' Using disposes the query object once the ID has been read, even if reading throws.
        Using Q As New clsQuery("", Nothing)
            Q.Open(sSql, -1)
            ' Only the current row is read. If several rows share the four keys, the ID comes from
            ' whichever row the query returns first. If none match, glfID keeps its previous
            ' value.
            If Not Q.EOF Then

                ' glfID is declared in clsBaseDAO. Setting it is the only way this constructor
                ' links the object to an existing row.
                glfID = Q.Field("ID").AsInteger

            End If
        End Using
    End Sub

    ''' <summary>
    ''' The override supplies the table name required by clsBaseDAO.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "SICOM_MODULO_EDITAL"
        End Get
    End Property

End Class
