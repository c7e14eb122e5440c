' Builds the RAIS type-2 worker record for the employee on the current snpRAIS row as fixed-width
' text in the shared field glfdetalhe, after printing a short listing line for that employee to
' file 2. Three recordsets feed it: snpRAIS for register data, snpAcerto for an adjustment row
' that, when present, replaces amounts, dates and absences, and snpWk for monthly amounts from the
' work table named in glfNometabelaRAIS. Both lookups go to the grouped-company database when the
' row's company differs from glbCdEmpresa. Monthly values are kept or zeroed by a transferred
' employee's branch history or by the worked period, and each finished record is counted in
' glfTotReg_2.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrGeracaoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Expects snpRAIS on an employee row and glfDtInicio, glfDtFim, glfAnoBase and glfNroSequencia
    ''' already set. The first real assignment replaces glfdetalhe with the listing text: the
    ''' sequence number padded to ten characters, three spaces, the six-digit registration, "/ ",
    ''' the two-digit contract, five spaces and the name. That line is printed before any query
    ''' runs, so it appears even when a later lookup fails. The adjustment query joins
    ''' RaisAcertoValor and RaisAcerto on registration, contract and base year, so only adjustments
    ''' for glfAnoBase are seen.
    ''' </summary>
    Private Sub MontaRegistro_2()
        '----------------------------------------------------------------------------------------------
        ' Procedure   : MontaRegistro_2
        ' DataCriacao : 01/07/2004
        ' Finalidade  : Monta o registro 2 RAIS ( DADO DO TRABALHADOR EXCETO APRENDIZ )
        ' Chamada     : GeraArquivoRais
        ' Alteracao   : 30/06/2006
        '               04/02/2007
        '                            Foram alterados os SELECT's de Acerto RAIS. Agora os dados são buscados
        '                            nas tabelas RaisAcerto e RaisAcertoValor no DTB do Usuário.
        '                            As alterações estão nas rotinas Alteracoes e InclusoesAcerto.
        '                            Com isso, as rotinas de seleção de empresa foram retiradas e o controle
        '                            de Roll back foi nos SPs vrOSRaisCriaRaisAcerto e vrOSRaisCriaRaisAcertoValor.
        '----------------------------------------------------------------------------------------------
        Try
            '
            glfdetalhe = Space(132)
            '
            glfdetalhe = CStr((glfNroSequencia & Space(10 - VBLibrary.VB6Methods.Len6(glfNroSequencia)) & Space(3) &
                               VBLibrary.VB6Methods.Format6(snpRAIS!NrMatricula.Value, "000000", 0, 0) & "/ " & VBLibrary.VB6Methods.Format6(snpRAIS("sqContrato").Value, "00", 0, 0) & Space(5)) & _
                                snpRAIS("NmEmpregado").Value)
            '
            VBLibrary.VB6FileMethods.FilePrintLine6(2, glfdetalhe)
            '
            ' Verifica se houve Acerto para o Funcionario.
            glfInAcerto = False
            '
            Dim strSql As String = "SELECT RaisAcertoValor.*, RaisAcerto.* " & _
                     "  FROM RaisAcertoValor, RaisAcerto " & _
                     " WHERE RaisAcertoValor.cdMatricula = " & CStr(snpRAIS("NrMatricula").Value) & _
                       " AND RaisAcertoValor.sqContrato  = " & CStr(snpRAIS("sqContrato").Value) & _
                       " AND RaisAcertoValor.dtAnoBase   = " & CStr(glfAnoBase) & _
                       " AND RaisAcertoValor.cdMatricula = RaisAcerto.nrMatricula" & _
                       " AND RaisAcertoValor.sqContrato  = RaisAcerto.sqContrato " & _
                       " AND RaisAcertoValor.dtAnoBase   = RaisAcerto.dtAnoBase "

            ' The row's company chooses the database for both lookups. A value equal to
            ' glbCdEmpresa uses the company database already open. Any other value is treated as a
            ' grouped company and is reached through glfDataBaseEmpresaDestino. CShort raises an
            ' exception for codes outside the Short range, and the handler at the bottom then ends
            ' this record.
            glfcdEmpresa = CShort(snpRAIS("cdEmpresa").Value)

            If Not (glbCdEmpresa = glfcdEmpresa) Then

                ' Opens the grouped company's database and reports failure through glfErroAcesso.
                ' The work-table lookup further down checks the same flag without reopening, so it
                ' relies on this call having run first in the same invocation.
                Call Abre_DataBaseEmpresaAgrupada()

                If glfErroAcesso Then
                    ' An access failure terminates the whole application rather than skipping this
                    ' employee.
                    VBLibrary.VB6Methods.ApplicationExit6()
                End If

                ' The text is rebuilt the same as the query above; the two branches differ only in
                ' the connection passed to supCreateRecordset.
                strSql = "SELECT RaisAcertoValor.*, RaisAcerto.* " & _
                         "  FROM RaisAcertoValor, RaisAcerto " & _
                         " WHERE RaisAcertoValor.cdMatricula = " & CStr(snpRAIS("NrMatricula").Value) & _
                           " AND RaisAcertoValor.sqContrato  = " & CStr(snpRAIS("sqContrato").Value) & _
                           " AND RaisAcertoValor.dtAnoBase   = " & CStr(glfAnoBase) & _
                           " AND RaisAcertoValor.cdMatricula = RaisAcerto.nrMatricula " & _
                           " AND RaisAcertoValor.sqContrato  = RaisAcerto.sqContrato " & _
                           " AND RaisAcertoValor.dtAnoBase   = RaisAcerto.dtAnoBase "

                ' On failure the routine returns at once. The listing line is already printed,
                ' glfdetalhe still holds that listing text, and glfTotReg_2 is not incremented.
                If Not supCreateRecordset(strSql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, SULibrary.TipoRecordset.scCreateScroll, glbPlataforma, snpAcerto) Then
                    Exit Sub
                End If

            Else

                ' Same company: the adjustment is read from the database in glbDataBaseEmpresa and
                ' its ODBC counterpart.
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scCreateScroll, glbPlataforma, snpAcerto) Then
                    Exit Sub
                End If

            End If

            ' An adjustment counts as present when the join returns at least one row. The
            ' recordset is never moved afterwards, so only its first row is read. From here
            ' glfInAcerto decides, field by field, whether amounts, termination data, absences and
            ' union membership come from snpAcerto or from snpRAIS and snpWk.
            If Not snpAcerto.EOF Then
                glfInAcerto = True
            End If

            ' Both layouts start from blanks, and a Mid assignment never changes the string's
            ' length. A shorter value replaces only as many characters as it has, and a field
            ' never written keeps its spaces. Positions 1–94 are shared: sequence number (1–6),
            ' NrCGC in 14 digits (7–20), prefix plus the fixed digit 2 (21–23), PIS/PASEP (24–34),
            ' the name cleaned by funTiraAcentuacao and LimpaDados and trimmed (35–86), and the
            ' birth date as ddmmyyyy, or eight zeros when null (87–94). strSql is reused to hold
            ' the cleaned name.
            If chkGenerico.Value = 1 Then
                ' The generic layout uses 428 characters; on that path this routine itself writes
                ' nothing after position 94.
                glfdetalhe = Space(428)
            Else
                ' The full layout uses 584 characters; the last field written below ends at 576,
                ' so 577–584 stay blank.
                glfdetalhe = Space(584)
            End If
            '
            Mid(glfdetalhe, 1, 6) = VBLibrary.VB6Methods.Format6(glfNroSequencia, "000000", 0, 0)
            '
            Mid(glfdetalhe, 7, 14) = VBLibrary.VB6Methods.Format6(snpRAIS("NrCGC").Value, "00000000000000", 0, 0)
            '
            Mid(glfdetalhe, 21, 3) = VBLibrary.VB6Methods.Format6(snpRAIS("NrPrefixo").Value, "00", 0, 0) & "2"
            '
            Mid(glfdetalhe, 24, 11) = VBLibrary.VB6Methods.Format6(snpRAIS("NrPISPASEP").Value, "00000000000", 0, 0)
            '
            strSql = CStr(modComum.funTiraAcentuacao(CStr(snpRAIS("NmEmpregado").Value)))
            '
            strSql = Trim(modComum.LimpaDados(strSql, 1))
            '
            Mid(glfdetalhe, 35, 52) = strSql
            '
            Mid(glfdetalhe, 87, 8) = If(IsNull(snpRAIS("DtNascimento").Value), "00000000", _
                                         VBLibrary.VB6Methods.Format6(snpRAIS("DtNascimento").Value, "ddmmyyyy", 0, 0))
            '
            ' Busca Dados da Tabela de WorkRais.
            strSql = "SELECT * " & _
                     "  FROM " & glfNometabelaRAIS & _
                     " WHERE cdMatricula = " & CStr(snpRAIS("NrMatricula").Value) & _
                       " AND sqContrato  = " & CStr(snpRAIS("sqContrato").Value)

            ' The work-table row is found by registration and contract only, with no base-year
            ' filter. It uses the same company routing as the adjustment lookup and runs whether
            ' or not an adjustment was found.
            glfcdEmpresa = CShort(snpRAIS("cdEmpresa").Value)

            If Not (glbCdEmpresa = glfcdEmpresa) Then

                ' There is no reopen here. The grouped database was opened for this same company
                ' by Abre_DataBaseEmpresaAgrupada earlier in this call, so only its error flag is
                ' checked again.
                If glfErroAcesso Then
                    VBLibrary.VB6Methods.ApplicationExit6()
                End If

                strSql = "SELECT * " & _
                         "  FROM " & glfNometabelaRAIS & _
                         " WHERE cdMatricula = " & CStr(snpRAIS("NrMatricula").Value) & _
                           " AND sqContrato  = " & CStr(snpRAIS("sqContrato").Value)

                ' snpWk is opened on every path that passes this point and is closed at the end on
                ' both layouts. An empty result is allowed, and the fields that test snpWk.EOF
                ' then print zeros.
                If Not supCreateRecordset(strSql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, SULibrary.TipoRecordset.scCreateScroll, glbPlataforma, snpWk) Then
                    Exit Sub
                End If

            Else

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.scCreateScroll, glbPlataforma, snpWk) Then
                    ' As with the adjustment lookup, a failed query returns without counting the
                    ' record.
                    Exit Sub
                End If

            End If
            '
            glfTransferido = 0
            '
            If glfInEmpresaAgrupada = 0 And chkTotaliza.Value Then
                '
                For glfApontador = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfDadosTransferidos, 1)
                    '
                    If snpRAIS("NrMatricula").Value = glfDadosTransferidos(glfApontador).campo1 Then
                        '
                        glfTransferido = 1
                        ' glfTransferido = 1 marks an employee found in glfDadosTransferidos,
                        ' which is searched from index 1 and only on a non-grouped run with
                        ' chkTotaliza set. Leaving the loop here keeps glfApontador on the
                        ' matching entry. Every later campo11 lookup reads that entry, so
                        ' glfApontador must not be reused before the record is finished. With no
                        ' match, glfTransferido stays 0 and the month-range rules apply instead.
                        Exit For
                        '
                    End If
                    '
                Next glfApontador
                '
            End If
            '
            If VBLibrary.VB6Methods.CDate6(snpRAIS("dtAdmissao").Value) <= VBLibrary.VB6Methods.CDate6(glfDtInicio) Then
                '
                ' Se Admissao menor ou igual ao Primeiro dia do Ano, assume a Data Inicio ao Funcionario
                glfDtInicioTrab = CStr(glfDtInicio)
                '
            Else
                '
                glfDtInicioTrab = CStr(snpRAIS("dtAdmissao").Value)
                '
            End If
            '
            If glfInAcerto Then
                '
                If VBLibrary.VB6Methods.IsDate6(snpAcerto!DtDMDesligamento.Value) Then
                    '
                    If VBLibrary.VB6Methods.CDate6(snpAcerto!DtDMDesligamento.Value) <= VBLibrary.VB6Methods.CDate6(glfDtFim) Then
                        '
                        ' Se Desligamento for menor ou igual ao último dia do Ano, assume a Data
                        ' do Desligamento como Data Final.
                        glfdtFimTrab = CStr(snpAcerto!DtDMDesligamento.Value)
                        '
                    Else
                        '
                        glfdtFimTrab = CStr(glfDtFim)
                        '
                    End If
                    '
                Else
                    '
                    glfdtFimTrab = CStr(glfDtFim)
                    '
                End If
                '
            Else
                '
                If VBLibrary.VB6Methods.IsDate6(snpRAIS!DtDMDesligamento.Value) Then
                    '
                    If VBLibrary.VB6Methods.CDate6(snpRAIS!DtDMDesligamento.Value) <= VBLibrary.VB6Methods.CDate6(glfDtFim) Then
                        '
                        ' Se Desligamento for menor ou igual ao último dia do Ano, assume a Data
                        ' do Desligamento como Data Final.
                        glfdtFimTrab = CStr(snpRAIS!DtDMDesligamento.Value)
                        '
                    Else
                        '
                        glfdtFimTrab = CStr(glfDtFim)
                        '
                    End If
                    '
                Else
                    '
                    glfdtFimTrab = CStr(glfDtFim)
                    '
                End If
                '
            End If
            '
            If chkGenerico.Value = 1 Then
                ' Before the layout split, glfDtInicioTrab and glfdtFimTrab hold the worked period
                ' clamped to the base year. Admission on or before glfDtInicio yields glfDtInicio.
                ' A valid termination date on or before glfDtFim yields that date, taken from the
                ' adjustment when one exists; otherwise glfDtFim is used. Example: admitted 15/03
                ' and terminated 20/08 of the base year gives months 3 to 8. The generic layout
                ' hands over here, and everything below from position 95 is skipped on that path.
                Call MontaRegistro_2_Generico()
            Else
                ' Full layout, positions 95–136: nationality (95–96); arrival year, or four blanks
                ' when the nationality code is 10 (97–100); schooling (101–102); CPF (103–113);
                ' work-card number and series (114–126); admission date as ddmmyyyy (127–134); and
                ' admission type (135–136).
                Mid(glfdetalhe, 95, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdNacionalidade").Value, "00", 0, 0)
                '
                Mid(glfdetalhe, 97, 4) = If(snpRAIS!cdNacionalidade.Value <> 10, VBLibrary.VB6Methods.Format6(snpRAIS("dtAnoChegada").Value, "0000", 0, 0), Space(4))
                '
                Mid(glfdetalhe, 101, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("CdInstrucao").Value, "00", 0, 0)
                '
                Mid(glfdetalhe, 103, 11) = VBLibrary.VB6Methods.Format6(snpRAIS("nrCPF").Value, "00000000000", 0, 0)
                '
                Mid(glfdetalhe, 114, 8) = VBLibrary.VB6Methods.Format6(snpRAIS("NrCarteiraTrabalho").Value, "00000000", 0, 0)
                '
                Mid(glfdetalhe, 122, 5) = VBLibrary.VB6Methods.Format6(snpRAIS("NrSerieCarteiraTrab").Value, "00000", 0, 0)
                '
                Mid(glfdetalhe, 127, 8) = VBLibrary.VB6Methods.Format6(snpRAIS("dtAdmissao").Value, "ddmmyyyy", 0, 0)
                '
                Mid(glfdetalhe, 135, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdTipoAdmissao").Value, "00", 0, 0)
                '

                If glfInAcerto Then
                    '
                    Mid(glfdetalhe, 137, 9) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!vlSalarioContratual.Value * 100, 0), "000000000", 0, 0)
                    '
                Else

                    ' Without an adjustment, the contractual salary comes from the work table in
                    ' cents over nine digits at 137–145. For example, 1234.56 becomes 123456 and
                    ' prints as 000123456. It is zero when the work table returned no row.
                    Mid(glfdetalhe, 137, 9) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!vlSalarioContratual.Value * 100, 0), "000000000", 0, 0)
                    '
                End If
                '
                Mid(glfdetalhe, 146, 1) = VBLibrary.VB6Methods.Format6(snpRAIS("CdTipoSalario").Value, "0", 0, 0)
                '
                Mid(glfdetalhe, 147, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("QtHorasSemana").Value, "00", 0, 0)
                '
                Mid(glfdetalhe, 149, 6) = VBLibrary.VB6Methods.Format6(snpRAIS("CdCBOGrupo").Value, "0000", 0, 0) & VBLibrary.VB6Methods.Format6(snpRAIS("cdCboCargo").Value, "00", 0, 0)
                '
                Mid(glfdetalhe, 155, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdVinculo").Value, "00", 0, 0)
                '
                glfMesDesligamento = 0
                '
                If glfInAcerto Then
                    ' Before this, 146–156 received salary type, weekly hours, the four-digit CBO
                    ' group followed by the two-digit cargo code, and the bond code. The
                    ' termination code goes in 157–158 and its day and month in 159–162. Code 0
                    ' forces 0000 whatever date is stored, and a nonzero code with a null date
                    ' also gives 0000. Example: code 11 dated 20/08 writes 11 and then 2008.
                    Mid(glfdetalhe, 157, 2) = VBLibrary.VB6Methods.Format6(snpAcerto("cdDesligamento").Value, "00", 0, 0)
                    '
                    If snpAcerto("cdDesligamento").Value = 0 Then
                        Mid(glfdetalhe, 159, 4) = "0000"
                    Else
                        Mid(glfdetalhe, 159, 4) = If(IsNull(snpAcerto!DtDMDesligamento.Value), "0000", VBLibrary.VB6Methods.Format6(snpAcerto("DtDMDesligamento").Value, "ddmm", 0, 0))
                    End If

                    ' glfcdDesligamento and glfMesDesligamento carry the code and month to the
                    ' notice-pay and termination-amount blocks below. The month stays 0 when the
                    ' date is not valid, and a 0 month switches both blocks off.
                    glfcdDesligamento = CShort(snpAcerto("cdDesligamento").Value)
                    If VBLibrary.VB6Methods.IsDate6(snpAcerto!DtDMDesligamento.Value) Then
                        glfMesDesligamento = CShort(Month(snpAcerto!DtDMDesligamento.Value))
                    End If
                Else
                    ' Without an adjustment, the same termination fields come from the register
                    ' row under the same zero rules.
                    Mid(glfdetalhe, 157, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdDesligamento").Value, "00", 0, 0)
                    '
                    If snpRAIS("cdDesligamento").Value = 0 Then
                        Mid(glfdetalhe, 159, 4) = "0000"
                    Else
                        Mid(glfdetalhe, 159, 4) = If(IsNull(snpRAIS!DtDMDesligamento.Value), "0000", VBLibrary.VB6Methods.Format6(snpRAIS("DtDMDesligamento").Value, "ddmm", 0, 0))
                    End If

                    ' The register row's code and month feed the same later blocks as the
                    ' adjustment values would.
                    glfcdDesligamento = CShort(snpRAIS("cdDesligamento").Value)
                    If VBLibrary.VB6Methods.IsDate6(snpRAIS!DtDMDesligamento.Value) Then
                        glfMesDesligamento = CShort(Month(snpRAIS!DtDMDesligamento.Value))
                    End If
                End If
                '
                glfPosicao = 163
                '
                For glfMes = 1 To 12
                    '
                    If glfInAcerto Then
                        ' Monthly remuneration takes nine digits per month from position 163, so
                        ' January fills 163–171 and December 262–270. When the adjustment
                        ' recordset is at EOF the month is zero-filled. Otherwise each pass starts
                        ' from 000000000, and only the If whose number equals glfMes does any
                        ' work.
                        If snpAcerto.EOF Then
                            Mid(glfdetalhe, glfPosicao, 9) = "000000000"
                        Else
                            ' glbItemSelect is a shared field reused as scratch. Resetting it on
                            ' each pass keeps a previous month's amount out of a month that fails
                            ' the checks below.
                            glbItemSelect = "000000000"
                            If glfMes = 1 Then
                                If glfTransferido = 1 Then
                                    ' For a transferred employee, campo11 holds a three-character
                                    ' branch code per month at offset glfMes*3-2, here characters
                                    ' 1–3. Example: campo11 starting 001001002 with cdFilial 2
                                    ' gives Val 1 for January and February, which stay zero, and
                                    ' Val 2 for March, which is kept.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        ' A negative adjustment amount means there is no adjusted
                                        ' value, so the work-table amount is printed instead. A
                                        ' zero in the adjustment is printed as a real zero.
                                        If snpAcerto!VlRemuneracaoMes1.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    ' Without a transfer, the month counts only when it lies
                                    ' between the months of glfDtInicioTrab and glfdtFimTrab. Only
                                    ' month numbers are compared, which works because both dates
                                    ' were clamped into the base year. Example: admitted 15/03 and
                                    ' still employed gives months 3–12; January and February stay
                                    ' zero.
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes1.Value >= 0 Then
                                            ' Amounts print in cents over nine digits: 2500.50
                                            ' becomes 250050, written as 000250050.
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                ' January's result, or zeros, lands at 163–171.
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 2 Then
                                ' February reads campo11 characters 4–6 and writes 172–180.
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes2.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes2.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 3 Then
                                '
                                If glfTransferido = 1 Then
                                    ' March reads campo11 characters 7–9 and writes 181–189. For
                                    ' an employee admitted 15/03, this is the first month kept.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes3.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes3.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 4 Then
                                '
                                If glfTransferido = 1 Then
                                    ' April reads campo11 characters 10–12 and writes 190–198.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes4.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes4.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 5 Then
                                '
                                If glfTransferido = 1 Then
                                    ' May reads campo11 characters 13–15 and writes 199–207.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes5.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes5.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 6 Then
                                '
                                If glfTransferido = 1 Then
                                    ' June reads campo11 characters 16–18 and writes 208–216.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes6.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes6.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 7 Then
                                ' July reads campo11 characters 19–21 and writes 217–225. With a
                                ' worked period ending 20/08, both July and August still print,
                                ' because only the end date's month is compared.
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes7.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes7.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 8 Then
                                '
                                If glfTransferido = 1 Then
                                    ' August reads campo11 characters 22–24 and writes 226–234. A
                                    ' month containing the termination date is printed with the
                                    ' full stored amount; nothing is prorated here.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes8.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes8.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 9 Then
                                '
                                If glfTransferido = 1 Then
                                    ' September reads campo11 characters 25–27 and writes 235–243.
                                    ' If the adjustment holds -1 here, the work-table September
                                    ' amount is printed instead.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes9.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes9.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 10 Then
                                '
                                If glfTransferido = 1 Then
                                    ' October reads campo11 characters 28–30 and writes 244–252.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes10.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes10.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 11 Then
                                ' November reads campo11 characters 31–33 and writes 253–261.
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes11.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes11.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 12 Then
                                '
                                If glfTransferido = 1 Then
                                    ' December reads campo11 characters 34–36 and writes 262–270,
                                    ' the last monthly remuneration field.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        If snpAcerto!VlRemuneracaoMes12.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        If snpAcerto!VlRemuneracaoMes12.Value >= 0 Then
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                        Else
                                            glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                        End If
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                        End If
                    Else
                        ' Without an adjustment the same selection rules apply. The amount always
                        ' comes from the work table, and an empty work-table recordset zeroes the
                        ' month.
                        If snpWk.EOF Then
                            Mid(glfdetalhe, glfPosicao, 9) = "000000000"
                        Else
                            glbItemSelect = "000000000"
                            If glfMes = 1 Then
                                If glfTransferido = 1 Then
                                    ' A transferred employee keeps January only when campo11
                                    ' characters 1–3 match this row's cdFilial; otherwise the
                                    ' zeros stand.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    ' A non-transferred employee keeps the month only inside the
                                    ' worked period. Example: admission 10/02 leaves January at
                                    ' zero.
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes1").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 2 Then
                                If glfTransferido = 1 Then
                                    ' February checks campo11 characters 4–6 before taking the
                                    ' work-table amount for 172–180.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes2").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 3 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes3").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 4 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes4").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 5 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    ' May is kept when 5 lies between the start and end months,
                                    ' e.g. a period from 01/01 to 31/05 includes it.
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes5").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 6 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes6").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 7 Then
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes7").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 8 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes8").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 9 Then
                                '
                                If glfTransferido = 1 Then
                                    ' September checks campo11 characters 25–27 for a transferred
                                    ' employee.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes9").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 10 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes10").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 11 Then
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes11").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 12 Then
                                '
                                If glfTransferido = 1 Then
                                    ' December checks campo11 characters 34–36 and fills 262–270
                                    ' from the work table.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk("VlRemuneracaoMes12").Value * 100, "000000000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 9) = CStr(glbItemSelect)
                            End If
                        End If
                    End If

                    ' Each month advances nine positions, so after December glfPosicao is 271,
                    ' where the thirteenth-salary fields begin.
                    glfPosicao += 9
                Next glfMes

                glbItemSelect = ""

                ' The thirteenth-salary fields use positions 271–292 in two parts: advance
                ' (271–281) and final instalment (282–292).
                If glfInAcerto Then
                    glbItemSelect = ""
                    ' Mês do Adiantamento do 13.
                    ' Se o mês do adiantamento for igual ao cdFilial e o MesAdiantamento>Mes Inicio e Mes Desligamento <= Mes Fim
                    ' assume o lote do RaisAcerto para o Funcionario.
                    If snpAcerto!MesAdiantamentoDecimo.Value > 0 Then
                        ' The advance is selected only when its month is above 0 and then, for a
                        ' transferred employee, when that month belongs to this branch; otherwise
                        ' the month must lie within the worked period.
                        If glfTransferido = 1 Then
                            ' MesAdiantamentoDecimo 11 reads campo11 at 11*3-2 = 31, i.e.
                            ' characters 31–33.
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpAcerto("MesAdiantamentoDecimo").Value * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                glbItemSelect = "1"
                            End If
                        Else
                            ' Example: a worked period from March to August with advance month 11
                            ' fails this check, so 271–281 are zero-filled.
                            If snpAcerto!MesAdiantamentoDecimo.Value >= Month(glfDtInicioTrab) And snpAcerto!MesAdiantamentoDecimo.Value <= Month(glfdtFimTrab) Then
                                glbItemSelect = "1"
                            End If
                        End If
                    End If
                    '
                    If glbItemSelect = "1" Then
                        ' Example: an advance of 1500.00 in month 11 writes 000150000 at 271–279
                        ' and then 11 at 280–281.
                        Mid(glfdetalhe, 271, 9) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlDecimoAdiantamento.Value * 100, 0), "000000000", 0, 0)
                        Mid(glfdetalhe, 280, 2) = VBLibrary.VB6Methods.Format6(snpAcerto!MesAdiantamentoDecimo.Value, "00", 0, 0)
                    Else
                        ' When not selected, both advance fields are zero-filled.
                        Mid(glfdetalhe, 271, 9) = "000000000"
                        Mid(glfdetalhe, 280, 2) = "00"
                    End If
                    glbItemSelect = ""
                    ' Mês 2ª Parcela do 13 Salario.
                    ' Se o mês da 2ª Parcela do 13 for igual ao cdFilial e o MesDecimo>Mes Inicio e Mes Desligamento <= Mes Fim
                    ' assume o lote do RaisAcerto para o Funcionario.
                    If snpAcerto!MesDecimo.Value > 0 Then
                        ' The final instalment follows the same transfer rule, using MesDecimo for
                        ' the campo11 offset.
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpAcerto("MesDecimo").Value * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                glbItemSelect = "1"
                            End If
                        Else
                            glfdtRescisao = ""
                            ' A non-transferred employee with a valid dtcalcRescisao, read through
                            ' BuscaInformacaoFuncionario in the same year as glfDtInicio, gets the
                            ' instalment whatever its month. Otherwise the month must lie in the
                            ' worked period. The lookup runs for every such employee with a month
                            ' set, whether terminated or not.
                            glfdtRescisao = BuscaInformacaoFuncionario(CStr(snpRAIS("NrMatricula").Value), CStr(snpRAIS("sqContrato").Value), "dtcalcRescisao")

                            If VBLibrary.VB6Methods.IsDate6(glfdtRescisao) Then
                                ' Only years are compared here. Example: dtcalcRescisao 10/12 of
                                ' the base year selects the instalment even when MesDecimo is
                                ' after the end month.
                                If Year(glfdtRescisao) = Year(glfDtInicio) Then
                                    glbItemSelect = "1"
                                Else
                                    If snpAcerto!MesDecimo.Value >= Month(glfDtInicioTrab) And snpAcerto!MesDecimo.Value <= Month(glfdtFimTrab) Then
                                        glbItemSelect = "1"
                                    End If
                                End If
                            Else
                                If snpAcerto!MesDecimo.Value >= Month(glfDtInicioTrab) And snpAcerto!MesDecimo.Value <= Month(glfdtFimTrab) Then
                                    glbItemSelect = "1"
                                End If
                            End If
                        End If
                    End If
                    '
                    If glbItemSelect = "1" Then
                        ' The final instalment goes in cents at 282–290. Its month at 291–292 is
                        ' printed only when the value is positive, so a zero amount also shows 00
                        ' as the month.
                        Mid(glfdetalhe, 282, 9) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlDecimoFinal.Value * 100, 0), "000000000", 0, 0)
                        If snpAcerto!VlDecimoFinal.Value > 0 Then
                            Mid(glfdetalhe, 291, 2) = VBLibrary.VB6Methods.Format6(snpAcerto("MesDecimo").Value, "00", 0, 0)
                        Else
                            Mid(glfdetalhe, 291, 2) = "00"
                        End If
                    Else
                        ' When not selected, both final-instalment fields are zero-filled.
                        Mid(glfdetalhe, 282, 9) = "000000000"
                        Mid(glfdetalhe, 291, 2) = "00"
                    End If
                Else
                    ' Without an adjustment, the thirteenth-salary months come from the register
                    ' row (dtMesAdDecimo13Sal, DtMesDecimo13Sal), while the amounts come from the
                    ' work table.
                    glbItemSelect = ""
                    ' Mês do Adiantamento do 13.
                    ' Se o mês do adiantamento for igual ao cdFilial e o MesAdiantamento>Mes Inicio e Mes Desligamento <= Mes Fim
                    ' assume os valores da RAIS para o Funcionario.
                    If snpRAIS!dtMesAdDecimo13Sal.Value > 0 Then
                        If glfTransferido = 1 Then
                            ' The campo11 offset is taken from the register's advance month, e.g.
                            ' month 12 gives characters 34–36.
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpRAIS("dtMesAdDecimo13Sal").Value * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                glbItemSelect = "1"
                            End If
                        Else
                            If snpRAIS!dtMesAdDecimo13Sal.Value >= Month(glfDtInicioTrab) And snpRAIS!dtMesAdDecimo13Sal.Value <= Month(glfdtFimTrab) Then
                                glbItemSelect = "1"
                            End If
                        End If
                    End If
                    '
                    If glbItemSelect = "1" Then
                        ' The amount comes from the work table and is zero when that table had no
                        ' row; the month printed beside it is the register's.
                        Mid(glfdetalhe, 271, 9) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlDecimoAdiantamento.Value * 100, 0), "000000000", 0, 0)
                        Mid(glfdetalhe, 280, 2) = VBLibrary.VB6Methods.Format6(snpRAIS!dtMesAdDecimo13Sal.Value, "00", 0, 0)
                    Else
                        Mid(glfdetalhe, 271, 9) = "000000000"
                        Mid(glfdetalhe, 280, 2) = "00"
                    End If
                    glbItemSelect = ""
                    ' Mês 2ª Parcela do 13 Salario.
                    ' Se o mês da 2ª Parcela do 13 for igual ao cdFilial e o MesDecimo>Mes Inicio e Mes Desligamento <= Mes Fim
                    ' assume os valores da RAIS para o Funcionario.
                    If snpRAIS!DtMesDecimo13Sal.Value > 0 Then
                        If glfTransferido = 1 Then
                            If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpRAIS("DtMesDecimo13Sal").Value * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                glbItemSelect = "1"
                            End If
                        Else

                            glfdtRescisao = ""
                            ' The same calculated-termination lookup as in the adjustment branch
                            ' decides the final instalment for a non-transferred employee.
                            glfdtRescisao = BuscaInformacaoFuncionario(CStr(snpRAIS("NrMatricula").Value), CStr(snpRAIS("sqContrato").Value), "dtcalcRescisao")

                            If VBLibrary.VB6Methods.IsDate6(glfdtRescisao) Then
                                If Year(glfdtRescisao) = Year(glfDtInicio) Then
                                    glbItemSelect = "1"
                                Else
                                    If snpRAIS!DtMesDecimo13Sal.Value >= Month(glfDtInicioTrab) And snpRAIS!DtMesDecimo13Sal.Value <= Month(glfdtFimTrab) Then
                                        glbItemSelect = "1"
                                    End If
                                End If
                            Else
                                If snpRAIS!DtMesDecimo13Sal.Value >= Month(glfDtInicioTrab) And snpRAIS!DtMesDecimo13Sal.Value <= Month(glfdtFimTrab) Then
                                    glbItemSelect = "1"
                                End If
                            End If

                        End If
                    End If
                    '
                    If glbItemSelect = "1" Then
                        ' The final instalment is read from the work table in cents, and is zero
                        ' with no work row.
                        Mid(glfdetalhe, 282, 9) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlDecimoFinal.Value * 100, 0), "000000000", 0, 0)
                        ' As in the adjustment branch, the month is printed only for a positive
                        ' amount.
                        If snpWk!VlDecimoFinal.Value > 0 Then
                            Mid(glfdetalhe, 291, 2) = VBLibrary.VB6Methods.Format6(snpRAIS!DtMesDecimo13Sal.Value, "00", 0, 0)
                        Else
                            Mid(glfdetalhe, 291, 2) = "00"
                        End If
                    Else
                        Mid(glfdetalhe, 282, 9) = "000000000"
                        Mid(glfdetalhe, 291, 2) = "00"
                    End If
                End If

                ' Race/colour at 293: a single blank becomes 0, a value whose Val is 0 (such as
                ' "0") becomes 1, and anything else is copied. Only its first character fits the
                ' one-position field.
                If snpRAIS("CdRacaCor").Value = " " Then
                    Mid(glfdetalhe, 293, 1) = "0"
                Else
                    If Val(snpRAIS("CdRacaCor").Value) = 0 Then
                        Mid(glfdetalhe, 293, 1) = "1"
                    Else
                        Mid(glfdetalhe, 293, 1) = CStr(snpRAIS("CdRacaCor").Value)
                    End If
                End If

                ' Position 294 is 1 when CdDeficiente is above 0 and 2 otherwise, so the flag and
                ' the type below always come from the same column.
                If snpRAIS("CdDeficiente").Value > 0 Then
                    Mid(glfdetalhe, 294, 1) = "1"
                Else
                    Mid(glfdetalhe, 294, 1) = "2"
                End If

                ' Position 295 recodes the disability type: 1 and 3 swap (1→3, 3→1), 7 also
                ' becomes 1, and 0, 2, 4, 5 and 6 keep their value. Any other code leaves the
                ' position blank from the initial fill.
                Select Case snpRAIS("CdDeficiente").Value
                    Case "0" : Mid(glfdetalhe, 295, 1) = "0"
                    Case "1" : Mid(glfdetalhe, 295, 1) = "3"
                    Case "2" : Mid(glfdetalhe, 295, 1) = "2"
                    Case "3" : Mid(glfdetalhe, 295, 1) = "1"
                    Case "4" : Mid(glfdetalhe, 295, 1) = "4"
                    Case "5" : Mid(glfdetalhe, 295, 1) = "5"
                    Case "6" : Mid(glfdetalhe, 295, 1) = "6"
                    Case "7" : Mid(glfdetalhe, 295, 1) = "1"
                End Select

                ' Position 296 gets 1 when InAlvara is S and 2 for any other value.
                Mid(glfdetalhe, 296, 1) = If(snpRAIS("InAlvara").Value = "S", "1", "2")

                ' Notice pay at 297–305 defaults to zeros and is filled only when a termination
                ' month is known.
                glbItemSelect = "000000000"
                '
                If glfMesDesligamento > 0 Then
                    If glfInAcerto Then
                        '
                        If glfcdDesligamento = 30 Or glfcdDesligamento = 31 Then
                            ' Codes 30 and 31 take the notice amount only for a transferred
                            ' employee whose branch code for the termination month matches
                            ' cdFilial. A non-transferred employee with these codes keeps zeros.
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    ' Example: termination month 8 reads campo11 characters 22–24.
                                    ' An amount of 3200.00 prints as 000320000.
                                    glbItemSelect = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlAvisoPrevio.Value * 100, 0), "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlAvisoPrevio.Value * 100, 0), "000000000", 0, 0)
                                End If
                            Else
                                ' For other codes, a non-transferred employee gets the amount when
                                ' the termination month lies in the worked period. Because that
                                ' period ends at the termination date, this normally holds.
                                If glfMesDesligamento >= Month(glfDtInicioTrab) And glfMesDesligamento <= Month(glfdtFimTrab) Then
                                    glbItemSelect = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlAvisoPrevio.Value * 100, 0), "000000000", 0, 0)
                                End If
                            End If
                        End If
                        '
                    Else
                        '
                        If glfcdDesligamento = 30 Or glfcdDesligamento = 31 Then
                            ' The same notice-pay rules read the amount from the work table when
                            ' there is no adjustment.
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlAvisoPrevio.Value * 100, 0), "000000000", 0, 0)
                                End If
                            End If
                        Else
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlAvisoPrevio.Value * 100, 0), "000000000", 0, 0)
                                End If
                            Else
                                If glfMesDesligamento >= Month(glfDtInicioTrab) And glfMesDesligamento <= Month(glfdtFimTrab) Then
                                    glbItemSelect = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlAvisoPrevio.Value * 100, 0), "000000000", 0, 0)
                                End If
                            End If
                        End If
                        '
                    End If
                End If
                '
                Mid(glfdetalhe, 297, 9) = CStr(glbItemSelect)
                ' Position 306: M becomes 1 and any other value becomes 2.
                Mid(glfdetalhe, 306, 1) = If(snpRAIS!tpSexo.Value = "M", "1", "2")
                '
                ' Durante o periodo trabalhado o sera considerado o log do RaisAcerto.
                If glfInAcerto Then
                    '
                    Mid(glfdetalhe, 307, 2) = VBLibrary.VB6Methods.Format6(snpAcerto("cdmtAfast1").Value, "00", 0, 0)
                    ' Three absence slots of ten characters each — code (2), start ddmm (4) and
                    ' end ddmm (4) — fill 307–316, 317–326 and 327–336. A value that is not a
                    ' valid date prints 0000, and qtTotalAfast follows in three digits at 337–339.
                    Mid(glfdetalhe, 309, 4) = If(VBLibrary.VB6Methods.IsDate6(snpAcerto("dtInicioAfast1").Value), VBLibrary.VB6Methods.Format6(snpAcerto("dtInicioAfast1").Value, "ddmm", 0, 0), "0000")
                    Mid(glfdetalhe, 313, 4) = If(VBLibrary.VB6Methods.IsDate6(snpAcerto("dtFimAfast1").Value), VBLibrary.VB6Methods.Format6(snpAcerto("dtFimAfast1").Value, "ddmm", 0, 0), "0000")
                    '
                    Mid(glfdetalhe, 317, 2) = VBLibrary.VB6Methods.Format6(snpAcerto("cdmtAfast2").Value, "00", 0, 0)
                    Mid(glfdetalhe, 319, 4) = If(VBLibrary.VB6Methods.IsDate6(snpAcerto("dtInicioAfast2").Value), VBLibrary.VB6Methods.Format6(snpAcerto("dtInicioAfast2").Value, "ddmm", 0, 0), "0000")
                    Mid(glfdetalhe, 323, 4) = If(VBLibrary.VB6Methods.IsDate6(snpAcerto("dtFimAfast2").Value), VBLibrary.VB6Methods.Format6(snpAcerto("dtFimAfast2").Value, "ddmm", 0, 0), "0000")
                    '
                    Mid(glfdetalhe, 327, 2) = VBLibrary.VB6Methods.Format6(snpAcerto("cdmtAfast3").Value, "00", 0, 0)
                    Mid(glfdetalhe, 329, 4) = If(VBLibrary.VB6Methods.IsDate6(snpAcerto("dtInicioAfast3").Value), VBLibrary.VB6Methods.Format6(snpAcerto("dtInicioAfast3").Value, "ddmm", 0, 0), "0000")
                    Mid(glfdetalhe, 333, 4) = If(VBLibrary.VB6Methods.IsDate6(snpAcerto("dtFimAfast3").Value), VBLibrary.VB6Methods.Format6(snpAcerto("dtFimAfast3").Value, "ddmm", 0, 0), "0000")
                    '
                    Mid(glfdetalhe, 337, 3) = VBLibrary.VB6Methods.Format6(snpAcerto("qtTotalAfast").Value, "000", 0, 0)
                    '
                Else
                    '
                    Mid(glfdetalhe, 307, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdmtAfast1").Value, "00", 0, 0)
                    ' Without an adjustment, the absence slots and total come from the register
                    ' row under the same date rules.
                    Mid(glfdetalhe, 309, 4) = If(VBLibrary.VB6Methods.IsDate6(snpRAIS!dtInicioAfast1.Value), VBLibrary.VB6Methods.Format6(snpRAIS("dtInicioAfast1").Value, "ddmm", 0, 0), "0000")
                    Mid(glfdetalhe, 313, 4) = If(VBLibrary.VB6Methods.IsDate6(snpRAIS!dtFimAfast1.Value), VBLibrary.VB6Methods.Format6(snpRAIS("dtFimAfast1").Value, "ddmm", 0, 0), "0000")
                    '
                    Mid(glfdetalhe, 317, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdmtAfast2").Value, "00", 0, 0)
                    Mid(glfdetalhe, 319, 4) = If(VBLibrary.VB6Methods.IsDate6(snpRAIS!dtInicioAfast2.Value), VBLibrary.VB6Methods.Format6(snpRAIS("dtInicioAfast2").Value, "ddmm", 0, 0), "0000")
                    Mid(glfdetalhe, 323, 4) = If(VBLibrary.VB6Methods.IsDate6(snpRAIS!dtFimAfast2.Value), VBLibrary.VB6Methods.Format6(snpRAIS("dtFimAfast2").Value, "ddmm", 0, 0), "0000")
                    '
                    Mid(glfdetalhe, 327, 2) = VBLibrary.VB6Methods.Format6(snpRAIS("cdmtAfast3").Value, "00", 0, 0)
                    Mid(glfdetalhe, 329, 4) = If(VBLibrary.VB6Methods.IsDate6(snpRAIS!dtInicioAfast3.Value), VBLibrary.VB6Methods.Format6(snpRAIS("dtInicioAfast3").Value, "ddmm", 0, 0), "0000")
                    Mid(glfdetalhe, 333, 4) = If(VBLibrary.VB6Methods.IsDate6(snpRAIS!dtFimAfast3.Value), VBLibrary.VB6Methods.Format6(snpRAIS("dtFimAfast3").Value, "ddmm", 0, 0), "0000")
                    '
                    Mid(glfdetalhe, 337, 3) = VBLibrary.VB6Methods.Format6(snpRAIS("qtTotalAfast").Value, "000", 0, 0)
                End If
                '
                glbItemSelect = ""
                '
                If glfMesDesligamento > 0 Then
                    ' The termination amounts at 340–385 use the same selection as notice pay,
                    ' except that code 0 joins 30 and 31 in the transfer-only group.
                    If glfInAcerto Then
                        '
                        If glfcdDesligamento = 0 Or glfcdDesligamento = 30 Or glfcdDesligamento = 31 Then
                            ' With code 0, 30 or 31 only a transferred employee whose termination
                            ' month belongs to this branch is selected; anyone else gets zeros.
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = "1"
                                End If
                            End If
                        Else
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = "1"
                                End If
                            Else
                                ' For the remaining codes, a non-transferred employee is selected
                                ' when the termination month lies inside the worked period.
                                If glfMesDesligamento >= Month(glfDtInicioTrab) And glfMesDesligamento <= Month(glfdtFimTrab) Then
                                    glbItemSelect = "1"
                                End If
                            End If
                        End If
                        '
                    Else
                        '
                        If glfcdDesligamento = 0 Or glfcdDesligamento = 30 Or glfcdDesligamento = 31 Then
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = "1"
                                End If
                            End If
                        Else
                            If glfTransferido = 1 Then
                                If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMesDesligamento * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                    glbItemSelect = "1"
                                End If
                            Else
                                If glfMesDesligamento >= Month(glfDtInicioTrab) And glfMesDesligamento <= Month(glfdtFimTrab) Then
                                    glbItemSelect = "1"
                                End If
                            End If
                        End If
                        '
                    End If
                End If
                '
                If glbItemSelect = "1" Then
                    '
                    If glfInAcerto Then
                        '
                        Mid(glfdetalhe, 340, 8) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlFeriasIndenizadas.Value * 100, 0), "00000000", 0, 0)
                        ' Positions 340–385 hold indemnified vacation, the hour-bank amount and
                        ' quantity, the collective-agreement amount and quantity, the bonuses
                        ' amount and quantity, and the termination fine. Amounts are in cents over
                        ' eight digits; quantities are two digits and are not scaled.
                        Mid(glfdetalhe, 348, 8) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlBancoHoras.Value * 100, 0), "00000000", 0, 0)
                        Mid(glfdetalhe, 356, 2) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!qtBancoHoras.Value, 0), "00", 0, 0)
                        Mid(glfdetalhe, 358, 8) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlDissidioColetivo.Value * 100, 0), "00000000", 0, 0)
                        Mid(glfdetalhe, 366, 2) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!qtDissidioColetivo.Value, 0), "00", 0, 0)
                        Mid(glfdetalhe, 368, 8) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlGratificacoes.Value * 100, 0), "00000000", 0, 0)
                        Mid(glfdetalhe, 376, 2) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!qtGratificacoes.Value, 0), "00", 0, 0)
                        Mid(glfdetalhe, 378, 8) = VBLibrary.VB6Methods.Format6(If(Not snpAcerto.EOF, snpAcerto!VlMultaRescisao.Value * 100, 0), "00000000", 0, 0)
                        '
                    Else
                        '
                        Mid(glfdetalhe, 340, 8) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlFeriasIndenizadas.Value * 100, 0), "00000000", 0, 0)
                        ' The same termination amounts are read from the work table when there is
                        ' no adjustment, and are zero with no work row.
                        Mid(glfdetalhe, 348, 8) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlBancoHoras.Value * 100, 0), "00000000", 0, 0)
                        Mid(glfdetalhe, 356, 2) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!qtBancoHoras.Value, 0), "00", 0, 0)
                        Mid(glfdetalhe, 358, 8) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlDissidioColetivo.Value * 100, 0), "00000000", 0, 0)
                        Mid(glfdetalhe, 366, 2) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!qtDissidioColetivo.Value, 0), "00", 0, 0)
                        Mid(glfdetalhe, 368, 8) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlGratificacoes.Value * 100, 0), "00000000", 0, 0)
                        Mid(glfdetalhe, 376, 2) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!qtGratificacoes.Value, 0), "00", 0, 0)
                        Mid(glfdetalhe, 378, 8) = VBLibrary.VB6Methods.Format6(If(Not snpWk.EOF, snpWk!VlMultaRescisao.Value * 100, 0), "00000000", 0, 0)
                        '
                    End If
                Else
                    ' When not selected, every termination field is zero-filled, so the record
                    ' never carries stale blanks there.
                    Mid(glfdetalhe, 340, 8) = "00000000"
                    Mid(glfdetalhe, 348, 8) = "00000000"
                    Mid(glfdetalhe, 356, 2) = "00"
                    Mid(glfdetalhe, 358, 8) = "00000000"
                    Mid(glfdetalhe, 366, 2) = "00"
                    Mid(glfdetalhe, 368, 8) = "00000000"
                    Mid(glfdetalhe, 376, 2) = "00"
                    Mid(glfdetalhe, 378, 8) = "00000000"
                End If
                '
                Call MontaDadosSindicatos()
                '
                glfPosicao = 503
                '
                For glfMes = 1 To 12
                    '
                    If glfInAcerto Then
                        '
                        If snpAcerto.EOF Then
                            ' The hours block starts at 503, three digits per month, so January is
                            ' 503–505 and December 536–538. Hours print as stored, not multiplied
                            ' by 100. MontaDadosSindicatos runs just before, between the
                            ' termination fields ending at 385 and this block.
                            Mid(glfdetalhe, glfPosicao, 3) = "000"
                        Else
                            glbItemSelect = "000"
                            '
                            If glfMes = 1 Then
                                If glfTransferido = 1 Then
                                    ' A transferred employee gets January hours only when campo11
                                    ' characters 1–3 match cdFilial.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras1.Value, "000", 0, 0)
                                    End If
                                Else
                                    ' A non-transferred employee gets the month's hours only
                                    ' inside the worked period, e.g. admission in April zeroes
                                    ' January to March.
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras1.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 2 Then
                                If glfTransferido = 1 Then
                                    ' February hours use campo11 characters 4–6 and land at
                                    ' 506–508.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras2.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras2.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 3 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras3.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras3.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 4 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras4.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras4.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 5 Then
                                '
                                If glfTransferido = 1 Then
                                    ' May hours land at 515–517. Example: a value of 44 prints as
                                    ' 044.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras5.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras5.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 6 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras6.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras6.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 7 Then
                                '
                                If glfTransferido = 1 Then
                                    ' July hours use campo11 characters 19–21 and land at 521–523.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras7.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras7.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 8 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras8.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras8.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 9 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras9.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras9.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 10 Then
                                '
                                If glfTransferido = 1 Then
                                    ' October hours land at 530–532.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras10.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras10.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 11 Then
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras11.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras11.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                            '
                            If glfMes = 12 Then
                                '
                                If glfTransferido = 1 Then
                                    ' December hours use campo11 characters 34–36 and land at
                                    ' 536–538.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras12.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpAcerto!vlHoras12.Value, "000", 0, 0)
                                    End If
                                End If
                                Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                            End If
                        End If
                    Else
                        ' In the work-table branch, the write happens once after all the month
                        ' tests in the pass, instead of inside each If as in the adjustment
                        ' branch, so each month's field still receives either its hours or 000.
                        If snpWk.EOF Then
                            Mid(glfdetalhe, glfPosicao, 3) = "000"
                        Else
                            glbItemSelect = "000"
                            '
                            If glfMes = 1 Then
                                If glfTransferido = 1 Then
                                    ' January hours from the work table are kept only when the
                                    ' branch code in campo11 characters 1–3 matches.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras1.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras1.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 2 Then
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras2.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras2.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 3 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras3.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras3.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 4 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras4.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras4.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 5 Then
                                '
                                If glfTransferido = 1 Then
                                    ' May hours from the work table follow the same transfer and
                                    ' worked-period rules.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras5.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras5.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 6 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras6.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras6.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 7 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras7.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras7.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 8 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras8.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras8.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 9 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras9.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras9.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 10 Then
                                '
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras10.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras10.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 11 Then
                                If glfTransferido = 1 Then
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras11.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras11.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            '
                            If glfMes = 12 Then
                                '
                                If glfTransferido = 1 Then
                                    ' December reads campo11 characters 34–36 before taking the
                                    ' work-table hours.
                                    If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (glfMes * 3) - 2, 3)) = snpRAIS!cdFilial.Value Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras12.Value, "000", 0, 0)
                                    End If
                                Else
                                    If glfMes >= CInt(Month(glfDtInicioTrab)) And glfMes <= CInt(Month(glfdtFimTrab)) Then
                                        glbItemSelect = VBLibrary.VB6Methods.Format6(snpWk!vlHoras12.Value, "000", 0, 0)
                                    End If
                                End If
                            End If
                            ' This writes the month's three-digit result at glfPosicao, which then
                            ' advances by three.
                            Mid(glfdetalhe, glfPosicao, 3) = CStr(glbItemSelect)
                        End If
                    End If
                    '
                    glfPosicao += 3
                    '
                Next glfMes
                '
                ' Verifica se o Funcionario eh sindicalizado.
                If glfInAcerto Then
                    ' Union membership goes in position 539 as one digit taken from the adjustment
                    ' row.
                    Mid(glfdetalhe, 539, 1) = VBLibrary.VB6Methods.Format6(snpAcerto("inSindicalizado").Value, "0", 0, 0)
                Else
                    ' Without an adjustment, membership comes from the work table.
                    Mid(glfdetalhe, 539, 1) = VBLibrary.VB6Methods.Format6(snpWk("inSindicalizado").Value, "0", 0, 0)
                End If
                '
                ' Campo Reservado
                Mid(glfdetalhe, 540, 1) = "2"
                ' Positions 540–543 always receive 2 in this layout.
                Mid(glfdetalhe, 541, 1) = "2"
                Mid(glfdetalhe, 542, 1) = "2"
                ' After this fixed position, 544–573 hold an identification text. For a grouped
                ' company it starts with the company code: company 5, registration 1234 and
                ' contract 1 give 5/1234/1, with the rest left blank.
                Mid(glfdetalhe, 543, 1) = "2"
                '
                Mid(glfdetalhe, 544, _
                    30) = CStr(If(glfInEmpresaAgrupada <> 0, snpRAIS!cdEmpresa.Value & "/", String.Empty) & snpRAIS!NrMatricula.Value & "/" & snpRAIS!sqContrato.Value)
                '
                If VBLibrary.VB6VariantMethods.IsNull6(snpRAIS!CategoriaTrabalhador.Value) OrElse snpRAIS!CategoriaTrabalhador.Value = 0 Then
                    ' The category at 574–576 is 000 when null or 0.
                    Mid(glfdetalhe, 574, 3) = "000"
                Else
                    ' Other categories are copied without zero padding, so a value shorter than
                    ' three characters leaves blanks after it.
                    Mid(glfdetalhe, 574, 3) = CStr(snpRAIS("CategoriaTrabalhador").Value)
                End If
            End If
            '
            snpWk.Close()
            '
            If glfInAcerto = True Then
                ' snpAcerto is closed only when it returned a row. After closing, the whole record
                ' goes through funTiraAcentuacao again, glfTotReg_2 counts it and glfReg_9_Gravado
                ' is cleared. The finished record is left in glfdetalhe, since this routine itself
                ' prints only the listing line.
                snpAcerto.Close()
            End If
            '
            glfdetalhe = CStr(modComum.funTiraAcentuacao(glfdetalhe))
            '
            glfTotReg_2 += 1
            '
            glfReg_9_Gravado = 0
            '
        Catch ex As Exception
            ' Any exception, such as a missing column or a failed conversion, is passed to
            ' supTrataErro. The record is then neither cleaned nor counted.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
