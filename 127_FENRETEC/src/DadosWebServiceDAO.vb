' Loads web-service settings for a management unit from the DADOS_ESFINGE_WEBSERVICE table. Open
' unpacks a three-element parameter object and calls CarregaDados. The values are written to
' shared members of DadosWebServiceLC rather than to list items, so callers read them from the
' type after the call. A full load reads every setting column and appends one list entry per row.
' A partial load reads only the connection and user columns and returns Nothing.
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Torravo.Comum
Imports System.Windows.Forms
Imports JALTENOR.Classes

Public Class DadosWebServiceDAO
    Inherits AbstractDAO(Of DadosWebServiceLC)
    Sub New()
    End Sub

    ''' <summary>
    ''' parameters must be indexable: element 0 is the unit code, element 1 the partial-load flag
    ''' and element 2 a list passed through to CarregaDados.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal parameters As Object = Nothing) As List(Of DadosWebServiceLC)
        Dim resultado As New List(Of DadosWebServiceLC)
        Return CarregaDados(CInt(parameters(0)), CBool(parameters(1)), CType(parameters(2), List(Of DadosWebServiceLC)))

    End Function

    ''' <summary>
    ''' carregaParcial selects between the full and the reduced column set. In both modes the
    ''' settings end up in DadosWebServiceLC's shared members, and an error is shown in a message
    ''' box before Nothing is returned.
    ''' </summary>
    Public Function CarregaDados(ByVal unidadeGestora As Integer, ByVal carregaParcial As Boolean, ByVal dadosWebService As List(Of DadosWebServiceLC)) As List(Of DadosWebServiceLC)
        Try

            Dim sql As New StringBuilder
            Dim itemWebService As DadosWebServiceLC
            Dim resultado As New List(Of DadosWebServiceLC)

            If (Not carregaParcial) Then
                sql.Clear()
                sql.Append("SELECT * FROM DADOS_ESFINGE_WEBSERVICE ")
                sql.Append(String.Format(" WHERE UNIDADE_GESTORA = {0}", unidadeGestora))

                Dim sdr = Find(sql.ToString())
                ' Each row overwrites the same shared members, so when several rows match the
                ' unit, the last row read is what remains.
                While sdr.Read()
                    DadosWebServiceLC.codigoUG = sdr.GetValue(Of Integer)("UNIDADE_GESTORA")
                    DadosWebServiceLC.caminhoGeracao = sdr.GetValue(Of String)("CAMINHO_GERACAO")
                    DadosWebServiceLC.caminhoWebService = sdr.GetValue(Of String)("CAMINHO_WEBSERVICE")
                    DadosWebServiceLC.nrLinhaBloco = sdr.GetValue(Of String)("LINHAS_BLOCO")
                    DadosWebServiceLC.senhaCI = sdr.GetValue(Of String)("SENHA_USUARIO_INTERNO")
                    DadosWebServiceLC.senhaUsuarioWebService = sdr.GetValue(Of String)("SENHA_USUARIO_WEBSERVICE")
                    DadosWebServiceLC.unidadeGestoraTCE = sdr.GetValue(Of Integer)("UNIDADE_GESTORA_TCE")
                    DadosWebServiceLC.usuarioCI = sdr.GetValue(Of String)("USUARIO_INTERNO")
                    DadosWebServiceLC.usuarioWebService = sdr.GetValue(Of String)("USUARIO_WEBSERVICE")
                    resultado.Add(itemWebService)
                End While
                sdr.Close()
            Else
                ' The partial load leaves codigoUG, caminhoGeracao and nrLinhaBloco unchanged,
                ' since those columns are not selected.
                sql.Clear()
                sql.Append("SELECT CAMINHO_WEBSERVICE ")
                sql.Append(" , USUARIO_WEBSERVICE ")
                sql.Append(" , SENHA_USUARIO_WEBSERVICE ")
                sql.Append(" , USUARIO_INTERNO ")
                sql.Append(" , SENHA_USUARIO_INTERNO ")
                sql.Append(" , UNIDADE_GESTORA_TCE ")
                sql.Append(" FROM DADOS_ESFINGE_WEBSERVICE ")
                sql.Append(String.Format(" WHERE UNIDADE_GESTORA = {0}", unidadeGestora))

                Dim sdr = Find(sql.ToString())
                ' Only the first row returned for the unit is read.
                sdr.Read()
                DadosWebServiceLC.caminhoWebService = sdr.GetValue(Of String)("CAMINHO_WEBSERVICE")
                DadosWebServiceLC.usuarioWebService = sdr.GetValue(Of String)("USUARIO_WEBSERVICE")
                DadosWebServiceLC.senhaUsuarioWebService = sdr.GetValue(Of String)("SENHA_USUARIO_WEBSERVICE")
                DadosWebServiceLC.usuarioCI = sdr.GetValue(Of String)("USUARIO_INTERNO")
                DadosWebServiceLC.senhaCI = sdr.GetValue(Of String)("SENHA_USUARIO_INTERNO")
                DadosWebServiceLC.unidadeGestoraTCE = sdr.GetValue(Of Integer)("UNIDADE_GESTORA_TCE")
                sdr.Close()

                ' In partial mode the caller gets Nothing, so its results are available only
                ' through the shared members.
                Return Nothing
            End If

            Return resultado

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

End Class
