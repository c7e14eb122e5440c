' Part of the payslip generation form. It turns a selection recordset of pay items, grouped by
' registration number and contract, into per-employee tables of earnings, deductions, advantages
' and a combined list. It also converts amounts to words and handles the entry events for the
' report code, competence date and credit date. Successive calls to MontaProventoDescontoVantagem
' walk snpSelecao one group at a time, linked by the look-ahead fields locProxima* and
' locProximoBookMark. The report code must pass its checks before its field locks, and a valid
' credit date enables the Gera button.
Imports VB = Microsoft.VisualBasic
Imports System.Convert
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports SULibrary.modSULIB.glbGenericas
Imports SULibrary.modSUSQL
Imports SUConstantes
Imports SULibrary
Imports SULibrary.frmMsgBox
Imports GP.DAO
Imports GP.Dominio

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' Consumes exactly one registration-plus-contract group from snpSelecao, starting at the
    ''' bookmark the previous call saved. It sorts each printable row into TabProvento, TabDesconto,
    ''' TabVantagem and TabProvvant, then leaves the recordset rewound to the group's first row and
    ''' the look-ahead fields pointing at the next group.
    ''' </summary>
    Private Sub MontaProventoDescontoVantagem()

          Dim locProventoFormadoras As Short
          Dim locPrFormadoras As Short

          ' Acts as a "heading not yet written" flag: -1 is True, so the Formadoras heading is
          ' inserted before the first F row only.
          locPrFormadoras = -1

          ' Jumps to the first row of the current group, which the previous call recorded when it
          ' hit this group's first differing row.
          snpSelecao.Bookmark = CloneArray6(locProximoBookMark)

          ' The current group's keys are taken from the look-ahead values, not from the recordset,
          ' so they must have been set before the first call.
          locMatricula = locProximaMatricula
          locSqContrato = locProximasqContrato
          ' Kept so the recordset can be rewound to this group's start once the loop has read past
          ' it.
          locBookMark = CloneArray6(snpSelecao.Bookmark, False)
          loccdVerba = locProximaVerba
          locidRetificacao = locProximaRetificacao

          'Desaloca as Arrays temporárias
          Redim6(TabProvento, 0, 0)
          ' Each table is reset to the single slot 0, so every appended entry starts at index 1
          ' and slot 0 stays empty.
          Redim6(TabDesconto, 0, 0)
          Redim6(TabVantagem, 0, 0)
          Redim6(TabProvvant, 0, 0)

          LocLiquido = 0
          LocArredAtual = 0
          LocDescontos = 0

          ' Ends either at end of file or at the first row of a different group; that row is not
          ' consumed and becomes the next call's start.
          Do While snpSelecao.EOF = False

               ' Group boundary: the new keys, bookmark, verba and retification of this row are
               ' stored for the next call, and the loop stops without processing it.
               If snpSelecao("cdMatricula").Value <> locProximaMatricula Or snpSelecao("sqContrato").Value <> locProximasqContrato Then
                    locProximaMatricula = snpSelecao("cdMatricula").Value
                    locProximasqContrato = snpSelecao("sqContrato").Value
                    locProximoBookMark = CloneArray6(snpSelecao.Bookmark, False)
                    locProximaVerba = snpSelecao("cdVerba").Value
                    locProximaRetificacao = snpSelecao("inRetificacao").Value
                    Exit Do
               End If

               locProventoFormadoras = snpSelecao("cdVerba").Value

               ' Routing of the first pass: P and V rows go to deductions when retification is
               ' "D", otherwise to earnings or advantages. D rows go to earnings when retification
               ' is "C", otherwise to deductions. Rows that funImpressaoVerba rejects go nowhere.
               If snpSelecao("TpCategoria").Value = "P" Then
                    If funImpressaoVerba(locProventoFormadoras) Then
                         If snpSelecao("inRetificacao").Value = "D" Then
                              Call RedimPreserve6(TabDesconto, 0, UBound6(TabDesconto, 1) + 1)
                              TabDesconto(UBound6(TabDesconto, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabDesconto(UBound6(TabDesconto, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabDesconto(UBound6(TabDesconto, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabDesconto(UBound6(TabDesconto, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabDesconto(UBound6(TabDesconto, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabDesconto(UBound6(TabDesconto, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         Else
                              Call RedimPreserve6(TabProvento, 0, UBound6(TabProvento, 1) + 1)
                              TabProvento(UBound6(TabProvento, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabProvento(UBound6(TabProvento, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabProvento(UBound6(TabProvento, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabProvento(UBound6(TabProvento, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabProvento(UBound6(TabProvento, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabProvento(UBound6(TabProvento, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         End If
                    End If
               ElseIf snpSelecao("TpCategoria").Value = "V" Then
                    If funImpressaoVerba(locProventoFormadoras) Then
                         If snpSelecao("inRetificacao").Value = "D" Then
                              Call RedimPreserve6(TabDesconto, 0, UBound6(TabDesconto, 1) + 1)
                              TabDesconto(UBound6(TabDesconto, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabDesconto(UBound6(TabDesconto, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabDesconto(UBound6(TabDesconto, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabDesconto(UBound6(TabDesconto, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabDesconto(UBound6(TabDesconto, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabDesconto(UBound6(TabDesconto, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         Else
                              Call RedimPreserve6(TabVantagem, 0, UBound6(TabVantagem, 1) + 1)
                              TabVantagem(UBound6(TabVantagem, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabVantagem(UBound6(TabVantagem, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabVantagem(UBound6(TabVantagem, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabVantagem(UBound6(TabVantagem, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabVantagem(UBound6(TabVantagem, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabVantagem(UBound6(TabVantagem, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         End If
                    End If
               ElseIf snpSelecao("TpCategoria").Value = "D" Then  'Como é Formadora
                    If funImpressaoVerba(locProventoFormadoras) Then
                         ' A deduction retified with "C" is treated as an earning, so it is added
                         ' both to TabProvento and to the combined TabProvvant. The second pass
                         ' below never handles D rows.
                         If snpSelecao("inRetificacao").Value = "C" Then
                              Call RedimPreserve6(TabProvento, 0, UBound6(TabProvento, 1) + 1)
                              TabProvento(UBound6(TabProvento, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabProvento(UBound6(TabProvento, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabProvento(UBound6(TabProvento, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabProvento(UBound6(TabProvento, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabProvento(UBound6(TabProvento, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabProvento(UBound6(TabProvento, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                              Call RedimPreserve6(TabProvvant, 0, UBound6(TabProvvant, 1) + 1)
                              TabProvvant(UBound6(TabProvvant, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabProvvant(UBound6(TabProvvant, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabProvvant(UBound6(TabProvvant, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabProvvant(UBound6(TabProvvant, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabProvvant(UBound6(TabProvvant, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabProvvant(UBound6(TabProvvant, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         Else
                              Call RedimPreserve6(TabDesconto, 0, UBound6(TabDesconto, 1) + 1)
                              TabDesconto(UBound6(TabDesconto, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabDesconto(UBound6(TabDesconto, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabDesconto(UBound6(TabDesconto, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabDesconto(UBound6(TabDesconto, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabDesconto(UBound6(TabDesconto, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabDesconto(UBound6(TabDesconto, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         End If
                    End If
               End If

               ' Second pass builds the combined list from P, V and F rows whose retification is
               ' not "D". A P row with retification "N" therefore ends up in both TabProvento and
               ' TabProvvant.
               If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Or snpSelecao("TpCategoria").Value = "F" Then
                    If funImpressaoVerba(locProventoFormadoras) Then
                         If Not (snpSelecao("inRetificacao").Value = "D") Then
                              ' Before the first F row of the group, two "B" rows are appended: a
                              ' blank separator and a heading. For example, with one P row already
                              ' present, the F row lands at index 4, with the blank at 2 and the
                              ' heading at 3.
                              If locPrFormadoras And snpSelecao("TpCategoria").Value = "F" Then
                                   Call RedimPreserve6(TabProvvant, 0, UBound6(TabProvvant, 1) + 1)
                                   TabProvvant(UBound6(TabProvvant, 1)).cdverba = 0
                                   TabProvvant(UBound6(TabProvvant, 1)).dsVerba = ""
                                   TabProvvant(UBound6(TabProvvant, 1)).qtVerba = 0
                                   TabProvvant(UBound6(TabProvvant, 1)).vlVerba = 0
                                   TabProvvant(UBound6(TabProvvant, 1)).vlComplemento.Value = ""
                                   TabProvvant(UBound6(TabProvvant, 1)).inRetificacao = "B"
                                   Call RedimPreserve6(TabProvvant, 0, UBound6(TabProvvant, 1) + 1)
                                   TabProvvant(UBound6(TabProvvant, 1)).cdverba = 0
                                   ' An empty description box falls back to the fixed heading
                                   ' text.
                                   If Trim(txtDescricaoFormadoras.Text) = "" Then
                                        TabProvvant(UBound6(TabProvvant, 1)).dsVerba = "--- Formadoras ---"
                                   Else
                                        TabProvvant(UBound6(TabProvvant, 1)).dsVerba = Trim(txtDescricaoFormadoras.Text)
                                   End If
                                   TabProvvant(UBound6(TabProvvant, 1)).qtVerba = 0
                                   TabProvvant(UBound6(TabProvvant, 1)).vlVerba = 0
                                   TabProvvant(UBound6(TabProvvant, 1)).vlComplemento.Value = ""
                                   TabProvvant(UBound6(TabProvvant, 1)).inRetificacao = "B"
                                   ' Clearing the flag keeps later F rows of the same group from
                                   ' repeating the separator and heading.
                                   locPrFormadoras = False

                              End If
                              Call RedimPreserve6(TabProvvant, 0, UBound6(TabProvvant, 1) + 1)
                              TabProvvant(UBound6(TabProvvant, 1)).cdverba = snpSelecao("cdVerba").Value
                              TabProvvant(UBound6(TabProvvant, 1)).dsVerba = snpSelecao("DsVerba").Value
                              TabProvvant(UBound6(TabProvvant, 1)).qtVerba = snpSelecao("QtMensal").Value
                              TabProvvant(UBound6(TabProvvant, 1)).vlVerba = snpSelecao("vlMensal").Value
                              TabProvvant(UBound6(TabProvvant, 1)).vlComplemento.Value = Trim(snpSelecao("vlComplemento").Value)
                              TabProvvant(UBound6(TabProvvant, 1)).inRetificacao = snpSelecao("inRetificacao").Value
                         End If
                    End If
               End If

               ' Cleared on every row, so it holds nothing from one item to the next.
               LocArredAtual = 0
               snpSelecao.MoveNext()

          Loop

          ' Zeroed keys and an empty retification mark that no group remains after this one.
          If snpSelecao.EOF = True Then
               locProximaMatricula = 0
               locProximasqContrato = 0
               locProximaVerba = 0
               locProximaRetificacao = ""
          End If

          ' Rewinds to this group's first row.
          snpSelecao.Bookmark = CloneArray6(locBookMark)

          ' All position counters restart at 1, the index of the first entry appended to each
          ' table above.
          locPPVerba = 1
          locPPDVerba = 1
          locPPValor = 1
          locPPQuantidade = 1
          locPPCategoria = 1
          locPPRetificacao = 1

          locPDVerba = 1
          locPDDVerba = 1
          locPDValor = 1
          locPDQuantidade = 1
          locPDCategoria = 1
          locPDRetificacao = 1

          locPVVerba = 1
          locPVDVerba = 1
          locPVValor = 1
          locPVQuantidade = 1
          locPVCategoria = 1
          locPVRetificacao = 1

          locPXVerba = 1
          locPXDVerba = 1
          locPXValor = 1
          locPXQuantidade = 1
          locPXCategoria = 1
          locPXRetificacao = 1

     End Sub

     ''' <summary>
     ''' Writes the amount in words into locVlExtenso and then runs CompletaExtenso on the result.
     ''' </summary>
     Private Sub MontaValorExtenso(ByVal parValor)

          ' Clears the working fields so no value from an earlier call remains when
          ' CompletaExtenso runs.
          locCalculo = 0
          locI = 0
          locVlExtenso = ""

          ' The amount is first formatted with exactly two decimals, so 1234.5 is passed as
          ' "1234.50".
          locVlExtenso = NumeroPorExtenso(Format6(parValor, "0.00", 0, 0), True)

          CompletaExtenso()
     End Sub

     ''' <summary>
     ''' Validates the typed report code and loads its layout settings. On success the field is
     ''' disabled, so the layout cannot change afterwards in this form.
     ''' </summary>
     Private Sub mskcdRelatorio_Leave() Handles mskCdRelatorio.Leave

          Dim TBContraCheque As DAORecordset

          Try

               If supValidaCampo(mskCdRelatorio) = False Then
                    Exit Sub
               End If

               If supCampoPreenchidoTab(mskCdRelatorio, picTabs, 0) = False Then
                    Exit Sub
               End If

               loccaminhoFigura = ""

               locInMensagem = 0
               locInMensagemEspecifica = 0

               ' Val turns non-numeric text into 0, so a malformed code is searched as code 0 and
               ' falls into the not-found branch.
               glbSQL = "SELECT * FROM ContrachequeRelatorio WHERE cdRelatorio = " & Val(mskCdRelatorio.Text)
               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, TBContraCheque) Then
                    Exit Sub
               End If

               If TBContraCheque.EOF = False Then
                    lblNmRelatorio.Caption = TBContraCheque("nmRelatorio").Value
                    ' Line count 99, one occurrence, one copy and zero spacing are fixed here.
                    ' Only the column count comes from the record.
                    locNrLinhaCcheque = 99
                    locnrColunaCcheque = TBContraCheque("nrColunaRelatorio").Value
                    locnrOcorrenciaCcheque = 1
                    locnrLinhaEntreCcheque = 0
                    locnrColunaEntreCcheque = 0
                    LocNrVias = 1

                    ' Missing message codes become 0, and a missing contracheque type becomes "S".
                    locnrMensagemGeral = If(IsNull(TBContraCheque("cdMensagemGeral").Value), 0, TBContraCheque("cdMensagemGeral").Value)
                    locnrMensagemAniversario = If(IsNull(TBContraCheque("cdMensagemAniversario").Value), 0, TBContraCheque("cdMensagemAniversario").Value)

                    locTipoContraCheque = If(IsNull(TBContraCheque("idTipoContracheque").Value), "S", TBContraCheque("idTipoContracheque").Value)

                    loccaminhoFigura = ""

               Else
                    ' Unknown code: warn, clear the field and send focus back to it on tab 0.
                    supSMsgBox("Código do contracheque não cadastrado!", 48)
                    mskCdRelatorio.Text = ""
                    supVoltaCampoComSSTab(picTabs, mskCdRelatorio, 0)
                    Exit Sub
               End If

               TBContraCheque.Close()

               ' Leaves LocIndicadores with the single slot 0 before the field definitions are
               ' read.
               ReDim LocIndicadores(0)

               ' A type "L" layout is refused. Focus returns to the field, but the typed code is
               ' kept.
               If locTipoContraCheque = "L" Then
                    supSMsgBox("Contracheque de Frente e Verso não pode ser utilizado nesta função.", 48)
                    supVoltaCampoComSSTab(picTabs, mskCdRelatorio, 0)
                    Exit Sub
               End If

               ' If reading the print field definitions fails, the field stays enabled so another
               ' code can be entered.
               If Not funLeCamposDefImpContraCheque(True) Then
                    Exit Sub
               End If

               mskCdRelatorio.Enabled = False

          Catch ex As Exception
               supTrataErro(Err, Nothing)
          End Try

     End Sub

     ''' <summary>
     ''' Reloads the calculation sequence list for the control-array entry Index whenever its
     ''' competence changes. The list is loaded only when the month/year is a real date and a
     ''' calculation type is already chosen.
     ''' </summary>
     Private Sub mskDataCompetencia_Change(ByRef Index As Short)

          Try

               ' -1 stands for True; setting it to False marks the competence as unusable.
               locDt = -1

               If mskDataCompetencia(Index).Mask = "MM/YYYY" Then
                    ' Competence is month/year only, so day 01 is prefixed to test whether it
                    ' forms a real date.
                    If Not (IsDate6("01/" & mskDataCompetencia(Index).FormattedText)) Then
                         locDt = False
                         Exit Sub
                    End If
               ElseIf mskDataCompetencia(Index).Mask = "" Then
                    locDt = False
                    Exit Sub
               End If
               If locDt = -1 Then
                    ' The old sequences are cleared before reloading so entries from a previous
                    ' competence or type never remain.
                    cboSqCalculo(Index).ListIndex = -1
                    cboSqCalculo(Index).Clear()
                    cboSqCalculo(Index).Refresh()
                    ' With no calculation type selected, the sequence list stays empty.
                    If cboTpCalculo(Index).ListIndex = -1 Then Exit Sub
                    ' The displayed type text is turned into its code in locTpCalculo, which then
                    ' selects which sequences load for this competence.
                    Call cboTpCalculoApurarCodigo(cboTpCalculo(Index).Text, locTpCalculo)
                    Call cboSqCalculoCarregarTabela(cboSqCalculo(Index), locTpCalculo, mskDataCompetencia(Index).FormattedText)
                    cboSqCalculo(Index).Refresh()
               End If

          Catch ex As Exception
               supTrataErro(Err, Nothing)
          End Try

     End Sub

     ''' <summary>
     ''' An empty credit date is prefilled with the current date and time when the field gains
     ''' focus.
     ''' </summary>
     Private Sub mskDtCredito_Enter(ByRef Index As Short)

          Try

               If mskDtCredito(Index).Text = "" Then
                    mskDtCredito(Index).Text = Now
               End If

          Catch ex As Exception
               supTrataErro(Err, Nothing)
          End Try

     End Sub

     ''' <summary>
     ''' Checks the credit date on leaving the field and enables generation when it is valid.
     ''' </summary>
     Private Sub mskDtCredito_Leave(ByRef Index As Short)

          Try

               If supValidaCampo(mskDtCredito(Index)) = False Then
                    Exit Sub
               End If

               ' The control-array Index also serves as the tab page number passed to picTabs.
               If supCampoPreenchidoTab(mskDtCredito(Index), picTabs, Index) = False Then
                    Exit Sub
               End If

               ' An empty date passes without a message and leaves the Gera button unchanged.
               If mskDtCredito(Index).Text = "" Then
                    Exit Sub
               End If

               locData = mskDtCredito(Index).FormattedText

               ' The formatted text is tested, so a date that is complete but impossible is
               ' rejected here with a message.
               If Not (IsDate6(locData)) Then
                    supSMsgBox("Data de crédito inválida.", 48)
                    supVoltaCampoComSSTab(picTabs, mskDtCredito(Index), Index)
                    Exit Sub
               Else
                    ' This handler only ever enables the button. An invalid date does not disable
                    ' it again.
                    sbbButtonBar.ButtonEnabled("Gera") = True
               End If

          Catch ex As Exception
               supTrataErro(Err, Nothing)
          End Try

     End Sub

End Class
