' Generates two Sisprev export text files, one for employees' dependents and one for insured
' employees, each written as one semicolon-separated line per record. Both generators share
' form-level state: glfNroArquivo for the open file, glfRegistro for the line being built,
' glfTotalReg for the progress counter, glfTabelaWork for the employee table name and glbSQL for
' the query. Each one opens its file, picks between Funcionario and a temporary work table, runs
' the filtered query and writes rows until end or cancel, then drops the work table, closes the
' file and resets the counter. FunGeraSegurados gets each employee's absence day count from
' FunRetornaNumeroDiasAfastamentoFalta, which calls FunVerificaIncidenciaVerba for each candidate
' row.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class frmSisprevGera
    Inherits frmBase

    ''' <summary>
    ''' Writes the dependents file: one line per distinct person who is a dependent of a selected
    ''' employee, sorted by name. Returns True (-1 as Short) only when the loop ends without a
    ''' cancel.
    ''' </summary>
    Private Function FunGeraPessoasDependentes() As Short
        Dim snf As DAORecordset
        glbSQL = ""
        pnlAviso.Caption = "Aguarde... Gerando Pessoas Dependentes "

        ' Starts as False so that any early Exit Function reports failure.
        FunGeraPessoasDependentes = False

        ' FunAbreArquivo returns -1 when the file cannot be opened, and then nothing else is done.
        glfNroArquivo = FunAbreArquivo("PESSOAS_DEPE")
        If glfNroArquivo = -1 Then
            Exit Function
        End If

        glfTabelaWork = "Funcionario"

        ' Funcionario alone only serves a selection whose end month matches glbDtRef with no
        ' assignment (cedencia) or function filter. Any of those three cases needs a work table
        ' built from dadosSelecaoFuncionario.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table name is "Work" plus Timer6 formatted to six digits, so a value of 45296.7
            ' gives a name like Work045297.
            glfTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' DISTINCT keeps one line per dependent person even when that person is linked to several
        ' selected employees.
        glbSQL = "SELECT DISTINCT Pessoa.CdPessoa, NmPessoa, TpSexo, DtNascimento"
        glbSQL = glbSQL & " FROM Pessoa "
        glbSQL = glbSQL & " INNER JOIN Dependente on (Pessoa.CdPessoa = Dependente.CdPessoaDependente)"
        glbSQL = glbSQL & " INNER JOIN Funcionario on (Dependente.CdPessoa= Funcionario.CdPessoa ) "
        glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY Pessoa.NmPessoa"
        ' For a work table, the finished SQL is passed to subTabWorkFuncionarioSubstituicao, which
        ' returns the text that is actually run.
        If glfTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snf) Then
            Exit Function
        End If

        ' The loop checks glfCancela on each pass, and DoEvents6 runs before each row, so a cancel
        ' can take effect partway through the file.
        Do While (Not snf.EOF) And (glfCancela = 0)
            DoEvents6()
            glfRegistro = snf.Item("cdPessoa").Value
            glfRegistro &= ";" & UCase(FunTiraAcentuacao(snf.Item("NmPessoa").Value))
            glfRegistro &= ";" & snf.Item("DtNascimento").Value
            ' The line ends with a separator, for example code;NAME;birth date;sex; with four
            ' fields and a trailing semicolon.
            glfRegistro &= ";" & snf.Item("tpSexo").Value & ";"

            subTiraEnter()
            FilePrintLine6(glfNroArquivo, glfRegistro)
            glfTotalReg += 1
            ' The progress caption shows the running count padded to five digits, such as 00042.
            pnlAviso.Caption = "Aguarde... Gerando Pessoas Dependentes " & Format6(glfTotalReg, "00000")
            snf.MoveNext()
        Loop

        ' The temporary work table is dropped only when one was created at the start.
        If glfTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(glfTabelaWork)

        snf.Close()


        FileClose6(glfNroArquivo)
        ' Resetting the shared counter lets the next generator count its own records from zero.
        glfTotalReg = 0

        If Not glfCancela Then FunGeraPessoasDependentes = True
    End Function

    ''' <summary>
    ''' Writes the insured file: one line per selected employee contract. Company, organisational
    ''' level, lotação, category, pay amounts and absence days are looked up for each row, so every
    ''' row runs several extra queries.
    ''' </summary>
    Private Function FunGeraSegurados() As Short
        Dim lngCdEmpresa As Short
        Dim lngCdLotacao As Short
        Dim lngCdIdentificadorCategoria As Short
        Dim sDataAdmissao As String
        Dim sDataHistorico As String
        Dim sMatricula As String
        Dim iTipoAposentadoria As Short
        Dim sDataRescisao As String
        Dim sDataPossecargo As String
        Dim snf As DAORecordset
        Dim curRemuneracaoContrib As Double
        Dim curVencBase As Double
        Dim curRendBruto As Double
        Dim sNomeTabela As String
        Dim CdTipoAfastamento As Short
        Dim CdOrganograma As Short
        Dim NrNivelOrganograma As Short
        pnlAviso.Caption = "Aguarde... Gerando Segurados "

        FunGeraSegurados = False

        glfNroArquivo = FunAbreArquivo("SEGURADOS")
        If glfNroArquivo = -1 Then
            Exit Function
        End If

        glfTabelaWork = "Funcionario"

        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            glfTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT Pessoa.*, Pessoa.CdPessoa AS Pessoa, Funcionario.*"
        glbSQL = glbSQL & " FROM Pessoa"
        glbSQL = glbSQL & " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
        If glfTabelaWork <> "Funcionario" Then glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snf) Then
            Exit Function
        End If


        ' Stays 0 in the file if the Empresa query returns no rows.
        lngCdEmpresa = 0

        'Passa por todos os Funcionários
        Do While (Not snf.EOF) And (glfCancela = 0)
            DoEvents6()

            ' Only the first Empresa row is used. These Empresa and SisprevParametros lookups do
            ' not depend on the current employee, yet they run again on every pass.
            glbSQL = "SELECT DISTINCT CdEmpresa, nmEmpresa FROM Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snfSisprevGera) Then
                Exit Function
            End If

            If Not snfSisprevGera.EOF Then lngCdEmpresa = snfSisprevGera.Item("cdEmpresa").Value

            glbSQL = "SELECT * FROM SisprevParametros"
            ' Calls without a recordset argument are read back through glbSnapShot, which is
            ' closed after each use.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then NrNivelOrganograma = glbSnapShot.Item("nrNivelOrganograma").Value
            glbSnapShot.Close()


            glbSQL = "SELECT CdOrganograma FROM Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then CdOrganograma = glbSnapShot.Item("cdOrganograma").Value
            glbSnapShot.Close()


            ' The lotação is the Lotacao row for the employee's cdlocal at the level set in
            ' SisprevParametros.nrNivelOrganograma.
            glbSQL = "SELECT * FROM Lotacao WHERE CdLocal = " & snf.Item("cdlocal").Value & " AND NrNivel = " & NrNivelOrganograma

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then lngCdLotacao = glbSnapShot.Item("cdLotacao").Value
            glbSnapShot.Close()


            ' Maps the contract situation code to the Sisprev category identifier written in the
            ' seventh field.
            glbSQL = "SELECT * FROM SisprevSitContrxIdentCat WHERE CdSituacaoContrato = " & snf.Item("CdSituacaoContrato").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then lngCdIdentificadorCategoria = glbSnapShot.Item("cdIdentificadorCategoria").Value
            glbSnapShot.Close()


            sNomeTabela = "SisprevVerbasRemuneracaoContrib"
            ' The three amounts come from FunCarregaFichaFinanceira, each given a different
            ' Sisprev verb table name with the same matrícula and contract.
            curRemuneracaoContrib = FunCarregaFichaFinanceira(sNomeTabela, snf.Item("cdMatricula").Value, snf.Item("sqContrato").Value)
            sDataAdmissao = Format6(snf.Item("dtAdmissao").Value, "dd/mm/yyyy")
            sDataHistorico = FunRetornaDataHistoricoPrevidencia(snf.Item("cdMatricula").Value, snf.Item("sqContrato").Value)
            ' Matrícula is written as "matrícula/contract", for example 1234/2.
            sMatricula = snf.Item("cdMatricula").Value & "/" & snf.Item("sqContrato").Value
            ' A zero retirement type becomes 7 when inSituacaoFuncional is 3 and 0 otherwise;
            ' nonzero codes are translated by FunRetornaTipoAposentadoriaDePara.
            If snf.Item("CdTipoAposentadoria").Value = 0 Then
                If snf.Item("inSituacaoFuncional").Value = 3 Then
                    iTipoAposentadoria = 7
                Else
                    iTipoAposentadoria = 0
                End If
            Else
                iTipoAposentadoria = FunRetornaTipoAposentadoriaDePara(snf.Item("CdTipoAposentadoria").Value)
            End If
            ' A null termination date is written as an empty field rather than formatted.
            If IsNull(snf.Item("dtRescisao").Value) Then
                sDataRescisao = ""
            Else
                sDataRescisao = Format6(snf.Item("dtRescisao").Value, "dd/mm/yyyy")
            End If
            sDataPossecargo = Format6(snf.Item("DtPossecargo").Value, "dd/mm/yyyy")
            sNomeTabela = "SisprevVerbasVencimentoBase"
            curVencBase = FunCarregaFichaFinanceira(sNomeTabela, snf.Item("cdMatricula").Value, snf.Item("sqContrato").Value)

            sNomeTabela = "SisprevVerbasRendimentoBruto"
            curRendBruto = FunCarregaFichaFinanceira(sNomeTabela, snf.Item("cdMatricula").Value, snf.Item("sqContrato").Value)

            ' Despite the variable name, this holds the day count from
            ' FunRetornaNumeroDiasAfastamentoFalta for the selection period.
            CdTipoAfastamento = FunRetornaNumeroDiasAfastamentoFalta(snf.Item("cdMatricula").Value, snf.Item("sqContrato").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte)


            ' The person code fills both the first and second fields.
            glfRegistro = snf.Item("cdPessoa").Value
            glfRegistro &= ";" & snf.Item("cdPessoa").Value
            glfRegistro &= ";" & snf.Item("cdCargo").Value

            glfRegistro += ";" & lngCdEmpresa
            glfRegistro &= ";" & snf.Item("cdlocal").Value
            glfRegistro += ";" & lngCdLotacao
            glfRegistro += ";" & lngCdIdentificadorCategoria

            glfRegistro += ";" & TruncaDecimal(curRemuneracaoContrib, 2)
            glfRegistro += ";" & sDataAdmissao
            glfRegistro += ";" & sDataHistorico
            glfRegistro += ";" & sMatricula
            glfRegistro += ";" & iTipoAposentadoria
            ' The thirteenth field is always the literal N.
            glfRegistro += ";N"
            glfRegistro += ";" & sDataRescisao
            glfRegistro += ";" & sDataPossecargo

            glfRegistro += ";" & CdTipoAfastamento

            ' After the base salary come three empty fields, then gross income, three more empty
            ' fields and a final 0 with a trailing semicolon, for 25 fields in all.
            glfRegistro += ";" & TruncaDecimal(curVencBase, 2)
            glfRegistro += ";"
            glfRegistro += ";"
            glfRegistro += ";"
            glfRegistro += ";" & TruncaDecimal(curRendBruto, 2)
            glfRegistro += ";"
            glfRegistro += ";"
            glfRegistro += ";"
            glfRegistro += ";0;"

            subTiraEnter()
            FilePrintLine6(glfNroArquivo, glfRegistro)
            glfTotalReg += 1
            pnlAviso.Caption = "Aguarde...Gerando Segurados " & Format6(glfTotalReg, "00000")
            snf.MoveNext()
        Loop

        If glfTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(glfTabelaWork)

        snf.Close()

        FileClose6(glfNroArquivo)
        glfTotalReg = 0

        If Not glfCancela Then FunGeraSegurados = True
    End Function

    ''' <summary>
    ''' Returns True when VerbaIncidencia has at least one row for the given verb code. It returns
    ''' False when there is none, and also when the query cannot be created.
    ''' </summary>
    Private Function FunVerificaIncidenciaVerba(ByVal PVerba As Object) As Boolean
        glbSQL = "select * from VerbaIncidencia where cdverba = " & PVerba
        Dim snf As DAORecordset
        ' Not applied to the Boolean result equals 0 only when the recordset was created, so the
        ' EOF test runs only on success.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snf)) = 0 Then
            If Not snf.EOF Then
                FunVerificaIncidenciaVerba = True
            Else
                FunVerificaIncidenciaVerba = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Counts absence and missed-work days that fall wholly inside dtDe to dtAte. A query failure
    ''' returns Nothing instead of a number.
    ''' </summary>
    Private Function FunRetornaNumeroDiasAfastamentoFalta(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal dtDe As Object, ByVal DtAte As Object) As Object
        Dim snfAfastamento As DAORecordset
        Dim snfFrequencia As DAORecordset
        Dim iDiasAfastamento As Short
        Dim iDiasFalta As Short
        Dim iTotalDias As Short = 0

        ' Only absences that start on or after dtDe and end on or before dtAte are matched, so
        ' periods crossing either edge are left out. Dates use the #mm/dd/yyyy# literal form.
        glbSQL = "SELECT * FROM HistoricoAfastamento "
        glbSQL &= " WHERE CdMatricula = " & PMatricula
        glbSQL &= " AND SqContrato = " & PContrato & " "
        glbSQL &= " AND DtInicioAfastamento >= #" & Format6(dtDe, "mm/dd/yyyy") & "#"
        glbSQL &= " AND dtFimAfastamento <= #" & Format6(DtAte, "mm/dd/yyyy") & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snfAfastamento) Then
            Exit Function
        End If

        Do While Not snfAfastamento.EOF
            ' Both ends are counted, so 03/05 to 03/07 gives DateDiff 2 plus 1, which is 3 days.
            iDiasAfastamento = DateDiff6("d", snfAfastamento.Item("dtInicioAfastamento").Value, snfAfastamento.Item("dtFimAfastamento").Value) + 1

            glbSQL = "SELECT * FROM MotivoAfastamentoIntervalo WHERE cdAfastamento = " & snfAfastamento.Item("cdMotivoAfastamento").Value
            ' This reuses the form-level snfSisprevGera, replacing whatever recordset a caller
            ' left in it.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snfSisprevGera) Then
                Exit Function
            End If

            Do While Not snfSisprevGera.EOF
                ' Both interval bounds are exclusive: with NrDiasDe 0 and NrDiasAte 15, a 3-day
                ' absence counts and a 15-day one does not. Each matching interval row adds the
                ' days once more.
                If (iDiasAfastamento > snfSisprevGera.Item("NrDiasDe").Value And iDiasAfastamento < snfSisprevGera.Item("NrDiasAte").Value) AndAlso snfSisprevGera.Item("inDeduzHorasTrab").Value = "S" AndAlso Not FunVerificaIncidenciaVerba(snfSisprevGera.Item("cdVerbaHorasDia").Value) Then
                    iTotalDias += iDiasAfastamento
                End If
                snfSisprevGera.MoveNext()
            Loop

            snfAfastamento.MoveNext()
        Loop

        glbSQL = "SELECT * FROM MovimentoFrequencia WHERE "
        glbSQL &= " CdMatricula = " & PMatricula & " "
        glbSQL &= " AND SqContrato = " & PContrato & " "
        glbSQL &= " AND DtInicio >= #" & Format6(dtDe, "mm/dd/yyyy") & "#"
        glbSQL &= " AND dtFim <= #" & Format6(DtAte, "mm/dd/yyyy") & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snfFrequencia) Then
            Exit Function
        End If

        Do While Not snfFrequencia.EOF
            ' Missed-work periods use the same inclusive count as absences and must also lie
            ' wholly inside the period.
            iDiasFalta = DateDiff6("d", snfFrequencia.Item("dtInicio").Value, snfFrequencia.Item("dtFim").Value) + 1

            glbSQL = "SELECT * FROM Ausencia WHERE cdAusencia = " & snfFrequencia.Item("CdAusencia").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snfSisprevGera) Then
                Exit Function
            End If

            Do While Not snfSisprevGera.EOF
                ' Unlike absences, missed-work periods have no day-range test: only the deduct
                ' flag "S" and the lack of verb incidence decide whether the days are added.
                If snfSisprevGera.Item("inDeduzHorasTrab").Value = "S" AndAlso Not FunVerificaIncidenciaVerba(snfSisprevGera.Item("cdVerbaHorasDia").Value) Then
                    iTotalDias += iDiasFalta
                End If
                snfSisprevGera.MoveNext()
            Loop

            snfFrequencia.MoveNext()
        Loop

        FunRetornaNumeroDiasAfastamentoFalta = iTotalDias
    End Function

End Class
