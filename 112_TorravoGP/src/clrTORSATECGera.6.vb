' Builds fixed-layout text records for an export file and writes them through the program's file
' helpers. The shared buffer locRegistro holds each record as it is assembled. LocTotalReg is the
' running sequence counter: GeraRegistro00 sets it to 1, each 030 record adds one, and GeraHeader
' writes the final value. Because of that, GeraHeader only gets the right count if it runs after
' all records are written. It then patches a placeholder line beginning with "HEADER" that must
' already be in the file named by LocTxtNomeArq. GeraRegistro30_42 writes at most one 030 record
' while locGeraRegistro30 stays True.
Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports VBLibrary

Partial Public Class clrTORSATECGera
    Inherits SUControlador


#Region "Dim"

#End Region


#Region "Reg.00 Header do arquivo"
    ''' <summary>
    ''' Builds a separator-delimited header and writes it over a placeholder record in the
    ''' already-written file. Parquivo is converted to the file number used for the random-access
    ''' reopen.
    ''' </summary>
    Private Sub GeraHeader(ByVal Parquivo As Object)

        ' The fixed 131-character buffer sets the record length for random access, so every record
        ' is read and written as exactly this many characters.
        Dim GL As VB6FixedString = New VB6FixedString(131)
        Dim q, W As Object
        Dim ArqInteiro As Integer
        Dim ArqSet As Integer
        q = Nothing
        W = Nothing

        ArqInteiro = CInt(Parquivo)

        ' The field order is identifier (6 digits), competence date (ddmmyyyy), lot number, the
        ' record count twice, seven zeros and "01", each followed by locSeparador.
        locRegistro = Format6(locIdentificador, "000000") & locSeparador.Value
        locRegistro &= Format6(CDate6(locDtCompetencia), "ddmmyyyy") & locSeparador.Value
        locRegistro &= CStr(locnrLote) & locSeparador.Value
        locRegistro &= CStr(LocTotalReg) & locSeparador.Value 'TOTAL SERVIDORES
        locRegistro &= CStr(LocTotalReg) & locSeparador.Value
        locRegistro &= "0" & locSeparador.Value
        locRegistro &= "0" & locSeparador.Value
        locRegistro &= "0" & locSeparador.Value
        locRegistro &= "0" & locSeparador.Value
        locRegistro &= "0" & locSeparador.Value

        locRegistro &= "0" & locSeparador.Value
        locRegistro &= "0" & locSeparador.Value
        locRegistro &= "01" & locSeparador.Value

        ' Storing the delimited text in the fixed-length string pads or cuts it to the
        ' 131-character record size.
        GL.Value = locRegistro

        ' Err is cleared so that the check after FileOpen6 reflects only the reopen.
        Err.Number = 0

        ' Random mode with record length Len6(GL.Value) lets single records be read back and
        ' overwritten in place without rewriting the file.
        FileOpen6(ArqInteiro, VB.Trim(LocTxtNomeArq), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, Len6(GL.Value))

        If Err.Number Then
            supSMsgBox("Erro na reabertura de arquivo regravação " & VB.Trim(LocTxtNomeArq) & ".", vbCritical + vbOKOnly)
            FileClose6(ArqInteiro)
            Exit Sub
        End If

        ' Without a record number, FilePut6 writes at the current record position, which is the
        ' first record right after opening.
        FilePut6(ArqInteiro, GL)

        ' The number of records is the file length divided by the record length. For example, 1310
        ' bytes with 131-character records gives 10 records to scan.
        q = LOF6(1) / Len6(GL.Value)

        For W = 1 To q
            FileGet6(ArqInteiro, GL)
            ' Loc6 gives the number of the record just read, so the code can seek back to it
            ' before rewriting.
            ArqSet = Loc6(ArqInteiro)

            If Mid(GL.Value, 1, 6) = "HEADER" Then
                ' The Mid statement replaces only the first Len6(locRegistro) characters and keeps
                ' the rest of the placeholder record.
                Mid(GL.Value, 1, Len6(locRegistro)) = locRegistro
                FileSeek6(ArqInteiro, ArqSet)
                FilePut6(ArqInteiro, GL)
                ' Only the first record starting with "HEADER" is patched, and the scan stops
                ' there.
                W = q
                Exit For
            End If
        Next

        FileClose6(ArqInteiro)
    End Sub
#End Region
#Region "Registro00"
    ''' <summary>
    ''' Writes the installation record from the first TORSATECInstalacao row. With no row it writes
    ''' nothing and leaves LocTotalReg unchanged.
    ''' </summary>
    Private Sub GeraRegistro00()
        glbSQL = "Select * from TORSATECInstalacao "

        ' A True return from supCreateRecordset means the query failed, so control jumps to the
        ' error handler.
        If supCreateRecordset(glbSQL, 0, glbDatabaseEmpresaODBC, glbDatabaseEmpresaODBC, 2, 0, snpWk) Then
            GoTo Trata_Erro
        End If
        If snpWk.EOF Then
            Exit Sub
        End If

        ' This record is always number 1 and resets the sequence that the 030 records continue.
        LocTotalReg = 1

        ' The layout is type "000", a 10-digit sequence, a space, the competence year, a 6-digit
        ' municipality code, two spaces, the uppercased layout version (first 9 characters), a
        ' 7-digit organ code, a 3-digit month code, today's date, 52 spaces, and "*".
        locRegistro = "000"
        locRegistro = locRegistro & Format6((LocTotalReg), "0000000000")
        locRegistro = locRegistro & Space(1)
        locRegistro = locRegistro & Format6(CDate(CType(locDtCompetencia, Date?)), "yyyy")
        If IsNumeric6(snpWk("cdMunicipio").Value) Then
            locRegistro = locRegistro & LeituracdMunicipio()
        Else
            locRegistro = locRegistro & Format(0, "000000")
        End If
        locRegistro = locRegistro & Space(2)
        locRegistro = locRegistro & UCase(Mid(Trim(snpWk("DsVersaoLayout").Value), 1, 9))
        ' When the organ code is 7 or more characters long, its last character is dropped before
        ' padding. For example, "1234567" becomes "123456" and is written as "0123456". Shorter
        ' codes are zero-padded to 7 digits.
        If IsNumeric6(snpWk("cdTCMOrgao").Value) And CDbl(Val(snpWk("cdTCMOrgao").Value)) > 0 Then
            'por causa da adequação do sit 708
            If Len6(Trim(snpWk("cdTCMOrgao").Value)) < 7 Then

                locRegistro = locRegistro & Format$(snpWk("cdTCMOrgao").Value, "0000000")
            Else
                locRegistro = locRegistro & Format$(Mid(snpWk("cdTCMOrgao").Value, 1, Len6(Trim(snpWk(
"cdTCMOrgao").Value)) - 1), "0000000")
            End If
        Else
            ' The inner Format gives "0", so the pattern is "0000000" and the field is seven
            ' zeros, the same width as the branch above.
            locRegistro = locRegistro & Format(0, "000000" & Format(0, "0"))
        End If


        ' The month of the competence date maps to 120 plus the month, so March gives "123". Any
        ' value not matched in the chain falls to "132".
        glbItemSelect = Month(CDate(CType(locDtCompetencia, Date?)))

        If glbItemSelect = 1 Then
            locRegistro = locRegistro & "121"
        ElseIf glbItemSelect = 2 Then
            locRegistro = locRegistro & "122"
        ElseIf glbItemSelect = 3 Then
            locRegistro = locRegistro & "123"
        ElseIf glbItemSelect = 4 Then
            locRegistro = locRegistro & "124"
        ElseIf glbItemSelect = 5 Then
            locRegistro = locRegistro & "125"
        ElseIf glbItemSelect = 6 Then
            locRegistro = locRegistro & "126"
        ElseIf glbItemSelect = 7 Then
            locRegistro = locRegistro & "127"
        ElseIf glbItemSelect = 8 Then
            locRegistro = locRegistro & "128"
        ElseIf glbItemSelect = 9 Then
            locRegistro = locRegistro & "129"
        ElseIf glbItemSelect = 10 Then
            locRegistro = locRegistro & "130"
        ElseIf glbItemSelect = 11 Then
            locRegistro = locRegistro & "131"
        Else
            locRegistro = locRegistro & "132"
        End If

        ' Now is the generation date, not the competence date.
        locRegistro = locRegistro & Format6((Now), "ddmmyyyy")
        locRegistro = locRegistro & Space(2)
        locRegistro = locRegistro & Space(50)
        locRegistro = locRegistro & "*"

        TiraEnter()

        ' The line is uppercased as a whole, so the description text from the database is written
        ' in capitals.
        FilePrintLine6(locNroArquivo, UCase(locRegistro))

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Erl)
    End Sub
#End Region
#Region "Registro30-Qualquer = cargos"
    ''' <summary>
    ''' Writes one 030 cargo record from the current snpProcesso row and advances the shared
    ''' sequence number.
    ''' </summary>
    Private Sub GeraRegistro30()


        locRegistro = ""
        locRegistro = "030"
        LocTotalReg += 1

        locRegistro = locRegistro & Format6((LocTotalReg), "0000000000")
        locRegistro = locRegistro & Space(1)

        locRegistro = locRegistro & Format6(snpProcesso("cdCargo").Value, ("00000"))
        ' The description is trimmed and then right-padded with spaces to 60 characters. For
        ' example, a 12-character description gets 48 spaces.
        locRegistro = locRegistro & Trim(snpProcesso("dsCargo").Value) & Space(60 - Len6(Trim(snpProcesso(
"dsCargo").Value)))
        locRegistro = locRegistro & Space(1)
        locRegistro = locRegistro & Format6(snpProcesso("cdTpCargoTC").Value, ("00"))
        locRegistro = locRegistro & Format6(snpProcesso("qtVagasOrcadas").Value, ("00000"))
        ' The law number is forced to exactly 10 characters: longer values are cut and shorter
        ' ones are padded. For example, "123/2001" (8 characters) gets two trailing spaces.
        If Len6(Trim(snpProcesso("NRLEICARGO").Value)) >= 10 Then
            locRegistro = locRegistro & Mid(Trim(snpProcesso("NRLEICARGO").Value), 1, 10)
        Else
            locRegistro = locRegistro & Trim(snpProcesso("NRLEICARGO").Value) & Space(10 - Len6(Trim(
snpProcesso("NRLEICARGO").Value)))
        End If
        ' When the law date is not a valid date, 8 spaces keep the following "*" at a fixed
        ' position.
        If IsDate6(snpProcesso("DTLEICARGO").Value) Then
            locRegistro = locRegistro & Format6(snpProcesso("DTLEICARGO").Value, "ddmmyyyy")
        Else
            locRegistro = locRegistro & Space(8)
        End If
        locRegistro = locRegistro & "*"


        TiraEnter()

        'LITERALMENTE "GRAVA/GERA REGISTROS 30 PROFISSIONAIS"
        FilePrintLine6(locNroArquivo, UCase(locRegistro))
    End Sub


#End Region
    ''' <summary>
    ''' Looks up the cargo and contract data for one registration and contract within the selection
    ''' period. It then writes a single 030 record, using the same layout as GeraRegistro30, only if
    ''' locGeraRegistro30 is still False.
    ''' </summary>
    Private Sub GeraRegistro30_42(ByVal PMatricula As Object, ByVal PContrato As Object)

        Dim clsQuadroVagas As New clsQuadroVagas


        Try

            ' Only the payroll header with the highest TpRegistro for each competence is counted.
            ' dtCalcRescisao takes the stored value if there is one. Otherwise, for a reinstated
            ' contract, it takes the latest competence of calculation type 1 or 2 up to dtAte.
            ' Dates are written as #mm/dd/yyyy# literals.
            glbSQL = "         SELECT " & _
                " Funcionario.inSituacaoFuncional, P.cdpessoa AS pessoa," & _
                "       L.cdOrganograma, L.CdLotacao, L.NrNivel, " & _
                "       FF.cdMatricula, FF.Sqcontrato, FF.cdCargo, P.nrCPF, P.NmPessoa, P.tpSexo," & _
                "       P.DtNascimento, Funcionario.dtAdmissao, Funcionario.dtRescisao, P.nrPis," & _
                "       CASE WHEN NOT Funcionario.DTCALCRESCISAO IS NULL THEN Funcionario.DTCALCRESCISAO " & _
                "            WHEN EXISTS (SELECT dtReintegracao FROM FUNCIONARIO F WHERE F.cdMatricula = FF.cdMatricula AND F.sqContrato = FF.sqContrato AND NOT F.dtReintegracao IS NULL) THEN (select Max(dtCompetencia) FROM FichaFinanceira F3 Where F3.cdMatricula = FF.cdMatricula AND F3.sqContrato = FF.sqContrato AND F3.tpCalculo in (1, 2) and dtCompetencia <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) " & _
                "            ELSE NULL " & _
                "       END AS dtCalcRescisao," & _
                "       Funcionario.cdSituacaoContrato," & _
                "       L.cdOrganograma , L.cdLotacao, L.nrNivel, MIN(FF.dtCompetencia) DtMin, MAX(FF.dtCompetencia) DtMax " & _
            " , C.DsCargo, C.TpCargo, C.NrLeiCargo, C.DtLeiCargo, TCTC.cdTpCargoTC " & _
                clsQuadroVagas.RetornaSqlQuantidadeVagasOrcadas(dadosSelecaoFuncionario.dtAte, "FF.cdcargo") & _
            " , coalesce(TCPACADASTRO.INFUNDEF,0) as INFUNDEF," & _
             " TORSATECSituacaoFuncionalTC.cdSituacaoFuncional, TORSATECTipoCargo.nrProcesso," & _
             " ' ' as dtPagamentoDiaria  " & _
                " FROM Funcionario , Pessoa P, Lotacao L, FichaFinanceiraHeader FF " & _
                " left join TCPACADASTRO " & _
                " on ( FF.CDMATRICULA = TCPACADASTRO.CDMATRICULA" & _
                " AND FF.SQCONTRATO = TCPACADASTRO.SQCONTRATO )" & _
                "  , Cargo C, TORSATECTipoCargoTC TCTC, TORSATECSituacaoFuncionalTC , TORSATECTipoCargo " & _
                " WHERE (Funcionario.CdPessoa = P.CdPessoa)" & _
                "   AND Funcionario.cdmatricula = FF.cdMatricula AND FUNCIONARIO.SqContrato = FF.sqContrato AND (FF.dtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)" & _
                "   AND (FF.CdLocalTrabalho = L.cdLocal) " & _
                "   AND L.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & _
                "   AND L.cdlocal > 0" & _
                "   AND FF.TpRegistro = (SELECT Max(TPREGISTRO) as tpregistro from fichafinanceiraheader F1" & _
                "                        where   f1.dtcompetencia =  ff.dtcompetencia " & _
                "                        and f1.cdmatricula = ff.cdmatricula and f1.sqcontrato = ff.sqcontrato )" & _
                "  and C.cdCargo = ff.cdcargo " & _
"  AND C.TPCARGO = TCTC.CDTPCARGO" & _
"  AND Funcionario.cdSituacaoContrato = TORSATECSituacaoFuncionalTC.cdSituacaoContrato " & _
"  AND TORSATECTipoCargo.cdTpCargo = TCTC.cdTpCargoTC "


            ' Inserido valor padrão 0 ao campo tipo fundamental
            glbSQL = glbSQL & "  AND Funcionario.cdMatricula =" & Val(PMatricula)
            ' Val turns the registration and contract arguments into numbers before they are
            ' joined into the SQL text.
            glbSQL = glbSQL & "  AND Funcionario.SqContrato =" & Val(PContrato)

            glbSQL = glbSQL & "GROUP BY Funcionario.inSituacaoFuncional, P.cdpessoa," & _
                "      FF.cdMatricula, FF.Sqcontrato, FF.cdCargo, P.nrCPF, P.NmPessoa, P.tpSexo," & _
                "      P.DtNascimento, Funcionario.dtAdmissao, Funcionario.dtRescisao, P.nrPis," & _
                "      Funcionario.dtCalcRescisao, Funcionario.cdSituacaoContrato," & _
                "       L.cdOrganograma , L.cdLotacao, L.nrNivel" & _
            " , C.DSCARGO," & _
            " C.TPCARGO," & _
            " C.NRLEICARGO," & _
            " C.DTLEICARGO," & _
            " TCTC.CDTPCARGOTC," & _
              " TORSATECCadastro.inFundef, TORSATECSituacaoFuncionalTC.cdSituacaoFuncional, TORSATECTipoCargo.nrProcesso  "


            If supCreateRecordset(glbSQL, 0, glbDatabaseEmpresaODBC, glbDatabaseEmpresaODBC, 2, 0, SnpPessoa) Then
                GoTo Trata_Erro
            End If

            ' Setting the flag before writing means later calls skip the 030 record for as long as
            ' locGeraRegistro30 stays True. Fields are read from whatever row SnpPessoa is on
            ' after the query.
            If Not locGeraRegistro30 Then

                locGeraRegistro30 = True

                locRegistro = ""
                locRegistro = "030"
                LocTotalReg += 1

                locRegistro = locRegistro & Format6((LocTotalReg), "0000000000")
                locRegistro = locRegistro & Space(1)

                locRegistro = locRegistro & Format6((SnpPessoa("cdCargo").Value), ("00000"))
                locRegistro = locRegistro & Trim(SnpPessoa("dsCargo").Value) & Space(60 - Len6(Trim(
SnpPessoa("dsCargo").Value)))
                locRegistro = locRegistro & Space(1)
                locRegistro = locRegistro & Format6(SnpPessoa("cdTpCargoTC").Value, ("00"))
                locRegistro = locRegistro & Format6(SnpPessoa("qtVagasOrcadas").Value, ("00000"))
                If Len6(Trim(SnpPessoa("NRLEICARGO").Value)) >= 10 Then
                    locRegistro = locRegistro & Mid(Trim(SnpPessoa("NRLEICARGO").Value), 1, 10)
                Else
                    locRegistro = locRegistro & Trim(SnpPessoa("NRLEICARGO").Value) & Space(10 - Len6(Trim(
SnpPessoa("NRLEICARGO").Value)))
                End If
                If IsDate6(SnpPessoa("DTLEICARGO").Value) Then
                    locRegistro = locRegistro & Format6(SnpPessoa("DTLEICARGO").Value, "ddmmyyyy")
                Else
                    locRegistro = locRegistro & Space(8)
                End If
                locRegistro = locRegistro & "*"


                TiraEnter()

                'LITERALMENTE "GRAVA/GERA REGISTROS 30 PROFISSIONAIS"
                FilePrintLine6(locNroArquivo, UCase(locRegistro))

                clsQuadroVagas = Nothing

            End If

        Catch

            ' Exceptions raised inside the Try are reported without a line number. The label below
            ' is reached only through the GoTo taken when supCreateRecordset returns True.
            supTrataErro(Err, Nothing)
        End Try

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Erl)

    End Sub

End Class
