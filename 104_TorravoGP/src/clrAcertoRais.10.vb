' Fills the two month-by-month grids and the fields around them for the current registration and
' contract, for a RAIS adjustment screen. MontaGridValor first reads the computed RAIS row into
' snpRaisValor. It then looks for a saved row in RaisAcertoValor for the same base year; if one
' exists, it copies the computed monthly values into column 2 of both tables and repoints
' snpRaisValor at the saved row. Every later step reads whichever row snpRaisValor then holds: the
' 13th-salary, dismissal and union fields, the adjusted monthly values in column 3, and the month
' names in column 1. Months outside the span from Month(locDtInicioTrab) to Month(locdtFimTrab)
' are left empty, cleared or zeroed at each stage.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.SUControl

Imports GP.Comum.modComum
Imports SULibrary
Imports SUControls

Partial Public Class clrAcertoRais : Inherits SUControlador

    ''' <summary>
    ''' Rebuilds locTabelaCampo (remuneration per month) and locTabelaHoras (hours per month), plus
    ''' the related text boxes. The SQL filters and every month test read glbCdMatricula,
    ''' glbSqContrato, locAnoBase, LocNometabelaRAIS, locDtInicioTrab and locdtFimTrab, so all of
    ''' them must be set before this is called. In both tables, column 1 holds the month name,
    ''' column 2 the computed value and column 3 the adjusted value when it differs.
    ''' </summary>
    Private Sub MontaGridValor()

        ' Shrinking both tables to one element and setting Rows to 0 before each refresh empties
        ' the grids, so no rows from the previously shown registration stay visible while the new
        ' data is read.
        ReDim locTabelaCampo(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Refresh(0)
        ReDim locTabelaHoras(0)
        trgHoras.Rows = 0
        trgHoras.Refresh(0)
        ' ReDim without Preserve gives fresh elements 0 to 12. Months are addressed directly by
        ' number 1 to 12, so element 0 is never used, and any cell not assigned below keeps its
        ' default.
        ReDim locTabelaCampo(12)
        ReDim locTabelaHoras(12)

        ' The computed row is read from the table whose name is held in LocNometabelaRAIS,
        ' filtered by registration and contract only. Every later step reads snpRaisValor.
        If Not supCreateRecordset("Select * from " & LocNometabelaRAIS & _
                               " WHERE   cdMatricula = " & glbCdMatricula & _
                               " and   sqContrato = " & glbSqContrato, 128, _
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Snapshot, glbPlataforma, snpRaisValor) Then
            ' When no computed row is found, the grids are shown with 12 blank rows and the method
            ' stops. No adjustment lookup is made and none of the other fields are filled.
            supSMsgBox("Dados da Rais não foram encontrados para esta matrícula. Pode ser que não satisfaz as exigencias da legislação, ou falta processar Atualização da RAIS!", 64)
            tgrnrCampo.Rows = 12
            ' RowIndex 1 puts the cursor on the first month, because the tables use indices 1 to
            ' 12.
            tgrnrCampo.RowIndex = 1
            tgrnrCampo.Refresh(0)
            trgHoras.Rows = 12
            trgHoras.RowIndex = 1
            trgHoras.Refresh(0)
            Exit Sub
        End If

        '------------------------------------------------------------------------------
        'Vê se foi feito acerto na tabela
        '------------------------------------------------------------------------------
        Call supCreateRecordset("Select * from RaisAcertoValor " & _
                               " WHERE   cdMatricula = " & glbCdMatricula & _
                               " and   sqContrato = " & glbSqContrato & _
                               " and   dtAnoBase = " & locAnoBase, 128, _
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Snapshot, glbPlataforma)


        ' The adjustment query names no target recordset, and its result is read from glbSnapShot.
        ' A non-empty result means adjusted values were saved for this registration, contract and
        ' base year.
        If Not glbSnapShot.EOF Then
            '------------------------------------------------------------------------------
            'Salarios
            '------------------------------------------------------------------------------
            If 1 >= Month(locDtInicioTrab) And 1 <= Month(locdtFimTrab) Then
                ' Month m gets a column 2 value only when Month(locDtInicioTrab) <= m <=
                ' Month(locdtFimTrab). For example, a start in March and an end in October fill
                ' months 3 to 10 and leave 1, 2, 11 and 12 unset. Only month numbers are compared,
                ' never years.
                locTabelaCampo(1).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes1.Value, "0.00", 0, 0)
                locTabelaHoras(1).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras1.Value, "0.00", 0, 0)
            End If
            If 2 >= Month(locDtInicioTrab) And 2 <= Month(locdtFimTrab) Then
                locTabelaCampo(2).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes2.Value, "0.00", 0, 0)
                locTabelaHoras(2).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras2.Value, "0.00", 0, 0)
            End If
            If 3 >= Month(locDtInicioTrab) And 3 <= Month(locdtFimTrab) Then
                locTabelaCampo(3).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes3.Value, "0.00", 0, 0)
                locTabelaHoras(3).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras3.Value, "0.00", 0, 0)
            End If
            If 4 >= Month(locDtInicioTrab) And 4 <= Month(locdtFimTrab) Then
                locTabelaCampo(4).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes4.Value, "0.00", 0, 0)
                locTabelaHoras(4).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras4.Value, "0.00", 0, 0)
            End If
            If 5 >= Month(locDtInicioTrab) And 5 <= Month(locdtFimTrab) Then
                locTabelaCampo(5).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes5.Value, "0.00", 0, 0)
                locTabelaHoras(5).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras5.Value, "0.00", 0, 0)
            End If
            If 6 >= Month(locDtInicioTrab) And 6 <= Month(locdtFimTrab) Then
                locTabelaCampo(6).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes6.Value, "0.00", 0, 0)
                locTabelaHoras(6).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras6.Value, "0.00", 0, 0)
            End If
            If 7 >= Month(locDtInicioTrab) And 7 <= Month(locdtFimTrab) Then
                locTabelaCampo(7).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes7.Value, "0.00", 0, 0)
                locTabelaHoras(7).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras7.Value, "0.00", 0, 0)
            End If
            If 8 >= Month(locDtInicioTrab) And 8 <= Month(locdtFimTrab) Then
                locTabelaCampo(8).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes8.Value, "0.00", 0, 0)
                locTabelaHoras(8).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras8.Value, "0.00", 0, 0)
            End If
            If 9 >= Month(locDtInicioTrab) And 9 <= Month(locdtFimTrab) Then
                locTabelaCampo(9).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes9.Value, "0.00", 0, 0)
                locTabelaHoras(9).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras9.Value, "0.00", 0, 0)
            End If
            If 10 >= Month(locDtInicioTrab) And 10 <= Month(locdtFimTrab) Then
                locTabelaCampo(10).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes10.Value, "0.00", 0, 0)
                locTabelaHoras(10).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras10.Value, "0.00", 0, 0)
            End If
            If 11 >= Month(locDtInicioTrab) And 11 <= Month(locdtFimTrab) Then
                locTabelaCampo(11).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes11.Value, "0.00", 0, 0)
                locTabelaHoras(11).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras11.Value, "0.00", 0, 0)
            End If
            If 12 >= Month(locDtInicioTrab) And 12 <= Month(locdtFimTrab) Then
                locTabelaCampo(12).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes12.Value, "0.00", 0, 0)
                locTabelaHoras(12).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras12.Value, "0.00", 0, 0)
            End If

            ' Tells the column 3 loop further down to read adjusted values. This branch is the
            ' only place in the method that assigns locInAcerto.
            locInAcerto = True

            ' Column 2 has already taken the computed figures, so the computed recordset is no
            ' longer needed. snpRaisValor is reassigned to the clone of the adjustment result, so
            ' every later read of snpRaisValor in this method returns saved adjustment values
            ' instead of computed ones.
            snpRaisValor.Close()
            snpRaisValor = glbSnapShot.Clone
            ' Only glbSnapShot is closed here; the adjustment data is still reached through
            ' snpRaisValor.
            glbSnapShot.Close()

        Else

            '------------------------------------------------------------------------------
            'Salarios
            '------------------------------------------------------------------------------
            If 1 >= Month(locDtInicioTrab) And 1 <= Month(locdtFimTrab) Then
                ' With no saved adjustment, column 2 is filled from the computed row by the same
                ' month rule. snpRaisValor stays on the computed row, so the fields below show
                ' computed values.
                locTabelaCampo(1).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes1.Value, "0.00", 0, 0)
                locTabelaHoras(1).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras1.Value, "0.00", 0, 0)
            End If
            If 2 >= Month(locDtInicioTrab) And 2 <= Month(locdtFimTrab) Then
                locTabelaCampo(2).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes2.Value, "0.00", 0, 0)
                locTabelaHoras(2).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras2.Value, "0.00", 0, 0)
            End If
            If 3 >= Month(locDtInicioTrab) And 3 <= Month(locdtFimTrab) Then
                locTabelaCampo(3).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes3.Value, "0.00", 0, 0)
                locTabelaHoras(3).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras3.Value, "0.00", 0, 0)
            End If
            If 4 >= Month(locDtInicioTrab) And 4 <= Month(locdtFimTrab) Then
                locTabelaCampo(4).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes4.Value, "0.00", 0, 0)
                locTabelaHoras(4).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras4.Value, "0.00", 0, 0)
            End If
            If 5 >= Month(locDtInicioTrab) And 5 <= Month(locdtFimTrab) Then
                locTabelaCampo(5).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes5.Value, "0.00", 0, 0)
                locTabelaHoras(5).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras5.Value, "0.00", 0, 0)
            End If
            If 6 >= Month(locDtInicioTrab) And 6 <= Month(locdtFimTrab) Then
                locTabelaCampo(6).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes6.Value, "0.00", 0, 0)
                locTabelaHoras(6).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras6.Value, "0.00", 0, 0)
            End If
            If 7 >= Month(locDtInicioTrab) And 7 <= Month(locdtFimTrab) Then
                locTabelaCampo(7).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes7.Value, "0.00", 0, 0)
                locTabelaHoras(7).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras7.Value, "0.00", 0, 0)
            End If
            If 8 >= Month(locDtInicioTrab) And 8 <= Month(locdtFimTrab) Then
                locTabelaCampo(8).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes8.Value, "0.00", 0, 0)
                locTabelaHoras(8).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras8.Value, "0.00", 0, 0)
            End If
            If 9 >= Month(locDtInicioTrab) And 9 <= Month(locdtFimTrab) Then
                locTabelaCampo(9).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes9.Value, "0.00", 0, 0)
                locTabelaHoras(9).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras9.Value, "0.00", 0, 0)
            End If
            If 10 >= Month(locDtInicioTrab) And 10 <= Month(locdtFimTrab) Then
                locTabelaCampo(10).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes10.Value, "0.00", 0, 0)
                locTabelaHoras(10).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras10.Value, "0.00", 0, 0)
            End If
            If 11 >= Month(locDtInicioTrab) And 11 <= Month(locdtFimTrab) Then
                locTabelaCampo(11).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes11.Value, "0.00", 0, 0)
                locTabelaHoras(11).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras11.Value, "0.00", 0, 0)
            End If
            If 12 >= Month(locDtInicioTrab) And 12 <= Month(locdtFimTrab) Then
                locTabelaCampo(12).campo2 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes12.Value, "0.00", 0, 0)
                locTabelaHoras(12).campo2 = VB6Methods.Format6(snpRaisValor!vlHoras12.Value, "0.00", 0, 0)
            End If

            ' The empty adjustment result is closed, and snpRaisValor is left open for the steps
            ' below.
            glbSnapShot.Close()
        End If

        '------------------------------------------------------------------------------
        'Sindicato
        '------------------------------------------------------------------------------
        loccdSindicato = 0
        ' This test reads the adjustment row when one was found and the computed row otherwise.
        ' When it is empty, the Else near the end gives each month a name and a column 3 of "0".
        If Not snpRaisValor.EOF Then
            glbCdPessoa = snpRaisValor!cdPessoa.Value
            ' The contractual salary is truncated, not rounded, to 2 decimal places.
            txtVlFaixaSal.Text = TruncaDecimal(snpRaisValor!vlSalarioContratual.Value, 2)
            mskdtMesAdto.Text = snpRaisValor!MesAdiantamentoDecimo.Value
            ' The 13th advance is shown only when its month lies in the worked span. For a span of
            ' 3 to 10, month 11 clears the month box, and txtvlAdto receives no value from this
            ' row.
            If Val(mskdtMesAdto.Text) >= Month(locDtInicioTrab) And Val(mskdtMesAdto.Text) <= Month(locdtFimTrab) Then
                txtvlAdto.Text = snpRaisValor!VlDecimoAdiantamento.Value
            Else
                mskdtMesAdto.Clear()
            End If
            ' The final 13th payment follows the same rule as the advance. A month outside the
            ' span clears mskdtMesFinal and leaves txtvlDecimo unset by this row.
            mskdtMesFinal.Text = snpRaisValor!MesDecimo.Value
            If Val(mskdtMesFinal.Text) >= Month(locDtInicioTrab) And Val(mskdtMesFinal.Text) <= Month(locdtFimTrab) Then
                txtvlDecimo.Text = snpRaisValor!VlDecimoFinal.Value
            Else
                mskdtMesFinal.Clear()
            End If

            'Compara com o Cod da tabela de desligamento
            msktpDesligamento.Description = BuscaDescricao("TipoDesligamento", msktpDesligamento.Text, "cdRais", "dsDesligamento", "")
            ' A blank dismissal code, or code 30 or 31, sets the nine indemnity, bank-hours,
            ' collective-agreement, bonus and fine boxes to "0" and disables them. Any other code
            ' loads them from snpRaisValor and enables them, so only those records allow these
            ' amounts to be edited.
            If msktpDesligamento.Text = "" Or Val(msktpDesligamento.Text) = 30 Or Val(msktpDesligamento.Text) = 31 Then
                txtVlIndenizado.Text = "0"
                mskFeriasIndenizadas.Text = "0"
                mskBancoHoras.Text = "0"
                mskqtBancoHoras.Text = "0"
                mskDissidio.Text = "0"
                mskqtDissidio.Text = "0"
                mskGratificacoes.Text = "0"
                mskqtGratificacoes.Text = "0"
                mskMultaRescisao.Text = "0"

                ' Disabling follows the zeroing, so the boxes show "0" and cannot be changed.
                txtVlIndenizado.Enabled = False
                mskFeriasIndenizadas.Enabled = False
                mskBancoHoras.Enabled = False
                mskqtBancoHoras.Enabled = False
                mskDissidio.Enabled = False
                mskqtDissidio.Enabled = False
                mskGratificacoes.Enabled = False
                mskqtGratificacoes.Enabled = False
                mskMultaRescisao.Enabled = False
            Else
                ' These values come from the saved adjustment when one exists, otherwise from the
                ' computed row.
                txtVlIndenizado.Text = snpRaisValor!VlAvisoPrevio.Value
                mskFeriasIndenizadas.Text = snpRaisValor!VlFeriasIndenizadas.Value
                mskBancoHoras.Text = snpRaisValor!VlBancoHoras.Value
                mskqtBancoHoras.Text = snpRaisValor!qtBancoHoras.Value
                mskDissidio.Text = snpRaisValor!VlDissidioColetivo.Value
                mskqtDissidio.Text = snpRaisValor!qtDissidioColetivo.Value
                mskGratificacoes.Text = snpRaisValor!VlGratificacoes.Value
                mskqtGratificacoes.Text = snpRaisValor!qtGratificacoes.Value
                mskMultaRescisao.Text = snpRaisValor!VlMultaRescisao.Value

                txtVlIndenizado.Enabled = True
                mskFeriasIndenizadas.Enabled = True
                mskBancoHoras.Enabled = True
                mskqtBancoHoras.Enabled = True
                mskDissidio.Enabled = True
                mskqtDissidio.Enabled = True
                mskGratificacoes.Enabled = True
                mskqtGratificacoes.Enabled = True
                mskMultaRescisao.Enabled = True
            End If

            ' loccdSindicato was set to 0 before the EOF test, so it stays 0 when snpRaisValor has
            ' no row.
            loccdSindicato = snpRaisValor!cdSindicato.Value
            ' The five contribution boxes are loaded unconditionally here. The five queries below
            ' may clear them afterwards, depending on when the matching payroll items occurred.
            mskAssociativa1.Text = snpRaisValor!VlContAssociativa1.Value
            mskAssociativa2.Text = snpRaisValor!VlContAssociativa2.Value
            mskSindical.Text = snpRaisValor!VlContSindical.Value
            mskAssistencial.Text = snpRaisValor!VlContAssistencial.Value
            mskConfederativa.Text = snpRaisValor!VlContConfederativa.Value
            ' The checkbox is ticked only for a stored value of exactly 1; any other value unticks
            ' it.
            If snpRaisValor!inSindicalizado.Value = 1 Then
                chkinSindicalizado.Value = 1
            Else
                chkinSindicalizado.Value = 0
            End If

            ' Each of the five queries below lists distinct competence dates in FichaFinanceira,
            ' for this registration and contract, whose items are mapped in RAISVerbaTopico to one
            ' topic for the base year, with the competence year equal to the base year. Topics 12
            ' to 16 correspond in order to mskAssociativa1, mskAssociativa2, mskSindical,
            ' mskAssistencial and mskConfederativa. A failed query ends the method at that point,
            ' so grid columns 1 and 3 are not built.
            If Not supCreateRecordset("SELECT distinct FichaFinanceira.dtCompetencia " & _
                    " FROM FichaFinanceira, RAISVerbaTopico Where RAISVerbaTopico.cdVerba = FichaFinanceira.cdVerba " & _
                    " AND (RAISVerbaTopico.dtAnoBase = " & locAnoBase & ") " & _
                    " AND (RAISVerbaTopico.dtAnoBase = year(fichafinanceira.dtCompetencia))" & _
                    " AND (RAISVerbaTopico.cdTopico in(12)) " & _
                    " AND   cdMatricula = " & glbCdMatricula & _
                    " and   sqContrato = " & glbSqContrato, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If

            ' Only the first returned date is tested. If its month falls outside the worked span,
            ' the loaded contribution is cleared; when no rows come back, the loaded value stays.
            If Not snpWk.EOF Then
                If Not (Month(snpWk!DtCompetencia.Value) >= Month(locDtInicioTrab) And Month(snpWk!DtCompetencia.Value) <= Month(locdtFimTrab)) Then
                    mskAssociativa1.Clear()
                End If
            End If
            ' snpWk is closed here because the next query reuses the same variable.
            snpWk.Close()

            ' Same check for topic 13, which governs mskAssociativa2.
            If Not supCreateRecordset("SELECT distinct FichaFinanceira.dtCompetencia" & _
                    " FROM FichaFinanceira, RAISVerbaTopico Where RAISVerbaTopico.cdVerba = FichaFinanceira.cdVerba " & _
                    " AND (RAISVerbaTopico.dtAnoBase = " & locAnoBase & ") " & _
                    " AND (RAISVerbaTopico.dtAnoBase = year(fichafinanceira.dtCompetencia))" & _
                    " AND (RAISVerbaTopico.cdTopico in(13)) " & _
                    " AND   cdMatricula = " & glbCdMatricula & _
                    " and   sqContrato = " & glbSqContrato, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If

            If Not snpWk.EOF Then
                If Not (Month(snpWk!DtCompetencia.Value) >= Month(locDtInicioTrab) And Month(snpWk!DtCompetencia.Value) <= Month(locdtFimTrab)) Then
                    mskAssociativa2.Clear()
                End If
            End If
            snpWk.Close()

            ' Same check for topic 14, which governs mskSindical.
            If Not supCreateRecordset("SELECT distinct FichaFinanceira.dtCompetencia " & _
                    " FROM FichaFinanceira, RAISVerbaTopico Where RAISVerbaTopico.cdVerba = FichaFinanceira.cdVerba " & _
                    " AND (RAISVerbaTopico.dtAnoBase = " & locAnoBase & ") " & _
                    " AND (RAISVerbaTopico.dtAnoBase = year(fichafinanceira.dtCompetencia))" & _
                    " AND (RAISVerbaTopico.cdTopico in(14)) " & _
                    " AND   cdMatricula = " & glbCdMatricula & _
                    " and   sqContrato = " & glbSqContrato, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If

            If Not snpWk.EOF Then
                If Not (Month(snpWk!DtCompetencia.Value) >= Month(locDtInicioTrab) And Month(snpWk!DtCompetencia.Value) <= Month(locdtFimTrab)) Then
                    mskSindical.Clear()
                End If
            End If
            snpWk.Close()

            ' Same check for topic 15, which governs mskAssistencial.
            If Not supCreateRecordset("SELECT distinct FichaFinanceira.dtCompetencia " & _
                    " FROM FichaFinanceira, RAISVerbaTopico Where RAISVerbaTopico.cdVerba = FichaFinanceira.cdVerba " & _
                    " AND (RAISVerbaTopico.dtAnoBase = " & locAnoBase & ") " & _
                    " AND (RAISVerbaTopico.dtAnoBase = year(fichafinanceira.dtCompetencia))" & _
                    " AND (RAISVerbaTopico.cdTopico in(15)) " & _
                    " AND   cdMatricula = " & glbCdMatricula & _
                    " and   sqContrato = " & glbSqContrato, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If

            If Not snpWk.EOF Then
                If Not (Month(snpWk!DtCompetencia.Value) >= Month(locDtInicioTrab) And Month(snpWk!DtCompetencia.Value) <= Month(locdtFimTrab)) Then
                    mskAssistencial.Clear()
                End If
            End If
            snpWk.Close()

            ' Same check for topic 16, which governs mskConfederativa.
            If Not supCreateRecordset("SELECT distinct FichaFinanceira.dtCompetencia " & _
                    " FROM FichaFinanceira, RAISVerbaTopico Where RAISVerbaTopico.cdVerba = FichaFinanceira.cdVerba " & _
                    " AND (RAISVerbaTopico.dtAnoBase = " & locAnoBase & ") " & _
                    " AND (RAISVerbaTopico.dtAnoBase = year(fichafinanceira.dtCompetencia))" & _
                    " AND (RAISVerbaTopico.cdTopico in(16)) " & _
                    " AND   cdMatricula = " & glbCdMatricula & _
                    " and   sqContrato = " & glbSqContrato, 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
                Exit Sub
            End If

            If Not snpWk.EOF Then
                If Not (Month(snpWk!DtCompetencia.Value) >= Month(locDtInicioTrab) And Month(snpWk!DtCompetencia.Value) <= Month(locdtFimTrab)) Then
                    mskConfederativa.Clear()
                End If
            End If
            snpWk.Close()

            ' Column 3 is filled only when the adjustment branch set locInAcerto. Each pass runs
            ' only the block matching its own month, because the recordset fields are named per
            ' month rather than indexed.
            For locIndice = 1 To 12
                If locInAcerto = True Then
                    If locIndice = 1 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            ' A negative adjusted remuneration leaves column 3 empty instead of
                            ' showing the number, while hours are copied whatever their sign.
                            ' Months outside the span get no column 3 value here.
                            If snpRaisValor!VlRemuneracaoMes1.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes1.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(1).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras1.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 2 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes2.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes2.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(2).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras2.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 3 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes3.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes3.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(3).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras3.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 4 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes4.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes4.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(4).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras4.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 5 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes5.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes5.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(5).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras5.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 6 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes6.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes6.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(6).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras6.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 7 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes7.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes7.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(7).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras7.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 8 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes8.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes8.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(8).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras8.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 9 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes9.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes9.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(9).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras9.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 10 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes10.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes10.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(10).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras10.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 11 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes11.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes11.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(11).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras11.Value, "0.00", 0, 0)
                        End If
                    End If
                    If locIndice = 12 Then
                        If locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab) Then
                            If snpRaisValor!VlRemuneracaoMes12.Value >= 0 Then
                                locTabelaCampo(locIndice).campo3 = VB6Methods.Format6(snpRaisValor!VlRemuneracaoMes12.Value, "0.00", 0, 0)
                            Else
                                locTabelaCampo(locIndice).campo3 = ""
                            End If
                            locTabelaHoras(12).campo3 = VB6Methods.Format6(snpRaisValor!vlHoras12.Value, "0.00", 0, 0)
                        End If
                    End If

                End If
                ' Column 1 always receives the month name. Column 3 is then blanked when it equals
                ' column 2, so it shows only figures changed by the adjustment. For example,
                ' 1500.00 in both columns gives an empty column 3, while 1600.00 against 1500.00
                ' keeps 1600.00.
                locTabelaCampo(locIndice).campo1 = MesExtenso(locIndice)
                If locTabelaCampo(locIndice).campo3 = locTabelaCampo(locIndice).campo2 Then
                    locTabelaCampo(locIndice).campo3 = ""
                End If
                ' The hours table follows the same rule: equal computed and adjusted hours leave
                ' column 3 empty.
                locTabelaHoras(locIndice).campo1 = MesExtenso(locIndice)
                If locTabelaHoras(locIndice).campo3 = locTabelaHoras(locIndice).campo2 Then
                    locTabelaHoras(locIndice).campo3 = ""
                End If
            Next
        Else
            ' With no row in snpRaisValor, each month gets its name and "0" in column 3. Column 2
            ' keeps whatever the month rule assigned earlier.
            For locIndice = 1 To 12
                locTabelaCampo(locIndice).campo1 = MesExtenso(locIndice)
                locTabelaCampo(locIndice).campo3 = "0"
                locTabelaHoras(locIndice).campo1 = MesExtenso(locIndice)
                locTabelaHoras(locIndice).campo3 = "0"
            Next locIndice
        End If

        '------------------------------------------------------------------------------
        'Verifica se teve alteração de valor
        '------------------------------------------------------------------------------
        For locIndice = 1 To 12
            ' Months outside the worked span that still have a positive value in either column get
            ' "0,00" in column 2 and an empty column 3. For example, with a span of 3 to 10, a
            ' stored 200.00 for month 12 is shown as 0,00. Zero or empty values are left alone, so
            ' the "0" placed in column 3 by the no-row branch remains.
            If Not (locIndice >= Month(locDtInicioTrab) And locIndice <= Month(locdtFimTrab)) Then
                If Val(locTabelaCampo(locIndice).campo2) > 0 Or Val(locTabelaCampo(locIndice).campo3) > 0 Then
                    locTabelaCampo(locIndice).campo3 = ""
                    locTabelaCampo(locIndice).campo2 = "0,00"
                End If
                ' The hours table gets the same treatment for out-of-span months.
                If Val(locTabelaHoras(locIndice).campo2) > 0 Or Val(locTabelaHoras(locIndice).campo3) > 0 Then
                    locTabelaHoras(locIndice).campo3 = ""
                    locTabelaHoras(locIndice).campo2 = "0,00"
                End If
            End If
        Next locIndice

        ' snpRaisValor, holding either the computed row or the adjustment clone, is closed once
        ' every field and grid cell has been read from it.
        snpRaisValor.Close()

    End Sub

End Class
