' Maps one INSCON_ORGAO_OCORRENCIA row: an occurrence (ID_INSCON_OCORRENCIA) recorded with a DATA
' against an INSCON_ORGAO row. The full constructor can look the row up, and when no occurrence ID
' is given it loads the most recent occurrence of that INSCON_ORGAO. The shared delete and update
' methods reach the process through joins on INSCON_ORGAO, so they find rows only while those
' parent rows still exist.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ORGAO_OCORRENCIA
    Inherits clsBaseDAO

#Region "Variáveis"

    Private _ID_INSCON_ORGAO As Integer
    Private _ID_INSCON_OCORRENCIA As Integer
    Private _DATA As Date

#End Region

#Region "Propriedades Públicas"

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_INSCON_ORGAO As Integer
        Get
            Return _ID_INSCON_ORGAO
        End Get
        Set(ByVal value As Integer)
            _ID_INSCON_ORGAO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_INSCON_OCORRENCIA As Integer
        Get
            Return _ID_INSCON_OCORRENCIA
        End Get
        Set(ByVal value As Integer)
            _ID_INSCON_OCORRENCIA = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property DATA As Date
        Get
            Return _DATA
        End Get
        Set(ByVal value As Date)
            _DATA = value
        End Set
    End Property

#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Passing pID_INSCON_OCORRENCIA = 0 or pDATA equal to #12/30/1899# marks that value as not
    ''' given, and a successful lookup fills it from the database.
    ''' </summary>
    Public Sub New(pID_INSCON_ORGAO As Integer, pID_INSCON_OCORRENCIA As Integer, pDATA As Date, pConsultaBanco As Boolean)
        _ID_INSCON_ORGAO = pID_INSCON_ORGAO
        _ID_INSCON_OCORRENCIA = pID_INSCON_OCORRENCIA
        _DATA = pDATA

        If pConsultaBanco Then

            Dim sbSQL As New StringBuilder(String.Empty)
            sbSQL.AppendLine(MontaSqlConsulta())
            sbSQL.AppendLine($" WHERE ID_INSCON_ORGAO = {pID_INSCON_ORGAO}")
            ' With an occurrence ID the row is matched exactly. Without one, all occurrences of
            ' the INSCON_ORGAO are read newest first, and ID DESC breaks ties between equal dates:
            ' IDs 5 and 7 on the same DATA give 7.
            If Not pID_INSCON_OCORRENCIA = 0 Then
                sbSQL.AppendLine($"   AND ID_INSCON_OCORRENCIA = {pID_INSCON_OCORRENCIA}")
            Else
                sbSQL.AppendLine("ORDER BY DATA DESC, ID DESC")
            End If

            Dim rstDadosConsulta As DAORecordset
            clsSQL.Consulta(sbSQL.ToString, rstDadosConsulta)
            Try
                ' On EOF nothing is loaded: glfID is untouched, and the marker date and the 0
                ' occurrence ID stay in the fields.
                If Not rstDadosConsulta.EOF Then
                    glfID = rstDadosConsulta("ID").Value

                    If pDATA.Equals(#12/30/1899#) Then
                        _DATA = rstDadosConsulta("DATA").Value
                    End If

                    If pID_INSCON_OCORRENCIA = 0 Then
                        _ID_INSCON_OCORRENCIA = rstDadosConsulta("ID_INSCON_OCORRENCIA").Value
                    End If
                End If
            Finally
                rstDadosConsulta.Close()
            End Try

        End If

    End Sub

#End Region

#Region "Metodos Público"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INSCON_ORGAO_OCORRENCIA"
        End Get
    End Property

    ''' <summary>
    ''' Removes all occurrences of one INSCON_ORGAO row; until they are gone,
    ''' clsDAO_INSCON_ORGAO.Exclui(process, year) skips that parent row.
    ''' </summary>
    Public Shared Sub Exclui(pID_INSCON_ORGAO As Integer)

        Dim strSQL As String = String.Empty
        strSQL = strSQL & " DELETE FROM INSCON_ORGAO_OCORRENCIA "
        strSQL = strSQL & $" WHERE ID_INSCON_ORGAO = {pID_INSCON_ORGAO}"

        clsSQL.Executa(strSQL)

    End Sub

    ''' <summary>
    ''' Deletes only the given occurrence type for the process's ORGAOs of that DTANO year; other
    ''' occurrences of the same INSCON_ORGAO rows stay.
    ''' </summary>
    Public Shared Sub Exclui(pIdProcesso As Integer, pAnoExercicio As Short, pID_Ocorrencia As Integer)

        Dim strSQL As String = String.Empty
        strSQL = strSQL & " DELETE IC_OO"
        strSQL = strSQL & " FROM INSCON_ORGAO_OCORRENCIA IC_OO "
        strSQL = strSQL & "  INNER JOIN INSCON_ORGAO IC_O ON IC_O.ID = IC_OO.ID_INSCON_ORGAO"
        strSQL = strSQL & "  INNER JOIN ORGAO O ON O.ID = IC_O.ID_ORGAO"
        strSQL = strSQL & $"  WHERE IC_O.ID_PROCESSOLICITATORIO = {pIdProcesso}"
        strSQL = strSQL & $"    AND O.DTANO = {pAnoExercicio}"
        strSQL = strSQL & $"    AND IC_OO.ID_INSCON_OCORRENCIA = {pID_Ocorrencia}"

        clsSQL.Executa(strSQL)

    End Sub

    ''' <summary>
    ''' Must run before clsDAO_INSCON_ORGAO.ExcluiTodosProcesso, because the join needs the parent
    ''' rows in order to find the process.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        Dim strSql As String = String.Empty
        strSql = strSql & " DELETE IC_OO FROM INSCON_ORGAO_OCORRENCIA IC_OO "
        strSql = strSql & " INNER JOIN INSCON_ORGAO IC_O ON IC_O.ID = IC_OO.ID_INSCON_ORGAO"
        strSql = strSql & $" WHERE IC_O.ID_PROCESSOLICITATORIO = {pIdProcesso}"

        clsSQL.Executa(strSql)
    End Sub

    ''' <summary>
    ''' Sets DATA on every occurrence of the process whose INSCON_OCORRENCIA has CODIGO 10, across
    ''' all its ORGAOs and years. The date is formatted through clsSQL.DataToSQL rather than by
    ''' plain interpolation.
    ''' </summary>
    Public Shared Sub AlteraDataOcorrenciaHomologacao(pIdProcessoLicitatorio As Integer,
                                                      pData As Date)
        Dim strSQL As New StringBuilder
        strSQL.AppendLine(" UPDATE OO")
        strSQL.AppendLine($"   SET OO.DATA = {clsSQL.DataToSQL(pData)}")
        strSQL.AppendLine("  FROM INSCON_ORGAO_OCORRENCIA OO")
        strSQL.AppendLine(" INNER JOIN INSCON_ORGAO O ON O.ID = OO.ID_INSCON_ORGAO")
        strSQL.AppendLine(" INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = OO.ID_INSCON_OCORRENCIA")
        strSQL.AppendLine($" WHERE O.ID_PROCESSOLICITATORIO = {pIdProcessoLicitatorio}")
        strSQL.AppendLine($"   AND IO.CODIGO = {CShort(10)}")
        clsSQL.Executa(strSQL.ToString)
    End Sub

#End Region

End Class
