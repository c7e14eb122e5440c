' Writes a fixed-width text file of employee pay and pension contributions. GeraRemuneracao opens
' the output file and selects employees of the chosen organizational chart who have payroll
' entries of verba types 10, 11 or 12 for the competence. It then writes one header record, one
' detail record per employee with amounts, and a trailer. Selection criteria come from
' dadosSelecaoFuncionario, and the amounts are placed in form fields by LeituraFicha before each
' detail line. The query reads locDtCompetencia, locdtControle and locTpCalculo, so these must be
' set before the call.
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Printing
Imports VBLibrary.VB6Global
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.WrappersToReplaceVB6Functions
Imports VBLibrary.DrawingTypes
Imports VBLibrary.VBRUN

Imports System
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmPridemexGera
	Inherits Torravo.GP.frmBase
	''' <summary>
	''' Competence date matched against FichaFinanceira.dtCompetencia when dtDe and dtAte fall in
	''' the same month and year.
	''' </summary>
	Private locDtCompetencia As Object
	''' <summary>
	''' Date matched against FichaFinanceira.dtCompetencia instead of locDtCompetencia when dtDe and
	''' dtAte fall in different months.
	''' </summary>
	Private locdtControle As Object

    ''' <summary>
    ''' Returns -1 when the run was not cancelled and 0 when it was. The early exit on a failed file
    ''' open and the GoTo on a failed query also return 0, because funcRetorno starts at 0.
    ''' </summary>
    Private Function GeraRemuneracao() As Short
        Dim funcRetorno As Short

        Me.pnlAviso.Caption = "Aguarde... Gerando Movimento dos Servidores."
        funcRetorno = 0

        'Rotina de Geraçºao do Arquivo de Importaçºao
        If Me.chkCadServidor.Value Then
            locTxtNomeArq = "ADMPREVMOV.TXT"
        End If

        ' AbreArquivo signals failure with -1, and the function then exits without writing
        ' anything.
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo = -1 Then
            Exit Function
        End If

        Me.LocTotalReg = 0

        Screen.MousePointer = vbHourglass

        ' A zero chart code means none was chosen, so the main chart is used for the join and the
        ' lotação mask.
        If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
            Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma))

        ' The header level is the larger of the totalization and page-break levels. For example,
        ' levels 2 and 3 give 3, and the mask length is then the length of the lotação text built
        ' at level 3.
        Me.locNivelCabecalho = CShort(IIf(Me.dadosSelecaoFuncionario.nrNivelTotalizacao > Me.dadosSelecaoFuncionario.nrNivelSaltoPagina, Me.dadosSelecaoFuncionario.nrNivelTotalizacao, Me.dadosSelecaoFuncionario.nrNivelSaltoPagina))
        Me.locTamanhoMascara = 0

        If Me.locNivelCabecalho > 0 Then
            Me.locTamanhoMascara = Len(Monta_Lotacao(CStr(Me.dadosSelecaoFuncionario.cdOrganograma), Me.locNivelCabecalho))
        End If

        Me.pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
        Me.locTabelaWork = "Funcionario"

        ' The live Funcionario table only describes the reference month. A period ending in
        ' another month, or the cedência or função filters, need a work table named from the
        ' seconds since midnight, zero-padded to six digits.
        If (Format(Me.dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format(glbDtRef, "mm/yyyy")) Or _
            Me.dadosSelecaoFuncionario.inCedencia Or Me.dadosSelecaoFuncionario.inFuncao Then
            Me.locTabelaWork = "Work" & Format(DateAndTime.Timer, "000000")
            Call subTabWorkFuncionarioCriacao(Me.locTabelaWork, Me.dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "Select distinct Funcionario.cdmatricula, Funcionario.cdPessoa , Funcionario.sqcontrato, "
        glbSQL = glbSQL & "Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.CdVinculoEmpregaticio, Funcionario.dtCalcRescisao "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(Me.dadosSelecaoFuncionario.cdOrganograma)

        ' The "admitted" option keeps only admissions inside dtDe..dtAte. Otherwise, anyone
        ' admitted up to dtAte is eligible. Dates use mm/dd/yyyy between # marks, as the SQL
        ' dialect expects.
        If Me.optAdmitidos.Value = True Then
            glbSQL = glbSQL & " and Funcionario.DtAdmissao Between #" & Format(Me.dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & _
                          Format(Me.dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
        Else
            glbSQL = glbSQL & " and Funcionario.DtAdmissao <= #" & _
                          Format(Me.dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
        End If
        ' The employee must have a payroll entry for the competence and calculation type with
        ' sqHabilitacao above zero, whose verba is registered in PridemexVerbas with type 10, 11
        ' or 12.
        glbSQL = glbSQL & " AND EXISTS( "
        glbSQL = glbSQL & "     select cdmatricula from FichaFinanceira as FF "
        glbSQL = glbSQL & "            where FF.cdmatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & "              and   FF.sqcontrato = Funcionario.sqContrato"
        If Not (Format(Me.dadosSelecaoFuncionario.dtDe, "mm/yyyy") = Format(Me.dadosSelecaoFuncionario.dtAte, "mm/yyyy")) Then
            glbSQL = glbSQL & " and   FF.dtCompetencia = #" & Format(locdtControle, "mm/dd/yyyy") & "#"
        Else
            glbSQL = glbSQL & " and   FF.dtCompetencia = #" & Format(locDtCompetencia, "mm/dd/yyyy") & "#"
        End If

        glbSQL = glbSQL & " and   FF.tpCalculo =  " & CStr(locTpCalculo)
        glbSQL = glbSQL & " and sqHabilitacao > 0 "
        glbSQL = glbSQL & " AND EXISTS( "
        glbSQL = glbSQL & "     select cdVerba from PridemexVerbas as CC "
        glbSQL = glbSQL & "            where FF.cdVerba = CC.cdVerba"
        glbSQL = glbSQL & "              and CC.cdtipo in(10,11,12) "
        glbSQL = glbSQL & ")"
        glbSQL = glbSQL & ")"
        glbSQL = glbSQL & funSQLSelecao(Me.locTabelaWork, Me.dadosSelecaoFuncionario)
        glbSQL = glbSQL & " order by cdMatricula, sqcontrato "

        ' When a work table is in use, the query text is rewritten so that it reads that table
        ' instead of Funcionario.
        If Me.locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(Me.locTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma, snpProcesso) Then
            GoTo [ReTurn]
        End If

        ' DoEvents lets the form process a cancel request, which sets locCancela to non-zero and
        ' stops the loop after the current employee.
        While Not (snpProcesso.EOF OrElse Me.locCancela <> 0)
            DoEvents()
            Me.LocTotalReg = CShort(Me.LocTotalReg + 1)
            Me.pnlAviso.Caption = "Aguarde...Gerando Remuneração e Contrubuições dos Servidores " & Me.LocTotalReg & " de " & snpProcesso.RecordCount
            Me.LocDtInicio = Format(Me.dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            Me.LocDtFim = Format(Me.dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            Me.LocInTransfer = ""
            ' Looks up transfers to another company in the year of dtDe with type "E" and service
            ' "L". These can exclude the employee from the file.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma) Then
                GoTo [ReTurn]
            End If

            While Not glbSnapShot.EOF
                If glbSnapShot("inTransferencia").Value = "D" Then
                    ' Because the query limits transfers to dtDe's year, the year tests reduce to
                    ' months. A "D" transfer in a month after dtDe's month skips the employee. For
                    ' example, dtDe 01/03 with a transfer in May gives 5 > 3.
                    If (Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio)) AndAlso _
                        (Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) < Year(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio)) OrElse Month(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) > Month(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio)))) OrElse _
                        Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) > Year(VBLibrary.VB6Methods.CDate6(Me.LocDtFim)) Then
                        GoTo ProxFunc
                    End If
                    ' For a "D" transfer, the employee is also skipped when its month is after
                    ' dtAte's month in dtAte's year.
                    If Not (Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) < Year(VBLibrary.VB6Methods.CDate6(Me.LocDtFim)) OrElse Month(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(VBLibrary.VB6Methods.CDate6(Me.LocDtFim))) Then
                        GoTo ProxFunc
                    End If

                Else
                    If glbSnapShot("inTransferencia").Value = "O" Then
                        ' An "O" transfer skips the employee when dtDe or dtAte falls in a
                        ' year/month before the transfer's. For example, dtDe in March and a
                        ' transfer in May gives 3 < 5. Other inTransferencia values never skip.
                        If (Year(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio)) <= Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso _
                            (Year(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio)) < Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(VBLibrary.VB6Methods.CDate6(Me.LocDtInicio)) < Month(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse _
                           (Year(VBLibrary.VB6Methods.CDate6(Me.LocDtFim)) <= Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso _
                            (Year(VBLibrary.VB6Methods.CDate6(Me.LocDtFim)) < Year(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(VBLibrary.VB6Methods.CDate6(Me.LocDtFim)) < Month(VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                            GoTo ProxFunc
                        End If
                    End If
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            ' The header is written when the counter reaches 1. It holds "5", the public-entity
            ' code, today's date, the competence as mm/yyyy, and "1" for calculation type 9 or "2"
            ' otherwise.
            If Me.LocTotalReg = 1 Then
                locRegistro = "5"
                locRegistro = locRegistro & Me.locEntePublico
                locRegistro = locRegistro & Format(Now, "dd/mm/yyyy")
                locRegistro = locRegistro & Format(mskdtCompetencia.FormattedText, "mm/yyyy")
                If (Me.locTpCalculo = 9) Then
                    locRegistro = locRegistro & "1"
                Else
                    locRegistro = locRegistro & "2"
                End If
                FilePrintLine(locNroArquivo, locRegistro)
            End If

            ' The accumulators are cleared for each employee, so LeituraFicha(10) starts each
            ' employee from zero.
            locValor = 0
            locVlBase = 0
            locVlContribui = 0
            locVlEncargo = 0
            LocAliEncargo = 0
            LocAliContrib = 0

            Call LeituraFicha(10)

            ' A detail line is written only if at least one amount is positive, so employees whose
            ' entries total zero produce no record.
            If Me.locValor > 0 Or _
                Me.locVlBase > 0 Or _
                     Me.locVlContribui > 0 Or _
                         Me.locVlEncargo > 0 Then
                locRegistro = "6"
                ' The matrícula is zero-padded to 10 digits. Each following field is the value
                ' times 100 in 14 digits, giving two implied decimals. For example, a base of
                ' 1234.56 becomes 00000000123456.
                locRegistro = locRegistro & Trim(Format(snpProcesso("cdMatricula").Value, "0000000000"))
                locRegistro = locRegistro & Format(Me.locVlBase * 100, "00000000000000")
                locRegistro = locRegistro & Format(Me.LocAliContrib * 100, "00000000000000")
                locRegistro = locRegistro & Format(Me.locVlContribui * 100, "00000000000000")
                locRegistro = locRegistro & Format(Me.LocAliEncargo * 100, "00000000000000")
                locRegistro = locRegistro & Format(Me.locVlEncargo * 100, "00000000000000")
                ' The TpINSS code of the employment bond is mapped to a digit: C=1, 1=2, E=3, T=4,
                ' 2=5, N=6. Any other code becomes a space.
                glbItemSelect = BuscaDescricao("VinculoEmpregaticio", CStr(snpProcesso("cdVinculoEmpregaticio").Value), "CdVinculoEmpregaticio", "TpINSS", "")
                If glbItemSelect = "C" Then
                    glbItemSelect = "1"
                Else
                    If glbItemSelect = "1" Then
                        glbItemSelect = "2"
                    Else
                        If glbItemSelect = "E" Then
                            glbItemSelect = "3"
                        Else
                            If glbItemSelect = "T" Then
                                glbItemSelect = "4"
                            Else
                                If glbItemSelect = "2" Then
                                    glbItemSelect = "5"
                                Else
                                    If glbItemSelect = "N" Then
                                        glbItemSelect = "6"
                                    Else
                                        glbItemSelect = " "
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The mapped digit is translated through PRIDEMEXTipoPrevidencia into the
                ' pension-type code the file expects. That code is written as a single digit at
                ' the end of the detail line.
                glbItemSelect = BuscaDescricaoTabela("PRIDEMEXTipoPrevidencia", CShort(glbItemSelect), "cdTipoPrevidencia", "cdTipoPrevidenciaTC", True)
                locRegistro = locRegistro & Format(Val(CStr(glbItemSelect)), "0")
                FilePrintLine(locNroArquivo, locRegistro)
            End If
ProxFunc:
            snpProcesso.MoveNext()

        End While

        ' The trailer of 18 nines is written only when at least one employee was read.
        If Me.LocTotalReg > 0 Then
            locRegistro = "999999999999999999"
            FilePrintLine(locNroArquivo, locRegistro)
        End If

        FileClose(locNroArquivo)
        Screen.MousePointer = vbDefault

        ' A cancelled run leaves funcRetorno at 0, even though the partial file has already been
        ' closed.
        If Not Me.locCancela Then
            funcRetorno = -1
        End If

[ReTurn]:
        GeraRemuneracao = funcRetorno
    End Function

End Class
