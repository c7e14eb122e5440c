' This partial class adds payroll entry values into running totals and recomputes vacation and
' abono day balances in the PeriodoAquisicao and PeriodoConcessao tables. ApuraLiquido reads the
' arrayVerbaFicha1 entry at index locContador and adds it to LocProventos, LocVantagens or
' LocDescontos, so the caller sets the index and resets the totals. The two balance routines build
' SQL in the shared glbSQL, run it through supCreateRecordset, and show progress in pnlMsg,
' lblMensagem and txtSequencia. AtualizaSaldoFerias reads concession rows from glbSnapShot after
' calls that name no target recordset. AtualizaSaldosFerias relies on BuscaTotalDiasConcedidos to
' fill the glcTotal values before each update.
Option Strict Off
Option Explicit On

Imports System
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrConversaoDados
    Inherits SUControlador

    ''' <summary>
    ''' pnlMsg and lblMensagem show a wait message while the balance routines run, and txtSequencia
    ''' shows how many rows they have processed so far.
    ''' </summary>
    Public WithEvents pnlMsg As SUControls.ISUPictureBox
    Public WithEvents lblMensagem As SUControls.ISULabel
    Public WithEvents txtSequencia As SUControls.ISUMask

    ''' <summary>
    ''' Each category checks the same three fields but sends them to different totals. For "P",
    ''' credit and monthly values go to LocProventos; for "V" they go to LocVantagens; for "D" the
    ''' monthly value becomes a discount and the credit still goes to LocProventos. Debits always go
    ''' to LocDescontos. Zero and negative values are skipped, and any other category adds nothing.
    ''' Example: a "D" entry with vlIntegralC 0, vlIntegralD 50 and VlMensal 20 adds 70 to
    ''' LocDescontos.
    ''' </summary>
    Private Sub ApuraLiquido()

        If arrayVerbaFicha1(locContador).TpCategoria.Value = "P" Then
            If arrayVerbaFicha1(locContador).vlIntegralD > 0 Then
                LocDescontos += arrayVerbaFicha1(locContador).vlIntegralD
            End If
            If arrayVerbaFicha1(locContador).vlIntegralC > 0 Then
                LocProventos += arrayVerbaFicha1(locContador).vlIntegralC
            End If
            If arrayVerbaFicha1(locContador).VlMensal > 0 Then
                LocProventos += arrayVerbaFicha1(locContador).VlMensal
            End If
        End If

        If arrayVerbaFicha1(locContador).TpCategoria.Value = "V" Then
            If arrayVerbaFicha1(locContador).vlIntegralD > 0 Then
                LocDescontos += arrayVerbaFicha1(locContador).vlIntegralD
            End If
            If arrayVerbaFicha1(locContador).vlIntegralC > 0 Then
                LocVantagens += arrayVerbaFicha1(locContador).vlIntegralC
            End If
            If arrayVerbaFicha1(locContador).VlMensal > 0 Then

                LocVantagens += arrayVerbaFicha1(locContador).VlMensal
            End If
        End If

        If arrayVerbaFicha1(locContador).TpCategoria.Value = "D" Then
            If arrayVerbaFicha1(locContador).vlIntegralC > 0 Then
                LocProventos += arrayVerbaFicha1(locContador).vlIntegralC
            End If
            If arrayVerbaFicha1(locContador).vlIntegralD > 0 Then
                LocDescontos += arrayVerbaFicha1(locContador).vlIntegralD
            End If
            If arrayVerbaFicha1(locContador).VlMensal > 0 Then
                LocDescontos += arrayVerbaFicha1(locContador).VlMensal
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the saldo columns of each acquisition period that started before glbDtRef, still
    ''' has a nonzero ferias balance, and has at least one concession row in situation 'F' or 'P'.
    ''' </summary>
    Private Sub AtualizaSaldoFerias()

        Dim lngFeriasConcedidas As Double
        Dim lngAbonoConcedidas As Double
        Dim lngTotalSoma As Double = 0
        Dim lngFerias As Double
        Dim lngAbono As Double

        'Exibe a saudação
        pnlMsg.Visible = True
        lblMensagem.Caption = "Aguarde Atualizando Períodos"

        'Busca os dados do período aquisitivo válido
        glbSQL = "SELECT * "
        glbSQL &= "FROM PeriodoAquisicao"
        ' Dates go into the SQL text as # literals in month/day/year order, whatever the regional
        ' format.
        glbSQL &= " where (" &
            "(PeriodoAquisicao.DtInicioPeriodo < #" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        glbSQL &= "  and PeriodoAquisicao.nrDiasSaldoFeriasPeriodo <> 0"
        glbSQL &= "   and exists(Select InSituacaoConcessao "
        glbSQL &= "   From PeriodoConcessao"
        glbSQL &= "   Where (PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula "
        glbSQL &= "    and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato)"
        glbSQL &= "    and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
        glbSQL &= "    and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
        glbSQL &= "    and (PeriodoConcessao.InSituacaoConcessao = 'F' "
        glbSQL &= "or PeriodoConcessao.InSituacaoConcessao = 'P')))"
        ' snpWork holds the candidate periods and stays open through the loop below, because the
        ' inner query reuses glbSQL and the shared snapshot.
        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWork) Then Exit Sub


        Do While Not snpWork.EOF
            lngTotalSoma = lngTotalSoma + 1
            txtSequencia.Text = lngTotalSoma

            'Busca os dados do período concessivo
            glbSQL = "Select * from PeriodoConcessao"
            glbSQL &= " where cdMatricula =" & snpWork("cdMatricula").Value
            glbSQL &= "   and sqContrato =" & snpWork("Sqcontrato").Value
            glbSQL &= "   and dtInicioPeriodo =#" & Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) Then Exit Sub

            'Acumula o total de dias de ferias e abono concedidas
            lngFerias = 0
            lngAbono = 0
            ' Adds up the days over every concession row with the same matricula, contract and
            ' start date, whatever its situation.
            Do While Not glbSnapShot.EOF
                lngFerias = lngFerias + glbSnapShot("NrDiasFeriasConcedidas").Value
                lngAbono = lngAbono + glbSnapShot("NrDiasAbonoConcedidas").Value
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            'Calcula os saldos de férias e abono
            lngFeriasConcedidas = snpWork("NrDiasFeriasDireito").Value - (snpWork("nrDiasPerdeAusencia").Value - snpWork("NrDiasAbonoAusencia").Value + (snpWork("nrDiasPerdeAfastamento").Value - snpWork("NrDiasAbonoAfastamento").Value) + lngFerias + lngAbono)
            ' The ferias saldo is the days of right minus the days lost (net of abonado days) and
            ' the days already taken, with abono days counted on both sides. Example: 30 days of
            ' right, 5 lost to absence with 2 abonado, no afastamento, 10 ferias and 5 abono taken
            ' gives 30 - (3 + 0 + 10 + 5) = 12. With NrDiasAbonoDireito 10, the abono saldo is 10
            ' - 5 = 5.
            lngAbonoConcedidas = snpWork("NrDiasAbonoDireito").Value - lngAbono

            ' Clamps to zero so that over-granted periods store an empty balance rather than a
            ' negative one.
            If lngFeriasConcedidas < 0 Then lngFeriasConcedidas = 0
            If lngAbonoConcedidas < 0 Then lngAbonoConcedidas = 0

            ' If a period ended before the year 2000 and its ferias saldo is nonzero, both saldos
            ' are zeroed. If the ferias saldo is already zero, the abono saldo is kept.
            If (Year(snpWork("dtFimPeriodo").Value) < 2000) And (lngFeriasConcedidas <> 0) Then
                lngFeriasConcedidas = 0
                lngAbonoConcedidas = 0
            End If

            'Grava o saldo de férias e abono
            supBeginTrans()
            ' Each period's update has its own transaction, committed right after it. The key here
            ' also matches nrPeriodo, which the concession lookup above does not.
            glbSQL = "update PeriodoAquisicao"
            glbSQL &= " set NrDiasSaldoFeriasPeriodo =" & supConverteNumeroFormatoAmericano(lngFeriasConcedidas)
            glbSQL &= ", NrDiasSaldoAbonoPeriodo =" & supConverteNumeroFormatoAmericano(lngAbonoConcedidas)
            glbSQL &= " where cdMatricula =" & snpWork("cdMatricula").Value
            glbSQL &= "   and sqContrato =" & snpWork("Sqcontrato").Value
            glbSQL &= "   and nrPeriodo =" & snpWork("NrPeriodo").Value
            glbSQL &= "   and dtInicioPeriodo =#" & Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then Exit Sub
            supCommitTrans()

            'Vai para o próximo período
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        'Esconde a saudação
        pnlMsg.Visible = False
        lblMensagem.Caption = ""
    End Sub

    ''' <summary>
    ''' Walks every PeriodoConcessao row inside one transaction, opened before the query and
    ''' committed only after the loop ends. For each row it finds the employee's cdTipoFerias, loads
    ''' that InstalacaoFerias row and totals the granted days through BuscaTotalDiasConcedidos. It
    ''' then writes the concession total and the acquisition period's calculated, programmed, right
    ''' and balance columns. A failed period lookup or update closes the open recordsets and rolls
    ''' back everything done so far.
    ''' </summary>
    Private Sub AtualizaSaldosFerias()

        Dim snpPeriodoConcessao As DAORecordset
        Dim snpPeriodoAquisicao As DAORecordset
        Dim snpInstalacaoFerias As DAORecordset
        Dim intSequencia As Integer
        Dim sngDiasPrimeiras As Double
        Dim sngDiasSaldo As Double
        Dim intDiasAbono As Short

        'Busca os dados do período concessivo
        glbSQL = "Select * from PeriodoConcessao"
        supBeginTrans()
        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpPeriodoConcessao) Then Exit Sub

        'Inicializa
        intSequencia = 0

        'Exibe a saudação
        pnlMsg.Visible = True
        lblMensagem.Caption = "Aguarde Atualizando Períodos"

        Do While Not snpPeriodoConcessao.EOF
            'Incrementa
            intSequencia += 1
            txtSequencia.Text = intSequencia

            'BuscaInformacao tipo de férias
            glbItemSelect = BuscaInformacaoFuncionario(snpPeriodoConcessao("cdMatricula").Value, snpPeriodoConcessao("Sqcontrato").Value, "cdTipoFerias")

            'Valida a existência de período concessivo
            If glbItemSelect = "0" Or glbItemSelect = "" Then
                'Próximo(a) período concessivo
                GoTo snpPeriodoConcessao_Delete_Loop

            End If

            'Busca os dados cadastrais do tipo de férias 
            glbSQL = "Select * from InstalacaoFerias "
            glbSQL += " where cdTipoFerias =" & glbItemSelect
            ' VlPercTercoFerias from this row is used below as a percentage of the days of right
            ' to get the abono days.
            If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpInstalacaoFerias) Then Exit Sub

            'Processa os períodos aquisitivos
            BuscaTotalDiasConcedidos(snpPeriodoConcessao("cdMatricula").Value, snpPeriodoConcessao("Sqcontrato").Value, snpPeriodoConcessao("dtInicioPeriodo").Value)

            'Busca o período aquisitivo válido
            glbSQL = "Select * From PeriodoAquisicao"
            glbSQL &= " Where (cdMatricula = " & snpPeriodoConcessao("cdMatricula").Value
            glbSQL &= "        and sqContrato = " & snpPeriodoConcessao("Sqcontrato").Value & ")"
            glbSQL &= "   and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
            glbSQL &= "   and dtInicioPeriodo = #" & Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpPeriodoAquisicao) Then
                'Avisa e cancela a alteração
                snpPeriodoConcessao.Close()
                supRollback()
                Exit Sub
            End If

            'Atualiza o período concessivo
            glbSQL = "UPDATE PeriodoConcessao SET "
            ' The concession total is the calculated ferias plus calculated abono days. The key
            ' includes DtInicioConcessao, so only this concession row of the period changes.
            glbSQL &= " NrDiasConcedidasPeriodo = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)
            glbSQL &= " Where (cdMatricula = " & snpPeriodoConcessao("cdMatricula").Value
            glbSQL &= "        and sqContrato = " & snpPeriodoConcessao("Sqcontrato").Value & ")"
            glbSQL &= "   and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
            glbSQL &= "   and DtInicioPeriodo = #" & Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
            glbSQL &= "   and DtInicioConcessao = #" & Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                'Avisa e cancela a alteração
                snpPeriodoAquisicao.Close()
                snpPeriodoConcessao.Close()
                supRollback()
                Exit Sub
            End If

            'Atualiza o período aquisitivo
            glbSQL = "UPDATE PeriodoAquisicao SET "
            glbSQL &= "NrDiasFeriasCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc)
            glbSQL &= ", NrDiasAbonoCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoCalc)
            glbSQL &= ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasProg)
            glbSQL &= ", NrDiasAbonoProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoProg)

            'Calcula o total de dias de direito ao abono
            sngDiasPrimeiras = snpPeriodoAquisicao("NrDiasFeriasDireito").Value - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value - snpPeriodoAquisicao("NrDiasAbonoAusencia").Value) - (snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value - snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value)
            ' sngDiasPrimeiras is the days of right less the net days lost to absence and
            ' afastamento. CShort rounds the abono right to a whole number, for example 25 days at
            ' 20 gives 5.
            glbSQL &= ", NrDiasAbonoDireito = " & supConverteNumeroFormatoAmericano(CShort(sngDiasPrimeiras * (snpInstalacaoFerias("VlPercTercoFerias").Value / 100)))

            'Calcula o saldo de férias
            sngDiasSaldo = sngDiasPrimeiras - (glcTotalDiasFeriasProg + glcTotalDiasAbonoProg + glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)
            ' The ferias saldo subtracts programmed and calculated days of both kinds and stores
            ' zero when negative. Example: 30 primeiras with 10 ferias programmed, 12 ferias and 5
            ' abono calculated gives 3.
            If sngDiasSaldo < 0 Then
                glbSQL &= ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(0)
            Else
                glbSQL &= ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(sngDiasSaldo)
            End If

            'Calcula o saldo de abono
            intDiasAbono = (sngDiasPrimeiras * (snpInstalacaoFerias("VlPercTercoFerias").Value / 100) - (glcTotalDiasAbonoProg + glcTotalDiasAbonoCalc))
            ' intDiasAbono is a Short, so the fractional result is rounded on assignment, which
            ' Option Strict Off allows, before the zero clamp. Example: 25 days at 20 gives 5, and
            ' after 2 calculated abono days the saldo is 3.
            If intDiasAbono < 0 Then
                glbSQL &= ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(0)
            Else
                glbSQL &= ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(intDiasAbono)
            End If

            glbSQL &= " Where (cdMatricula = " & snpPeriodoAquisicao("cdMatricula").Value
            glbSQL &= "        and SqContrato = " & snpPeriodoAquisicao("Sqcontrato").Value & ")"
            glbSQL &= "   and NrPeriodo = " & snpPeriodoAquisicao("NrPeriodo").Value
            glbSQL &= "   and DtInicioPeriodo = #" & Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAtualizacao, glbPlataforma) Then
                'Avisa e cancela a alteração
                snpPeriodoAquisicao.Close()
                snpPeriodoConcessao.Close()
                supRollback()
                Exit Sub
            End If
            snpPeriodoAquisicao.Close()

            'Vai para o próximo período concessivo
snpPeriodoConcessao_Delete_Loop: snpPeriodoConcessao.MoveNext()
        Loop
        ' The commit happens only here, so every period's changes become permanent together.
        snpPeriodoConcessao.Close()
        supCommitTrans()

        'Esconde a saudação
        pnlMsg.Visible = False
        lblMensagem.Caption = ""
    End Sub

End Class
