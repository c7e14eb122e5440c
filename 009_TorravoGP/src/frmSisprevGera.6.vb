' Writes four semicolon-delimited export files: DEPENDENTES, PRIVADO, PUBLICO and GRATIFICACOES.
' Each one opens its file with FunAbreArquivo, queries through supCreateRecordset, builds each
' line in the shared glfRegistro, calls SubTiraEnter, prints the line and bumps glfTotalReg for
' the pnlAviso caption. The three employee-driven generators pick the same source: Funcionario, or
' a temporary Work table built from the selection and dropped after the loop. Each returns a Short
' that is 0 on any failed step and -1 (True) on completion, and reads glfCancela only after the
' loop. glfNroArquivo, glfTabelaWork, glbSQL and glfRegistro are overwritten by every call, so one
' generator must finish before the next starts.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSisprevGera
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Writes one line per Dependente row of each selected employee, returning -1 when the run
    ''' completes with glfCancela unset and 0 otherwise.
    ''' </summary>
    Private Function FunGeraDependentes() As Short
        Dim rst As VBLibrary.DAORecordset
        Dim rstDependente As VBLibrary.DAORecordset
        Dim inSalarioFamilia As String
        Dim inIRRF As String
        Dim dtAdmissao As String
        Dim cdGrau As Short

        pnlAviso.Caption = "Aguarde... Gerando Dependentes "

        ' Starting at 0 makes every early Exit Function report failure.
        FunGeraDependentes = 0

        inSalarioFamilia = ""
        inIRRF = ""

        glfNroArquivo = FunAbreArquivo("DEPENDENTES")

        ' FunAbreArquivo reports failure as -1; no work table exists yet, so leaving here needs no
        ' cleanup.
        If CShort(glfNroArquivo) = -1 Then
            Exit Function
        End If

        glfTabelaWork = "Funcionario"
        ' A work table is needed when the selection's month differs from glbDtRef, or when
        ' inCedencia or inFuncao is set. The dates are compared as mm/yyyy, so dtAte 15/03 and
        ' glbDtRef 01/03 of the same year still read Funcionario directly.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table is named Work plus Timer6 padded to six digits, e.g. 4529 gives
            ' Work004529.
            glfTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            modGPLIB.subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Both tables carry CdPessoa; the alias Pessoa keeps the person code reachable under its
        ' own column name. funSQLSelecao then appends the selection clause.
        glbSQL = "SELECT Pessoa.*" & ", Pessoa.CdPessoa AS Pessoa" & ", Funcionario.*"
        glbSQL += " FROM Pessoa"
        glbSQL += " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL += funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        ' Only when a work table was created is the finished SQL passed through
        ' subTabWorkFuncionarioSubstituicao with that table name.
        If glfTabelaWork <> "Funcionario" Then
            glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
        End If

        ' Not of the result equals 0 only when supCreateRecordset returns True or -1. On any other
        ' result nothing below runs and the function returns 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rst)) = 0 Then

            ' An empty selection skips the loop but still reaches the steps after it, so it
            ' returns -1 with an empty file.
            If rst.RecordCount > 0 Then

                rst.MoveFirst()
                Do While Not rst.EOF
                    glbSQL = "SELECT * FROM Dependente WHERE CdPessoa = " & rst.Item("cdPessoa").Value
                    ' A failed dependent query returns 0 at once, and the remaining employees are
                    ' not processed.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rstDependente)) = 0 Then
                        Do While Not rstDependente.EOF
                            cdGrau = FunRetornaDeParaGrauDependencia(rstDependente.Item("cdGrauDependencia").Value)
                            ' inSalarioFamilia is looked up per dependent from the contract keys
                            ' plus the dependent keys. inIRRF below uses only the contract keys,
                            ' so it is identical for every dependent of one employee.
                            inSalarioFamilia = FunPossuiSalarioFamilia(rst.Item("cdMatricula").Value, rst.Item("sqContrato").Value, rstDependente.Item("cdPessoa").Value, rstDependente.Item("CdDependente").Value)
                            ' dtInicioRelacao is formatted dd/mm/yyyy, e.g. 5 March 2010 becomes
                            ' 05/03/2010, and fills both the fifth and the last field.
                            dtAdmissao = VB6Methods.Format6(rstDependente.Item("dtInicioRelacao").Value, "dd/mm/yyyy", 0, 0)
                            inIRRF = FunPossuiIRRF(rst.Item("cdMatricula").Value, rst.Item("sqContrato").Value)
                            ' Eleven fields plus a trailing semicolon: CdPessoaDependente, the
                            ' employee's cdPessoa, cdGrau, inSalarioFamilia, the date, four empty
                            ' fields, inIRRF and the date again.
                            glfRegistro = rstDependente.Item("CdPessoaDependente").Value
                            glfRegistro &= ";" & rst.Item("cdPessoa").Value
                            glfRegistro += ";" & cdGrau
                            glfRegistro += ";" & inSalarioFamilia
                            glfRegistro += ";" & dtAdmissao
                            glfRegistro += ";" & ""
                            glfRegistro += ";" & ""
                            glfRegistro += ";" & ""
                            glfRegistro += ";" & ""
                            glfRegistro += ";" & inIRRF
                            glfRegistro += ";" & dtAdmissao & ";"
                            ' SubTiraEnter runs once the line is complete and before printing, so
                            ' whatever it does to shared state sees the whole record.
                            SubTiraEnter()
                            VB6FileMethods.FilePrintLine6(CInt(glfNroArquivo), glfRegistro)
                            ' The counter only feeds the caption; here it is reset once the file
                            ' closes.
                            glfTotalReg = glfTotalReg + 1
                            pnlAviso.Caption = "Aguarde... Gerando Dependentes " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                            rstDependente.MoveNext()
                        Loop
                    Else
                        Exit Function
                    End If
                    rst.MoveNext()
                Loop
            End If
            ' The work table is dropped before the file closes, and only when one was created.
            If glfTabelaWork <> "Funcionario" Then
                modGPLIB.subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If
            VB6FileMethods.FileClose6(CInt(glfNroArquivo))
            glfTotalReg = 0
            ' Assigning True to a Short stores -1, so callers see -1 for a completed run and 0 for
            ' cancellation or failure.
            If Not glfCancela Then
                FunGeraDependentes = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Writes PRIVADO lines from a person's HistoricoTempoServico rows, gated by the flag on the
    ''' employee's contract history.
    ''' </summary>
    Private Function FunGeraPrivado() As Short
        Dim rst As VBLibrary.DAORecordset
        Dim rsHistorico As VBLibrary.DAORecordset
        Dim rsHistoricoOutra As VBLibrary.DAORecordset

        Dim strCargo As String

        pnlAviso.Caption = "Aguarde... Gerando Privado "

        FunGeraPrivado = 0

        glfNroArquivo = FunAbreArquivo("PRIVADO")
        If CShort(glfNroArquivo) = -1 Then
            Exit Function
        End If

        ' Uses the same work-table choice and base query as FunGeraDependentes.
        glfTabelaWork = "Funcionario"
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            glfTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            modGPLIB.subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT Pessoa.*" & ", Pessoa.CdPessoa AS Pessoa" & ", Funcionario.*"
        glbSQL += " FROM Pessoa"
        glbSQL += " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL += funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        If glfTabelaWork <> "Funcionario" Then
            glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
        End If

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rst)) = 0 Then

            If rst.RecordCount > 0 Then
                rst.MoveFirst()
                Do While Not rst.EOF
                    ' Contract history is read by the employee's matricula. Only rows with
                    ' inTempoServico equal to -1 trigger the second lookup, and any other value
                    ' skips the row.
                    glbSQL = "SELECT * FROM HistoricoTempoServicoContr WHERE CdMatricula = " & rst.Item("cdMatricula").Value
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rsHistorico)) = 0 Then
                        Do While Not rsHistorico.EOF
                            If rsHistorico.Item("inTempoServico").Value = -1 Then

                                ' This query depends only on the person, with CdMatricula = 0, not
                                ' on the current contract row. Two flagged contract rows therefore
                                ' write the same lines twice.
                                glbSQL = "SELECT * FROM HistoricoTempoServico WHERE CdMatricula = 0 AND CdPessoa = " & rst.Item("cdPessoa").Value
                                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rsHistoricoOutra)) = 0 Then
                                    Do While Not rsHistoricoOutra.EOF
                                        ' FunRetornaDeParaPuBlicoPrivado maps CdTipoEmpresa to a
                                        ' code. "I" selects this file and FunGeraPublico keeps
                                        ' "U", so rows with any other code reach neither file.
                                        If FunRetornaDeParaPuBlicoPrivado(rsHistoricoOutra.Item("CdTipoEmpresa").Value) = "I" Then
                                            ' The cargo comes from the employee's cdCargo, so all
                                            ' lines of one employee carry the same value.
                                            strCargo = FunRetornaDeParaCargoProfessor(rst.Item("cdCargo").Value)
                                            ' Five fields: cdPessoa twice, dtDe and DtAte as
                                            ' stored (not reformatted like the dependent dates)
                                            ' and the cargo. There is no trailing semicolon,
                                            ' unlike DEPENDENTES and GRATIFICACOES.
                                            glfRegistro = rst.Item("cdPessoa").Value
                                            glfRegistro &= ";" & rst.Item("cdPessoa").Value
                                            glfRegistro &= ";" & rsHistoricoOutra.Item("dtDe").Value
                                            glfRegistro &= ";" & rsHistoricoOutra.Item("DtAte").Value
                                            glfRegistro += ";" & strCargo
                                            SubTiraEnter()

                                            VB6FileMethods.FilePrintLine6(CInt(glfNroArquivo), glfRegistro)
                                            glfTotalReg = glfTotalReg + 1
                                            pnlAviso.Caption = "Aguarde... Gerando Privado " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                                        End If
                                        rsHistoricoOutra.MoveNext()
                                    Loop
                                Else
                                    ' A failed query at either nesting level returns 0
                                    ' immediately.
                                    Exit Function
                                End If
                            End If
                            rsHistorico.MoveNext()
                        Loop
                    Else
                        Exit Function
                    End If

                    rst.MoveNext()

                Loop
            End If

            ' The order here is: drop the work table, close the file, then set the result.
            If glfTabelaWork <> "Funcionario" Then
                modGPLIB.subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If

            VB6FileMethods.FileClose6(CInt(glfNroArquivo))
            If Not glfCancela Then
                FunGeraPrivado = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Same flow as FunGeraPrivado but keeps company code "U". Its parameter shadows the
    ''' dadosSelecaoFuncionario the other generators read, so the caller supplies this selection.
    ''' </summary>
    Private Function FunGeraPublico(ByVal dadosSelecaoFuncionario As Seleciona) As Short
        Dim rst As VBLibrary.DAORecordset
        Dim rsHistorico As VBLibrary.DAORecordset
        Dim rsHistoricoOutra As VBLibrary.DAORecordset
        Dim strCargo As String


        pnlAviso.Caption = "Aguarde... Gerando Público "

        FunGeraPublico = 0

        glfNroArquivo = FunAbreArquivo("PUBLICO")
        If CShort(glfNroArquivo) = -1 Then
            Exit Function
        End If

        glfTabelaWork = "Funcionario"
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            glfTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            modGPLIB.subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT Pessoa.*" & ", Pessoa.CdPessoa AS Pessoa" & ", Funcionario.*"
        glbSQL += " FROM Pessoa"
        glbSQL += " INNER JOIN Funcionario ON (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL += funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

        If glfTabelaWork <> "Funcionario" Then
            glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(glfTabelaWork, glbSQL)
        End If

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rst)) = 0 Then

            If rst.RecordCount > 0 Then

                rst.MoveFirst()
                Do While Not rst.EOF
                    glbSQL = "SELECT * FROM HistoricoTempoServicoContr WHERE CdMatricula = " & rst.Item("cdMatricula").Value
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rsHistorico)) = 0 Then
                        Do While Not rsHistorico.EOF
                            If rsHistorico.Item("inTempoServico").Value = -1 Then

                                glbSQL = "SELECT * FROM HistoricoTempoServico WHERE CdMatricula = 0 AND CdPessoa = " & rst.Item("cdPessoa").Value
                                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rsHistoricoOutra)) = 0 Then
                                    Do While Not rsHistoricoOutra.EOF
                                        ' Only "U" passes here, the counterpart of the "I" test in
                                        ' FunGeraPrivado.
                                        If FunRetornaDeParaPuBlicoPrivado(rsHistoricoOutra.Item("CdTipoEmpresa").Value) = "U" Then

                                            strCargo = FunRetornaDeParaCargoProfessor(rst.Item("cdCargo").Value)
                                            'Linha 1 
                                            glfRegistro = rst.Item("cdPessoa").Value
                                            glfRegistro &= ";" & rst.Item("cdPessoa").Value
                                            glfRegistro &= ";" & rsHistoricoOutra.Item("dtDe").Value
                                            glfRegistro &= ";" & rsHistoricoOutra.Item("DtAte").Value
                                            glfRegistro += ";" & strCargo
                                            SubTiraEnter()

                                            VB6FileMethods.FilePrintLine6(CInt(glfNroArquivo), glfRegistro)
                                            glfTotalReg = glfTotalReg + 1
                                            pnlAviso.Caption = "Aguarde... Gerando Público " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                                        End If
                                        rsHistoricoOutra.MoveNext()
                                    Loop
                                Else
                                    Exit Function
                                End If
                            End If
                            rsHistorico.MoveNext()
                        Loop
                    Else
                        Exit Function
                    End If

                    rst.MoveNext()
                Loop
            End If

            ' Here the file closes and the result is set before the work table is dropped.
            ' glfCancela changes only the result, not the cleanup.
            VB6FileMethods.FileClose6(CInt(glfNroArquivo))

            If Not glfCancela Then
                FunGeraPublico = True
            End If

            If glfTabelaWork <> "Funcionario" Then
                modGPLIB.subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If

            ' The counter is reset only after the work table is dropped.
            glfTotalReg = 0
        End If
    End Function

    ''' <summary>
    ''' Writes one line per configured verba that FunVerificaVerbaNaFichaFinanceira confirms. It
    ''' uses no employee selection and no work table.
    ''' </summary>
    Private Function FunGeraGratificacoes() As Short
        Dim rstVerbas As VBLibrary.DAORecordset
        Dim strVerba As String
        Dim strTempoServico As String
        Dim strRemuneracao As String
        Dim strIRRF As String
        Dim strProporciona As String

        pnlAviso.Caption = "Aguarde... Gerando Gratificações "

        FunGeraGratificacoes = 0

        glfNroArquivo = FunAbreArquivo("GRATIFICACOES")
        If CShort(glfNroArquivo) = -1 Then
            Exit Function
        End If

        ' Every SisprevVerbasGratificacoes row is read, with no filter.
        glbSQL = "SELECT * FROM SisprevVerbasGratificacoes"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rstVerbas)) = 0 Then
            If rstVerbas.RecordCount > 0 Then
                rstVerbas.MoveFirst()
                Do While Not rstVerbas.EOF
                    ' Unconfirmed verbas are skipped without a line or a count.
                    If FunVerificaVerbaNaFichaFinanceira(rstVerbas.Item("cdverba").Value) = True Then
                        ' Each Id column maps 0 to N and any other value to S. The variables do
                        ' not follow the columns: strTempoServico comes from
                        ' IdCompoeRendimentoBruto and strIRRF from IdRemuneracaoCargoEfetivo.
                        If rstVerbas.Item("IdCompoeRendimentoBruto").Value = 0 Then
                            strTempoServico = "N"
                        Else
                            strTempoServico = "S"
                        End If

                        If rstVerbas.Item("IdCompoeRemuneracaoContribuicao").Value = 0 Then
                            strRemuneracao = "N"
                        Else
                            strRemuneracao = "S"
                        End If

                        If rstVerbas.Item("IdRemuneracaoCargoEfetivo").Value = 0 Then
                            strIRRF = "N"
                        Else
                            strIRRF = "S"
                        End If

                        If rstVerbas.Item("IdNaoProporcionaliza").Value = 0 Then
                            strProporciona = "N"
                        Else
                            strProporciona = "S"
                        End If


                        ' Procuraverba is called with the verba code and an empty second argument.
                        strVerba = Procuraverba(rstVerbas.Item("cdverba").Value, "")

                        'Linha 1 
                        glfRegistro = rstVerbas.Item("cdverba").Value
                        ' The text from Procuraverba passes through FunTiraAcentuacao and is then
                        ' upper-cased for the second field.
                        glfRegistro &= ";" & UCase(FunTiraAcentuacao(strVerba))
                        ' The third field is always empty. The four flags follow in column order,
                        ' e.g. values 1, 0, 0, 1 end the line with ;;S;N;N;S;.
                        glfRegistro += ";" & ""
                        glfRegistro += ";" & strTempoServico
                        glfRegistro += ";" & strRemuneracao
                        glfRegistro += ";" & strIRRF
                        glfRegistro += ";" & strProporciona & ";"
                        SubTiraEnter()
                        VB6FileMethods.FilePrintLine6(CInt(glfNroArquivo), glfRegistro)
                        glfTotalReg = glfTotalReg + 1
                        pnlAviso.Caption = "Aguarde... Gerando Gratificações " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                    End If
                    rstVerbas.MoveNext()
                Loop
            End If

            ' The recordset is closed before the file. The result is -1 only if glfCancela is
            ' unset.
            rstVerbas.Close()

            VB6FileMethods.FileClose6(CInt(glfNroArquivo))

            If Not glfCancela Then
                FunGeraGratificacoes = True
            End If
        End If
    End Function
End Class
