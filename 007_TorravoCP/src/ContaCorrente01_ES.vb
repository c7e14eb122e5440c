''' <summary>
''' Converts source codes through an in-memory De-to-Para list chosen by the exercise year, and
''' converts application codes through a database lookup. The same list drives the validity check
''' and the IN filter, so all three stay consistent with the constructor's mapping.
''' </summary>
Public Class ContaCorrente01_ES
    Implements IContaCorrente01

    Protected Property exercicio As Integer
    Protected Property listaDeParaFonteRecurso As List(Of FonteRecursoDePara)

    Public Sub New(parExercicio As Integer)
        exercicio = parExercicio
        listaDeParaFonteRecurso = New List(Of FonteRecursoDePara)

        ' From 2019 on, the list holds only 1→2. Earlier years hold 1→3 and 2→6.
        If parExercicio >= 2019 Then
            listaDeParaFonteRecurso.Add(New FonteRecursoDePara With {.De = 1, .Para = 2})
        Else
            listaDeParaFonteRecurso.Add(New FonteRecursoDePara With {.De = 1, .Para = 3})
            listaDeParaFonteRecurso.Add(New FonteRecursoDePara With {.De = 2, .Para = 6})
        End If
    End Sub

    Public Function ObterPARACodigoFonteRecursoRestos(parDECodigoFonteRecurso As Integer) As Integer Implements IContaCorrente01.ObterPARACodigoFonteRecursoRestos
        Dim fonteDePara As New FonteRecursoDePara
        Try
            ' FirstOrDefault returns Nothing when no pair matches. With exercise 2018, input 2
            ' gives 6, while input 5 has no pair and comes back as 5.
            fonteDePara = listaDeParaFonteRecurso.Where(Function(w) w.De = parDECodigoFonteRecurso).FirstOrDefault()
            If fonteDePara Is Nothing Then
                Return parDECodigoFonteRecurso
            End If
            Return fonteDePara.Para
        Catch ex As Exception
            ' Any failure becomes a generic exception with a fixed message, and the original
            ' detail is dropped.
            Throw New Exception("Não foi possível obter o De-Para para a fonte de recurso.")
        End Try
    End Function

    Public Function ObterPARACodigoAplicacao(parDECodigoAplicacao As Integer, pardtAnoEmissao As Integer) As Integer Implements IContaCorrente01.ObterPARACodigoAplicacao
        Dim strSql As New AutoStringBuilder
        Dim mcodigoAplicacaoPara As Integer

        Try
            strSql += " SELECT idCodigoAplicacaoPARA"
            strSql += "   FROM   PPARelacionamentoDEPARACodigoAplicacao"
            ' The codes are integers, so String.Format writes them into the query as plain digits.
            strSql += String.Format(" WHERE  idCodigoAplicacaoDE = {0}", parDECodigoAplicacao)
            strSql += String.Format("        AND dtAnoExercicio = {0} ", pardtAnoEmissao)
            mcodigoAplicacaoPara = supValorSQL(strSql, Cmd_SQLTimeOut, glbDataBasePAODBC, "idCodigoAplicacaoPARA", parDECodigoAplicacao)
        Catch ex As Exception
            ' Lookup failures are replaced by this fixed message.
            Throw New Exception("Não foi possível obter o De-Para para o código de aplicação.")
        End Try

        Return mcodigoAplicacaoPara
    End Function

    Public Function EhCodigoFonteRecursoRestosValida(parFonteRecurso As Integer) As Boolean Implements IContaCorrente01.EhCodigoFonteRecursoRestosValida
        ' A code is valid only if it is a Para target. For exercise 2019 or later only 2
        ' qualifies, so 1 is rejected.
        Return listaDeParaFonteRecurso.Exists(Function(e) e.Para = parFonteRecurso)
    End Function

    Public Function ObterCondicaoSQLParaConsulta() As String Implements IContaCorrente01.ObterCondicaoSQLParaConsulta
        Dim fonteRecursoPara As String
        For Each paraFonteRecurso In listaDeParaFonteRecurso
            ' fonteRecursoPara starts as Nothing, and VB compares Nothing equal to "", so the
            ' first value gets no leading comma.
            If fonteRecursoPara <> "" Then
                fonteRecursoPara += ","
            End If
            fonteRecursoPara &= paraFonteRecurso.Para
        Next

        ' For an exercise before 2019 this yields " WHERE cdFonteRecurso IN (3,6) ".
        Return String.Format(" WHERE cdFonteRecurso IN ({0}) ", fonteRecursoPara)
    End Function

End Class
