' Queries a DOCUMENTOLEGAL table in a database the caller names. It can report whether a document
' with a given year and number exists, return its description, or merge document lists from the
' databases of grouped companies. Each query is built by text formatting, with numbers written in
' as they are and single quotes in text values doubled. Query failures reach the caller as
' exceptions.
Imports GP.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class DocumentoLegalDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ExisteDocumentoLegalEmpresasAgrupadas(ano As Integer, numero As String, nomeFisicoDb As String) As Boolean
        Try
            ' The database name becomes the first part of a three-part table name, so the caller
            ' chooses which company database is checked. Only whether some row matches matters,
            ' hence TOP 1 1.
            Dim sql As String = String.Format("
SELECT TOP 1 1
FROM {0}.dbo.DOCUMENTOLEGAL
WHERE DtAnoDocumentoLegal = {1}
  AND nrDocumentoLegal = '{2}'
", nomeFisicoDb, ano, If(numero, String.Empty).Replace("'", "''"))

            Return supExisteSQL(sql, 512, Conexao)
        Catch
            Throw
        End Try
    End Function

    Public Function ObterDescricaoDocumentoLegal(ano As Integer, numero As String, dataPublicacao As Date, nomeFisicoDb As String) As String
        Try
            Dim rst As DAORecordset

            ' Only the date part of dataPublicacao is compared, written as yyyy-MM-dd text, so its
            ' time of day is ignored. CONVERT cuts the returned description to 255 characters.
            Dim sql As String = String.Format("
SELECT
    CONVERT(VARCHAR(255), D.DsDocumentoLegal) AS DsDocumentoLegal
FROM {0}.dbo.DOCUMENTOLEGAL D
WHERE D.dtAnoDocumentoLegal = {1}
  AND D.nrDocumentoLegal = '{2}'
  AND D.DtPublicacao = '{3}'
", nomeFisicoDb, ano, If(numero, String.Empty).Replace("'", "''"), dataPublicacao.ToString("yyyy-MM-dd"))

            If Not funConsultaSQLEx(sql, 512, conexao, rst) Then
                Throw New System.Exception(glbMensagemErroODBC)
            End If

            ' When no row matches, the result is an empty string rather than Nothing.
            If Not rst.EOF Then
                Return CStr(rst.Fields("DsDocumentoLegal").Value)
            Else
                Return String.Empty
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function ExisteTipoDocumentoAudespConfigurado() As Boolean
        Try
            Dim rst As DAORecordset

            ' Returns True once TCSPTipoDocumentoAUDESP holds any row. A failed query raises the
            ' ODBC error message instead.
            If Not funConsultaSQLEx("SELECT TOP 1 1 FROM TCSPTipoDocumentoAUDESP", 512, conexao, rst) Then
                Throw New System.Exception(glbMensagemErroODBC)
            End If

            Return Not rst.EOF
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds one SELECT per grouped company and joins them with UNION. Each SELECT reads that
    ''' company's database and tags its rows with the company's Codigo as Empresa, so equal
    ''' documents from different companies stay separate while exact duplicates collapse. numeroAto
    ''' filters by number prefix, so '12' matches both '12' and '123'. An empty list leaves the SQL
    ''' text empty.
    ''' </summary>
    Public Function ObterTodosDocumentosLegaisTceSP(empresasAgrupadas As List(Of TceSpEmpresaAgrupadaDTO), Optional numeroAto As String = "") As List(Of DocumentoLegalImportacaoCsvBaixaLogicaDTO)
        Try
            Dim sql As String = ""
            Dim index As Integer = 1

            For Each agrupada In empresasAgrupadas
                If index > 1 Then
                    sql &= " UNION "
                End If

                sql &= String.Format("
SELECT
    {0} as Empresa,
    D.nrDocumentoLegal,
    D.DtAnoDocumentoLegal,
    Convert(varchar(255),D.DsDocumentoLegal) AS DsDocumentoLegal,
    D.DtPublicacao,
    D.DtVigencia
FROM {1}.dbo.DOCUMENTOLEGAL D
{2}
", agrupada.Codigo, agrupada.NomeFisicoDb, If(Not String.IsNullOrEmpty(numeroAto), String.Format("WHERE D.nrDocumentoLegal LIKE '{0}%'", numeroAto.Replace("'", "''")), String.Empty))

                index += 1
            Next

            Return supEnumeraSQL(Of DocumentoLegalImportacaoCsvBaixaLogicaDTO)(sql, 512, conexao).ToList()
        Catch
            Throw
        End Try
    End Function

End Class
