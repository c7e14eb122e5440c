' Reads the unit code, generation path and TCE unit code for a management unit from
' DADOS_ESFINGE_WEBSERVICE into shared members of DadosWebServiceGeracaoLC. Open passes element 0
' of its parameter object to CarregaDados, which appends one list entry per matching row.
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Torravo.Comum
Imports System.Windows.Forms
Imports JALTENOR.Classes

Public Class DadosWebServiceGeracaoDAO
    Inherits AbstractDAO(Of DadosWebServiceGeracaoLC)
    Sub New()
    End Sub

    ''' <summary>
    ''' parameters must be indexable, with the management unit code as element 0.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal parameters As Object = Nothing) As List(Of DadosWebServiceGeracaoLC)
        Dim resultado As New List(Of DadosWebServiceGeracaoLC)
        Return CarregaDados(CInt(parameters(0)))

    End Function

    Public Function CarregaDados(ByVal unidadeGestora As Integer) As List(Of DadosWebServiceGeracaoLC)
        Try

            Dim sql As New StringBuilder
            Dim resultado As New List(Of DadosWebServiceGeracaoLC)
            Dim dadosWebService As DadosWebServiceGeracaoLC

            sql.Clear()
            sql.Append("SELECT UNIDADE_GESTORA, CAMINHO_GERACAO, UNIDADE_GESTORA_TCE FROM DADOS_ESFINGE_WEBSERVICE ")
            sql.Append(String.Format(" WHERE UNIDADE_GESTORA = {0}", unidadeGestora))

            Dim sdr = Find(sql.ToString())
            ' Each row overwrites the same shared members, so with several matching rows the last
            ' row's values remain.
            While sdr.Read()
                DadosWebServiceGeracaoLC.codigoUG = sdr.GetValue(Of Integer)("UNIDADE_GESTORA")
                DadosWebServiceGeracaoLC.caminhoGeracao = sdr.GetValue(Of String)("CAMINHO_GERACAO")
                DadosWebServiceGeracaoLC.unidadeGestoraTCE = sdr.GetValue(Of Integer)("UNIDADE_GESTORA_TCE")
                resultado.Add(dadosWebService)
            End While
            sdr.Close()

            Return resultado

        Catch ex As Exception
            ' After the message box the function ends without a Return, so the caller receives
            ' Nothing.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

End Class
