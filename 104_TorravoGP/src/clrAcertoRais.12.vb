' Loads one employee row from the snpRAIS recordset into a two-page form and checks single fields
' as the user leaves them. mskAnoBase_Leave sets locAnoBase and the table name, and only succeeds
' when that year's table opens with rows. MostraDadosPessoa then uses locAnoBase to clamp the work
' period to that year and stores each leave period's day count in locDias1 to locDias3.
' mskcdMotivo1_Leave later reads locDias1 to correct the leave total. The other Leave handlers
' share one pattern: validate the field, look up its code, and on a miss show a message and send
' focus back.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrAcertoRais
    Inherits SUControlador

    ''' <summary>
    ''' Copies the current snpRAIS row into the second-page controls, derives the clamped work
    ''' period and leave-day counts, then enables saving and deleting. At EOF it returns before
    ''' anything on the form changes.
    ''' </summary>
    Private Sub MostraDadosPessoa()

        Dim locTpSexo As Object

        ' Lets pending UI events run before the controls are filled.
        VB6Methods.DoEvents6()
        If snpRAIS.EOF = True Then
            Exit Sub
        End If

        panPagina1.Enabled = False
        panPagina2.Enabled = True

        mskNrPis.Text = snpRAIS("NrPISPASEP").Value

        ' A blank name does not touch the text box, so the box keeps whatever text it already
        ' holds.
        If Trim(snpRAIS("NmEmpregado").Value) <> "" Then
            txtnmEmpregado.Text = snpRAIS("NmEmpregado").Value
        End If

        If VB6Methods.IsDate6(snpRAIS("DtNascimento").Value) Then
            mskDtNascimento.Text = snpRAIS("DtNascimento").Value
        End If

        ' A zero nationality only clears the description. Otherwise the arrival year is copied
        ' when it is nonzero, and the code is placed in the field before LeituraNacionalidade
        ' runs.
        If snpRAIS("cdNacionalidade").Value = 0 Then
            mskcdNacionalidade.Description = ""
        Else
            'Caso a Data da Chegada não estiver preenchida mais a Nacionalidade estiver informada..será preenchido automaticamente
            If snpRAIS("dtAnoChegada").Value <> 0 Then
                mskDtAnoChegada.Text = snpRAIS("dtAnoChegada").Value

            End If

            mskcdNacionalidade.Text = snpRAIS("cdNacionalidade").Value
            LeituraNacionalidade()
        End If

        If snpRAIS("CdInstrucao").Value = 0 Then
            mskcdInstrucao.Description = ""
        Else
            mskcdInstrucao.Text = snpRAIS("CdInstrucao").Value
            LeituraInstrucao()
        End If
        If snpRAIS("nrCPF").Value <> 0 Then
            mskNrCpf.Text = snpRAIS("nrCPF").Value
        End If

        ' A zero work-card number is shown as an empty field instead of "0".
        mskNrCarteiraprof.Text = If(snpRAIS("NrCarteiraTrabalho").Value = 0, "", snpRAIS("NrCarteiraTrabalho").Value)

        If Not IsNullOrSpace(snpRAIS("NrSerieCarteiraTrab").Value) Then
            ' The series is padded to four digits, so 123 is shown as "0123". A null or blank
            ' series clears the field.
            mskNrSerieCarteiraProf.Text = VB6Methods.Format6(snpRAIS("NrSerieCarteiraTrab").Value, "0000", 0, 0)
        Else
            mskNrSerieCarteiraProf.Clear()
        End If
        mskdtAdmissao.Text = If(IsNull(snpRAIS("dtAdmissao").Value) = True, "", snpRAIS("dtAdmissao").Value)
        ' Val turns a missing or non-numeric type code into 0, which is shown as empty.
        ' LeituraAdmissao runs in every case.
        msktpAdmissao.Text = If(Val(snpRAIS("cdTipoAdmissao").Value) = 0, "", (snpRAIS("cdTipoAdmissao").Value))
        LeituraAdmissao()


        ' Only "S" ticks the box. Any other value leaves it unticked.
        chkinAlvara.Value = If(snpRAIS("InAlvara").Value = "S", 1, 0)


        ' The CBO code is loaded only under a non-empty group. Its description lookup needs both
        ' the group and the code.
        If IsNullOrEmpty(snpRAIS("CdCBOGrupo").Value) Then
            mskCdGrupoCboCargo.Clear()
            mskCdGrupoCboCargo.Description = ""
        Else
            mskCdGrupoCboCargo.Text = snpRAIS("CdCBOGrupo").Value
            mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(snpRAIS("CdCBOGrupo").Value)
            If IsNullOrEmpty(snpRAIS("cdCboCargo").Value) Then
                mskcdCboCargo.Clear()
            Else
                mskcdCboCargo.Text = snpRAIS("cdCboCargo").Value
                mskcdCboCargo.Description = ProcuraCboCargo(snpRAIS("CdCBOGrupo").Value, snpRAIS("cdCboCargo").Value)
            End If
        End If

        ' A zero link code leaves both the text and the description empty, and LeituraVinculoRais
        ' is skipped.
        mskcdVinculoRais.Text = If(snpRAIS("cdVinculo").Value = 0, "", snpRAIS("cdVinculo").Value)
        If snpRAIS("cdVinculo").Value = 0 Then
            mskcdVinculoRais.Description = ""
        Else
            LeituraVinculoRais()
        End If

        ' The stored salary type counts from 1 and the list index from 0, so 3 selects index 2. A
        ' stored 0 leaves nothing selected.
        cboTpPagamento.ListIndex = If(snpRAIS("CdTipoSalario").Value = 0, -1, snpRAIS("CdTipoSalario").Value - 1)

        ' Any value other than "F", including a blank, selects index 1.
        cboSexo.ListIndex = If(snpRAIS("tpSexo").Value = "F", 0, 1)

        mskqtHoras.Text = snpRAIS("QtHorasSemana").Value

        msktpDesligamento.Text = snpRAIS("cdDesligamento").Value

        ' Only day and month of the dismissal date are shown, through the "ddmm" format.
        mskdtDemissao.Text = If(IsNull(snpRAIS("DtDMDesligamento").Value) = True, "", VB6Methods.Format6(snpRAIS("DtDMDesligamento").Value, "ddmm", 0, 0))

        ' The period start is clamped to 1 January of the base year. With locAnoBase 2020, an
        ' admission on 15/03/2019 gives 01/01/2020, while 10/05/2020 is kept.
        If VB6Methods.CDate6(snpRAIS("dtAdmissao").Value) <= VB6Methods.CDate6("01/01/" & VB6Methods.Format6(locAnoBase, "0000", 0, 0)) Then
            locDtInicioTrab = "01/01/" & VB6Methods.Format6(locAnoBase, "0000", 0, 0)
        Else
            locDtInicioTrab = snpRAIS("dtAdmissao").Value
        End If

        ' The period end is the dismissal date when it falls on or before 31 December of the base
        ' year. A later date, or no valid date, gives 31/12 of that year.
        If VB6Methods.IsDate6(snpRAIS("DtDMDesligamento").Value) Then
            If VB6Methods.CDate6(snpRAIS("DtDMDesligamento").Value) <= VB6Methods.CDate6("31/12/" & VB6Methods.Format6(locAnoBase, "0000", 0, 0)) Then
                locdtFimTrab = snpRAIS("DtDMDesligamento").Value
            Else
                locdtFimTrab = "31/12/" & VB6Methods.Format6(locAnoBase, "0000", 0, 0)
            End If
        Else
            locdtFimTrab = "31/12/" & VB6Methods.Format6(locAnoBase, "0000", 0, 0)
        End If

        mskcdMotivo1.Text = snpRAIS("cdmtAfast1").Value
        mskcdMotivo2.Text = snpRAIS("cdmtAfast2").Value
        mskcdMotivo3.Text = snpRAIS("cdmtAfast3").Value

        mskDtInicio1.Text = If(IsNull(snpRAIS("dtInicioAfast1").Value) = True, "", VB6Methods.Format6(snpRAIS("dtInicioAfast1").Value, "ddmm", 0, 0))
        mskdtInicio2.Text = If(IsNull(snpRAIS("dtInicioAfast2").Value) = True, "", VB6Methods.Format6(snpRAIS("dtInicioAfast2").Value, "ddmm", 0, 0))
        mskDtInicio3.Text = If(IsNull(snpRAIS("dtInicioAfast3").Value) = True, "", VB6Methods.Format6(snpRAIS("dtInicioAfast3").Value, "ddmm", 0, 0))

        mskDtFim1.Text = If(IsNull(snpRAIS("dtFimAfast1").Value) = True, "", VB6Methods.Format6(snpRAIS("dtFimAfast1").Value, "ddmm", 0, 0))
        mskdtFim2.Text = If(IsNull(snpRAIS("dtFimAfast2").Value) = True, "", VB6Methods.Format6(snpRAIS("dtFimAfast2").Value, "ddmm", 0, 0))
        mskDtFim3.Text = If(IsNull(snpRAIS("dtFimAfast3").Value) = True, "", VB6Methods.Format6(snpRAIS("dtFimAfast3").Value, "ddmm", 0, 0))

        ' The counts are reset first, so a period missing either date shows 0 rather than the
        ' previous record's value.
        locDias1 = 0
        locDias2 = 0
        locDias3 = 0

        ' The count includes both ends: 01/03 to 10/03 gives a DateDiff of 9, plus 1, so 10 days.
        If VB6Methods.IsDate6(snpRAIS("dtInicioAfast1").Value) And VB6Methods.IsDate6(snpRAIS("dtFimAfast1").Value) Then
            locDias1 = VB6VariantMethods.DateDiff6("d", snpRAIS("dtInicioAfast1").Value, snpRAIS("dtFimAfast1").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        End If
        If VB6Methods.IsDate6(snpRAIS("dtInicioAfast2").Value) And VB6Methods.IsDate6(snpRAIS("dtFimAfast2").Value) Then
            locDias2 = VB6VariantMethods.DateDiff6("d", snpRAIS("dtInicioAfast2").Value, snpRAIS("dtFimAfast2").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        End If
        If VB6Methods.IsDate6(snpRAIS("dtInicioAfast3").Value) And VB6Methods.IsDate6(snpRAIS("dtFimAfast3").Value) Then
            locDias3 = VB6VariantMethods.DateDiff6("d", snpRAIS("dtInicioAfast3").Value, snpRAIS("dtFimAfast3").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        End If

        lblnrdias1.Caption = locDias1
        lblnrdias2.Caption = locDias2
        lblnrdias3.Caption = locDias3

        ' The total is taken from the stored field, not summed from locDias1 to locDias3.
        mskqtDias.Text = snpRAIS("qtTotalAfast").Value

        ' Despite its name, locTpSexo holds the race/colour code. Codes map to list positions out
        ' of order ("6"→0, "2"→1, "0"→2, "8"→3, "4"→4, "9"→5), and any other value clears the
        ' selection.
        locTpSexo = snpRAIS("CdRacaCor").Value

        Select Case locTpSexo
            Case "0"
                cboRacaCor.ListIndex = 2
            Case "2"
                cboRacaCor.ListIndex = 1
            Case "4"
                cboRacaCor.ListIndex = 4
            Case "6"
                cboRacaCor.ListIndex = 0
            Case "8"
                cboRacaCor.ListIndex = 3
            Case "9"
                cboRacaCor.ListIndex = 5

            Case Else
                cboRacaCor.ListIndex = -1

        End Select

        Dim locTpDef As Object
        locTpDef = snpRAIS("CdDeficiente").Value
        Select Case locTpDef
            Case "1"
                cboDeficiente.ListIndex = 0
            Case "2"
                cboDeficiente.ListIndex = 1
        End Select

        cboDeficiente.ListIndex = snpRAIS("CdDeficiente").Value

        MontaGridValor()

        ' Fills the value grid, then brings tab 1 to the front.
        TrocaTab(picPrincipal, 1)

        ' Liga botões
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        sbbButtonBar.Buttons.Item("Exclui").Enabled = True


        ' padrão fazer a grade em 1
        tgrnrCampo.Rows = 12
        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnIndex = 3
        tgrnrCampo.Refresh(0)

        trgHoras.Rows = 12
        trgHoras.RowIndex = 1
        trgHoras.ColumnIndex = 3
        trgHoras.Refresh(0)

        If panPagina1.Visible Then

        End If

    End Sub

    ''' <summary>
    ''' Fills an empty field, or one showing only the "____" mask placeholder, with the current
    ''' locAnoBase.
    ''' </summary>
    Public Sub mskAnoBase_Enter()

        Try

            If mskAnoBase.Text = "" Then
                mskAnoBase.Text = CStr(locAnoBase)
            End If

            If mskAnoBase.Text = "____" Then
                mskAnoBase.Text = CStr(locAnoBase)
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets locAnoBase and the table name before checking the year, so a year such as 2020 targets
    ''' "RaisValor2020". A missing table or an empty one shows a message and returns focus to the
    ''' field.
    ''' </summary>
    Public Sub mskAnoBase_Leave()

        Try


            If Not supValidaCampo(mskAnoBase) Then
                Exit Sub
            End If

            locAnoBase = Val(mskAnoBase.Text)
            LocNometabelaRAIS = "RaisValor" & locAnoBase

            mskCdGrupoCboCargo.MaxLength = 4
            mskCdGrupoCboCargo.Mask = "####"

            mskCdGrupoCboCargo.Mask = "####"

            glbSQL = "SELECT * From " & LocNometabelaRAIS
            ' The existence test has two steps: the open must succeed, and glbSnapShot must hold
            ' at least one row.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordset_Dynaset, glbPlataforma) Then
                supSMsgBox("RAIS não encontrada nesse Ano Base.", vbExclamation)
                supVoltaCampo(mskAnoBase)
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                supSMsgBox("RAIS não encontrada nesse Ano Base.", vbExclamation)
                supVoltaCampo(mskAnoBase)
                Exit Sub
            End If


        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' A code that is nonzero needs a group before it can be looked up. An empty description from
    ''' ProcuraCboCargo means the pair is not registered.
    ''' </summary>
    Public Sub mskcdCboCargo_Leave()

        Try

            If Not supValidaCampo(mskcdCboCargo) Then
                Exit Sub
            End If

            If mskcdCboCargo.Text <> "" And Val(mskcdCboCargo.Text) <> 0 Then
                If mskCdGrupoCboCargo.Text <> "" Then
                    mskcdCboCargo.Description = ProcuraCboCargo(mskCdGrupoCboCargo.Text, mskcdCboCargo.Text)
                    If mskcdCboCargo.Description = "" Then
                        supSMsgBox("CBO não cadastrado!", vbExclamation)
                        supVoltaCampo(mskcdCboCargo)
                    End If
                Else
                    supSMsgBox("Faltou informar o Grupo CBO!", vbExclamation)
                    supVoltaCampo(mskcdCboCargo)
                End If
            End If

            ' An empty code is stored as "0". Because "0" fails the nonzero test above, it skips
            ' the lookup on the next exit.
            If mskcdCboCargo.Text = "" Then
                mskcdCboCargo.Text = "0"
                mskcdCboCargo.Description = ""
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub mskcdGrupoCboCargo_KeyPress(ByRef KeyAscii As Short)

        Try

            ' Converts the typed character to upper case, so 97 ('a') becomes 65 ('A'), and the
            ' group code is always stored in capitals.
            KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub mskcdGrupoCboCargo_Leave()

        Try


            If Not supValidaCampo(mskCdGrupoCboCargo) Then
                Exit Sub
            End If

            ' An empty group is accepted with no lookup. A non-empty group must produce a
            ' description, or focus returns to the field.
            If mskCdGrupoCboCargo.Text = "" Then
                mskCdGrupoCboCargo.Description = ""
                Exit Sub
            End If

            mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(mskCdGrupoCboCargo.Text)
            If mskCdGrupoCboCargo.Description = "" Then
                supSMsgBox("Grupo do CBO não cadastrado!", vbExclamation)
                supVoltaCampo(mskCdGrupoCboCargo)
                Exit Sub
            End If


        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try


    End Sub

    Public Sub mskCdInstrucao_Leave()

        Try


            If Not supValidaCampo(mskcdInstrucao) Then
                Exit Sub
            End If

            ' For a nonzero code, LeituraInstrucao fills the description, and an empty description
            ' means the code was not found. Zero or blank is normalised to "0" with no
            ' description.
            If Val(mskcdInstrucao.Text) <> 0 Then
                LeituraInstrucao()
                If mskcdInstrucao.Description = "" Then
                    supSMsgBox("Grau Instrução não cadastrado!", vbExclamation)
                    supVoltaCampo(mskcdInstrucao)
                End If
            Else
                mskcdInstrucao.Description = ""
                mskcdInstrucao.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub mskcdMotivo1_Leave()

        Try

            If Not supValidaCampo(mskcdMotivo1) Then
                Exit Sub
            End If


            ' A nonzero motive must exist in MotivoAfastamentoIntervalo with cdRais above 0.
            ' glbItemSelect is cleared first, so a missing row leaves it empty.
            If mskcdMotivo1.Text <> "" And Val(mskcdMotivo1.Text) <> 0 Then
                glbItemSelect = ""

                If Not supCreateRecordset("SELECT cdRais FROM MotivoAfastamentoIntervalo " & _
                                      " WHERE cdRais = " & Val(mskcdMotivo1.Text) & _
                                      "  AND cdRais > 0" _
                                      , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                         TipoRecordset.TipoRecordset_Dynaset,
                                         glbPlataforma,
                                         snpWk) Then
                    ' If the query cannot be opened, the handler leaves quietly with no message.
                    Exit Sub
                End If

                If Not snpWk.EOF Then
                    glbItemSelect = CStr(snpWk("cdRais").Value)
                End If

                ' The work recordset is closed before any message is shown.
                snpWk.Close()

                If glbItemSelect = "" Then
                    supSMsgBox("Motivo não cadastrado!", vbExclamation)
                    supVoltaCampo(mskcdMotivo1)
                    Exit Sub
                End If
            Else
                ' Clearing the motive resets both dates to the "__/__" placeholder and removes the
                ' period's days from the total. With a total of 30 and locDias1 of 10, the total
                ' becomes 20.
                mskcdMotivo1.Clear()
                mskDtInicio1.Text = "__/__"
                mskDtFim1.Text = "__/__"
                mskqtDias.Text = Val(mskqtDias.Text) - locDias1
            End If


        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try


    End Sub

End Class
