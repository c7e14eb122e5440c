' Checks every INSTALACAOFPAS row for a filled RAT percentage (cdSat) and FAP value (vlFAP). Each
' problem is reported under Cadastro and adds one error.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary

Friend Class clsRegraParametrizacaoGPS
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim uGeral As New clsRegrasUtils
        Dim rs As DAORecordset

        ' Reads all columns of the whole table through GetTabela, with no filter.
        rs = uGeral.GetTabela("INSTALACAOFPAS", " * ", "", False)

        ' MoveFirst on an empty DAO recordset raises an error, so it is called only when a row
        ' exists.
        If Not rs.EOF Then
            rs.MoveFirst()
        End If
        While Not rs.EOF
            ' A null value is reported as "está nulo", and a non-null value rejected by
            ' IsInvalidValue is reported as having no information. Each field therefore gives at
            ' most one message per row.
            If IsNull(rs.Fields("cdSat").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & uGeral.GetDescricaoCampo("cdSat", "InstalacaoFpas", "% RAT") & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf uGeral.IsInvalidValue(rs, "cdSat") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & uGeral.GetDescricaoCampo("cdSat", "InstalacaoFpas", "% RAT") & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            If IsNull(rs.Fields("vlFAP").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & uGeral.GetDescricaoCampo("vlFAP", "InstalacaoFpas", "FAP") & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf uGeral.IsInvalidValue(rs, "vlFAP") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & uGeral.GetDescricaoCampo("vlFAP", "InstalacaoFpas", "FAP") & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            rs.MoveNext()
        End While

    End Function

End Class
