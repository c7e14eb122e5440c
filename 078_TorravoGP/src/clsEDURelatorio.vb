' Builds SQL Server query text and leaves it in the shared glbSQL variable. None of the methods
' runs a query, so the caller must read or execute glbSQL after each call, before the next call
' overwrites it. Every numeric argument passes through fncNumero before it is spliced into the
' text. subSQLImportados builds a per-person monthly hour summary with any excess over a limit;
' the other methods fetch detail rows by key or by month.
Imports SULibrary.modSULIB
Class clsEDURelatorio

    ''' <summary>
    ''' Normalizes a numeric argument with invariant-culture parsing, so " 07" becomes "7". Empty,
    ''' non-numeric or out-of-range input yields the literal NULL, and a comparison such as "= NULL"
    ''' then matches no rows.
    ''' </summary>
    Private Function fncNumero(pValor As String) As String
        Dim lValor As Long
        If Long.TryParse(pValor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, lValor) Then
            Return lValor.ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    Sub subSQLImportados(PMes As String, pAno As String)
        '// SQL que Traz Todos os Importados do Mês.

        glbSQL = "select convert(varchar(22), main.MatriculaSq) as 'MatriculaSq', "
        glbSQL = glbSQL + "main.Nome, main.HoraAula as 'HoraAula', "
        glbSQL = glbSQL + "main.Limite, "
        ' Excedente is the excess hours as text, or an empty string when the limit is not
        ' exceeded. For example, HoraAula 44 and Limite 40 give "4".
        glbSQL = glbSQL + "case when (main.HoraAula > main.Limite) then convert(varchar(14), (main.HoraAula - main.Limite)) "
        glbSQL = glbSQL + "Else '' end as 'Excedente' "
        glbSQL = glbSQL + "from ( "
        glbSQL = glbSQL + "select convert(varchar(14), f.cdMatricula) + '/' +  convert(varchar(1), f.SqContrato) as 'MatriculaSq', "
        glbSQL = glbSQL + "p.nmPessoa 'Nome', "
        glbSQL = glbSQL + "Sum (mov.vl_movimento) 'HoraAula', "
        glbSQL = glbSQL + "par.nr_horas_vinculo_unico as 'Limite' "
        glbSQL = glbSQL + "from GPEDUHISTORICOMOVIMENTO  mov "
        glbSQL = glbSQL + "inner join FUNCIONARIO f "
        glbSQL = glbSQL + "on f.cdMatricula = mov.cd_Matricula "
        glbSQL = glbSQL + "inner join PESSOA p "
        glbSQL = glbSQL + "on p.CdPessoa = f.CdPessoa "
        glbSQL = glbSQL + "inner join gpeduverbas v "
        glbSQL = glbSQL + "on v.cd_verba = mov.cd_verba, "
        ' The parameters table is cross-joined so each group can select its limit. Because of
        ' this, the limit column must also appear in the group by.
        glbSQL = glbSQL + "(select * from GPEDUPARAMETROS) par "
        ' This count runs over the person's whole movement history, not just the chosen month.
        ' People with exactly one record take the single-link limit; people with more take the
        ' multiple-link limit in the second branch.
        glbSQL = glbSQL + "where (select COUNT(*) "
        glbSQL = glbSQL + "from GPEDUHISTORICOMOVIMENTO dpmov "
        glbSQL = glbSQL + "where dpmov.cd_Matricula = mov.cd_Matricula) = 1 "
        glbSQL = glbSQL + "and month(mov.dt_atualizacao) = " & fncNumero(PMes) & " "
        glbSQL = glbSQL + "and YEAR(mov.dt_atualizacao) = " & fncNumero(pAno) & " "
        ' Only employees with no termination date are kept.
        glbSQL = glbSQL + "and f.dtRescisao is null "
        glbSQL = glbSQL + "group by convert(varchar(14), f.cdMatricula) + '/' +  convert(varchar(1), f.SqContrato), "
        glbSQL = glbSQL + "p.nmPessoa, "
        glbSQL = glbSQL + "par.nr_horas_vinculo_unico "
        glbSQL = glbSQL + "Union All "
        ' contratos already starts with "/", so matricula 123 with contracts 1 and 2 gives
        ' "123/1/2".
        glbSQL = glbSQL + "select convert(varchar(14), fm.cdMatricula) + substuff.contratos as 'MatriculaSq', "
        glbSQL = glbSQL + "pm.nmPessoa 'Nome', "
        glbSQL = glbSQL + "Sum (movm.vl_movimento) 'HoraAula', "
        glbSQL = glbSQL + "par.nr_horas_vinculo_multiplo as 'Limite' "
        glbSQL = glbSQL + "from GPEDUHISTORICOMOVIMENTO  movm "
        glbSQL = glbSQL + "inner join FUNCIONARIO fm "
        glbSQL = glbSQL + "on fm.cdMatricula = movm.cd_Matricula "
        glbSQL = glbSQL + "inner join PESSOA pm "
        glbSQL = glbSQL + "on pm.CdPessoa = fm.CdPessoa "
        glbSQL = glbSQL + "inner join gpeduverbas vv "
        glbSQL = glbSQL + "on vv.cd_verba = movm.cd_verba, "

        ' The for xml path('') subquery concatenates "/"+contract for each of the person's history
        ' rows, ordered by contract. stuff with length 0 inserts nothing, so the leading slash
        ' stays.
        glbSQL = glbSQL + "(select distinct stuff((select '/'+ convert(varchar(14), Sq_Contrato) "
        glbSQL = glbSQL + "from GPEDUHISTORICOMOVIMENTO fxpmov "
        glbSQL = glbSQL + "Where fff.cd_Matricula = fxpmov.cd_Matricula "
        glbSQL = glbSQL + "order by sq_contrato "
        glbSQL = glbSQL + "for xml path('')),1,0,'') as 'contratos', fff.cd_matricula "
        ' distinct keeps one substuff row per matricula. Without it, each history row would repeat
        ' the join and multiply the sums.
        glbSQL = glbSQL + "from GPEDUHISTORICOMOVIMENTO fff ) substuff, "

        glbSQL = glbSQL + "(select * from GPEDUPARAMETROS) par "
        glbSQL = glbSQL + "where (select COUNT(*) "
        glbSQL = glbSQL + "from GPEDUHISTORICOMOVIMENTO dpmovx "
        glbSQL = glbSQL + "where dpmovx.cd_Matricula = movm.cd_Matricula) > 1 "
        glbSQL = glbSQL + "and substuff.cd_matricula = movm.cd_matricula "
        glbSQL = glbSQL + "and month(movm.dt_atualizacao) = " & fncNumero(PMes) & " "
        glbSQL = glbSQL + " and YEAR(movm.dt_atualizacao) = " & fncNumero(pAno) & " "
        glbSQL = glbSQL + "and fm.dtRescisao is null "
        glbSQL = glbSQL + "group by convert(varchar(14), fm.cdMatricula) + substuff.contratos, "
        glbSQL = glbSQL + "pm.nmPessoa, "
        glbSQL = glbSQL + "par.nr_horas_vinculo_multiplo) main "
        glbSQL = glbSQL + "order by main.Nome "
    End Sub

    Sub subHistoricoMovimento(PMes As String, pAno As String)
        glbSQL = "select * from GPEDUHISTORICOMOVIMENTO where month(dt_atualizacao) = " & fncNumero(PMes)
        glbSQL = glbSQL + " and YEAR(dt_atualizacao) = " & fncNumero(pAno)
        ' The ordering places all rows of one matricula and contract next to each other.
        glbSQL = glbSQL + " order by cd_matricula, sq_contrato"
    End Sub

    ''' <summary>
    ''' Same key lookup as subFuncionario, but also joins the person's record.
    ''' </summary>
    Sub subFuncionarioPessoa(pCdMatricula As String, pSqContrato As String)
        glbSQL = "select * from FUNCIONARIO f"
        glbSQL = glbSQL + " inner join pessoa p on p.cdpessoa = f.cdpessoa "
        glbSQL = glbSQL + "where cdmatricula = " & fncNumero(pCdMatricula)
        glbSQL = glbSQL + " and SqContrato = " & fncNumero(pSqContrato)
    End Sub

    Sub subVerba(PcdVerba As String)
        glbSQL = "select * from VERBA where CdVerba = " & fncNumero(PcdVerba)
    End Sub

    Sub subGpEduVerbas(PcdVerba As String)
        glbSQL = "select * from gpeduverbas where Cd_verba = " & fncNumero(PcdVerba)
    End Sub

    Sub subCargo(pcdCargo As String)
        glbSQL = "select * from cargo where CdCargo = " & fncNumero(pcdCargo)
    End Sub

    Sub subGpEduCargos(pcdCargo As String)
        glbSQL = "select * from gpeducargos where Cd_cargo = " & fncNumero(pcdCargo)
    End Sub

    Sub subFuncionario(pCdMatricula As String, pSqContrato As String)
        glbSQL = "select * from funcionario f where f.cdmatricula = " & fncNumero(pCdMatricula)
        glbSQL = glbSQL + " and f.SqContrato = " & fncNumero(pSqContrato)
    End Sub

End Class
