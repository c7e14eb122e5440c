' Builds the list of companies grouped with the current one, checks that each company's database
' can be used, and then fills SYSALIAAgrupada with the employees of each listed company.
' funEmpresasAgrupadas fills the shared locEmpresas array, calling AbreDatabaseEmpresa for each
' company with locCdEmpresa set beforehand. processaFuncionariosEmpresaAgrupadaSYSALIA then walks
' that array. For each company it switches the global connections, selects employees, and filters
' them by pension fund history and base value. It then builds each remaining employee's address
' before writing a row. Most queries pass their results through the shared glbSQL and glbSnapShot,
' so each recordset is closed before the next query reuses them.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Friend Class frmSysaliaMovimento
    Inherits frmBase

    ''' <summary>
    ''' Returns 0 when the query fails or SysaliaParametro is empty. Only the first row is read.
    ''' </summary>
    Public Function BuscaFundoPrevidencia() As Short

        ' Starts at 0, so an early exit on query failure returns 0.
        BuscaFundoPrevidencia = 0
        glbSQL = "SELECT * FROM SysaliaParametro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma) Then
            Exit Function
        End If
        If glbSnapShot.EOF = False Then
            BuscaFundoPrevidencia = glbSnapShot!cdFundoPrevidencia.Value
        End If
        glbSnapShot.Close()
ExitFunction:


    End Function


    ''' <summary>
    ''' Slot 0 of locEmpresas is unused and slot 1 is reserved for the current company, while other
    ''' companies are appended from slot 2 onward. campo1 holds the code padded to three digits,
    ''' campo2 the name, and campo3 the message from AbreDatabaseEmpresa. The result is True when at
    ''' least one row has a non-empty name.
    ''' </summary>
    Public Function funEmpresasAgrupadas() As Boolean

        funEmpresasAgrupadas = False
        glbSQL = "SELECT DISTINCT RolEmpresas.cdEmpresa,RolEmpresas.naEmpresa FROM RolEmpresas,EmpresaAgrupadaSYSALIA"
        ' The OR keeps the current company even when it is not in EmpresaAgrupadaSYSALIA. DISTINCT
        ' removes the copies the unjoined cross product makes.
        glbSQL &= " WHERE RolEmpresas.cdEmpresa = EmpresaAgrupadaSYSALIA .cdEmpresa OR RolEmpresas.cdEmpresa = " & glbCdEmpresa
        glbSQL &= " ORDER BY RolEmpresas.cdEmpresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma, snpWork) Then
            ' Restores the pointer before leaving; the result stays False and locEmpresas is left
            ' as it was.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If


        If snpWork.EOF = False Then
            ReDim locEmpresas(1)
            Do While snpWork.EOF = False
                ' AbreDatabaseEmpresa reads locCdEmpresa rather than taking a parameter, so this
                ' assignment must come before either call.
                locCdEmpresa = snpWork!cdEmpresa.Value
                If locCdEmpresa = glbCdEmpresa Then
                    ' The "000" mask pads the code, so company 7 is stored as 007.
                    locEmpresas(1).campo1 = Format6(snpWork!cdEmpresa.Value, "000", 0, 0)
                    locEmpresas(1).campo2 = snpWork!naEmpresa.Value
                    locEmpresas(1).campo3 = AbreDatabaseEmpresa()
                    If locEmpresas(1).campo2 <> "" Then
                        funEmpresasAgrupadas = True
                    End If
                Else
                    ReDim Preserve locEmpresas(UBound(locEmpresas) + 1)
                    locEmpresas(UBound(locEmpresas)).campo1 = Format6(snpWork!cdEmpresa.Value, "000", 0, 0)
                    locEmpresas(UBound(locEmpresas)).campo2 = snpWork!naEmpresa.Value
                    locEmpresas(UBound(locEmpresas)).campo3 = AbreDatabaseEmpresa()


                    If locEmpresas(UBound(locEmpresas)).campo2 <> "" Then
                        funEmpresasAgrupadas = True
                    End If

                End If
                snpWork.MoveNext()
            Loop
            snpWork.Close()
            ' Jumps past the fallback below, which is only for an empty result.
            GoTo ExitFunction
        End If
        ' With no rows, the array gets just slot 1, holding only the current company's padded
        ' code, and the function returns False.
        ReDim locEmpresas(0)

        ReDim Preserve locEmpresas(UBound(locEmpresas) + 1)
        locEmpresas(UBound(locEmpresas)).campo1 = Format6(glbCdEmpresa, "000", 0, 0)
        Exit Function

ExitFunction:

    End Function

    ''' <summary>
    ''' Returns a message only for three cases: a company missing from RolEmpresas, a version
    ''' mismatch, or a reference date mismatch. It returns "" both when every check passes and when
    ''' a query or connection fails partway.
    ''' </summary>
    Private Function AbreDatabaseEmpresa() As String

        Dim sSQL As String
        Dim iVersao As Integer
        Dim snp As DAORecordset

        sSQL = "select * from RolEmpresas where CdEmpresa =" & locCdEmpresa
        AbreDatabaseEmpresa = ""

        ' The roll of companies is read from the global database, not the company database.
        If Not supCreateRecordset(sSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.TipoSnapShot, glbPlataforma, snp) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If snp.EOF Then
            AbreDatabaseEmpresa = "Acesso negado, esta empresa não está no Rol de Empresas"
            snp.Close()
        Else
            snp.Close()
            Err.Number = 0
            ' From here to the end of the method, runtime errors are skipped and the next line
            ' runs, including errors from the folder calls.
            On Error Resume Next

            If Dir6(glbPathDatabase & _
                    If(VB.Right(CStr(locCdEmpresa), 1) = "\", "", "\") & _
                    Format6(locCdEmpresa, "0000", 0, 0), _
                    vbDirectory) = "" Then
                ' The company folder name uses four digits, so company 7 gets the folder 0007
                ' under glbPathDatabase.
                MkDir(glbPathDatabase & _
                      If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & _
                      Format6(locCdEmpresa, "0000", 0, 0))
            End If

            ' Makes the company folder the current directory.
            ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") & _
                  Format6(locCdEmpresa, "0000", 0, 0))
            glbItemSelect = TraduzBancoDadosINI(locCdEmpresa, "")
            ' The name from TraduzBancoDadosINI is compared in upper case against the server's
            ' database list. Apostrophes are doubled so the name stays inside the SQL literal.
            glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & VB.Replace(VB.UCase(CStr(glbItemSelect)), "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.TipoSnapShot, glbPlataforma) Then
                Exit Function
            End If
            ' A database missing from the server ends the checks with an empty result.
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                LocDataBaseEmpresa.Close()
                Exit Function
            End If

            glbSnapShot.Close()

            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
            ' The ODBC connection opened here is the one the version and date checks below query
            ' through.
            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) = False Then
                Exit Function
            End If

            ' In DAO, a QueryTimeout of 0 lets queries on this connection run without a time
            ' limit.
            LocDataBaseEmpresaODBC.QueryTimeout = 0
            iVersao = RetornaVersao()


            ' The version read from the company database must equal the fixed number in the code;
            ' otherwise the message reports both the company and the version that was read.
            If iVersao <> 5220100 Then
                AbreDatabaseEmpresa = "Versão Empresa " & locCdEmpresa & " <> Empresa Geração Versão = " & iVersao
                Exit Function
            End If

            sSQL = "SELECT TOP 1 DtFolha FROM Empresa"

            If Not supCreateRecordset(sSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
            ' The company's payroll date, from the first row of Empresa, must match the reference
            ' date glbDtRef.
            If glbSnapShot![dtFolha].Value <> glbDtRef Then
                AbreDatabaseEmpresa = "Data de Competência não é igual"
                glbSnapShot.Close()
                Exit Function
            End If

            glbSnapShot.Close()
        End If


    End Function



    ''' <summary>
    ''' Clears SYSALIAAgrupada once, then fills it from every company in locEmpresas. The global
    ''' company connections are switched to each company in turn. Every exit goes through ExitSub,
    ''' which puts them back, so keep GoTo ExitSub rather than Exit Sub.
    ''' </summary>
    Private Sub processaFuncionariosEmpresaAgrupadaSYSALIA()
        Dim nomeArquivoWork As String = ""

        ' Saves the main connections so that ExitSub can put them back after the loop has replaced
        ' them.
        LocDataBaseEmpresaODBCPrinc = glbDatabaseEmpresaODBC
        LocDataBaseEmpresaPrinc = glbDataBaseEmpresa

        'Apagar os dados da tabela Agrupada
        glbSQL = "DELETE from SYSALIAAgrupada"
        ' The result of the delete is ignored, and processing goes on either way.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoOutroBD, glbPlataforma) Then

        End If
        ' Starts at 1 because slot 0 of locEmpresas is never filled; entries with no code are
        ' skipped.
        For locY = 1 To UBound(locEmpresas)

            If locEmpresas(locY).campo1 <> "" Then

                ' An empty result lets the company be processed; any other text is shown as a
                ' warning and ends the whole run.
                glbItemSelect = Abre_EmpresaSYSALIA(locEmpresas(locY).campo1)
                If glbItemSelect = "" Then
                    locContador = 0
                    pnlAviso.FloodPercent = 0
                    locContador = 0
                    pnlAviso.FloodShowPct = True
                    pnlAviso.FloodType = Threed.Constants_FloodType.ftLeftRight
                    pnlAviso.Visible = True
                    cmdCancelaProcesso.Visible = True

                    pnlAviso.FloodColor = Color.Blue
                    pnlAviso.ForeColor = Color.Blue
                    pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)

                    ' Points the globals at this company's connection, so the queries and helpers
                    ' below read this company's data.
                    glbDataBaseEmpresa = LocDataBaseEmpresa
                    glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC
                    LocEmpresa = funRetornaDadosEmpresa(True, False)
                    LocInscricao = funRetornaDadosEmpresa(False, True)

                    locContador = 0
                    nomeArquivoWork = "Funcionario"

                    ' A work table is built when the selection ends in a month other than the
                    ' reference month, or when either the inCedencia or inFuncao flag is set. Its
                    ' name comes from the current timer value.
                    If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                        nomeArquivoWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                        Call subTabWorkFuncionarioCriacao(nomeArquivoWork, dadosSelecaoFuncionario, False, False, False)
                    End If

                    glbSQL = "SELECT Funcionario.*, Pessoa.*, Pessoa.cdpessoa as Pessoa "
                    glbSQL &= " FROM Funcionario, Pessoa , VinculoEmpregaticio "

                    glbSQL &= " WHERE funcionario.cdPessoa = Pessoa.cdPessoa "

                    glbSQL &= " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"

                    ' Only employees whose tpINSS is E, T or 2 are selected.
                    glbSQL &= " and (tpINSS = 'E' Or tpINSS = 'T' or tpINSS = '2')"

                    glbSQL &= funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

                    glbSQL &= " ORDER BY "

                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        glbSQL &= " NmFuncionario, cdmatricula, SqContrato"
                    Else
                        glbSQL &= " cdmatricula, SqContrato "
                    End If

                    If nomeArquivoWork <> "Funcionario" Then
                        ' Only runs when a work table was created, passing that table's name to
                        ' subTabWorkFuncionarioSubstituicao along with the query.
                        glbSQL = subTabWorkFuncionarioSubstituicao(nomeArquivoWork, glbSQL)
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma, snpFuncionario) Then
                        GoTo ExitSub
                    End If

                    If snpFuncionario.RecordCount > 0 Then
                        ' Sets the share of the progress bar per employee; with 200 employees each
                        ' one adds 0.5, so the bar shows 50 after 100.
                        locPercentual = 100 / snpFuncionario.RecordCount
                    Else
                        locPercentual = 0
                    End If

                    cmdCancelaProcesso.Visible = True

                    Do While snpFuncionario.EOF = False
                        ' DoEvents6 lets a click on the cancel button run, and that click is what
                        ' sets locCancelaProcesso.
                        DoEvents6()
                        If locCancelaProcesso Then
                            GoTo ExitSub
                        End If

                        ' Looks up the latest history for this contract in the fund held in
                        ' LocFundoPrevidencia, newest dtInicio first, and only the first row is
                        ' read.
                        glbSQL = "Select * from HistoricoFundoPrevidencia where (cdMatricula = " & snpFuncionario!cdMatricula.Value
                        glbSQL &= " and sqContrato = " & snpFuncionario!sqContrato.Value & ")"


                        glbSQL &= " and cdFundoPrevidencia = " & LocFundoPrevidencia
                        glbSQL &= " and cdFundoPrevidencia <> 0 "

                        ' When the box is checked, only histories with no registration number are
                        ' kept; when unchecked, only those with one.
                        If chkGeraSemMatricula.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                            glbSQL &= " and nrInscricaoFundoPrev <> 0 "
                        Else
                            glbSQL &= " and nrInscricaoFundoPrev = 0 "
                        End If

                        glbSQL &= " order by dtInicio DESC"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma, snpHistorico) Then
                            ' A failed history query only skips this employee, unlike the address
                            ' query below, which ends the run.
                            GoTo ProximoFuncionario
                        End If

                        If snpHistorico.EOF Then
                            'Não deve processar o funcionario
                            GoTo ProximoFuncionario

                        End If

                        ' A null dtFim keeps the employee. Both dates are formatted as yyyy/mm/dd
                        ' so that text order matches date order. The movement month is taken as
                        ' its first day, so a history that ended in any earlier month is skipped.
                        If IsNull(snpHistorico!dtFim.Value) = False Then
                            If Format6(snpHistorico!dtFim.Value, "yyyy/mm/dd", 0, 0) < Format6("01/" & mskDtMov.FormattedText, "yyyy/mm/dd", 0, 0) Then
                                'Nao deve processar o funcionario por que foi incluido numa Empresa antes da Empresa Agrupada
                                GoTo ProximoFuncionario
                            End If
                        End If

                        BuscaValores(snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value, snpFuncionario!CdMatriculaSupl.Value, snpFuncionario!sqContratoSupl.Value, "01/" & mskDtMov.FormattedText, snpFuncionario!dtRescisao.Value, snpFuncionario!dtfimMovtoSupl.Value, 0)

                        ' locvlBaseEmpresa is checked right after BuscaValores; employees with a
                        ' zero or negative base are skipped.
                        If locvlBaseEmpresa <= 0 Then
                            GoTo ProximoFuncionario
                        End If

                        ' These defaults are written when neither the person's address nor the
                        ' street tables give a value.
                        locEndereco = ""
                        locCep = "0"
                        glbSQL = "Select * from EnderecoPessoa where cdPessoa =" & snpFuncionario!Pessoa.Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot,
                                                  glbPlataforma, snpEndereco) Then
                            GoTo ExitSub
                        End If

                        ' The person's own address, first row only, takes precedence. Otherwise
                        ' the street name comes from Logradouro, the CEP from the matching
                        ' PosicaoLogradouro segment, and the street type name is placed in front.
                        If snpEndereco.EOF = False Then
                            locEndereco = snpEndereco!dsEndereco.Value
                            locCep = snpEndereco!cdCep.Value

                        Else

                            glbSQL = "SELECT * FROM Logradouro "
                            glbSQL &= " where cdPais = " & snpFuncionario!cdPais.Value
                            glbSQL &= " and cdUf = " & snpFuncionario!cdUF.Value
                            glbSQL &= " and cdMunicipio = " & snpFuncionario!cdMunicipio.Value
                            glbSQL &= " and cdLogradouro = " & snpFuncionario!cdLogradouro.Value

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma) Then

                                If glbSnapShot.EOF = False Then
                                    locEndereco = glbSnapShot!NaLogradouro.Value
                                End If
                                glbSnapShot.Close()

                            End If

                            glbSQL = "SELECT * FROM PosicaoLogradouro "
                            glbSQL &= " where cdPais = " & snpFuncionario!cdPais.Value
                            glbSQL &= " and cdUf = " & snpFuncionario!cdUF.Value
                            glbSQL &= " and cdMunicipio = " & snpFuncionario!cdMunicipio.Value
                            glbSQL &= " and cdLogradouro = " & snpFuncionario!cdLogradouro.Value
                            glbSQL &= " and nrSegmento = " & snpFuncionario!nrSegmento.Value

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapShot, glbPlataforma) Then

                                If glbSnapShot.EOF = False Then
                                    locCep = glbSnapShot!cdCep.Value
                                    glbSQL = "SELECT * FROM TipoLogradouro "
                                    glbSQL &= " where cdTipoLogradouro = " & glbSnapShot!cdTipoLogradouro.Value
                                    ' glbSnapShot is closed here because the next
                                    ' supCreateRecordset call refills it.
                                    glbSnapShot.Close()
                                    ' Street types are read from the global database, not the
                                    ' company one.
                                    If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.TipoSnapShot, glbPlataforma) Then

                                        If glbSnapShot.EOF = False Then
                                            locEndereco = glbSnapShot!NaTipoLogradouro.Value & " " & locEndereco
                                        End If

                                        glbSnapShot.Close()

                                    End If

                                End If

                            End If

                        End If

                        If snpFuncionario!nrEndereco.Value > 0 Then

                            ' A positive house number is appended after a comma, so a house number
                            ' of 120 adds ",120".
                            locEndereco &= "," & snpFuncionario!nrEndereco.Value

                        End If

                        ' Runs once for each employee that passed every filter; a skipped employee
                        ' jumps past it to ProximoFuncionario.
                        subAtualizaTabelaEmpresaAgrupadas()

ProximoFuncionario:
                        ' Skipped employees also count toward progress, so the bar still reaches
                        ' the end.
                        locContador += 1

                        'Atualiza percentual de término
                        pnlAviso.FloodPercent = locContador * locPercentual

                        'Muda cor pra demonstrar quanto já está pronto
                        If locContador > snpFuncionario.RecordCount / 2 Then
                            pnlAviso.ForeColor = VB6Support.FromOleColor6(&H80FFFF)
                        End If
                        snpFuncionario.MoveNext()

                    Loop

                    If nomeArquivoWork <> "Funcionario" Then
                        glbSQL = "Drop Table " & nomeArquivoWork
                        ' A failed drop of the work table is ignored.
                        If supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then

                        End If

                    End If
                Else
                    supSMsgBox(glbItemSelect, vbExclamation)
                    GoTo ExitSub
                End If

            End If

        Next

ExitSub:

        ' Every path out of the loop reaches this point, restoring the main company connections
        ' saved at the start.
        glbDataBaseEmpresa = LocDataBaseEmpresaPrinc
        glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBCPrinc

    End Sub

End Class
