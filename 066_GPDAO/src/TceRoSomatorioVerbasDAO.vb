' Maintains PELDEVEXDeParaPessoalAtivoSomatorioVerbas, which maps each pay item code (cdVerba) to
' a TipoSomatorio and a CampoFichaFinanceira text value. Statements are built by string
' concatenation and run on the shared Conexao. Every method raises an exception with
' glbMensagemErroODBC when the helper reports failure, and its Catch rethrows to the caller.
' JaExisteVerbaParametrizada reports whether rows exist for a code, the same key that
' AtualizaVerba and DeletarVerba filter on.
Imports VBLibrary
Imports SULibrary

Public Class TceRoSomatorioVerbasDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Sub Excluir()
        Try
            ' Has no WHERE clause, so it empties the entire mapping table.
            If Not supExecutaSQL("DELETE from PELDEVEXDeParaPessoalAtivoSomatorioVerbas ", 512, Conexao) Then Throw New Exception(glbMensagemErroODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub InserirDados(cdVerba As Integer, TipoSomatorio As Integer, Campo As String)
        Try
            Dim sql As String = "INSERT INTO PELDEVEXDeParaPessoalAtivoSomatorioVerbas"
            sql += ("(cdverba, TipoSomatorio, CampoFichaFinanceira) VALUES (")
            ' Single quotes in Campo are doubled so the value stays one SQL string literal; for
            ' example, a'b is sent as 'a''b'. The numeric arguments are concatenated unquoted.
            sql += ((cdVerba & ", " & TipoSomatorio & ", " & "'" & Replace(Campo, "'", "''") & "')"))

            If Not supExecutaSQL(sql, 512, Conexao) Then Throw New Exception(glbMensagemErroODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The open recordset is returned without being closed here, so the caller receives it
    ''' positioned on the first row of the given TipoSomatorio, ordered by cdVerba.
    ''' </summary>
    Public Function RetornaDados(tipoSomatorio As Integer) As DAORecordset
        Dim Result As DAORecordset = Nothing
        Try
            If Not supConsultaSQL(
                               "SELECT cdVerba, " &
                               "TipoSomatorio, " &
                                "CampoFichaFinanceira from PELDEVEXDeParaPessoalAtivoSomatorioVerbas " &
                                "where TipoSomatorio =  " & tipoSomatorio &
                                " ORDER BY cdVerba ", 512, Conexao, Result) Then Throw New Exception(glbMensagemErroODBC)
            Return Result
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Any row with this code gives True, including when several rows share it.
    ''' </summary>
    Public Function JaExisteVerbaParametrizada(cdVerba As Integer) As Boolean

        Dim Result As DAORecordset = Nothing
        Try

            If Not supConsultaSQL(
                "SELECT 1 FROM PELDEVEXDeParaPessoalAtivoSomatorioVerbas where CDVERBA =  " & cdVerba,
                512,
                Conexao,
                Result) Then Throw New Exception(glbMensagemErroODBC)

            If Not Result.EOF Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Changes every row with this code, applying the same quote doubling to Campo as InserirDados.
    ''' </summary>
    Public Sub AtualizaVerba(cdVerba As Integer, TipoSomatorio As Integer, Campo As String)

        Try

            If Not supExecutaSQL(
                         "update PELDEVEXDeParaPessoalAtivoSomatorioVerbas" &
                         " set TipoSomatorio = " & TipoSomatorio &
                         ", CampoFichaFinanceira = '" & Replace(Campo, "'", "''") & "'" &
                         " where cdverba = " & cdVerba, 512, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' cdVerba arrives as a String but is placed in the SQL without quotes, so it must hold the
    ''' numeric code as text. The statement uses the DELETE form without FROM, which SQL Server
    ''' accepts.
    ''' </summary>
    Public Sub DeletarVerba(cdVerba As String)

        Try

            If Not supExecutaSQL(
                        " delete PELDEVEXDeParaPessoalAtivoSomatorioVerbas" &
                        " where cdverba = " & cdVerba, 512, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


End Class
