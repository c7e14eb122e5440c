' Reads one row of TCSPImportacaoCsvCargosFuncoes, matched by TCE code, type and company, and
' returns the first match or Nothing.
Imports SULibrary

Public Class TceSpImportacaoCsvCargoFuncaoDAO : Inherits BaseDAO


    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub


    Public Function ObterCodigoCargoFuncaoGP(codigoTce As String, tipoCargoFuncao As String, empresa As Integer) As Dominio.TceSpImportacaoCsvCargoFuncao
        Try

            ' Single quotes in the two text arguments are doubled so they stay inside the SQL
            ' string literals. The company is numeric and goes in unquoted.
            Dim cargoFuncao As IEnumerable(Of Dominio.TceSpImportacaoCsvCargoFuncao) = supEnumeraSQL(Of Dominio.TceSpImportacaoCsvCargoFuncao)(String.Format("
SELECT * 
FROM TCSPImportacaoCsvCargosFuncoes
WHERE CodigoTce = '{0}'
  AND Tipo = '{1}'
  AND EmpresaGp = {2}", Replace(codigoTce, "'", "''"), Replace(tipoCargoFuncao, "'", "''"), empresa), VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao)

            Return cargoFuncao.FirstOrDefault

        Catch
            Throw
        End Try
    End Function
End Class
