' Leave and Enter handlers for a controller's masked fields check codes, years and day/month dates
' as the user leaves each field. Codes are checked against the database. Dates are typed as
' day/month and completed with locAnoBase before validation. The interval end handlers reject
' overlaps with the other intervals and months outside locDtInicioTrab..locdtFimTrab, then keep
' mskqtDias as the sum of the per-interval day counts held in locDias1, locDias2 and locDias3.
' Every handler sends runtime errors to supTrataErro and uses supVoltaCampo to send the user back
' to a rejected field.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modComum

Partial Public Class clrAcertoRais
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' WithEvents lets the class handle these masks' events; the handlers read their Text (raw mask
    ''' content) and FormattedText (day/month with separator).
    ''' </summary>
    Public WithEvents mskdtDemissao As SUControls.ISUMask
    Public WithEvents mskDtInicio1 As SUControls.ISUMask
    Public WithEvents mskDtFim1 As SUControls.ISUMask
    Public WithEvents mskdtInicio2 As SUControls.ISUMask
    Public WithEvents mskdtFim2 As SUControls.ISUMask
    Public WithEvents mskDtInicio3 As SUControls.ISUMask

    ''' <summary>
    ''' A nonzero code must exist in MotivoAfastamentoIntervalo with cdRais above zero; an empty or
    ''' zero code clears interval 2 and removes its days from the total.
    ''' </summary>
    Public Sub mskcdMotivo2_Leave()
        On Error GoTo TrataErro

        If supValidaCampo(mskcdMotivo2) = False Then Exit Sub

        If mskcdMotivo2.Text <> "" And Val(mskcdMotivo2.Text) <> 0 Then
            glbItemSelect = ""
            ' CLng(Val(...)) turns the text into a whole number before it enters the SQL, so "07"
            ' is queried as 7; a True return from supCreateRecordset ends the handler with no
            ' message.
            If supCreateRecordset("SELECT cdRais FROM MotivoAfastamentoIntervalo" &
                                   "  WHERE cdRais = " & CStr(CLng(Val(mskcdMotivo2.Text))) &
                                   "  AND cdRais > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetRO, glbPlataforma, snpWk) Then Exit Sub
            ' glbItemSelect serves as the found flag: it stays empty when the query returns no
            ' row.
            If snpWk.EOF = False Then glbItemSelect = snpWk!cdRais
            snpWk.Close()

            If glbItemSelect = "" Then
                supSMsgBox("Motivo não cadastrado!", vbExclamation, "")
                supVoltaCampo(mskcdMotivo2)
                Exit Sub
            End If

        Else
            mskcdMotivo2.Clear()
            mskdtInicio2.Text = "__/__"
            mskdtFim2.Text = "__/__"
            ' Only interval 2's share is removed: with a total of 40 and locDias2 of 10, mskqtDias
            ' becomes 30.
            mskqtDias.Text = Val(mskqtDias.Text) - locDias2
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Same checks as mskcdMotivo2_Leave, applied to interval 3's masks and locDias3.
    ''' </summary>
    Public Sub mskcdMotivo3_Leave()
        On Error GoTo TrataErro

        If supValidaCampo(mskcdMotivo3) = False Then Exit Sub

        If mskcdMotivo3.Text <> "" And Val(mskcdMotivo3.Text) <> 0 Then
            glbItemSelect = ""
            If supCreateRecordset("SELECT cdRais FROM MotivoAfastamentoIntervalo" &
                                 "  WHERE cdRais = " & CStr(CLng(Val(mskcdMotivo3.Text))) &
                                 "  AND cdRais > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetRO, glbPlataforma, snpWk) Then Exit Sub
            If snpWk.EOF = False Then glbItemSelect = snpWk!cdRais
            snpWk.Close()

            If glbItemSelect = "" Then
                supSMsgBox("Motivo não cadastrado!", vbExclamation, "")
                supVoltaCampo(mskcdMotivo3)
                Exit Sub
            End If

        Else
            mskcdMotivo3.Clear()
            mskDtInicio3.Text = "__/__"
            mskDtFim3.Text = "__/__"
            mskqtDias.Text = Val(mskqtDias.Text) - locDias3
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskcdNacionalidade_Leave()
        On Error GoTo TrataErro


        If supValidaCampo(mskcdNacionalidade) = False Then Exit Sub

        ' A nonzero code is looked up; LeituraNacionalidade leaves Description empty when nothing
        ' matches, and that empty Description triggers the rejection.
        If mskcdNacionalidade.Text <> "" And Val(mskcdNacionalidade.Text) <> 0 Then
            '   Verifica a existência da Nacionalidade no Banco de Dados
            Call LeituraNacionalidade()
            If mskcdNacionalidade.Description = "" Then
                supSMsgBox("Nacionalidade não cadastrada!", vbExclamation, "")
                supVoltaCampo(mskcdNacionalidade)
                Exit Sub
            End If
        Else
            mskcdNacionalidade.Description = ""
            ' An empty or zero code is stored as "0" with no description, so the field is never
            ' left blank.
            mskcdNacionalidade.Text = "0"

        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskcdVinculoRais_Leave()
        On Error GoTo TrataErro


        If supValidaCampo(mskcdVinculoRais) = False Then Exit Sub

        ' Same lookup-and-reject pattern as the nationality field, using LeituraVinculoRais.
        If mskcdVinculoRais.Text <> "" And Val(mskcdVinculoRais.Text) <> 0 Then
            '   Verifica a existência do Vínculo Rais no Banco de Dados
            Call LeituraVinculoRais()
            If mskcdVinculoRais.Description = "" Then
                supSMsgBox("Vínculo Rais não cadastrado!", vbExclamation, "")
                supVoltaCampo(mskcdVinculoRais)
                Exit Sub
            End If
        Else
            mskcdVinculoRais.Description = ""
            mskcdVinculoRais.Text = "0"

        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskDtAnoChegada_Leave()
        On Error GoTo TrataErro

        If supValidaCampo(mskDtAnoChegada) = False Then Exit Sub

        ' An empty or zero year is accepted and normalized to "0" without further checks.
        If mskDtAnoChegada.Text = "" Or Val(mskDtAnoChegada.Text) = 0 Then
            mskDtAnoChegada.Text = "0"
            Exit Sub
        End If


        ' A partly filled year such as "198" fails the length test.
        If Len6(mskDtAnoChegada.Text) < 4 Then
            supSMsgBox("Ano de Chegada Inválido!", vbExclamation, "")
            supVoltaCampo(mskDtAnoChegada)
            Exit Sub
        End If

        ' A four-character unfilled mask passes the length test and is accepted here without the
        ' range checks.
        If mskDtAnoChegada.Text = "____" Then Exit Sub


        ' The year must fall between the birth year and the current year, so a year before the
        ' year of mskDtNascimento is rejected.
        If Val(mskDtAnoChegada.Text) < Year(mskDtNascimento.Text) Or Val(mskDtAnoChegada.Text) > Year(Today) Then
            supSMsgBox("Ano de Chegada menor que o Ano de Nascimento ou inválido!", vbExclamation, "")
            supVoltaCampo(mskDtAnoChegada)
            Exit Sub
        End If
        ' A second upper bound uses the year of glbDtRef; as the last check it needs no Exit Sub.
        If Val(mskDtAnoChegada.Text) > Year(glbDtRef) Then
            supSMsgBox("Ano maior que a Data Folha!", vbExclamation, "")
            supVoltaCampo(mskDtAnoChegada)
        End If


        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskdtDemissao_Enter()
        On Error GoTo TrataErro

        ' Entering the dismissal field sets mskdtSaida to the first of January of the base year.
        mskdtSaida.Text = "01/01/" & CStr(locAnoBase)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskdtDemissao_Leave()
        On Error GoTo TrataErro

        If supValidaCampo(mskdtDemissao) = False Then Exit Sub

        If mskdtDemissao.Text = "" Then Exit Sub

        '   Verifica a data
        If IsDate6(mskdtDemissao.FormattedText & "/" & CStr(locAnoBase)) = False Then
            supSMsgBox("Data inválida " & mskdtDemissao.Text & "!", vbExclamation, "")
            supVoltaCampo(mskdtDemissao)
            Exit Sub
        End If

        ' locdtFimTrab is the upper month bound used by the interval end handlers below.
        locdtFimTrab = mskdtDemissao.FormattedText & "/" & CStr(locAnoBase)

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDtFim1_Leave()
        On Error GoTo TrataErro


        If supValidaCampo(mskDtFim1) = False Then Exit Sub

        ' Nothing is checked or counted until both ends of interval 1 are filled.
        If mskDtFim1.Text = "__/__" Or mskDtFim1.Text = "" Then Exit Sub
        If mskDtInicio1.Text = "__/__" Or mskDtInicio1.Text = "" Then Exit Sub

        '   Verifica a data
        If IsDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) = False Then
            supSMsgBox("Data inválida " & mskDtFim1.FormattedText & "!", vbExclamation, "")
            supVoltaCampo(mskDtFim1)
            Exit Sub
        End If

        '   Verifica o intervalo
        If IsDate6(mskdtInicio2.FormattedText & "/" & CStr(locAnoBase)) = True Then
            If CDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) >= CDate6(mskdtInicio2.FormattedText & "/" & CStr(locAnoBase)) And
               CDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) <= CDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 2!", vbExclamation, "")
                supVoltaCampo(mskDtFim1)
                Exit Sub
            End If
        End If
        If IsDate6(mskDtInicio3.FormattedText & "/" & CStr(locAnoBase)) = True Then
            If CDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) >= CDate6(mskDtInicio3.FormattedText & "/" & CStr(locAnoBase)) And
               CDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) <= CDate6(mskDtFim3.FormattedText & "/" & CStr(locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 3!", vbExclamation, "")
                supVoltaCampo(mskDtFim1)
                Exit Sub
            End If
        End If
        ' The comparison is by month only: with locDtInicioTrab in March and locdtFimTrab in June,
        ' an end in July is rejected, while any day within March through June passes.
        If IsDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) = True Then
            If Not (Month(CDate(mskDtFim1.FormattedText & "/" & CStr(locAnoBase))) >= Month(locDtInicioTrab) And
               Month(CDate(mskDtFim1.FormattedText & "/" & CStr(locAnoBase))) <= Month(locdtFimTrab)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com Admissão/Desligamento!", vbExclamation, "")
                supVoltaCampo(mskDtFim1)
                Exit Sub
            End If
        End If
        ' The previous count is subtracted before recalculating, so leaving the field again does
        ' not count the interval twice.
        mskqtDias.Text = Val(mskqtDias.Text) - locDias1
        ' The count includes both ends: 01/03 to 10/03 gives DateDiff 9, plus 1, so 10 days.
        locDias1 = DateDiff6("d", mskDtInicio1.FormattedText & "/" & CStr(locAnoBase), mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) + 1
        mskqtDias.Text = Val(mskqtDias.Text) + locDias1
        lblnrdias1.Caption = CStr(locDias1)

        ' VerificaPeriodos runs after the total and label are updated, so a rejection here returns
        ' focus with the new count already applied.
        If VerificaPeriodos(1) = False Then
            supVoltaCampo(mskDtFim1)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Public Sub mskdtFim2_Leave()
        On Error GoTo TrataErro


        If supValidaCampo(mskdtFim2) = False Then Exit Sub

        ' When the start has been typed and the end is still an unfilled mask, the end defaults to
        ' "31/12", the last day of the base year.
        If mskdtInicio2.Text <> "" Then
            If mskdtFim2.Text = "__/__" Then mskdtFim2.Text = "31/12"
        End If
        If mskdtFim2.Text = "__/__" Or mskdtFim2.Text = "" Then Exit Sub
        If mskdtInicio2.Text = "__/__" Or mskdtInicio2.Text = "" Then Exit Sub

        '   Verifica a data
        If IsDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) = False Then
            supSMsgBox("Data inválida " & mskdtFim2.FormattedText & "!", vbExclamation, "")
            supVoltaCampo(mskdtFim2)
            Exit Sub
        End If
        ' Mirrors interval 1's checks: the end of interval 2 must not fall inside interval 1 or
        ' interval 3.
        If IsDate6(mskDtInicio1.FormattedText & "/" & CStr(locAnoBase)) = True Then
            If CDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) >= CDate6(mskDtInicio1.FormattedText & "/" & CStr(locAnoBase)) And
               CDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) <= CDate6(mskDtFim1.FormattedText & "/" & CStr(locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 1!", vbExclamation, "")
                supVoltaCampo(mskdtFim2)
                Exit Sub
            End If
        End If
        If IsDate6(mskDtInicio3.FormattedText & "/" & CStr(locAnoBase)) = True Then
            If CDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) >= CDate6(mskDtInicio3.FormattedText & "/" & CStr(locAnoBase)) And
               CDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) <= CDate6(mskDtFim3.FormattedText & "/" & CStr(locAnoBase)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com intervalo 3!", vbExclamation, "")
                supVoltaCampo(mskdtFim2)
                Exit Sub
            End If
        End If

        If IsDate6(mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) = True Then
            If Not (Month(CDate(mskdtFim2.FormattedText & "/" & CStr(locAnoBase))) >= Month(locDtInicioTrab) And
               Month(CDate(mskdtFim2.FormattedText & "/" & CStr(locAnoBase))) <= Month(locdtFimTrab)) Then
                supSMsgBox("Intervalo de data inválido. Conflito com Admissão/Desligamento!", vbExclamation, "")
                supVoltaCampo(mskdtFim2)
                Exit Sub
            End If
        End If
        ' Same running-total update as interval 1, now with locDias2 and lblnrdias2.
        mskqtDias.Text = Val(mskqtDias.Text) - locDias2
        locDias2 = DateDiff6("d", mskdtInicio2.FormattedText & "/" & CStr(locAnoBase), mskdtFim2.FormattedText & "/" & CStr(locAnoBase)) + 1
        mskqtDias.Text = Val(mskqtDias.Text) + locDias2
        lblnrdias2.Caption = CStr(locDias2)

        If VerificaPeriodos(2) = False Then
            supVoltaCampo(mskdtFim2)
        End If

        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub


End Class
