' Reads company settings from the EMPRESA table, either alone or joined to FILIAL and MUNICIPIO,
' and also reads RolEmpresas, on the current connection or in a named physical database. Several
' methods have no WHERE clause and take whichever row comes first. A missing row gives 0, False,
' Nothing or the default Date rather than an error.
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Dominio
Public Class EmpresaDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterFilial() As EmpresaModel
        Try
            ' Passes the table name and three columns to the inherited generic Obter: the branch
            ' code and the inscription type and number.
            Return Me.Obter(Of EmpresaModel)("EMPRESA", {"CdFilial", "tpInscricao", "nrInscricao"})
        Catch ex As System.Exception
            Throw
        End Try
    End Function

    Public Function ObterCodigoMunicipioCargo() As Integer
        Try
            Dim rst As DAORecordset

            ' Takes the SIAFI code of the branch's city as text and drops its first two
            ' characters, so 123456 becomes 3456. Using LEN as the length keeps the whole rest of
            ' the string.
            Dim sql As String = "
SELECT
    SUBSTRING(CAST(M.cdSiafi AS VarChar(10)), 3, LEN(M.cdSiafi)) cdSiafi 
FROM EMPRESA E
  INNER JOIN FILIAL F ON F.cdFilial = E.cdFilial
  INNER JOIN MUNICIPIO M ON M.cdPais = F.cdPais AND M.cdUF = F.cdUF AND M.cdMunicipio = F.cdMunicipio
"

            If Not funConsultaSQLEx(sql, 512, Conexao, rst) Then
                Throw New System.Exception(glbMensagemErroODBC)
            End If

            If Not rst.EOF Then
                Return CInt(rst.Fields("cdSiafi").Value)
            Else
                Return 0
            End If
        Catch
            Throw
        End Try
    End Function

    Public Function UtilizarAtoLegal(empresa As Integer) As Boolean
        Dim sql As String = $"
SELECT
    inUtilizaAtoLegal
FROM EMPRESA
WHERE cdEmpresa = {empresa}
  AND NOT inUtilizaAtoLegal IS NULL
"
        Dim rst As DAORecordset = Nothing

        Try
            ' Rows whose flag is NULL are excluded by the query, so an unset flag and a missing
            ' company both give False. The Finally block closes the recordset on every exit.
            funConsultaSQLEx(sql, 512, Me.Conexao, rst)

            If Not rst.EOF Then
                Return Convert.ToBoolean(rst.Fields("inUtilizaAtoLegal").Value)
            Else
                Return False
            End If
        Finally
            rst.FecharRecordSet
        End Try
    End Function


    ''' <summary>
    ''' Obtém a dtFolha da empresa, retornará  DateTime.MinValue caso não tenha
    ''' </summary>
    Public Function DataFolha() As Date
        Dim sql As String = "
SELECT
    dtFolha
FROM EMPRESA
"
        ' Uses the connection's ConsultarSql directly and closes the recordset in Finally, whether
        ' or not a row was found.
        Dim rst As DAORecordset = Me.Conexao.ConsultarSql(sql)

        Try
            If Not rst.EOF Then
                Return CDate(rst.Fields("dtFolha").Value)
            Else
                Return Nothing
            End If

        Finally
            rst.FecharRecordSet
        End Try
    End Function

    ''' <summary>
    ''' With campos Nothing or none every column is read; a name may list several, comma-joined. The names are joined unquoted into the SELECT
    ''' list. Gives the default value when no row matches.
    ''' </summary>
    Public Overloads Function Obter(empresa As Integer, ParamArray campos() As String) As EmpresaModel
        Return supEnumeraSQL(Of EmpresaModel)($"
SELECT
    {If(campos IsNot Nothing AndAlso campos.Length > 0, String.Join(",", campos), "*")}
FROM EMPRESA
WHERE cdEmpresa = {empresa}", 512, conexao).FirstOrDefault()
    End Function

    Public Function ObterPorNomeFisico(empresa As Integer, nmBancoFisico As String, Optional campos() As String = Nothing) As EmpresaModel
        ' Unlike Obter, only Nothing selects every column here. The double-dot name reads EMPRESA
        ' through the named database's default schema.
        Return supEnumeraSQL(Of EmpresaModel)($"
SELECT
    {If(campos IsNot Nothing, String.Join(",", campos), "*")}
FROM {nmBancoFisico}..EMPRESA
WHERE cdEmpresa = {empresa}", 512, conexao).FirstOrDefault()
    End Function

    Public Function ObterRolEmpresas(empresa As Integer) As GP.Dominio.RolEmpresas
        ' Returns the first RolEmpresas row for the company, or Nothing when none matches.
        Return supEnumeraSQL(Of RolEmpresas)($"SELECT * FROM RolEmpresas WHERE CdEmpresa = {empresa}", 512, conexao).FirstOrDefault
    End Function

    Public Function ObterCodigoNaturezaJuridica() As String
        Try
            Dim sql As String = "SELECT CdNaturezaJuridica FROM EMPRESA"
            Dim rst As DAORecordset

            If Not funConsultaSQLEx(sql, 512, conexao, rst) Then
                Throw New System.Exception(glbMensagemErroODBC)
            End If

            If Not rst.EOF Then
                ' Returns the value from the first EMPRESA row as a String, and Nothing when the
                ' table has no rows.
                Return rst.Fields("CdNaturezaJuridica").Value
            End If

            Return Nothing
        Catch
            Throw
        End Try
    End Function

End Class
