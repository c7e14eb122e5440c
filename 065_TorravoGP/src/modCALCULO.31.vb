' Two payroll calculation steps that share module-level state (glbSQL, sncFuncionario, the glc*
' calendar globals, MatrizInstalacaoEscala and MatrizInstalacaoCalendario) and build Jet SQL with
' month-first # date literals. AtualizaMovimentoRateio rebuilds the MovimentoRateioFuncionario
' work table for the competence in PData. It splits each MovimentoRateio vlMontante among the
' active employees under the matching cdLotacao prefix whose calendar shows a monthly quantity for
' the verba that arrayVerbaApontador(2200) points to. It then removes tpCalculo 9 calculations
' whose FichaFinanceira value no longer matches the new share. Calendario_B1_FaltasAnt scans
' MovimentoFrequencia within the escala's prior-absence window and raises glcInPerdeRepousoAnt and
' glcInPerdeFeriadoAnt when a qualifying absence type loses the rest day or the holiday.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Reflection
Imports VBLibrary
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports GARMETIX.GP.AcessoDados
Imports GP.DAO
Imports GARMETIX.eSocial.Data
Imports GARMETIX.eSocial.Engine
Imports GARMETIX.eSocial.Factories
Imports GARMETIX.eSocial.Model
Imports GP.Dominio
Imports GP.Calculo
Imports GP.Toast
Imports GP.Extensoes
Partial Public Module modCALCULO

    ''' <summary>
    ''' PForm is late-bound and must expose pnlFuncionario with a Caption; the per-employee caption
    ''' is written even when ehCalculoRetroativo is True, and only the first caption is suppressed.
    ''' </summary>
    Function AtualizaMovimentoRateio(ByVal PForm As Object, ByVal PData As String, ByVal ehCalculoRetroativo As Boolean) As Short

        Dim I, J As Short
        Dim snpWork As DAORecordset
        ' The result stays -1 both when the run completes and when a query fails and the function
        ' exits early; it becomes 0 only when locCancelaCalculo is set inside the loop.
        AtualizaMovimentoRateio = -1
        Dim InSeqMovimento As Integer, incdFilial As Short
        Dim InSeqMovimento1 As Short
        Dim vlLocal As Double
        ' J is a Short used as a flag that stays 0 unless a match sets it to True (-1). The scan
        ' starts at index 1, and InStr finds "31" anywhere in an entry, so an entry such as "131"
        ' also enables the step.
        For I = 1 To VB6ArrayMethods.UBound6(LocVerbasTipoProcesso, 1)
            If InStr(LocVerbasTipoProcesso(I), "31") > 0 Then
                J = True
                Exit For
            End If
        Next
        If J Then
            If Not ehCalculoRetroativo Then
                PForm.pnlFuncionario.Caption = "Verificando Movimento de Rateio"
            End If
            ' The work table is emptied on every run, so rows from an earlier competence or verba
            ' never mix into the shares computed below.
            glbSQL = "Delete * from MovimentoRateioFuncionario"
            supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShot, glbPlataforma)

            glbSQL = "SELECT * from MovimentoRateio"
            ' Jet reads # literals month first, hence the mm/dd/yyyy format; ordering by cdVerba
            ' and then cdLotacao fixes the order in which apportionment rows are processed.
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " order by cdVerba, cdLotacao"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShotSomenteLeitura, glbPlataforma, snpWork) Then
                Exit Function
            End If

            Do While Not snpWork.EOF

                ' DoEvents lets a cancel click set locCancelaCalculo between rows. A cancel
                ' returns 0 and leaves the loop, but the FichaFinanceira check below still runs on
                ' the rows built so far.
                VB6Methods.DoEvents6()

                If locCancelaCalculo Then
                    AtualizaMovimentoRateio = 0
                    Exit Do
                End If

                ' This filter matches the INSERT below, so every employee read here gets a
                ' zero-valued work row. TemMovEscala and TemMediaLicencaPremio are constant 0
                ' columns.
                glbSQL = "Select distinct Funcionario.cdPessoa,Funcionario.cdMatricula,Funcionario.sqContrato,cdEscalaTrabalho,cdEscalaRepouso, "
                glbSQL = glbSQL & "cdFilial,tpPagamento, dtAdmissao, dtReintegracao, DtRescisao, inPagaDiaDesligamento, dtAvisoPrevio, " & " 0 as TemMovEscala, 0 as TemMediaLicencaPremio"
                glbSQL = glbSQL & " from Funcionario,Lotacao"
                ' The admission cutoff is PData plus one month minus one day. For a PData on the
                ' first of a month, this is that month's last day, so anyone admitted during the
                ' month counts, while anyone dismissed before PData is left out.
                glbSQL = glbSQL & " where dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and cdOrganograma =" & glbcdOrganogramaPrincipal
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdLotacao.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbSQL = glbSQL & "   and Lotacao.cdLocal = Funcionario.cdLocal"
                ' The Jet wildcard * makes this a prefix match, so a MovimentoRateio row with
                ' cdLotacao 01 covers employees in 01, 0101, 0102 and so on.
                glbSQL = glbSQL & "   and cdLotacao like '" & snpWork("cdLotacao").Value & "*'"
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShotSomenteLeitura, glbPlataforma, sncFuncionario) Then
                    Exit Function
                End If

                InSeqMovimento = 0
                InSeqMovimento1 = 0
                incdFilial = 0
                ' This seeds one row per employee with tpCalculo 9 and zero amounts. The updates
                ' after the employee loop fill vlMontante and vlUnitario.
                glbSQL = "insert INTO MovimentoRateioFuncionario" & " Select "
                glbSQL = glbSQL & " cdMatricula,"
                glbSQL = glbSQL & " sqContrato, "
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdVerba.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbSQL = glbSQL & snpWork("cdVerba").Value & " as cdVerba,"
                glbSQL = glbSQL & " 9 as tpCalculo,"
                glbSQL = glbSQL & " cdLotacao, "
                glbSQL = glbSQL & "0 as VlMontante,"
                glbSQL = glbSQL & "0 as vlUnitario, "
                glbSQL = glbSQL & " Funcionario.cdPessoa "

                glbSQL = glbSQL & " from Funcionario,Lotacao"
                glbSQL = glbSQL & " where dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and cdOrganograma =" & glbcdOrganogramaPrincipal
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdLotacao.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbSQL = glbSQL & "   and Lotacao.cdLocal = Funcionario.cdLocal"
                glbSQL = glbSQL & "   and cdLotacao like '" & snpWork("cdLotacao").Value & "*'"
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShot, glbPlataforma) Then
                    Exit Function
                End If

                Do While Not sncFuncionario.EOF
                    PForm.pnlFuncionario.Caption = "Processando Movimento de Rateio Matríc:" & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value

                    ' Calculo de Horas
                    Calendario_A0_HrsEscala(sncFuncionario("cdEscalaTrabalho").Value)
                    ' An empty glcDtRescisao stands for an employee with no dismissal date. Both
                    ' globals are set before the calendar routines run for this employee.
                    glcDataCalculo = PData
                    If Not IsNull(sncFuncionario("dtRescisao").Value) Then
                        glcDtRescisao = sncFuncionario("dtRescisao").Value
                    Else
                        glcDtRescisao = ""
                    End If
                    Calendario_B0_HrsFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("cdEscalaRepouso").Value, PData, PData, sncFuncionario("tpPagamento").Value, sncFuncionario("dtAdmissao").Value, sncFuncionario("DtReintegracao").Value, glcDtRescisao, sncFuncionario("dtAvisoPrevio").Value, False, sncFuncionario("inPagaDiaDesligamento").Value)
                    Calendario_B7_VerbasCalendario(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, sncFuncionario("cdEscalaTrabalho").Value)

                    ' An employee counts toward the split only when that verba's QtMensal is above
                    ' zero after the calendar calls. incdFilial counts such employees, and the
                    ' matrícula and contract of the last one read are kept for the remainder
                    ' update.
                    If arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal > 0 Then
                        InSeqMovimento = sncFuncionario("cdMatricula").Value
                        InSeqMovimento1 = sncFuncionario("Sqcontrato").Value
                        vlLocal = sncFuncionario("cdPessoa").Value
                        incdFilial = incdFilial + 1
                    Else
                        ' Non-qualifying employees get cdLotacao set to a single space. The
                        ' prefix-based update below then no longer matches their row, so they keep
                        ' vlUnitario 0.
                        glbSQL = "Update MovimentoRateioFuncionario"
                        glbSQL = glbSQL & " set cdLotacao = ' '"
                        glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario("Sqcontrato").Value
                        'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdVerba.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        glbSQL = glbSQL & "   and cdVerba =" & snpWork("cdVerba").Value
                        glbSQL = glbSQL & "   and tpCalculo = 9"
                        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShot, glbPlataforma) Then
                            Exit Function
                        End If
                    End If

                    ' arrayVerbaFicha is cleared after each employee, so quantities from one
                    ' employee never carry into the next QtMensal test.
                    Call LimpaArrayVerbaFicha()
                    sncFuncionario.MoveNext()
                Loop
                sncFuncionario.Close()

                ' When nobody qualified, the rows keep their zero values. Otherwise every matching
                ' row first receives the whole vlMontante and the share vlMontante / incdFilial
                ' passed through TruncaDecimal to two places.
                If incdFilial > 0 Then
                    glbSQL = "Update MovimentoRateioFuncionario"
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!vlMontante.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & " Set vlMontante =" & supConverteNumeroFormatoAmericano(snpWork("vlMontante").Value)

                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!vlMontante.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & ", vlUnitario =" & supConverteNumeroFormatoAmericano(TruncaDecimal(snpWork("vlMontante").Value / incdFilial, 2))
                    ' mid(cdLotacao,1,len) compares the leading characters with the
                    ' MovimentoRateio prefix. It matches the same employees as the LIKE filter
                    ' above, except those blanked to a space.
                    glbSQL = glbSQL & "   where mid(cdLotacao,1,"
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdLotacao.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & VB6Methods.Len6(CStr(snpWork("cdLotacao").Value))
                    glbSQL = glbSQL & ") = '"
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdLotacao.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & snpWork("cdLotacao").Value
                    glbSQL = glbSQL & "'"
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdVerba.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & "   and cdVerba =" & snpWork("cdVerba").Value
                    glbSQL = glbSQL & "   and tpCalculo = 9"
                    supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShot, glbPlataforma)

                    ' The last qualifying employee then gets the share plus whatever the truncated
                    ' shares leave over, so the shares add up to vlMontante. For example, if 100
                    ' is split among 3 and TruncaDecimal cuts to two places, the share is 33.33,
                    ' the remainder is 100 - 99.99 = 0.01, and that employee gets 33.34.
                    glbSQL = "Update MovimentoRateioFuncionario"
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!vlMontante.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & " Set vlMontante =" & supConverteNumeroFormatoAmericano(snpWork("vlMontante").Value)
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!vlMontante.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & ", vlUnitario =" & supConverteNumeroFormatoAmericano(TruncaDecimal(snpWork("vlMontante").Value / incdFilial, 2) + TruncaDecimal(snpWork("vlMontante").Value - (incdFilial * TruncaDecimal(snpWork("vlMontante").Value / incdFilial, 2)), 2))
                    glbSQL = glbSQL & "   where cdMatricula =" & InSeqMovimento
                    glbSQL = glbSQL & "     and sqContrato =" & InSeqMovimento1
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdVerba.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = glbSQL & "   and cdVerba =" & snpWork("cdVerba").Value
                    glbSQL = glbSQL & "   and tpCalculo = 9"
                    supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShot, glbPlataforma)

                End If
                snpWork.MoveNext()
            Loop

            snpWork.Close()

            ' A work row whose vlUnitario differs from vlMensal in FichaFinanceira for the same
            ' matrícula, contract, competence, tpCalculo and verba marks a stale calculation.
            ' Because this is an inner join, employees without such a FichaFinanceira row are not
            ' picked up.
            glbSQL = "Select MovimentoRateioFuncionario.* from FichaFinanceira,MovimentoRateioFuncionario"
            glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = MovimentoRateioFuncionario.cdMatricula"
            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = MovimentoRateioFuncionario.sqContrato"
            glbSQL = glbSQL & "   and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and FichaFinanceira.tpCalculo = MovimentoRateioFuncionario.tpCalculo"
            glbSQL = glbSQL & "   and FichaFinanceira.cdVerba = MovimentoRateioFuncionario.cdVerba"
            glbSQL = glbSQL & "   and FichaFinanceira.vlMensal <> MovimentoRateioFuncionario.vlUnitario"
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShotSomenteLeitura, glbPlataforma) Then
                Exit Function
            End If

            Dim inDeletou As Short
            ' The result is read through glbSnapShot. Each stale employee's tpCalculo 9
            ' calculation is removed via DeletaCalculoMatricula, using glbDtRef rather than PData
            ' as the date, and inDeletou records that at least one removal happened.
            Do While Not glbSnapShot.EOF
                Call DeletaCalculoMatricula(-1, glbSnapShot("cdMatricula").Value, glbSnapShot("Sqcontrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                inDeletou = True
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' 48 is the MsgBox exclamation style. The warning appears once, however many
            ' calculations were removed.
            If inDeletou = True Then
                supSMsgBox("Houve Alteração no Movimento de Rateio. será Efetuado o Recálculo da Ficha Financeira da Lotação.", 48)
            End If

        End If


    End Function

    Public Sub Calendario_B1_FaltasAnt(ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal PcdFilial As Object, ByVal pcdEscalaTrabalho As Object, ByVal PDataDe As Object)

        '---------------------------------------------------
        ' Verifica as Faltas anteriores ao calendario
        '---------------------------------------------------

        W = CShort(pcdEscalaTrabalho)
        ' Dates are compared as yyyy/mm/dd strings, whose text order equals date order. An empty
        ' window, where start equals end, leaves before the flags are reset, so they keep their
        ' previous values.
        If VB6Methods.Format6(MatrizInstalacaoEscala(W).dtFaltaAntAte, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(MatrizInstalacaoEscala(W).dtFaltaAntDe, "yyyy/mm/dd", 0, 0) Then Exit Sub

        ' Both flags start False for this employee and can only turn True further down.
        glcInPerdeRepousoAnt = False
        glcInPerdeFeriadoAnt = False

        'Verifica se Usuario Forneceu o Mês/Ano do Calculo de Férias.
        If VB6Methods.IsDate6(PDataDe) Then
            'Data Calculo
            locPeriodoHrsDe = VB6Methods.Format6(MatrizInstalacaoEscala(W).dtFaltaAntDe, "mm/dd/yyyy", 0, 0)
            ' The window comes from the escala only when PDataDe is a date. Otherwise
            ' locPeriodoHrsDe and locPeriodoHrsAte keep whatever the module last stored in them.
            locPeriodoHrsAte = VB6Methods.Format6(MatrizInstalacaoEscala(W).dtFaltaAntAte, "mm/dd/yyyy", 0, 0)
        End If

        '--------------------------
        'Faltas Anteriores
        '--------------------------
        glbSQL = "Select * From MovimentoFrequencia "
        glbSQL = glbSQL & " Where (cdMatricula =" & pcdMatricula
        glbSQL = glbSQL & " and sqContrato =" & pSqContrato & ")"
        ' The four OR branches catch any absence that overlaps the window: starting in it, ending
        ' in it, open-ended and started by its end, or spanning it. For a window of days 1 to 10,
        ' absences 5–15, 0–3, 8–open and 0–20 all qualify.
        glbSQL = glbSQL & " and ((DtInicio Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
        glbSQL = glbSQL & "   or (DtFim Between #" & locPeriodoHrsDe & "# and #" & locPeriodoHrsAte & "#)"
        glbSQL = glbSQL & "   or (DtFim is null and DtInicio <= #" & locPeriodoHrsAte & "#)"
        glbSQL = glbSQL & "   or (DtFim >= #" & locPeriodoHrsDe & "# and DtInicio <= #" & locPeriodoHrsAte & "#))"
        glbSQL = glbSQL & "   and  inSituacao <> 'S'"
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShotSomenteLeitura, glbPlataforma, snpWork) Then Exit Sub
        Do While Not snpWork.EOF
            'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdAusencia.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If snpWork("cdAusencia").Value = 0 Then
                ' cdAusencia 0 maps to calendar slot 3 and marks it as having variable movement.
                ' Any other code is mapped to its slot by Calendario_Index with kind 7.
                MatrizInstalacaoCalendario(3).inMovtoVariavel = True
                i = 3
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!cdAusencia.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                i = Calendario_Index(7, CShort(snpWork("cdAusencia").Value), 0, 0, "")
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!INSITUACAO.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locInSituacaoFalta.Value = snpWork("INSITUACAO").Value
            ' For situation D, the absence's own dates are used, falling back to dtFaltaAntDe when
            ' a date is missing. Every other situation is judged by its daytime hours instead.
            If locInSituacaoFalta.Value = "D" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!dtInicio.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If VB6Methods.IsDate6(snpWork("dtInicio").Value) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!dtInicio.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locPeriodoHrsDe = snpWork("dtInicio").Value
                Else
                    locPeriodoHrsDe = MatrizInstalacaoEscala(W).dtFaltaAntDe
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!dtFim.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If VB6Methods.IsDate6(snpWork("dtFim").Value) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!dtFim.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    locPeriodoHrsAte = snpWork("dtFim").Value
                Else
                    locPeriodoHrsAte = MatrizInstalacaoEscala(W).dtFaltaAntDe
                End If
                ' An absence ending on or before the window start is skipped. Because a missing
                ' dtFim falls back to dtFaltaAntDe, such a row is always skipped by this test.
                If VB6Methods.Format6(locPeriodoHrsAte, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(MatrizInstalacaoEscala(W).dtFaltaAntDe, "yyyy/mm/dd", 0, 0) Then GoTo Continue_Renamed
                ' A start before the window is raised to dtFaltaAntDe. These module-level values
                ' are overwritten for each D row, so after the loop they hold the last such row's
                ' period.
                If VB6Methods.Format6(locPeriodoHrsDe, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(MatrizInstalacaoEscala(W).dtFaltaAntDe, "yyyy/mm/dd", 0, 0) Then
                    locPeriodoHrsDe = MatrizInstalacaoEscala(W).dtFaltaAntDe
                End If
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!nrHorasDiurnas.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If snpWork("nrHorasDiurnas").Value > glcHrsUnicoDiaEscala Then GoTo Continue_Renamed
                ' Together with the test above, hour-based absences count only when longer than
                ' half a single escala day and not longer than a whole one. With
                ' glcHrsUnicoDiaEscala at 8, 5 hours counts, while 4 or 9 hours are skipped.
                Dim locMetade As Double
                locMetade = glcHrsUnicoDiaEscala / 2
                'UPGRADE_WARNING: Couldn't resolve default property of object snpWork!nrHorasDiurnas.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not (snpWork("nrHorasDiurnas").Value > locMetade) Then GoTo Continue_Renamed
            End If

            ' Slot i marked S raises the matching flag. Once True, a flag stays True for the
            ' remaining rows, so one qualifying absence is enough.
            If MatrizInstalacaoCalendario(i).inPerdeRepouso.Value = "S" Then
                glcInPerdeRepousoAnt = True
            End If
            If MatrizInstalacaoCalendario(i).inPerdeFeriado.Value = "S" Then
                glcInPerdeFeriadoAnt = True
            End If
' Skipped rows jump here so the recordset still advances; without this MoveNext the loop would
' never reach EOF.
Continue_Renamed:
            snpWork.MoveNext()
        Loop
        snpWork.Close()

    End Sub

End Module
