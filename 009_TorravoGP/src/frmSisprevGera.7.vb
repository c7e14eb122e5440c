' Builds semicolon-separated export files for a set of selected employees, with one function per
' file: gratifications, remunerations and bank details. Each generator opens its file with
' FunAbreArquivo and chooses either the Funcionario table or a temporary work table, depending on
' the selection. It then reads every selected Pessoa/Funcionario row and, for each one, looks up
' FichaFinanceira entries with TpCalculo 9 within the month range typed in mskdtDe and MskDtAte.
' The generators share the form's global fields: glbSQL, glbSnapShot, glfRegistro, glfNroArquivo,
' glfTotalReg and glfTabelaWork. A call must therefore finish before the next one starts.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Torravo.VBLibrary
Imports Torravo.SULibrary
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modSELECAO
Imports System.Object
Partial Friend Class frmSisprevGera
    Inherits frmBase

    ''' <summary>
    ''' Writes one line for each selected employee and each gratification verba with a positive
    ''' value. It returns True (as Short, -1) only when the file opened and glfCancela is not set,
    ''' and 0 otherwise.
    ''' </summary>
    Private Function FunGeraGratificacoesSegurados() As Short
        Dim SSDDeclare As DAORecordset
        pnlAviso.Caption = "Aguarde... Gerando Gratificações Segurados"
        FunGeraGratificacoesSegurados = False
        ' FunAbreArquivo returns -1 when the file cannot be opened. In that case nothing else runs
        ' and the function returns 0.
        glfNroArquivo = FunAbreArquivo("SEGGRATIF")
        If glfNroArquivo <> -1 Then
            glfTabelaWork = "Funcionario"
            ' -------------------------------------------------
            ' VERIFICA SE TEM DATABASE/TABELA WORK PARA CRIAR
            ' -------------------------------------------------

            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The work table name is "Work" followed by the Timer6 value formatted to six
                ' digits. A temporary table is used only when the selection's end month differs
                ' from glbDtRef's month, or when the cedência or função filters are set.
                glfTabelaWork = "Work" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If
            ' The selection SQL is built against glfTabelaWork. When a work table is in use,
            ' subTabWorkFuncionarioSubstituicao rewrites the finished statement so that it points
            ' at that table.
            glbSQL = "SELECT Pessoa.*, Pessoa.CdPessoa AS Pessoa, Funcionario.*"
            glbSQL = glbSQL & " FROM Pessoa"
            glbSQL = glbSQL & " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
            If glfTabelaWork <> "Funcionario" Then
                ' Substitui database/tabela work no SQL
                glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
            End If

            ' ------------------------------------------------------------------------------------
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, SSDDeclare) Then
                Exit Function
            End If
            ' An empty selection skips straight to cleanup. The file is still closed and the
            ' function can still return True.
            If SSDDeclare.RecordCount > 0 Then
                SSDDeclare.MoveFirst()
                Dim glbValor As Double
                While Not SSDDeclare.EOF
                    ' The verba list is reopened for each employee. The call without an output
                    ' recordset leaves its rows in glbSnapShot, which the inner loop reads from
                    ' the first row.
                    glbSQL = "SELECT * FROM SisprevVerbasGratificacoes"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma) Then
                        Exit Function
                    End If
                    While Not glbSnapShot.EOF
                        ' The value comes from FunRetornaValorFichaFinanceira. InValor "I" selects
                        ' VlIntegral, and any other value selects VlMensal. Zero or negative
                        ' values produce no line.
                        glbValor = FunRetornaValorFichaFinanceira(SSDDeclare("cdMatricula").Value, SSDDeclare("sqContrato").Value, glbSnapShot("cdverba").Value, glbSnapShot("InValor").Value)
                        If glbValor > 0 Then
                            glfRegistro = glbSnapShot("cdverba").Value
                            glfRegistro &= ";" & SSDDeclare("cdPessoa").Value
                            ' The line layout is verba;cdPessoa;value; with the value passed
                            ' through TruncaDecimal to two places and a trailing semicolon.
                            ' SubTiraEnter runs on the finished line before it is printed.
                            glfRegistro &= ";" & TruncaDecimal(glbValor, 2) & ";"
                            SubTiraEnter()
                            VB6FileMethods.FilePrintLine6(glfNroArquivo, glfRegistro)
                            glfTotalReg += 1
                            ' glfTotalReg is not reset here, so the counter continues from any
                            ' earlier value. For example, 7 shows as 00007 in the status caption.
                            pnlAviso.Caption = "Aguarde... Gerando Gratificações Segurados " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                        End If
                        glbSnapShot.MoveNext()
                    End While
                    SSDDeclare.MoveNext()
                End While
                ' glbSnapShot is closed once, after the last employee. Only the recordset opened
                ' in the final pass is still open at that point.
                glbSnapShot.Close()
            End If

            ' The file is closed before the result is set, and the work table is dropped before
            ' SSDDeclare is closed.
            VB6FileMethods.FileClose6(glfNroArquivo)
            ' -------------------------------------------------
            ' EXECUTA A DELEÇÃO DA DATABASE/TABELA WORK (SE HOUVER)
            ' -------------------------------------------------
            If Not glfCancela Then
                FunGeraGratificacoesSegurados = True
            End If
            If glfTabelaWork <> "Funcionario" Then
                ' Exclui database/tabela work
                subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If
            SSDDeclare.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes one line per employee: the signed sum of the remuneration verbas in the period,
    ''' provided that sum is positive. The return rules match the gratifications generator.
    ''' </summary>
    Private Function FunGeraRemuneracoes() As Short
        Dim SSDDeclare As DAORecordset
        Dim glbRVTmp As DAORecordset
        Dim glbValor As Double
        ' glbCompetencia holds the DtCompetencia of the last matching FichaFinanceira row. That
        ' date supplies the year and month written on the line.
        Dim glbCompetencia As String = ""
        pnlAviso.Caption = "Aguarde... Gerando Remunerações"
        FunGeraRemuneracoes = False
        glfNroArquivo = FunAbreArquivo("REMUNERACOES")
        If glfNroArquivo <> -1 Then
            glfTabelaWork = "Funcionario"
            '-------------------------------------------------
            ' VERIFICA SE TEM DATABASE/TABELA WORK PARA CRIAR
            '-------------------------------------------------
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                glfTabelaWork = "Work" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If
            glbSQL = "SELECT Pessoa.*, Pessoa.CdPessoa AS Pessoa, Funcionario.*"
            glbSQL = glbSQL & " FROM Pessoa"
            glbSQL = glbSQL & " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
            If glfTabelaWork <> "Funcionario" Then
                ' Substitui database/tabela work no SQL
                glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
            End If
            ' ------------------------------------------------------------------------------------
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, SSDDeclare) Then
                Exit Function
            End If
            If SSDDeclare.RecordCount > 0 Then
                SSDDeclare.MoveFirst()
                While Not SSDDeclare.EOF
                    'BUSCA A VERBA
                    glbSQL = "SELECT * FROM SisprevVerbasRemuneracoes"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma) Then
                        Exit Function
                    End If
                    While Not glbSnapShot.EOF
                        ' One FichaFinanceira query is run per verba for the current employee. The
                        ' key values are concatenated into the SQL directly.
                        glbSQL = "SELECT * FROM FichaFinanceira F WHERE cdMatricula = " & SSDDeclare("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqcontrato = " & SSDDeclare("sqContrato").Value
                        glbSQL = glbSQL & " AND TpCalculo = 9"
                        glbSQL = glbSQL & " AND Cdverba = " & glbSnapShot("cdverba").Value
                        ' The period runs from the first day of the mskdtDe month to the first day
                        ' of the MskDtAte month. Both dates are written month-first between #
                        ' signs, the date-literal form of Jet/Access SQL.
                        glbSQL = glbSQL & " AND dtCompetencia Between #" & VB6Methods.Format6("01/" & mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6("01/" & MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, glbRVTmp) Then
                            Exit Function
                        End If
                        ' Only the first returned row is used. inOperacao "+" adds the value, and
                        ' anything else subtracts it. InValor "I" picks VlIntegral, and any other
                        ' value picks VlMensal.
                        If Not glbRVTmp.EOF Then
                            If glbSnapShot("inOperacao").Value = "+" Then
                                If glbSnapShot("InValor").Value = "I" Then
                                    glbValor += glbRVTmp("VlIntegral").Value
                                Else
                                    glbValor += glbRVTmp("VlMensal").Value
                                End If
                                glbCompetencia = glbRVTmp("DtCompetencia").Value
                            Else
                                If glbSnapShot("InValor").Value = "I" Then
                                    glbValor -= glbRVTmp("VlIntegral").Value
                                Else
                                    glbValor -= glbRVTmp("VlMensal").Value
                                End If
                                glbCompetencia = glbRVTmp("DtCompetencia").Value
                            End If
                        End If
                        glbSnapShot.MoveNext()
                    End While
                    ' For example, a "+" verba with VlMensal 1000 and a "-" verba with VlMensal
                    ' 200 give 800, so a line is written. If the deductions reach or exceed the
                    ' additions, the employee is left out.
                    If glbValor > 0 Then
                        glfRegistro = SSDDeclare("cdPessoa").Value
                        glfRegistro &= ";" & UCase(FunTiraAcentuacao(SSDDeclare("NmPessoa").Value))
                        ' Year and Month convert the stored competence date. They rely on at least
                        ' one matching row having set glbCompetencia, which the positive total
                        ' implies.
                        glfRegistro &= ";" & Year(glbCompetencia)
                        glfRegistro &= ";" & Month(glbCompetencia)
                        glfRegistro &= ";" & TruncaDecimal(glbValor, 2) & ";"
                        SubTiraEnter()
                        VB6FileMethods.FilePrintLine6(glfNroArquivo, glfRegistro)
                        glfTotalReg += 1
                        pnlAviso.Caption = "Aguarde... Gerando Remunerações " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                    End If
                    ' The total is reset here so that each employee's sum starts from zero.
                    glbValor = 0
                    SSDDeclare.MoveNext()
                End While
                glbSnapShot.Close()
            End If

            '-------------------------------------------------
            ' EXECUTA A DELEÇÃO DA DATABASE/TABELA WORK (SE HOUVER)
            '-------------------------------------------------
            If glfTabelaWork <> "Funcionario" Then
                ' Exclui database/tabela work
                subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If
            VB6FileMethods.FileClose6(glfNroArquivo)
            If Not glfCancela Then
                FunGeraRemuneracoes = True
            End If
        End If
    End Function


    ''' <summary>
    ''' Writes at most one bank-details line per selected employee. A line is written only if the
    ''' employee has a FichaFinanceira entry in the period for any verba listed in the Sisprev verba
    ''' tables.
    ''' </summary>
    Private Function FunGeraBancos() As Short
        Dim SSDDeclare As DAORecordset
        Dim rsVerbas As DAORecordset
        Dim glbRVTmp As DAORecordset
        pnlAviso.Caption = "Aguarde... Gerando Bancos"
        FunGeraBancos = False
        glfNroArquivo = FunAbreArquivo("BANCOS")
        If glfNroArquivo <> -1 Then
            glfTabelaWork = "Funcionario"
            ' -------------------------------------------------
            ' VERIFICA SE TEM DATABASE/TABELA WORK PARA CRIAR
            ' -------------------------------------------------

            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                glfTabelaWork = "Work" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If
            glbSQL = "SELECT Pessoa.*, Pessoa.CdPessoa AS Pessoa, Funcionario.*"
            glbSQL = glbSQL & " FROM Pessoa"
            glbSQL = glbSQL & " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
            If glfTabelaWork <> "Funcionario" Then
                ' Substitui database/tabela work no SQL
                glbSQL = subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
            End If
            ' ------------------------------------------------------------------------------------
            Dim x As Short
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, SSDDeclare) Then
                Exit Function
            End If
            If SSDDeclare.RecordCount > 0 Then
                SSDDeclare.MoveFirst()
                While Not SSDDeclare.EOF
                    'BUSCA A VERBA
                    glbSQL = "SELECT RC.cdVerba FROM SisprevVerbasRemuneracaoContrib rc"
                    glbSQL = glbSQL & " UNION SELECT VC.cdVerba FROM SisprevVerbasVencimentoBase VC"
                    glbSQL = glbSQL & " UNION SELECT RB.cdVerba FROM SisprevVerbasRendimentoBruto RB"
                    glbSQL = glbSQL & " UNION SELECT VR.cdVerba FROM SisprevVerbasRemuneracoes VR"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, rsVerbas) Then
                        Exit Function
                    End If
                    While Not rsVerbas.EOF
                        'VERIFICA SE O FUNCIONARIO POSSUI VALOR DAS VERBAS CADASTRADAS NO SISPREV
                        glbSQL = "SELECT * FROM FichaFinanceira F WHERE cdMatricula = " & SSDDeclare("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqcontrato = " & SSDDeclare("sqContrato").Value
                        glbSQL = glbSQL & " AND TpCalculo = 9"
                        glbSQL = glbSQL & " AND Cdverba = " & rsVerbas("cdverba").Value
                        glbSQL = glbSQL & " AND dtCompetencia Between #" & VB6Methods.Format6("01/" & mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6("01/" & MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, glbRVTmp) Then
                            Exit Function
                        End If
                        ' The first verba with an entry in the period triggers the line. Later
                        ' verbas are not checked for this employee.
                        If Not glbRVTmp.EOF Then
                            ' InPagamentoLiquido is mapped to the Sisprev payment type through
                            ' FunRetornaDeParaTipoPagamento, which returns 0 when no mapping row
                            ' exists.
                            x = FunRetornaDeParaTipoPagamento(SSDDeclare("InPagamentoLiquido").Value)
                            glfRegistro = SSDDeclare("cdPessoa").Value
                            glfRegistro &= ";" & CStr(x)
                            glfRegistro &= ";" & SSDDeclare("NrBancoContaCorrente").Value
                            glfRegistro &= ";" & SSDDeclare("NrAgenciaContaCorrente").Value
                            ' The layout is cdPessoa;tipo;banco;agência;;conta;dígito;tipoConta;.
                            ' The fifth field is always empty, and the line ends with a semicolon.
                            glfRegistro &= ";"
                            glfRegistro &= ";" & SSDDeclare("NrContaCorrente").Value
                            glfRegistro &= ";" & SSDDeclare("dgContaCorrente").Value
                            glfRegistro &= ";" & SSDDeclare("CdTipoContaDOCOP").Value
                            glfRegistro &= ";"
                            SubTiraEnter()
                            VB6FileMethods.FilePrintLine6(glfNroArquivo, glfRegistro)
                            glfTotalReg += 1
                            pnlAviso.Caption = "Aguarde... Gerando Bancos " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                            ' Exit While leaves only the verba loop, so processing moves on to the
                            ' next employee.
                            Exit While
                        End If
                        rsVerbas.MoveNext()
                    End While
                    SSDDeclare.MoveNext()
                End While
            End If
            ' -------------------------------------------------
            ' EXECUTA A DELEÇÃO DA DATABASE/TABELA WORK (SE HOUVER)
            ' -------------------------------------------------
            If glfTabelaWork <> "Funcionario" Then
                ' Exclui database/tabela work
                subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If
            VB6FileMethods.FileClose6(glfNroArquivo)
            If Not glfCancela Then
                FunGeraBancos = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks up the payment type that matches a GP payment modality. It returns cdTipoPagamento
    ''' from the first matching row, 0 when there is none, and 0 when the query fails.
    ''' </summary>
    Private Function FunRetornaDeParaTipoPagamento(ByVal PTipoPagamento) As Short
        ' The value is placed between double quotes, and supDuplicaAspas doubles any quote inside
        ' it so the string literal stays intact.
        glbSQL = "SELECT * FROM SisprevTipoPagamentoxModalidadePagamentoGP F WHERE cdModalidadePagamentoGP = """ & supDuplicaAspas(PTipoPagamento) & """"
        Dim rsTipo As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, rsTipo) Then
            Exit Function
        End If
        If Not rsTipo.EOF Then
            FunRetornaDeParaTipoPagamento = rsTipo("cdTipoPagamento").Value
        Else
            FunRetornaDeParaTipoPagamento = 0
        End If
    End Function

    ''' <summary>
    ''' Returns the value of the first FichaFinanceira row with TpCalculo 9 in the form's month
    ''' range for the given matrícula and contrato. The verba filter is read from the current
    ''' glbSnapShot row, so this function must be called while glbSnapShot is positioned on a verba.
    ''' </summary>
    Private Function FunRetornaValorFichaFinanceira(ByVal PMatricula, ByVal PContrato, ByVal PVerba, ByVal PValor) As Double
        glbSQL = "SELECT * FROM FichaFinanceira F WHERE cdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND sqcontrato = " & PContrato
        glbSQL = glbSQL & " AND TpCalculo = 9"
        glbSQL = glbSQL & " AND Cdverba = " & glbSnapShot("cdverba").Value
        glbSQL = glbSQL & " AND dtCompetencia Between #" & VB6Methods.Format6("01/" & mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6("01/" & MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        Dim rsFicha As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, rsFicha) Then
            Exit Function
        End If
        If Not rsFicha.EOF Then
            ' PValor "I" returns VlIntegral, and any other value returns VlMensal. If no row
            ' matches, the result is 0, so callers treat zero as "nothing to export".
            If PValor = "I" Then
                FunRetornaValorFichaFinanceira = rsFicha("VlIntegral").Value
            Else
                FunRetornaValorFichaFinanceira = rsFicha("VlMensal").Value
            End If
        Else
            FunRetornaValorFichaFinanceira = 0
        End If

    End Function

    ''' <summary>
    ''' Filters FichaFinanceira by verba, TpCalculo 9 and the form's month range, across all
    ''' employees. The result is True when the recordset has a row.
    ''' </summary>
    Private Function FunVerificaVerbaNaFichaFinanceira(ByVal PVerba) As Boolean
        glbSQL = "SELECT COUNT(*) FROM FichaFinanceira F WHERE Cdverba = " & PVerba
        glbSQL = glbSQL & " AND TpCalculo = 9"
        glbSQL = glbSQL & " AND dtCompetencia Between #" & VB6Methods.Format6("01/" & mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6("01/" & MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        Dim rsFicha As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma, rsFicha) Then
            Exit Function
        End If
        If Not rsFicha.EOF Then
            FunVerificaVerbaNaFichaFinanceira = True
        Else
            FunVerificaVerbaNaFichaFinanceira = False
        End If
    End Function

    ''' <summary>
    ''' Reads the mapping row for the given GP company type from glbSnapShot. InPulicoPrivada "U"
    ''' returns True and any other value returns False. A failed query returns False.
    ''' </summary>
    Private Function FunVerificaTipoEmpresaPublico(ByVal PTipoEmpresa) As Boolean
        glbSQL = "SELECT * FROM SisprevTipoEmpresaGPPublicaPrivada WHERE CdTipoEmpresaGP = " & PTipoEmpresa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Type_dbOpenDynaset, glbPlataforma) Then
            Exit Function
        End If
        If glbSnapShot("InPulicoPrivada").Value = "U" Then
            FunVerificaTipoEmpresaPublico = True
        Else
            FunVerificaTipoEmpresaPublico = False
        End If
    End Function

End Class
