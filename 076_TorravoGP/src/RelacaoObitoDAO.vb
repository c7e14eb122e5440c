' Reads employer and employee data through SULibrary helpers, using the program's global
' connection values. ObterEmpresas returns the codes in RolEmpresas. ObterLocalTrabalhoPorEmpresa
' takes CPF strings and returns employees with no termination date whose CPF matches, as
' RelacaoObito objects ordered by name. The two methods share no state.
Imports System.Text.RegularExpressions
Imports SULibrary
Public Class RelacaoObitoDAO
    Public Function ObterEmpresas() As List(Of Short)
        Dim objRs As VBLibrary.DAORecordset
        Dim query = "select cdEmpresa from RolEmpresas"
        If supCreateRecordset(query, 0, glbDatabase, glbDatabaseEmpresaODBC, vbpTipoRecordsetEnumerador, glbPlataforma, objRs) Then

        End If

        Dim empresas As New List(Of Short)

        Do While Not objRs.EOF
            ' Short.Parse throws if a code is not numeric or falls outside the Short range.
            empresas.Add(Short.Parse(objRs("cdEmpresa").Value))
            objRs.MoveNext()
        Loop

        Return empresas
    End Function

    Public Function ObterLocalTrabalhoPorEmpresa(ByVal cpfs As List(Of String)) As List(Of RelacaoObito)
        Try

            ' Keeps only digits, '.' and '-' before quoting, so "123.456.789-09" stays as is,
            ' "12a3" becomes '123' and Nothing becomes ''.
            Dim cpfsSeguros As String() = cpfs.Select(Function(cpf) "'" & Regex.Replace(If(cpf, ""), "[^0-9.\-]", "") & "'").ToArray()
            ' The join on 1=1 pairs each matching employee with every empresa row, so one person
            ' appears once per employer row.
            Dim query As String = $"	select func.cdMatricula as Matricula, 
                            func.SqContrato as SqContrato, 
                            p.nmPessoa as Nome, 
                            p.NrCpf as Cpf, 
                            func.DtAdmissao as  DataAdmissao, 
                            em.nmEmpresa as DescricaoEmpresa,
                            em.cdEmpresa as NumeroEmpresa
                            from funcionario func
                            join pessoa p on p.CdPessoa = func.CdPessoa
                            join empresa em on 1=1
                            where func.dtRescisao  is null
                            and p.NrCpf in ({String.Join(",", cpfsSeguros)}) 
                            order by  p.nmPessoa "
            Return supEnumeraSQL(Of RelacaoObito)(query, 0, glbDatabaseEmpresaODBC).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
