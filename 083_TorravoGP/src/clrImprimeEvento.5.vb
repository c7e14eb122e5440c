' Loads and resets the event-report options of this controller, and builds part of its SQL filter.
' LeOpcoes reads each saved choice from GPEVENTO.INI through LerIni and pushes it into the form's
' option buttons, check boxes, date masks and the TrgEvento event grid. LimpaCampos puts the same
' controls back to defaults. Both share the locEvento array, whose slot 0 is unused and whose
' slots from 1 hold event, occurrence and level codes with their descriptions. MontaSQLEvento
' turns the date, nature and locEvento choices into AND clauses, and MaiorTexto sizes loccdTexto
' from the highest text code.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Class clrImprimeEvento
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Option buttons exposed as properties; the methods below set and read them alongside the
    ''' form's other controls.
    ''' </summary>
    Public Property OptFeminino As SUControls.ISUOptionButton
    Public Property optEventoTodos As SUControls.ISUOptionButton
    Public Property optApresEvento As SUControls.ISUOptionButton

    ''' <summary>
    ''' Restores the last saved report choices from the INI file. In most Select blocks a missing or
    ''' unknown value falls back to a default, but for person type, break level and the three
    ''' protection keys the control is left as it was.
    ''' </summary>
    Private Sub LeOpcoes()

        Dim locOpt As Short

        DoEvents6()
        Dim locmsg(0) As Object
        Dim locOptEvento(0) As Object
        ' Empties the event list down to its unused slot 0 before any entries are loaded.
        ReDim locEvento(0)

        locLinha = LerIni("SELECAO", "PESSOA")
        Select Case locLinha
            Case "Pessoa"
                OptSelPessoa.Value = True
            Case "Funcionario"
                optSelFuncionario.Value = True
        End Select

        locLinha = LerIni("SELECAO", "SEXO")
        Select Case locLinha
            Case "Ambos"
                optAmbosSexo.Value = True
            Case "Masculino"
                optMasculino.Value = True
            Case "Feminino"
                OptFeminino.Value = True
            Case Else
                optAmbosSexo.Value = True
        End Select


        ' A stored birth date goes through CDate6, so a non-empty value must parse as a date; an
        ' empty one clears the mask.
        locLinha = LerIni("SELECAO", "NASCIMENTO DE")
        If locLinha = "" Then
            mskDtNasctoDe.Text = ""
        Else
            mskDtNasctoDe.Text = VB6.CDate6(locLinha)
        End If

        locLinha = LerIni("SELECAO", "NASCIMENTO ATE")
        If locLinha = "" Then
            mskDtNasctoAte.Text = ""
        Else
            mskDtNasctoAte.Text = VB6.CDate6(locLinha)
        End If

        locLinha = LerIni("EVENTO", "NATUREZA EVENTO")
        Select Case locLinha
            Case "Pessoal"
                optNatPessoal.Value = True
            Case "Contratual"
                optNatContratual.Value = True
            Case "Ambas"
                optNatTodos.Value = True
            Case Else
                optNatTodos.Value = True
        End Select


        locLinha = LerIni("EVENTO", "MOSTRA OBSERVACAO")
        Select Case locLinha
            Case "Sim"
                chkMostraObs.Value = 1
            Case "Nao"
                chkMostraObs.Value = 0
            Case Else
                chkMostraObs.Value = 0
        End Select

        locLinha = LerIni("EVENTO", "MOSTRA TEXTO")
        Select Case locLinha
            Case "Sim"
                chkImprimeTexto.Value = 1
            Case "Nao"
                chkImprimeTexto.Value = 0
            Case Else
                chkImprimeTexto.Value = 0
        End Select

        locLinha = LerIni("EVENTO", "CICLO VENCIDO")
        Select Case locLinha
            Case "Sim"
                chkCicloVencido.Value = 1
            Case "Nao"
                chkCicloVencido.Value = 0
            Case Else
                chkCicloVencido.Value = 0
        End Select
        ' The expired-cycle date range is read only when that box is checked; otherwise both masks
        ' are cleared so earlier dates do not linger.
        If chkCicloVencido.Value = 1 Then
            'Data De
            locLinha = LerIni("EVENTO", "VENCIDO DE")
            If locLinha = "" Then
                mskdtCicloDe.Text = ""
            Else
                mskdtCicloDe.Text = VB6.CDate6(locLinha)
            End If

            'Data Ate
            locLinha = LerIni("EVENTO", "VENCIDO ATE")
            If locLinha = "" Then
                mskdtCicloAte.Text = ""
            Else
                mskdtCicloAte.Text = VB6.CDate6(locLinha)
            End If
        Else
            mskdtCicloDe.Text = ""
            mskdtCicloAte.Text = ""
        End If

        locLinha = LerIni("EVENTO", "SELECAO EVENTOS")
        Select Case locLinha
            Case "Sim"
                optEventoSelecionado.Value = True
                fraEventos.Visible = True
            Case "Nao"
                optEventoTodos.Value = True
                fraEventos.Visible = False
            Case Else
                optEventoTodos.Value = True
                fraEventos.Visible = False

        End Select

        If optEventoSelecionado.Value Then
            ' The count comes back as text and is converted to Short here, so the stored value
            ' must be numeric.
            locOpt = LerIni("EVENTO", "QTDE.EVENTOS")
            ReDim locEvento(0)
            If locOpt > 0 Then
                Dim x As Short
                For x = 1 To locOpt
                    ' Each pass grows the array by one and fills the new last slot, so UBound6 is
                    ' the index of the entry being built.
                    ReDim Preserve locEvento(UBound6(locEvento, 1) + 1)
                    ' Each EVENTOn line holds fixed-width fields: columns 1-3 the event code, 5-7
                    ' the occurrence, 9-11 the level and 13-15 a further value. For example, "005
                    ' 002 000 001" gives event 5, occurrence 2 and no level.
                    locLinha = LerIni("EVENTO", "EVENTO" & x)
                    ' An empty entry, or one whose first field reads "0", ends the load early, and
                    ' the slot just added stays empty; MontaSQLEvento also stops at the first
                    ' empty event code.
                    If locLinha = "" OrElse VB.Mid(locLinha, 1, 3) = "0" Then
                        Exit For
                    End If

                    locEvento(UBound6(locEvento, 1)).campo1 = Trim$(VB6.Str6(VB.Mid(locLinha, 1, 3)))
                    ' These lookups leave their description in supRetiraRetorno, which is copied
                    ' into the entry right after each call; the return value goes to
                    ' glbItemSelect.
                    glbItemSelect = ProcuraEvento(CStr(CShort(locEvento(UBound6(locEvento, 1)).campo1)))
                    locEvento(UBound6(locEvento, 1)).campo2 = supRetiraRetorno

                    locEvento(UBound6(locEvento, 1)).campo3 = Trim$(VB6.Str6(VB.Mid(locLinha, 5, 3)))
                    ' An occurrence of zero means the whole event is selected, so occurrence,
                    ' level and their descriptions are blanked.
                    If CShort(locEvento(UBound6(locEvento, 1)).campo3) = 0 Then
                        locEvento(UBound6(locEvento, 1)).campo3 = ""

                        locEvento(UBound6(locEvento, 1)).campo4 = ""
                        locEvento(UBound6(locEvento, 1)).campo5 = ""
                        locEvento(UBound6(locEvento, 1)).campo6 = ""
                        locEvento(UBound6(locEvento, 1)).campo7 = ""
                    Else
                        glbItemSelect = ProcuraEventoOcorrencia(CStr(CShort(locEvento(UBound6(locEvento, 1)).campo1)), CStr(CShort(locEvento(UBound6(locEvento, 1)).campo3)))
                        locEvento(UBound6(locEvento, 1)).campo4 = supRetiraRetorno

                        locEvento(UBound6(locEvento, 1)).campo5 = Trim$(VB6.Str6(VB.Mid(locLinha, 9, 3)))
                        If CShort(locEvento(UBound6(locEvento, 1)).campo5) = 0 Then
                            locEvento(UBound6(locEvento, 1)).campo5 = ""

                            locEvento(UBound6(locEvento, 1)).campo6 = ""
                            locEvento(UBound6(locEvento, 1)).campo7 = ""
                        Else
                            ' The level description is taken from the return value of
                            ' ProcuraEventoNivel, unlike the two lookups above.
                            locEvento(UBound6(locEvento, 1)).campo6 = ProcuraEventoNivel(CStr(CShort(locEvento(UBound6(locEvento, 1)).campo1)), CStr(CShort(locEvento(UBound6(locEvento, 1)).campo3)), CStr(CShort(locEvento(UBound6(locEvento, 1)).campo5)))
                        End If
                    End If
                    ' Columns 13-15 are stored in campo7 for every entry after the branches above,
                    ' so this replaces the blank set there.
                    locEvento(UBound6(locEvento, 1)).campo7 = Trim$(VB6.Str6(VB.Mid(locLinha, 13, 3)))
                    ' Grid row count and current row follow the array's upper bound, so grid row n
                    ' shows locEvento(n).
                    TrgEvento.Rows = UBound6(locEvento, 1)
                    TrgEvento.RowIndex = UBound6(locEvento, 1)
                    TrgEvento.Refresh(0)
                Next x

                ' With no entries read, a blank line is added so the grid has a row to edit.
                If UBound6(locEvento, 1) = 0 Then
                    IncluiNovaLinhaEvento()
                End If
                TrgEvento.RowIndex = 1

            End If
        End If


        locLinha = LerIni("CLASSIFICACAO", "APRESENTACAO")
        Select Case locLinha
            Case "Pessoa-Eventos"
                optApresPessoa.Value = True
            Case "Evento-Pessoas"
                optApresEvento.Value = True
            Case Else
                optApresPessoa.Value = True
        End Select

        locLinha = LerIni("CLASSIFICACAO", "CLAS.EVENTO")
        Select Case locLinha
            Case "Codigo"
                optOrdemCodigo.Value = True
            Case "Data"
                optOrdemData.Value = True
            Case Else
                optOrdemCodigo.Value = True
        End Select

        locLinha = LerIni("CLASSIFICACAO", "CLAS.PESSOA")
        Select Case locLinha
            Case "Nome"
                optOrdemAlfa.Value = True
            Case "Lotacao-Nome"
                optOrdemLotAlfa.Value = True
            Case "Matricula"
                optOrdemNro.Value = True
            Case "Lotacao-Matricula"
                optOrdemLotNro.Value = True
            Case Else
                optOrdemAlfa.Value = True
        End Select

        locLinha = LerIni("CLASSIFICACAO", "NIVEL QUEBRA")
        Select Case locLinha
            Case "Evento"
                optquebraEvento.Value = True
            Case "Ocorrencia"
                optQuebraOcorrencia.Value = True
            Case "Nivel"
                optQuebraNivel.Value = True
        End Select

        locLinha = LerIni("CLASSIFICACAO", "NIVEL IMPRESSAO")
        Select Case locLinha
            Case "Evento"
                optImprEvento.Value = True
            Case "Ocorrencia"
                optImprOcorrencia.Value = True
            Case "Nivel"
                optImprNivel.Value = True
            Case Else
                optImprNivel.Value = True
        End Select


        ' A stored "False" disables the whole frame, so the loaded choice cannot be changed on the
        ' form.
        locLinha = LerIni("CLASSIFICACAO", "PROTECAO QUEBRA")
        Select Case locLinha
            Case "True"
                frmQuebra.Enabled = True
            Case "False"
                frmQuebra.Enabled = False
        End Select

        locLinha = LerIni("CLASSIFICACAO", "PROTECAO ORD.PESSOA")
        Select Case locLinha
            Case "True"
                fraOrdemPessoa.Enabled = True
            Case "False"
                fraOrdemPessoa.Enabled = False
        End Select

        locLinha = LerIni("CLASSIFICACAO", "PROTECAO ORD.EVENTO")
        Select Case locLinha
            Case "True"
                fraOrdemEvento.Enabled = True
            Case "False"
                fraOrdemEvento.Enabled = False
        End Select


        ' In event-first presentation, breaking by event disables event-level printing, and
        ' breaking by occurrence or level also disables occurrence-level printing. In person-first
        ' presentation every break option is cleared.
        If optApresEvento.Value Then
            If optquebraEvento.Value Then
                optImprEvento.Enabled = False
            End If

            If optQuebraOcorrencia.Value Or optQuebraNivel.Value Then
                optImprEvento.Enabled = False
                optImprOcorrencia.Enabled = False
            End If
        Else
            optquebraEvento.Value = False
            optQuebraOcorrencia.Value = False
            optQuebraNivel.Value = False
        End If


    End Sub

    ''' <summary>
    ''' Reads one key from GPEVENTO.INI through the Windows GetPrivateProfileString call into a
    ''' 255-character buffer. The call returns the count of characters copied, so Left(X, Y) drops
    ''' the unused buffer, and longer values come back cut short. A missing key yields the ""
    ''' default and a count of 0, returned as "".
    ''' </summary>
    Private Function LerIni(ByRef section As String, ByRef key As String)
        Dim X As String
        Dim TAMANHO_MAXIMO As Integer

        X = VB6.String6(255, 0)
        TAMANHO_MAXIMO = VB6.Len6(X)

        Dim Y As Short
        Y = GetPrivateProfileString(section, key, "", X, TAMANHO_MAXIMO, "GPEVENTO.INI")

        If Y = 0 Then
            LerIni = ""
        Else
            LerIni = VB.Left(X, Y)
        End If

    End Function

    ''' <summary>
    ''' Resets every option to its default and empties locEvento. Later assignments in the
    ''' classification block override earlier ones, so it ends with no break option chosen, the
    ''' break frame and its options disabled, and level printing selected, before
    ''' InicializaClassificacao runs.
    ''' </summary>
    Private Sub LimpaCampos()
        ReDim locEvento(0)

        IncluiNovaLinhaEvento()

        '----------------------------------
        'Aba de Selecao
        '----------------------------------
        optSelFuncionario.Value = True
        optAmbosSexo.Value = True

        mskDtNasctoDe.Text = ""
        mskDtNasctoAte.Text = ""
        mskdtEventoDe.Text = ""
        mskdtEventoAte.Text = ""
        chkImprimeTexto.Value = 0
        optNatTodos.Value = True
        chkMostraObs.Value = 0
        chkCicloVencido.Value = 0

        optEventoTodos.Value = True
        fraEventos.Visible = False

        '----------------------------------
        'Aba de Ordenacao
        '----------------------------------
        optOrdemAlfa.Value = True
        optOrdemCodigo.Value = True
        optquebraEvento.Value = True
        optImprNivel.Value = True


        '----------------------------------
        'Aba de Classificacao
        '----------------------------------
        TrgEvento.Clear()

        optImprEvento.Enabled = True
        optImprOcorrencia.Enabled = True
        optImprNivel.Enabled = True
        optImprNivel.Value = True
        optQuebraNivel.Value = False
        optQuebraOcorrencia.Value = False
        optquebraEvento.Value = False
        frmQuebra.Enabled = False
        optquebraEvento.Enabled = False
        optQuebraOcorrencia.Enabled = False
        optQuebraNivel.Enabled = False
        frmImpressao.Enabled = True

        optImprEvento.Enabled = True
        optImprOcorrencia.Enabled = True
        optImprNivel.Enabled = True
        InicializaClassificacao()
    End Sub

    ''' <summary>
    ''' Sizes loccdTexto so it can be indexed directly by text code. The first query only checks
    ''' whether Texto has rows; if it does, the second fetches max(cdTexto) and the array is
    ''' redimensioned to that bound. An empty table leaves only slot 0, and if a recordset cannot be
    ''' opened the method returns early.
    ''' </summary>
    Private Sub MaiorTexto()
        Dim rsTemp As VBLibrary.DAORecordset
        If Not supCreateRecordset("Select * from Texto", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsTemp) Then
            Exit Sub
        End If
        ReDim loccdTexto(0)
        If Not rsTemp.EOF Then
            If Not supCreateRecordset("Select max(cdTexto) as MaiorTexto from Texto", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsTemp) Then
                Exit Sub
            End If
            If Not rsTemp.EOF Then
                ReDim loccdTexto(CInt(rsTemp("MaiorTexto").Value))
            End If
            rsTemp.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the event part of the WHERE clause. A non-empty result starts with " AND " so it can
    ''' follow an existing condition, and an empty string means no event filter.
    ''' </summary>
    Private Function MontaSQLEvento()

        Dim locSQL As String = ""
        Dim x As Short

        locSQL = ""
        If mskdtEventoDe.Text <> "" Then
            ' Dates are written as #mm/dd/yyyy# literals, the month-first form that #-delimited
            ' SQL dates expect, whatever the form's display format.
            locSQL = " AND dtEventoOcorrencia " & ">= #" & VB6.Format6(mskdtEventoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        End If
        If mskdtEventoAte.Text <> "" Then
            locSQL = locSQL & " AND dtEventoOcorrencia <= #" & VB6.Format6(mskdtEventoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Not optNatTodos.Value Then
            ' Nature is filtered only when both are not wanted: "P" for personal, otherwise "C"
            ' for contractual, as a quoted literal.
            locSQL = locSQL & " AND Evento.inNaturezaEvento =" & If(optNatPessoal.Value, """" & "P" & """", """" & "C" & """")
        End If

        ' BuscaOcorrenciaCiclo runs before locEvento is read below, in the case where expired
        ' cycles are wanted with all events.
        If chkCicloVencido.Value = 1 And optEventoTodos.Value Then
            BuscaOcorrenciaCiclo()
        End If
        ' And binds tighter than Or, so this reads: a chosen event list, or expired cycles with
        ' all events. locEvento must have at least slot 1 here.
        If optEventoSelecionado.Value Or chkCicloVencido.Value = 1 And optEventoTodos.Value Then
            If locEvento(1).campo1 <> "" Then
                locSQL = locSQL & " AND " & "("
                For x = 1 To UBound6(locEvento, 1)
                    If locEvento(x).campo1 = "" Then
                        Exit For
                    End If
                    ' Each entry adds one parenthesised term followed by " OR". Occurrence is
                    ' added only when it has a code, and level only when both occurrence and level
                    ' have one.
                    locSQL = locSQL & "(EventoFuncional.cdEvento=" & Val(locEvento(x).campo1)
                    If locEvento(x).campo3 <> "" Then
                        locSQL = locSQL & " AND EventoFuncional.cdOcorrencia=" & Val(locEvento(x).campo3)
                        If locEvento(x).campo5 <> "" Then
                            locSQL = locSQL & " AND EventoFuncional.cdNivel=" & Val(locEvento(x).campo5)
                        End If
                    End If
                    locSQL = locSQL & ")" & " OR"
                Next x
                ' Overwrites the trailing "OR" with ") ", closing the group opened above. Example:
                ' entries (5, 2) and (7) give " AND ((EventoFuncional.cdEvento=5 AND
                ' EventoFuncional.cdOcorrencia=2) OR(EventoFuncional.cdEvento=7) ) ".
                Mid(locSQL, VB6.Len6(locSQL) - 1, 2) = ") "
            End If
        End If

        MontaSQLEvento = locSQL

    End Function

End Class
