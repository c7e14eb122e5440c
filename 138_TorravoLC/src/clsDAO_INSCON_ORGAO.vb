' Maps one row of INSCON_ORGAO, which links a procurement process (ID_PROCESSOLICITATORIO) to an
' ORGAO together with administrative-process numbers, protocol, requisition and 1DOC data, and
' builds on the inherited clsBaseDAO behavior. The full constructor copies every value into the
' backing fields and, when asked, looks up the existing row by process and ORGAO so that the
' inherited glfID holds its ID. The shared Exclui overloads and ExcluiTodosProcesso delete rows
' directly with SQL built from their arguments. The yearly Exclui skips rows still referenced from
' INSCON_ORGAO_OCORRENCIA, so those occurrence rows have to be deleted first for such a row to go.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ORGAO
    Inherits clsBaseDAO

#Region "Variáveis"

    ''' <summary>
    ''' Backing fields for the public properties; _ID_MODULO_1DOC is nullable, so a row can have no
    ''' 1DOC module.
    ''' </summary>
    Dim _ID_PROCESSOLICITATORIO As Integer
    Dim _ID_ORGAO As Integer
    Dim _ANO_PROCESSO_ADMINISTRATIVO As Short
    Dim _MES_PROCESSO_ADMINISTRATIVO As Short
    Dim _NUMERO_PROCESSO_ADMINISTRATIVO As Integer
    Dim _FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL As Short
    Dim _NUMERO_PROTOCOLO As String
    Dim _NUMERO_REQUISICAO As String
    Dim _ID_MODULO_1DOC As Integer?
    Dim _CHAVE_1DOC As String

#End Region

#Region "Propriedades Públicas"

    ''' <summary>
    ''' The six key and process properties also carry AttributeCampoLog(True, True); the four text
    ''' and 1DOC properties below carry only AttributeCampoGravaExclui and AttributeHash.
    ''' </summary>
    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_PROCESSOLICITATORIO As Integer
        Get
            Return _ID_PROCESSOLICITATORIO
        End Get
        Set(ByVal value As Integer)
            _ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_ORGAO As Integer
        Get
            Return _ID_ORGAO
        End Get
        Set(ByVal value As Integer)
            _ID_ORGAO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property ANO_PROCESSO_ADMINISTRATIVO As Short
        Get
            Return _ANO_PROCESSO_ADMINISTRATIVO
        End Get
        Set(ByVal value As Short)
            _ANO_PROCESSO_ADMINISTRATIVO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property MES_PROCESSO_ADMINISTRATIVO As Short
        Get
            Return _MES_PROCESSO_ADMINISTRATIVO
        End Get
        Set(ByVal value As Short)
            _MES_PROCESSO_ADMINISTRATIVO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property NUMERO_PROCESSO_ADMINISTRATIVO As Integer
        Get
            Return _NUMERO_PROCESSO_ADMINISTRATIVO
        End Get
        Set(ByVal value As Integer)
            _NUMERO_PROCESSO_ADMINISTRATIVO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL As Short
        Get
            Return _FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL
        End Get
        Set(ByVal value As Short)
            _FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property NUMERO_PROTOCOLO As String
        Get
            Return _NUMERO_PROTOCOLO
        End Get
        Set(ByVal value As String)
            _NUMERO_PROTOCOLO = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property NUMERO_REQUISICAO As String
        Get
            Return _NUMERO_REQUISICAO
        End Get
        Set(ByVal value As String)
            _NUMERO_REQUISICAO = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_MODULO_1DOC As Integer?
        Get
            Return _ID_MODULO_1DOC
        End Get
        Set(ByVal value As Integer?)
            _ID_MODULO_1DOC = value
        End Set
    End Property

    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property CHAVE_1DOC As String
        Get
            Return _CHAVE_1DOC
        End Get
        Set(ByVal value As String)
            _CHAVE_1DOC = value
        End Set
    End Property

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Leaves every field at its default (0 or Nothing) for the caller to fill through the
    ''' properties.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The parameter order differs from the field order: pNUMERO_REQUISICAO comes before
    ''' pNUMERO_PROTOCOLO, so positional callers must follow the signature. With pConsultaBanco
    ''' False there is no database access and glfID is not set here.
    ''' </summary>
    Public Sub New(pID_PROCESSOLICITATORIO As Integer,
                   pID_ORGAO As Integer,
                   pANO_PROCESSO_ADMINISTRATIVO As Short,
                   pMES_PROCESSO_ADMINISTRATIVO As Short,
                   pNUMERO_PROCESSO_ADMINISTRATIVO As Integer,
                   pFL_PROCESSO_ADMINISTRATIVO_PRINCIPAL As Short,
                   pNUMERO_REQUISICAO As String,
                   pNUMERO_PROTOCOLO As String,
                   pID_MODULO_1DOC As Integer?,
                   pCHAVE_1DOC As String,
                   pConsultaBanco As Boolean)


        _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        _ID_ORGAO = pID_ORGAO
        _ANO_PROCESSO_ADMINISTRATIVO = pANO_PROCESSO_ADMINISTRATIVO
        _MES_PROCESSO_ADMINISTRATIVO = pMES_PROCESSO_ADMINISTRATIVO
        _NUMERO_PROCESSO_ADMINISTRATIVO = pNUMERO_PROCESSO_ADMINISTRATIVO
        _FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL = pFL_PROCESSO_ADMINISTRATIVO_PRINCIPAL
        _NUMERO_PROTOCOLO = pNUMERO_PROTOCOLO
        _NUMERO_REQUISICAO = pNUMERO_REQUISICAO
        _ID_MODULO_1DOC = pID_MODULO_1DOC
        _CHAVE_1DOC = pCHAVE_1DOC

        ' The lookup matches on process and ORGAO only; the other arguments stay as given and are
        ' not reloaded from the row.
        If pConsultaBanco Then
            Dim sbSQL As New StringBuilder(String.Empty)
            sbSQL.AppendLine(MontaSqlConsulta)
            sbSQL.AppendLine($" WHERE ID_PROCESSOLICITATORIO = {pID_PROCESSOLICITATORIO}")
            sbSQL.AppendLine($"   AND ID_ORGAO = {pID_ORGAO}")
            Dim rstDadosConsulta As DAORecordset
            ' clsSQL.Consulta fills rstDadosConsulta; if the query returns no row (EOF), glfID
            ' keeps whatever value it already had.
            clsSQL.Consulta(sbSQL.ToString, rstDadosConsulta)
            Try
                If Not rstDadosConsulta.EOF Then
                    glfID = rstDadosConsulta("ID").Value
                End If
            Finally
                ' Closing in Finally releases the recordset even when reading the ID column
                ' throws.
                rstDadosConsulta.Close()
            End Try
        End If
    End Sub

#End Region

#Region "Metodos Público"

    ''' <summary>
    ''' Names INSCON_ORGAO as this class's table for the base class; the shared delete methods below
    ''' write the table name literally, so a rename must change both.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INSCON_ORGAO"
        End Get
    End Property

    ''' <summary>
    ''' Deletes a single row by its own ID, whatever its process or year.
    ''' </summary>
    Public Shared Sub Exclui(pID_INSCON_ORGAO As Integer)

        Dim strSQL As String = String.Empty
        strSQL = strSQL & " DELETE FROM INSCON_ORGAO "
        strSQL = strSQL & $" WHERE ID = {pID_INSCON_ORGAO}"

        clsSQL.Executa(strSQL)

    End Sub

    ''' <summary>
    ''' Deletes the process's rows whose ORGAO has DTANO equal to pAnoExercicio, except rows still
    ''' referenced by INSCON_ORGAO_OCORRENCIA. Example: process 40 has rows A and B for ORGAOs of
    ''' that year; if A has an occurrence, only B is deleted.
    ''' </summary>
    Public Shared Sub Exclui(pIdProcesso As Integer, pAnoExercicio As Short)

        Dim strSQL As String = String.Empty
        strSQL = strSQL & " DELETE IC_O FROM INSCON_ORGAO IC_O"
        strSQL = strSQL & " INNER JOIN ORGAO O ON O.ID = IC_O.ID_ORGAO"
        strSQL = strSQL & $" WHERE IC_O.ID_PROCESSOLICITATORIO = {pIdProcesso}"
        strSQL = strSQL & $"   AND O.DTANO = {pAnoExercicio}"
        strSQL = strSQL & "   AND IC_O.ID NOT IN(SELECT IC_OO.ID_INSCON_ORGAO"
        strSQL = strSQL & "                      FROM INSCON_ORGAO_OCORRENCIA IC_OO)"

        clsSQL.Executa(strSQL)

    End Sub

    ''' <summary>
    ''' Deletes every row of the process with no year filter and no occurrence check;
    ''' clsDAO_INSCON_ORGAO_OCORRENCIA.ExcluiTodosProcesso joins through these rows, so it has to
    ''' run first or its join finds nothing to delete.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        clsSQL.Executa($"DELETE FROM INSCON_ORGAO WHERE ID_PROCESSOLICITATORIO = {pIdProcesso}")
    End Sub

#End Region
End Class
