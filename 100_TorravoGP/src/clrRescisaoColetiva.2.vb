' Works out service dates and months of service for a termination, then loads the termination
' rules into class fields. The termination date, the notice-type combo and the pay-last-day
' checkbox set the notice start (LocDtAvisoPrevio) and the end of service (locdtFinalServico).
' Months from admission to that end pick the IntervaloDesligamento row whose flags, average codes
' and percentages fill the loc* fields. A separate check tests a termination type's CdRais against
' a fixed code list, which SetarContainerCAGEDAposentadoria must build before
' ehTipoAposentadoriaCAGED is called. Another check tests whether an employee contract holds
' retirement data.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRescisaoColetiva
    Inherits SUControlador


    ''' <summary>
    ''' A value of 0 means the termination day itself is not paid, so every date derived from the
    ''' termination date in calculaMesesServico is moved back one day.
    ''' </summary>
    Public WithEvents chkInPagaDiaDesligamento As SUControls.ISUCheckBox

    ''' <summary>
    ''' Its text goes through Val into the interval query, so non-numeric text becomes 0.
    ''' </summary>
    Public WithEvents mskCdDesligamento As SUControls.ISUMask


    'Rotina para calcular a quantidade de meses de servico
    Private Sub calculaMesesServico()
        ' Whole years of service, used for the extra days at three per year.
        Dim anos As Short
        glbSQL = ""

        ' snpTipoDesligamento must already sit on the current termination type's record, since its
        ' notice flag and notice day count are read here.
        If snpTipoDesligamento("inAvisoPrevio").Value = "N" Then
            'Nao ha previsao de aviso previo
            locdtFinalServico = mskDtDesligamento.FormattedText
            If chkInPagaDiaDesligamento.Value = 0 Then
                'A data de desligamento nao sera paga. Elimina o dia do desligamento para o prox. servico
                locdtFinalServico = VB6VariantMethods.DateAdd6("d", -1, locdtFinalServico)
            End If
            locnrDiasAvisoPrevio = 0
            LocDtAvisoPrevio = ""
        Else
            'Verifica qual e o tipo de aviso previo
            ' 1. Parte do Empregador
            ' 2. Parte do Empregado
            ' 3. Mutuo Acordo

            locnrDiasAvisoPrevio = snpTipoDesligamento("NrDiasAvisoPrevio").Value
            ' Only index 1 dates the notice from the termination date itself; every other index
            ' takes the backward-counted branch below.
            If cmbTipoAvisoPrevio.ListIndex = 1 Then
                'Parte do Empregador
                LocDtAvisoPrevio = mskDtDesligamento.FormattedText
                If chkInPagaDiaDesligamento.Value = 0 Then
                    'A data de desligamento nao sera paga. Elimina o dia do desligamento para o prox. servico
                    LocDtAvisoPrevio = VB6VariantMethods.DateAdd6("d", -1, LocDtAvisoPrevio)
                End If
                locdtFinalServico = LocDtAvisoPrevio
            Else
                ' Counts the notice back so that it ends on the termination date, both days
                ' included. With NrDiasAvisoPrevio 30 and termination 31/03, 29 days are
                ' subtracted, giving 02/03. If the day is unpaid, 01/03.
                LocDtAvisoPrevio = VB6VariantMethods.DateAdd6("d", ((snpTipoDesligamento("NrDiasAvisoPrevio").Value - 1) * -1), mskDtDesligamento.FormattedText)
                If chkInPagaDiaDesligamento.Value = 0 Then
                    'A data de desligamento nao sera paga. Elimina o dia do desligamento para o prox. servico
                    LocDtAvisoPrevio = VB6VariantMethods.DateAdd6("d", -1, LocDtAvisoPrevio)
                End If
                locdtFinalServico = mskDtDesligamento.FormattedText
                If chkInPagaDiaDesligamento.Value = 0 Then
                    'A data de desligamento nao sera paga. Elimina o dia do desligamento para o proximo servico
                    locdtFinalServico = VB6VariantMethods.DateAdd6("d", -1, locdtFinalServico)
                End If
            End If

            ' Index 3 clears the notice after the dates are computed, so the end of service keeps
            ' the value set in the branch above.
            If cmbTipoAvisoPrevio.ListIndex = 3 Then
                locnrDiasAvisoPrevio = 0
                LocDtAvisoPrevio = ""
            End If
        End If

        locdtAux1 = LocDtAdmissao
        locdtInicioServico = LocDtAdmissao
        ' The first argument is the last day of the end date's month. With end 15/02/2024:
        ' "01/02/2024", plus one month gives 01/03/2024, minus one day gives 29/02/2024.
        locMeses = CalculaMesesTrab(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6("01/" & VB6Methods.Format6(locdtFinalServico, "mm/yyyy", 0, 0), Nothing, 0, 0))), locdtInicioServico, locdtFinalServico)

        ' Years get three days each, capped at 60. Ten years give 30 days; 20 years or more reach
        ' the cap.
        anos = Val(locMeses / 12)
        LocDiasAdTrabalhados = anos * 3
        If LocDiasAdTrabalhados > 60 Then LocDiasAdTrabalhados = 60

        ' Selects rows where vlmesesminimo <= months <= vlmesesmaximo, written with NOT. A NULL
        ' bound makes the comparison NULL, so that row never matches.
        glbSQL = "Select * from  IntervaloDesligamento where cdDesligamento = " & Val(mskCdDesligamento.Text) & " and not vlmesesminimo >  " & locMeses & " and not vlmesesmaximo < " & locMeses
        ' The block runs only when supCreateRecordset returns True. Otherwise no loc* field is
        ' touched and each keeps its earlier value.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_SNAPSHOT, glbPlataforma, snpIntervaloDesligamento)) = 0 Then

            ' No interval covers these months: every item flag becomes "N", every code and
            ' percentage becomes 0, and the method returns before reading any row.
            If snpIntervaloDesligamento.EOF Then
                locInSaldoSalario.Value = "N"
                locinFeriasVencidas.Value = "N"
                locInFeriasProporcionais.Value = "N"

                loccdTipoMediaFeriasVencidas = 0
                locpcFeriasVencidas1Terco = 0
                locpcFeriasVencidas1TercoMedia = 0

                loccdTipoMediaFeriasProporcionais = 0
                locpcFeriasProporcionais1Terco = 0
                locpcFeriasProporcionaisTercoMed = 0

                locIn13Salario.Value = "N"
                loccdTipoMedia13Salario = 0
                locpcFGTSMulta = 0

                locInSaldoSalario.Value = "N"
                locInSaldoSalarioAnalitico.Value = "N"
                locinFeriasVencidas.Value = "N"
                locInFeriasProporcionais.Value = "N"
                locIn14Salario.Value = "N"

                loccdTipoMedia14Salario = 0

                Exit Sub

            End If
            ' Only the current, first returned row is read. With no ORDER BY, overlapping
            ' intervals give no set choice of row.
            locinFeriasVencidas.Value = snpIntervaloDesligamento("inFeriasVencidas").Value
            locInSaldoSalario.Value = snpIntervaloDesligamento("InSaldoSalario").Value
            locInFeriasProporcionais.Value = snpIntervaloDesligamento("InFeriasProporcionais").Value
            loccdTipoMediaFeriasVencidas = snpIntervaloDesligamento("cdTipoMediaFeriasVencidas").Value
            locpcFeriasVencidas1Terco = snpIntervaloDesligamento("pcFeriasVencidas1Terco").Value
            locpcFeriasVencidas1TercoMedia = snpIntervaloDesligamento("pcFeriasVencidas1TercoMedia").Value
            loccdTipoMediaFeriasProporcionais = snpIntervaloDesligamento("cdTipoMediaFeriasProporcionais").Value
            locpcFeriasProporcionais1Terco = snpIntervaloDesligamento("pcFeriasProporcionais1Terco").Value
            locpcFeriasProporcionaisTercoMed = snpIntervaloDesligamento("pcFeriasProporcionaisTercoMed").Value
            locIn13Salario.Value = snpIntervaloDesligamento("in13Salario").Value
            loccdTipoMedia13Salario = snpIntervaloDesligamento("cdTipoMedia13Salario").Value
            locpcFGTSMulta = snpIntervaloDesligamento("pcFGTSMulta").Value
            locInSaldoSalarioAnalitico.Value = snpIntervaloDesligamento("InSaldoSalarioAnalitico").Value
            locIn14Salario.Value = snpIntervaloDesligamento("in14Salario").Value
            loccdTipoMedia14Salario = snpIntervaloDesligamento("cdTipoMedia14Salario").Value

        End If

    End Sub

    ''' <summary>
    ''' Returns False when the termination type is not found. Otherwise it returns whether the
    ''' type's CdRais is among the codes in locContainerCAGEDAposentadoria.
    ''' </summary>
    Public Function ehTipoAposentadoriaCAGED(parTipoDesligamento As Short) As Boolean
        Dim locQuery As String
        Dim locCDCaged As Short
        Dim locCriterio As String
        locQuery = "SELECT CdRais FROM TipoDesligamento "
        Dim locTipoDesligamento As clsContainer

        locTipoDesligamento = New clsContainer

        locCriterio = ""
        locQuery = locQuery & " WHERE cdDesligamento = " & parTipoDesligamento
        locTipoDesligamento.LoadFromSQL(locQuery, glbDatabaseEmpresaODBC, 0, False)
        If (locTipoDesligamento.EOF) Then
            ehTipoAposentadoriaCAGED = False
            Exit Function
        End If
        locCDCaged = locTipoDesligamento.Fields("CDRAIS").AsInteger
        locCriterio = "CD_CAGED = " & locCDCaged
        ' The criterion compares CD_CAGED with the CdRais value read above.
        Return (locContainerCAGEDAposentadoria.LocateWhere(locCriterio, True))
    End Function

    ''' <summary>
    ''' Replaces the container with a new one holding one row for each code from 70 to 80, eleven
    ''' rows in all. Each Insert adds a row, and the next line sets that row's field.
    ''' </summary>
    Private Sub SetarContainerCAGEDAposentadoria()
        locContainerCAGEDAposentadoria = New clsContainer
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 70
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 71
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 72
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 73
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 74
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 75
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 76
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 77
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 78
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 79
        locContainerCAGEDAposentadoria.Insert()
        locContainerCAGEDAposentadoria.Fields("CD_CAGED").AsInteger = 80
    End Sub

    ''' <summary>
    ''' Reads the contract's row by matricula and contract sequence. It is False when no row exists.
    ''' </summary>
    Private Function PossuiDadosAposentadoria(parcdMatricula As Integer, parsqContrato As Integer) As Boolean
        Dim locQuery As String
        Dim locTabela As clsContainer

        locQuery = "      SELECT DtAposentadoria,cdTipoAposentadoria FROM FUNCIONARIO "

        locTabela = New clsContainer

        locQuery = locQuery & " WHERE cdMatricula = " & parcdMatricula
        locQuery = locQuery & " AND  SqContrato = " & parsqContrato
        locTabela.LoadFromSQL(locQuery, glbDatabaseEmpresaODBC, 0, False)
        If (locTabela.EOF) Then
            PossuiDadosAposentadoria = False
        Else
            ' Both parts must hold: a non-empty retirement date and a nonzero retirement type.
            ' Either missing gives False.
            PossuiDadosAposentadoria = locTabela.Fields("DtAposentadoria").AsString <> "" And locTabela.Fields("cdTipoAposentadoria").AsInteger <> 0
        End If

    End Function

End Class
