' Builds, without running it, a one-row SQL statement that counts FORNECEDOR rows for each
' inPessoaFisicaJuridica category. Category 2 is split by FK_DETALHAMENTO_PESSOA, and two extra
' columns count category 1 and 2 rows with no document number. Each column is an independent
' scalar subquery wrapped in COALESCE, so a category with no rows reports 0.
Option Explicit On
Option Strict On

Public Class clsLogRemotoQtdeFornecedor

    Public Function MontaSqlColeta() As String
        Dim sql As New Text.StringBuilder

        ' There is no outer FROM, so the result is a single row whose columns are the subquery
        ' values.
        sql.AppendLine("SELECT ")
        sql.AppendLine("COALESCE((SELECT COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica= 1),0) AS FISICA,")

        sql.AppendLine(" COALESCE((SELECT COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica= 2")
        sql.AppendLine(" AND FK_DETALHAMENTO_PESSOA IS NULL")
        ' With GROUP BY, no matching rows yields no row instead of a zero count, and COALESCE
        ' turns that NULL into 0.
        sql.AppendLine(" GROUP BY inPessoaFisicaJuridica, FK_DETALHAMENTO_PESSOA),0) As JURIDICA,")

        sql.AppendLine(" COALESCE((SELECT COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica= 2")
        sql.AppendLine(" And FK_DETALHAMENTO_PESSOA = 1")
        sql.AppendLine(" GROUP BY inPessoaFisicaJuridica, FK_DETALHAMENTO_PESSOA),0) As CONSORCIO,")

        sql.AppendLine(" COALESCE((SELECT COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica= 2")
        ' Rows with a NULL FK_DETALHAMENTO_PESSOA fail the <> 1 test, so they are counted only
        ' under JURIDICA.
        sql.AppendLine(" AND FK_DETALHAMENTO_PESSOA <> 1")
        sql.AppendLine(" GROUP BY inPessoaFisicaJuridica, FK_DETALHAMENTO_PESSOA),0) AS SOCIEDADE_PROP_RS,")

        sql.AppendLine(" COALESCE((SELECT  COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica= 3),0) AS FISICA_ESTRANGEIRA,")

        sql.AppendLine(" COALESCE((SELECT  COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica= 4),0) AS IDENT_INTERNACIONAL,")

        sql.AppendLine(" COALESCE((SELECT COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica =1")
        ' These inconsistency counts overlap the category counts above, since the same rows are
        ' also counted there.
        sql.AppendLine(" AND (nrCGCCPF =0 OR nrCGCCPF IS NULL)),0) AS FISICA_INCONSISTENTE,")

        sql.AppendLine(" COALESCE((SELECT COUNT(*)")
        sql.AppendLine(" FROM FORNECEDOR ")
        sql.AppendLine(" WHERE inPessoaFisicaJuridica =2")
        sql.AppendLine(" AND (nrCGCCPF =0 OR nrCGCCPF IS NULL)),0) AS JURIDICA_INCONSISTENTE")

        Return sql.ToString

    End Function

End Class
