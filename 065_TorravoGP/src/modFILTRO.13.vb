' Prepares and releases the module's shared recordset arrays, clears cached filter results,
' records filter results, and counts the dependants that qualify for a pay item.
' DimensionaSnapshots sizes ArrayVariavel and ArrayCadastroVariavel by the highest cdTipoCadastro
' and marks each type's key kind; FechaSnapshot later closes what those arrays and ArraySnapshot
' hold. Most queries go through supCreateRecordSet, which fills glbSnapShot unless a local
' recordset is passed as its last argument. FiltroResultado rows are keyed by matricula, contract
' and filter, and FiltroResultadoDeleta removes them before re-insertion or when related data
' changes. DependenteVerbaGerador reads the current employee from ArraySnapshot(0).
Imports SUControls.SUDataControl
Imports SULibrary
Imports VBLibrary

Partial Public Module modFILTRO

    ''' <summary>
    ''' Sizes both arrays so each cdTipoCadastro can be used directly as an index, then sets
    ''' inTipoChave from the first boletim field of each type.
    ''' </summary>
    Public Sub DimensionaSnapshots()

        ' Resetting first leaves one-element arrays in place if the query below fails and the
        ' routine exits early.
        ReDim ArrayCadastroVariavel(0)
        ReDim ArrayVariavel(0)

        locSqlFiltro = "Select max(cdTipoCadastro) as maior from Var_TiposDeCadastro"
        If Not supCreateRecordSet(locSqlFiltro, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF() Then
            ' A Null maximum means Var_TiposDeCadastro has no rows, so both arrays keep only index
            ' 0.
            If IsNull(glbSnapShot!maior.Value) Then
                ReDim ArrayCadastroVariavel(0)
                ReDim ArrayVariavel(0)
            Else
                ' ReDim without Preserve discards any earlier contents; a maximum of 7 gives
                ' indices 0 to 7, so both arrays share the same index range.
                ReDim ArrayCadastroVariavel(CInt(glbSnapShot!maior.Value))
                ReDim ArrayVariavel(CInt(glbSnapShot!maior.Value))
            End If
        End If

        ' Types whose first boletim field is labelled as the matricula code get inTipoChave 2.
        locSqlFiltro = "Select * from Var_CampoBoletim where dsLabelTela = 'Código da Matrícula' and nrSequenciaBoletim = 1 order by cdTipoCadastro"
        If Not supCreateRecordSet(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        Do Until glbSnapShot.EOF

            ArrayVariavel(glbSnapShot!cdTipoCadastro.Value).inTipoChave = 2
            glbSnapShot.MoveNext()

        Loop
        glbSnapShot.Close()

        ' Types whose first field is the pessoa code get 1; this query runs second, so a type
        ' matching both labels ends with 1.
        locSqlFiltro = "Select * from Var_CampoBoletim where dsLabelTela = 'Código da Pessoa' and nrSequenciaBoletim = 1 order by cdTipoCadastro"
        If Not supCreateRecordSet(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

        Do Until glbSnapShot.EOF
            ArrayVariavel(glbSnapShot!cdTipoCadastro.Value).inTipoChave = 1
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

    End Sub


    ''' <summary>
    ''' Closes every recordset flagged as open in the shared arrays; the arrays themselves are left
    ''' in place.
    ''' </summary>
    Public Sub FechaSnapshot()

        ' Errors are ignored, so one failed Close does not stop the remaining recordsets from
        ' being closed.
        On Error Resume Next

        Dim I As Short

        ' Index 0 is skipped, so ArraySnapshot(0), the current employee row read by
        ' DependenteVerbaGerador, stays open.
        For I = 1 To VB6ArrayMethods.UBound6(ArrayHabilitaSnapshot, 1)

            If ArrayHabilitaSnapshot(I) Then
                If Not IsNothing(ArraySnapshot(I)) Then ArraySnapshot(I).Close()
            End If

        Next

        ' The Nothing check must come before UBound6, which would otherwise be asked for the
        ' bounds of an unallocated array.
        If ArrayVariavel Is Nothing Then Exit Sub
        For I = 1 To VB6ArrayMethods.UBound6(ArrayVariavel, 1)
            ' The flag is read from ArrayVariavel but the recordset closed is in
            ' ArrayCadastroVariavel, which relies on both arrays having the same bounds as set by
            ' DimensionaSnapshots.
            If ArrayVariavel(I).inHabilitado Then

                ArrayCadastroVariavel(I).Close()

            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes the stored filter results of one matricula and contract for every filter whose
    ''' conditions use a table in the group chosen by PCodigo.
    ''' </summary>
    Public Sub DeletaFiltroResultadoCod(ByVal PMatricula, ByVal pSqContrato, ByVal PCodigo)
        Dim snapC As DAORecordset

        locSqlFiltro = "Select distinct cdFiltro from FiltroCondicao"
        ' Each code maps to one or more table names compared in upper case, so case in nmTabela
        ' does not matter; code 2, for example, selects filters that test DEPENDENTE or
        ' GRAUDEPENDENCIA.
        Select Case PCodigo
            Case 0
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'PESSOA'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'FUNCIONARIO'"
            Case 1
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'CARGO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'CBOCARGO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'GRUPOCBOCARGO'"
            Case 2
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'DEPENDENTE'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'GRAUDEPENDENCIA'"
            Case 3
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'ESTADOCIVIL'"
            Case 4
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'LOCAL'"
            Case 5
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'ESCALATRABALHO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'ESCALA'"
            Case 6
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'ESCALAREPOUSO'"
            Case 7
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'SINDICATO'"
            Case 8
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'NACIONALIDADE'"
            Case 9
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'UNIDADEFEDERACAO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'MUNICIPIO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'LOGRADOURO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'POSICAOLOGRADOURO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'TIPOLOGRADOURO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'BAIRRO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'ENDERECOPESSOA'"
            Case 10
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'FICHAFINANCEIRA'"
            Case 11
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'CARGOSALARIOFAIXA'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'CARGOSALARIOFAIXAGRUPO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'SALARIOFAIXA'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'SALARIOESTRUTURA'"
            Case 12
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'VINCULOEMPREGATICIO'"
            Case 13
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'VINCULORAIS'"
            Case 14
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'TIPOADMISSAO'"
            Case 15
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'TIPODESLIGAMENTO'"
            Case 16
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'INSTALACAOFERIAS'"
            Case 17
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'TIPOCONTACORRENTE'"
            Case 18
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'IDENTIDADE'"
            Case 19
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'CARTEIRA'"
            Case 20
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'NASCIMENTO'"
            Case 21
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'GRAUINSTRUCAO'"
            Case 22
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'CONTACORRENTE'"
            Case 23
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'BANCOCHEQUE'"
            Case 24
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'BANCOFGTS'"
            Case 25
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'FILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'UNIDADEFEDERACAOFILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'LOGRADOUROFILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'POSICAOLOGRADOUROFILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'TIPOLOGRADOUROFILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'BAIRROFILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'ENDERECOPESSOAFILIAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'MUNICIPIOFILIAL'"
            Case 26
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'HORARIO'"
            Case 27
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'TIPOAPOSENTADORIA'"
            Case 28
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'HISTORICOAFASTAMENTO'"
            Case 29
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'MOVIMENTOFREQUENCIA'"
            Case 30
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'CARGOFUNCAO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'CBOCARGOFUNCAO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'GRUPOCBOCARGOFUNCAO'"
            Case 31
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'MOVIMENTOFIXO'"
            Case 32
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'MOVIMENTOVARIAVEL'"
            ' Code 999 stands apart from the numbered sequence and selects filters on
            ' CADASTROVARIAVEL.
            Case 999
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'CADASTROVARIAVEL'"
            Case 33
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'HISTORICOTEMPOSERVICO'"
            Case 34
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'HISTORICOTEMPOSERVICOCONTR'"
            Case 35
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'ATOLEGAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'FUNCIONARIODOCUMENTOLEGAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'DOCUMENTOLEGAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'ATOPESSOAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'TIPOATO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'TIPOPUBLICACAO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'TIPODOCUMENTOLEGAL'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'FUNDAMENTACAOLEGAL'"
            Case 36
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'FERIAS'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'PERIODOAQUISICAO'"
                locSqlFiltro = locSqlFiltro & " or UPPER(nmTabela) = 'PERIODOCONCESSAO'"
            Case 39
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'VALETRANSPORTE'"
            Case 40
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'MOVIMENTOFAIXATEMPO'"
            Case 46
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'INDICADORFUNCIONAL'"
            Case 47
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'DEPENDENTEVERBA'"
            Case 50
                locSqlFiltro = locSqlFiltro & " Where UPPER(nmTabela) = 'HISTORICOSALARIAL'"
            ' Any unlisted code, such as 37, returns without running a query or deleting anything.
            Case Else
                Exit Sub
        End Select

        ' The loop uses its own recordset rather than glbSnapShot, which the other routines here
        ' reassign on each query.
        If supCreateRecordSet(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snapC) Then

            Do Until snapC.EOF()
                FiltroResultadoDeleta(PMatricula, pSqContrato, snapC!cdFiltro.Value)
                snapC.MoveNext()
            Loop
            snapC.Close()
        End If

    End Sub

    ''' <summary>
    ''' Clears one filter's results for every contract of a person, since results are stored per
    ''' matricula and contract rather than per person.
    ''' </summary>
    Public Sub DeletaFiltroResultadoPessoa(ByVal pPessoa As Object, ByVal PFiltro As Object)
        ' pPessoa is concatenated without quotes, so it must be a numeric code.
        locSqlFiltro = "SELECT cdMatricula, sqContrato from Funcionario Where cdPessoa = " & pPessoa
        Dim snapDeleta As DAORecordset
        If Not supCreateRecordSet(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snapDeleta) Then
            Exit Sub
        End If

        While Not snapDeleta.EOF
            FiltroResultadoDeleta(snapDeleta!cdMatricula.Value, snapDeleta!Sqcontrato.Value, PFiltro)
            snapDeleta.MoveNext()
        End While
        snapDeleta.Close()
    End Sub

    ''' <summary>
    ''' Replaces the stored result of one filter for one matricula and contract with a new result
    ''' and its formula text.
    ''' </summary>
    Public Sub FiltroResultadoAtualiza(ByVal PMatricula, ByVal pSqContrato, ByVal PFiltro, ByVal PResultado, ByVal PFormula)
        ' The delete comes first so that repeated calls leave a single row for the key instead of
        ' adding duplicates.
        FiltroResultadoDeleta(PMatricula, pSqContrato, PFiltro)

        locSqlFiltro = "Insert Into FiltroResultado (cdMatricula,sqContrato,cdFiltro,inResultado,dsFiltro) Values "

        locSqlFiltro = locSqlFiltro & "(" & PMatricula
        locSqlFiltro = locSqlFiltro & "," & pSqContrato
        locSqlFiltro = locSqlFiltro & "," & PFiltro
        locSqlFiltro = locSqlFiltro & "," & PResultado
        ' The formula passes through supDuplicaAspas and is then placed between double quotes as a
        ' string literal.
        locSqlFiltro = locSqlFiltro & ",""" & supDuplicaAspas(PFormula) & """"
        locSqlFiltro = locSqlFiltro & ")"
        ' A false return is not acted on, and the delete above has already run by then.
        If Not supCreateRecordSet(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Tells whether a filter is referenced by a formula entry of type 'FI' in BaseFormula.
    ''' </summary>
    Public Function FiltroCadastradoCalculo(ByVal PFiltro) As Short
        FiltroCadastradoCalculo = 0

        locSqlFiltro = "Select cdConteudo From BaseFormula"
        locSqlFiltro = locSqlFiltro & " Where tpLancamento = 'FI'"
        locSqlFiltro = locSqlFiltro & " And cdConteudo = " & PFiltro
        If Not supCreateRecordSet(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            ' Assigning True to a Short gives -1, so callers receive -1 when found and 0 when not
            ' found or when the query fails.
            FiltroCadastradoCalculo = True
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Counts how many of the current employee's dependants qualify for the pay item parcdVerba on
    ''' glbDtRef, reading matricula, contract and person from ArraySnapshot(0).
    ''' </summary>
    Public Function DependenteVerbaGerador(ByVal parcdVerba As Short) As Object

        Dim nrCont As Short = 0
        Dim snpDependente As DAORecordset

        ' On platform 2 the count comes from the stored procedure; every other platform counts the
        ' rows in code below.
        If glbPlataforma = 2 Then
            glbSQL = "EXEC sp_DependenteVerba "
            glbSQL = glbSQL & parcdVerba
            glbSQL = glbSQL & ", " & ArraySnapshot(0).Fields("cdMatricula").Value
            glbSQL = glbSQL & ", " & ArraySnapshot(0).Fields("sqContrato").Value
            ' The reference date is sent as month/day/year between # marks.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

            ' Only the first row is read; a Null total leaves the result as Nothing, as does a
            ' failed query.
            If Not IsNull(glbSnapShot!nrTotalDependenteVerba.Value) Then
                DependenteVerbaGerador = glbSnapShot!nrTotalDependenteVerba.Value
            End If
            glbSnapShot.Close()
        Else
            ' Returns one row per dependant linked to the pay item for this employee, with that
            ' dependant's age limit, limit mode and birth date.
            glbSQL = "Select InstalacaoDependente.InLimite, DependenteVerba.NrIdadeLimite,"
            glbSQL = glbSQL & " Pessoa.DtNascimento"
            glbSQL = glbSQL & " From DependenteVerba, Dependente, InstalacaoDependente, Pessoa"
            glbSQL = glbSQL & " Where InstalacaoDependente.CdVerba = " & parcdVerba
            glbSQL = glbSQL & " and ((DependenteVerba.cdMatricula =" & ArraySnapshot(0).Fields("cdMatricula").Value
            glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & ArraySnapshot(0).Fields("sqContrato").Value & ")"
            glbSQL = glbSQL & " and DependenteVerba.cdVerba =" & parcdVerba & ")"
            glbSQL = glbSQL & " and (Dependente.cdPessoa = " & ArraySnapshot(0).Fields("pessoa").Value
            glbSQL = glbSQL & "  and Dependente.cdDependente = DependenteVerba.cdDependente)"
            glbSQL = glbSQL & " and (Dependente.CdPessoaDependente = Pessoa.cdPessoa)"

            ' On failure the function exits and returns Nothing rather than 0.
            If Not supCreateRecordSet(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDependente) Then

                Exit Function

            End If

            Do Until snpDependente.EOF

                ' A limit of 99 counts the dependant at any age; otherwise age is the DateDiff
                ' month count divided by 12 as a fraction, so 126 months gives 10.5, which counts
                ' under a limit of 11 but not under a limit of 10.
                If snpDependente!nrIdadeLimite.Value = 99 Then

                    nrCont = nrCont + 1

                ElseIf (VB6VariantMethods.DateDiff6("m", snpDependente!DtNascimento.Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12) < snpDependente!nrIdadeLimite.Value Then
                    nrCont = nrCont + 1
                ElseIf (VB6VariantMethods.DateDiff6("m", snpDependente!DtNascimento.Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12) = snpDependente!nrIdadeLimite.Value AndAlso snpDependente!inLimite.Value <> "A" Then
                    ' Equality holds only when the month count is an exact multiple of 12, such as
                    ' 120 months against a limit of 10, and then the dependant counts unless
                    ' inLimite is "A".
                    nrCont = nrCont + 1
                End If

                snpDependente.MoveNext()
            Loop
            snpDependente.Close()
            ' With no qualifying rows the function returns 0.
            DependenteVerbaGerador = nrCont
        End If

    End Function

End Module
