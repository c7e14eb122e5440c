' Reads the ACPD rows of the DiretorioSistema table into Dados objects. Open treats Params as an
' indexable pair. The first element filters by movement date unless it is "validar", and the
' second filters by management unit. Both are converted with CLng before being appended to the
' query.
Imports Torravo.AdmDados.Common.DAO

Public Class DadosDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of Dados)

    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of Dados)
        ' Every column is cast to varchar so the loop can read each one with GetString;
        ' dtMovimento feeds anoContabil, which converts it to Integer.
        Dim sql As String = "SELECT sgSistema   " &
            ",cast(dtMovimento as varchar) as dtMovimento " &
            " ,dsCaminho" &
            " ,dsCaminhoGeracaoArquivoTexto " &
            " ,cast(nrlinhabloco as varchar) as nrlinhabloco " &
            " ,cast(dsUsuario as varchar) as dsUsuario" &
            " ,cast(dsSenha as varchar) as dsSenha  " &
            " ,cast(dsSenhaTCE As varchar) As SenhaCI " &
            " ,cast(dsUsuarioTCE As varchar) As UsuarioCI  " &
            " ,cast(cdUnidadeGestoraTCE As varchar) as UnidadeGestoraTCE " &
            " ,dsEnderecoWS    " &
            " FROM DiretorioSistema " &
            " where sgSistema = 'ACPD'   "

        If Params(0) <> Nothing And Params(0) <> "validar" Then
            sql = sql & " and dtMovimento = " & CLng(Params(0))
        End If

        If Params(1) <> Nothing Then
            sql = sql & " and cdUnidadeGestora = " & CLng(Params(1))
        End If

        Dim lista As New List(Of Dados)
        Dim dr = Me.Find(sql, "IACETIL")

        Do While dr.Read
            Dim item As New Dados
            item.anoContabil = dr.GetString("dtMovimento")
            item.enderecoArquivoXML = dr.GetString("dsCaminho")
            item.enderecoArquivoEnvio = dr.GetString("dsCaminhoGeracaoArquivoTexto")
            item.nrLinhaBloco = dr.GetString("nrlinhabloco")
            item.dsUsuario = dr.GetString("dsUsuario")
            item.dsSenha = dr.GetString("dsSenha")
            item.dsEnderecoWS = dr.GetString("dsEnderecoWS")
            item.SenhaCI = dr.GetString("SenhaCI")
            item.UsuarioCI = dr.GetString("UsuarioCI")
            item.UnidadeGestoraTCE = dr.GetString("UnidadeGestoraTCE")
            lista.Add(item)
        Loop
        dr.Close()
        ' Only in validation mode is an empty result turned into Nothing; otherwise the list is
        ' returned, even when it is empty.
        If Params(0) = "validar" And lista.Count = 0 Then
            Return Nothing
        Else
            Return lista
        End If
    End Function

End Class
