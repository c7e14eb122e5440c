' Collects payments to external entities within the chosen period and writes one row per payment
' into the work table named by LocTabelaEntidade, for later MANAD output. It first lists any
' entity without cdRegistroTrab and sets loccancela if the user declines to continue. It then
' builds a filtered payment query from the organogram, the selected entities in
' glbSelecaoAutonomo2 and the lotação prefixes. For each row it builds an INSERT, taking CPF from
' HistoricoCedencia and Funcionario/Pessoa for entities whose tpInscricao is not 2, and cargo data
' from CBOCARGO. glbSQL is reused as the buffer for every statement, and errors go to TrataErro.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmMANADGeracao
    Inherits frmBase
    ''' <summary>
    ''' Fills the work table for company pCdEmpresa. Callers should check loccancela afterwards,
    ''' because a declined warning also leaves the method early without inserting anything.
    ''' </summary>
    Private Sub carregaDadosEntidade(ByVal parIncluiTomador As Boolean, ByVal pCdEmpresa As Short)
        Dim snpEntidade As DAORecordset
        Dim snpWorkFunc As DAORecordset
        Dim snpDescRat As DAORecordset
        Dim intCont As Short
        Dim strSQLCBO As String
        Dim strSQLHist As String
        Dim strSQLFunc As String
        Dim strSQLMensagem As String

        On Error GoTo TrataErro

        ' Normalises the period bounds to dd/mm/yyyy text. Each query below reformats them as
        ' mm/dd/yyyy inside # literals.
        LocDtInicio = Format6(LocDtDe, "dd/mm/yyyy", 0, 0)
        LocDtFim = Format6(locDtAte, "dd/mm/yyyy", 0, 0)

        'Trecho para identificar se existe alguma entidade sem o registro de trabalhador
        glbSQL = "select cdentidade, NmEntidade  from ENTIDADEEXTERNA "
        glbSQL = glbSQL & "  Where (cdRegistroTrab = 0) Or (cdRegistroTrab Is Null) "
        glbSQL = glbSQL & "  order by nmentidade "
        ' If this lookup fails the method returns silently, without setting loccancela.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              dbOpenSnapshot, glbPlataforma, _
                              snpEntidade) = False Then Exit Sub

        If Not snpEntidade.EOF Then
            ' Every entity without cdRegistroTrab is appended as "code - name" on its own line.
            ' Any answer other than Yes cancels the whole generation.
            strSQLMensagem = "As entidades externas a seguir não possuem o campo (Código de Registro do Trabalhador), " & _
                             "as mesmas não irão gerar registros para o MANAD deseja continuar?" & vbNewLine & vbNewLine
            While Not snpEntidade.EOF
                strSQLMensagem = strSQLMensagem & " " & snpEntidade("cdEntidade").Value & " - " & snpEntidade("NmEntidade").Value & vbNewLine
                snpEntidade.MoveNext()
            End While

            If supFMsgBox(strSQLMensagem, vbYesNo + vbQuestion, 0) <> vbYes Then
                loccancela = True
                Exit Sub
            End If
        End If
        snpEntidade.Close()

        glbSQL = "SELECT distinct EEP.*,"
        glbSQL = glbSQL & " LOT.cdLotacao,"
        glbSQL = glbSQL & " EEX.NaEntidade,"
        glbSQL = glbSQL & " EEX.cdCategoriaTrabalhador,"
        glbSQL = glbSQL & " EEX.cdAgenteNocivo,"
        glbSQL = glbSQL & " EEX.NrInscricao,"
        glbSQL = glbSQL & " EEX.NmEntidade,"
        glbSQL = glbSQL & " EEX.nrCampo1,"
        glbSQL = glbSQL & " EEX.nrCampo2,"
        glbSQL = glbSQL & " EEX.NrInscricaoEstadual,"
        glbSQL = glbSQL & " EEX.tpInscricao,"
        ' The subquery has no filter, so every row gets the same value: the inscription of
        ' whichever EMPRESA row comes first.
        glbSQL = glbSQL & " (SELECT TOP 1 EMP.NrInscricao FROM EMPRESA EMP) as NrInscricaoEmpresa ,"
        glbSQL = glbSQL & " FIL.NrInscricao as NrInscricaoFilial ,"
        glbSQL = glbSQL & " EEX.cdRegistroTrab,"
        ' For example, vlBrutoINSS 1000 with vlAliquotaINSSEmpresa 20 gives valInsEmp = 200.
        glbSQL = glbSQL & " ((EEP.vlBrutoINSS * EEF.vlAliquotaINSSEmpresa) / 100) as valInsEmp"
        glbSQL = glbSQL & " FROM ENTIDADEEXTERNAPAGAMENTO EEP"
        glbSQL = glbSQL & " LEFT JOIN LOTACAO LOT ON LOT.cdLocal = EEP.cdLocal"
        glbSQL = glbSQL & " LEFT JOIN FILIAL FIL ON FIL.CdFilial = EEP.cdFilialPagamento"
        glbSQL = glbSQL & " LEFT JOIN ENTIDADEEXTERNA EEX ON EEX.CdEntidade = EEP.cdEntidade"
        glbSQL = glbSQL & " LEFT JOIN ENTIDADEEXTERNAFORMAPAGAMENTO EEF ON EEP.cdFormaPagamento = EEF.cdFormaPagamento"
        glbSQL = glbSQL & " LEFT JOIN TABELAIR TIR  ON TIR.cdTabelaIR = EEF.cdTabelaIR"

        ' Keeps only payments that carry employer INSS or a contribution discount.
        glbSQL = glbSQL & " Where ((EEP.VlInssEmpresa > 0) Or (EEP.vlDescontoContribuicao > 0))"

        glbSQL = glbSQL & " AND (EEP.dtPagamento Between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, _
                            "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND (LOT.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        ' -1 is the Boolean True value for the flag. Entities lacking cdRegistroTrab are excluded
        ' here, which matches the warning shown above.
        glbSQL = glbSQL & " ANd (EEX.InConsideraSefip = - 1) AND ((cdRegistroTrab > 0) AND (cdRegistroTrab Is Not Null))"

        ' Index 0 is not used. A zero after the first position ends the list. "0" in the first
        ' position means every entity with tpInscricao = 2, and opens a parenthesis that is closed
        ' below.
        For intCont = 1 To UBound6(glbSelecaoAutonomo2, 1)
            If Val(glbSelecaoAutonomo2(intCont)) = 0 And intCont > 1 Then Exit For
            If glbSelecaoAutonomo2(intCont) = "0" Then
                glbSQL = glbSQL & " AND (EEX.cdEntidade > 0 "
                glbSQL = glbSQL & " AND EEX.tpInscricao = 2 "
                Exit For
            Else
                If intCont = 1 Then
                    glbSQL = glbSQL & " AND EEX.cdEntidade in ("
                End If
                ' Each code is followed by a comma. For {"5","7","0"} the loop builds "in (5,7,"
                ' and stops at the zero.
                glbSQL = glbSQL & Val(glbSelecaoAutonomo2(intCont)) & ","
            End If
        Next

        ' Cuts the final character and closes the parenthesis. "in (5,7," becomes "in (5,7)", and
        ' "tpInscricao = 2 " becomes "tpInscricao = 2)", which closes the group opened at
        ' "(EEX.cdEntidade > 0". If the first element is empty, the IN list is left as "in )".
        If UBound6(glbSelecaoAutonomo2, 1) > 0 Then glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1) & ")"

        For intCont = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
            If intCont = 1 Then
                glbSQL = glbSQL & " AND ("
            Else
                glbSQL = glbSQL & " OR "
            End If
            ' Each lotação is matched as a prefix using the * wildcard, with embedded double
            ' quotes doubled. For example, {"01","02"} gives AND (LOT.cdLotacao LIKE "01*" OR
            ' LOT.cdLotacao LIKE "02*").
            glbSQL = glbSQL & "LOT.cdLotacao LIKE """ & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(intCont)), """", """""") & "*"""
        Next

        If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              dbOpenSnapshot, glbPlataforma, _
                              snpEntidade) = False Then Exit Sub

        If Not snpEntidade.EOF Then
            While Not snpEntidade.EOF
                ' The VALUES part below is appended positionally in this same column order, so
                ' adding or moving a column means changing both lists together.
                glbSQL = "INSERT INTO " & LocTabelaEntidade & " ("
                glbSQL = glbSQL & "cdEmpresa, "
                glbSQL = glbSQL & "nrInscricao, "
                glbSQL = glbSQL & "cdEntidade, "
                glbSQL = glbSQL & "nrCPF, "
                glbSQL = glbSQL & "nrNIT, "
                glbSQL = glbSQL & "cdCategoriaTrabalhador, "
                glbSQL = glbSQL & "cdAgenteNocivo, "
                glbSQL = glbSQL & "nmEntidade, "
                glbSQL = glbSQL & "dtNascimento, "
                glbSQL = glbSQL & "dtAdmissao, "
                glbSQL = glbSQL & "dtDemissao, "
                glbSQL = glbSQL & "indVinculoEmpregaticio, "
                glbSQL = glbSQL & "tpAtoNomeacao, "
                glbSQL = glbSQL & "nrAtoNomeacao, "
                glbSQL = glbSQL & "dtAtoNomeacao, "
                glbSQL = glbSQL & "tpFolha, "
                glbSQL = glbSQL & "cdVerbaFolha, "
                glbSQL = glbSQL & "cdLocal, "
                glbSQL = glbSQL & "cdFilial, "
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "cdCBO, "
                glbSQL = glbSQL & "dsCargo, "
                glbSQL = glbSQL & "nrDependentesIR, "
                glbSQL = glbSQL & "nrDependentesSF, "
                glbSQL = glbSQL & "vlBaseIRRF, "
                glbSQL = glbSQL & "vlBaseINSS, "
                glbSQL = glbSQL & "vlLiquido, "
                glbSQL = glbSQL & "vlBruto, "
                glbSQL = glbSQL & "vlDescontoContribuicao, "
                glbSQL = glbSQL & "vlIRRF, "
                glbSQL = glbSQL & "cdRegistroTrab, "
                glbSQL = glbSQL & "vlBaseOutrasEmpresas, "
                glbSQL = glbSQL & "vlAdiantamento, "
                glbSQL = glbSQL & "vlDescRat, "
                glbSQL = glbSQL & "vlInsEmp,"
                glbSQL = glbSQL & "cdGrupoCboCargo) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & pCdEmpresa & ", "
                ' Joins the first 8 characters of the company inscription (zero-padded to 12) with
                ' the first 6 characters of the branch inscription (padded to 6). For example,
                ' 123456789012 and "000123" give 12345678000123, written unquoted.
                glbSQL = glbSQL & Mid(Format6(snpEntidade("NrInscricaoEmpresa").Value, "000000000000", 0, 0), 1, 8) & _
                          Format6(Mid(snpEntidade("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & ", "
                glbSQL = glbSQL & snpEntidade("cdEntidade").Value & ", "
                ' When tpInscricao is 2, the entity's own inscription goes into nrCPF. Otherwise
                ' the CPF comes from a cession whose start and end dates both fall inside the
                ' period.
                If snpEntidade("tpInscricao").Value = 2 Then
                    glbSQL = glbSQL & snpEntidade("nrInscricao").Value & ", "
                Else
                    strSQLHist = "SELECT cdMatricula, sqContrato  "
                    strSQLHist = strSQLHist & " FROM HistoricoCedencia "
                    strSQLHist = strSQLHist & " WHERE cdEntidade = " & snpEntidade("cdEntidade").Value
                    strSQLHist = strSQLHist & "    and   (dtInicio Between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & _
                                                                        "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#)"

                    strSQLHist = strSQLHist & "    and   (dtFim Between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & _
                                                                        "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#)"

                    If supCreateRecordset(strSQLHist, 0, glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          dbOpenSnapshot, glbPlataforma, _
                                          snpWork) = False Then Exit Sub

                    ' Only the first matching cession is used. A missing cession or missing person
                    ' writes 0 as the CPF.
                    If Not snpWork.EOF Then
                        strSQLFunc = "SELECT Funcionario.cdPessoa, Pessoa.nrCPF  "
                        strSQLFunc = strSQLFunc & " FROM Funcionario, Pessoa "
                        strSQLFunc = strSQLFunc & " WHERE Funcionario.cdMatricula = " & snpWork("cdMatricula").Value
                        strSQLFunc = strSQLFunc & " And Funcionario.sqContrato = " & snpWork("sqContrato").Value
                        strSQLFunc = strSQLFunc & " And Funcionario.cdPessoa = Pessoa.cdPessoa"

                        If supCreateRecordset(strSQLFunc, 0, glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              dbOpenSnapshot, glbPlataforma, _
                                              snpWorkFunc) = False Then Exit Sub

                        If Not snpWorkFunc.EOF Then
                            glbSQL = glbSQL & snpWorkFunc("nrCPF").Value & ", "
                        Else
                            glbSQL = glbSQL & 0 & ", "
                        End If
                        snpWork.Close()
                        snpWorkFunc.Close()
                    Else
                        glbSQL = glbSQL & 0 & ", "
                    End If
                End If
                ' The state inscription goes into nrNIT through Val, so empty or non-numeric text
                ' becomes 0.
                glbSQL = glbSQL & Val(snpEntidade("NrInscricaoEstadual").Value) & ", "
                glbSQL = glbSQL & snpEntidade("cdCategoriaTrabalhador").Value & ", "
                glbSQL = glbSQL & snpEntidade("cdAgenteNocivo").Value & ", "
                ' Appending "" turns Null into an empty string, and apostrophes are doubled so the
                ' name stays inside the quoted literal.
                glbSQL = glbSQL & "'" & Replace(snpEntidade("NmEntidade").Value & "", "'", "''") & "'" & ", "
                ' Fixed values in this order: dtNascimento, dtAdmissao and dtDemissao are Null;
                ' indVinculoEmpregaticio is 8; tpAtoNomeacao is 9; nrAtoNomeacao is empty;
                ' dtAtoNomeacao is Null; tpFolha is 6; cdVerbaFolha is 0.
                glbSQL = glbSQL & "Null, "
                glbSQL = glbSQL & "Null, "
                glbSQL = glbSQL & "Null, "
                glbSQL = glbSQL & 8 & ", "
                glbSQL = glbSQL & 9 & ", "
                glbSQL = glbSQL & "'', "
                glbSQL = glbSQL & "Null, "
                glbSQL = glbSQL & 6 & ", "
                glbSQL = glbSQL & 0 & ", "
                ' cdLocal and cdFilial come from the payment, cdMatricula is always 0, and the
                ' payment date is written as a # literal.
                glbSQL = glbSQL & snpEntidade("cdlocal").Value & ", "
                glbSQL = glbSQL & snpEntidade("cdFilialPagamento").Value & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & "#" & Format6(snpEntidade("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#, "

                ' The cargo is looked up in glbDatabase rather than the company database, with
                ' nrCampo1 as the group and nrCampo2 as the code, and Null treated as 0.
                strSQLCBO = " select cdCboCargo, cdGrupoCboCargo, dscbocargo from CBOCARGO "
                strSQLCBO = strSQLCBO & "  Where cdGrupoCboCargo = " & If(IsNull(snpEntidade("nrCampo1").Value), 0, snpEntidade("nrCampo1").Value)
                strSQLCBO = strSQLCBO & "    And cdCboCargo = " & If(IsNull(snpEntidade("nrCampo2").Value), 0, snpEntidade("nrCampo2").Value)

                If supCreateRecordset(strSQLCBO, 0, glbDatabase, _
                                     glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, _
                                     snpDescRat) = False Then Exit Sub

                ' With no CBOCARGO match, cdCBO becomes 0 and dsCargo becomes an empty string.
                glbSQL = glbSQL & If(snpDescRat.EOF, 0, snpDescRat("cdCboCargo").Value) & ", "
                glbSQL = glbSQL & "'" & Replace(If(snpDescRat.EOF, "", snpDescRat("dsCboCargo").Value) & "", "'", "''") & "'" & ", "
                snpDescRat.Close()

                ' nrDependentes fills nrDependentesIR, and nrDependentesSF is always 0.
                glbSQL = glbSQL & snpEntidade("nrDependentes").Value & ", "
                glbSQL = glbSQL & 0 & ", "
                ' These amounts go into the SQL text unquoted, so each one passes through
                ' TrataNulo and supConverteNumeroFormatoAmericano first.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlBrutoIRRF").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlBrutoINSS").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlLiquido").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlBruto").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlDescontoContribuicao").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlIRRF").Value, "V")) & ", "
                ' A Null cdRegistroTrab is written as 0, although the query above already filters
                ' those rows out.
                glbSQL = glbSQL & Val(If(IsNull(snpEntidade("cdRegistroTrab").Value), 0, snpEntidade("cdRegistroTrab").Value)) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlBaseOutrasEmpresas").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlAdiantamento").Value, "V")) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlDescRat").Value, "V")) & ", "
                ' vlInsEmp is filled from the stored vlINSSEmpresa column, not from the computed
                ' valInsEmp.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TrataNulo(snpEntidade("vlINSSEmpresa").Value, "V")) & ", "
                ' cdGrupoCboCargo reuses nrCampo1, the same group used for the CBO lookup.
                glbSQL = glbSQL & If(IsNull(snpEntidade("nrCampo1").Value), 0, snpEntidade("nrCampo1").Value) & ")"

                ' Runs the INSERT against the work database. On failure the source recordset is
                ' closed before the shared error handler runs.
                If supCreateRecordset(glbSQL, 0, glbDatabaseWork, _
                                               glbDataBaseWorkODBC, _
                                               dbOpenDynaset, glbPlataforma) = False Then
                    snpEntidade.Close()
                    GoTo TrataErro
                End If
                snpEntidade.MoveNext()
            End While
        End If
        snpEntidade.Close()

        Exit Sub

TrataErro:
        ' Restores the cursor before supVerificaErro shows or classifies the error.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 retries the failing statement through Resume, and 2 clears the form. Any
        ' other result simply ends the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub
End Class
