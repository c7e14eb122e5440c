' Loads a stored acquisition period for the selected time band into the screen fields and the
' leave grid. It also turns concession and average-payment codes into text and records grid-row
' deletions. The loader reads one HistoricoFaixaTempo row, chosen by registration, contract, band
' code, situation option and start date. It then reads that period's HistoricoFaixaTempoConcessao
' rows into the LocDiasLicenca array, whose upper bound sets the grid row count, and
' LocDiasLicencaAnt keeps a copy of those rows. DefineContainerExclusaoGridLicenca must add the
' fields to glfExclusao before DadosLinhaExclusaoGridLicenca fills them, and the latter reads the
' LocDiasLicenca entry at the grid's current row.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador

    'Variaveis Globais

    'SMS 41137 - 18/09/06
    'Implementação do controle das licenças periodo-aquisitivo


    Public WithEvents mskcdFaixaTempo           As ISUMask
    Public WithEvents OptInSituacaoPeriodo_000  As ISUOptionButton
    Public WithEvents OptInSituacaoPeriodo_001  As ISUOptionButton
    Public WithEvents OptInSituacaoPeriodo_002  As ISUOptionButton
    Public WithEvents OptInSituacaoPeriodo_003  As ISUOptionButton
    Public WithEvents mskdtInicioPeriodo        As ISUMask
    Public WithEvents trgDiasLicenca            As ISUGrid
    Public WithEvents msknrDiasLicenca          As ISUMask
    Public WithEvents msknrDiasConcedidos       As ISUMask
    Public WithEvents msknrPortaria             As ISUMask
    Public WithEvents mskdtInicioPagto          As ISUMask
    Public WithEvents msknrSaldoDias            As ISUMask
    Public WithEvents frmDiasLicenca            As ISUFrame
    Public WithEvents msknrDiasFaltaAfast       As ISUMask
    Public WithEvents mskdtFimPeriodo           As ISUMask
    Public WithEvents mskdtFimExtencao          As ISUMask
    Public WithEvents mskdtInicioSuspensao      As ISUMask
    Public WithEvents mskDtFechamento           As ISUMask
    Public WithEvents msknrProcesso             As ISUMask
    Public WithEvents sbbButtonBar              As ISUButtonBar

'SMS 45218 - 16/05/2007 - Correção na carga da grid
'Procedimento de atualização da leitura dos dados para o cadastro
Private Sub AtualizaLeituraHistoricoFaixaTempo()

   ' Resets the copy of loaded rows to the single slot 0, so a lookup with no match keeps no rows
   ' from an earlier period.
   ReDim LocDiasLicencaAnt(0)

   ' Finds the selected situation option; if none is selected the loop ends with i = 4, which is
   ' handled after the load.
   For i = 0 To 3
      If OptInSituacaoPeriodo(i).Value = True Then
         Exit For
      End If
   Next i

   ' The query narrows by registration, contract and band code, then by situation, then by period
   ' start date.
   glbSQL = "SELECT * FROM HistoricoFaixaTempo"
   glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & Val(glfcdMatricula) & ""
   glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & CStr(glfsqContrato) & ""
   glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(mskcdFaixaTempo.Text) & ""

   ' Option 000 maps to A and option 003 to P. Situation F is split by payment start: option 001
   ' takes F rows without DtInicioPgto, while option 002 takes C rows plus F rows that have one.
   If OptInSituacaoPeriodo_000.Value = True Then
      glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='" & "A" & "'"
   ElseIf OptInSituacaoPeriodo_001.Value = True Then
      glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='" & "F" & "'"
      glbSQL = glbSQL & " AND DtInicioPgto is null"
   ElseIf OptInSituacaoPeriodo_002.Value = True Then
      glbSQL = glbSQL & " AND (HistoricoFaixaTempo.inSituacao ='" & "C" & "'"
      glbSQL = glbSQL & "  OR (HistoricoFaixaTempo.inSituacao ='" & "F" & "'"
      glbSQL = glbSQL & "      AND NOT(DtInicioPgto is null)))"
   ElseIf OptInSituacaoPeriodo_003.Value = True Then
      glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='" & "P" & "'"
   End If

   ' The query needs the date month-first between # delimiters, while the screen field is
   ' day-first; e.g. a field holding 05/03/2010 becomes #03/05/2010#.
   glbSQL = glbSQL & " AND HistoricoFaixaTempo.dtInicioPeriodo =#" & VB6Methods.Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"

   If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, READ_WRITE_RECORDSET, glbPlataforma, snpHistoricoFaixaTempo) Then Exit Sub

   ' Runs only when a period matched: the grid is emptied and the start date and situation options
   ' are locked, so the key cannot change while this period is shown.
   If Not snpHistoricoFaixaTempo.EOF Then
      ReDim LocDiasLicenca(0)
      trgDiasLicenca.Rows = 0
      trgDiasLicenca.Refresh(0)
      mskdtInicioPeriodo.Enabled = False
      OptInSituacaoPeriodo_000.Enabled = False
      OptInSituacaoPeriodo_001.Enabled = False
      OptInSituacaoPeriodo_002.Enabled = False
      OptInSituacaoPeriodo_003.Enabled = False
      msknrDiasLicenca.Text = snpHistoricoFaixaTempo.Fields("nrDiasLicenca").Value
      msknrDiasConcedidos.Text = snpHistoricoFaixaTempo.Fields("nrDiasConcedidos").Value
      ' A null portaria number or payment start shows as an empty field instead of failing the
      ' assignment.
      msknrPortaria.Text = If(IsNull(snpHistoricoFaixaTempo.Fields("nrPortaria").Value), "", snpHistoricoFaixaTempo.Fields("nrPortaria").Value)
      mskdtInicioPagto.Text = If(IsNull(snpHistoricoFaixaTempo.Fields("dtInicioPgto").Value), "", VB6Methods.Format6(snpHistoricoFaixaTempo.Fields("dtInicioPgto").Value, "dd/mm/yyyy", 0, 0))
      msknrDiasLicenca.Text = snpHistoricoFaixaTempo.Fields("nrDiasLicenca").Value
      msknrDiasConcedidos.Text = snpHistoricoFaixaTempo.Fields("nrDiasConcedidos").Value
      msknrSaldoDias.Text = snpHistoricoFaixaTempo.Fields("NR_SALDO_DIAS").Value
      ' The leave frame is enabled only when the period has leave days; otherwise its state is
      ' left as it was.
      If snpHistoricoFaixaTempo.Fields("nrDiasLicenca").Value > 0 Then
         frmDiasLicenca.Enabled = True             'SMS 54362 - 23/05/2008
      End If

      ' Shows zero leave days when the period has days, its situation is not C, A or F, and
      ' inRetorno is D; e.g. situation P with inRetorno D and 30 days shows 0.
      If snpHistoricoFaixaTempo.Fields("nrDiasLicenca").Value > 0 And Not (snpHistoricoFaixaTempo.Fields("INSITUACAO").Value = "C" Or _
                                                                           snpHistoricoFaixaTempo.Fields("INSITUACAO").Value = "A") And _
                                                                      snpHistoricoFaixaTempo.Fields("INSITUACAO").Value <> "F" And _
                                                                      snpHistoricoFaixaTempo.Fields("inRetorno").Value = "D" Then          'SMS 85791 - 25/02/2009
         msknrDiasLicenca.Text = "0"
      End If

      'SMS 54292 - 15/05/2008
      If (snpHistoricoFaixaTempo.Fields("nrDiasFaltaAfastPeriodo").Value - snpFaixaTempo.Fields("nrCiclosAbonar").Value) > 0 Then
         ' Shown absence days are the period's absence days minus nrCiclosAbonar from the band
         ' record; e.g. 12 - 10 shows 2, while 8 - 10 clears the field.
         msknrDiasFaltaAfast.Text = Val(snpHistoricoFaixaTempo.Fields("nrDiasFaltaAfastPeriodo").Value - snpFaixaTempo.Fields("nrCiclosAbonar").Value)
      Else
         msknrDiasFaltaAfast.Clear()
      End If

      ' The end date and the closing date are written only when the stored value is a date, so an
      ' empty value leaves the field untouched.
      If VB6Methods.IsDate6(snpHistoricoFaixaTempo.Fields("dtFimPeriodo").Value) Then
         mskdtFimPeriodo.Text = VB6Methods.Format6(snpHistoricoFaixaTempo.Fields("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
      End If
      ' The extension end is shown only when both dates exist and differ; an extension equal to
      ' the period end stays blank.
      If Not (IsNull(snpHistoricoFaixaTempo.Fields("dtFimPeriodo").Value)) And Not (IsNull(snpHistoricoFaixaTempo.Fields("dtFimExtencao").Value)) Then
         If snpHistoricoFaixaTempo.Fields("dtFimPeriodo").Value <> snpHistoricoFaixaTempo.Fields("dtFimExtencao").Value Then
            mskdtFimExtencao.Text = VB6Methods.Format6(snpHistoricoFaixaTempo.Fields("dtFimExtencao").Value, "dd/mm/yyyy", 0, 0)
         End If
      End If
      mskdtInicioSuspensao.Text = If(IsNull(snpHistoricoFaixaTempo.Fields("DtInicioSuspensao").Value), "", VB6Methods.Format6(snpHistoricoFaixaTempo.Fields("DtInicioSuspensao").Value, "dd/mm/yyyy", 0, 0))
      If VB6Methods.IsDate6(snpHistoricoFaixaTempo.Fields("DtFechamento").Value) Then
         mskDtFechamento.Text = VB6Methods.Format6(snpHistoricoFaixaTempo.Fields("DtFechamento").Value, "dd/mm/yyyy", 0, 0)
      End If

      ' A null act id becomes 0, and the same value is kept in a second variable as the value
      ' loaded from the database.
      GlfID_Ato_Legal_Faixa_Tempo = If(IsNull(snpHistoricoFaixaTempo.Fields("ID_Ato_Tipo_Mov").Value), 0, snpHistoricoFaixaTempo.Fields("ID_Ato_Tipo_Mov").Value)
      GlfID_Ato_Legal_Faixa_Tempo_Controle = GlfID_Ato_Legal_Faixa_Tempo      'SMS 41137 - 18/09/06

      msknrProcesso.Text = snpHistoricoFaixaTempo.Fields("nrProcesso").Value            'SMS 41137 - 18/09/06

       'SMS 41137 - 18/09/06
       If GlfInPagamentoPecunia <> 0 Then
          ' When GlfInPagamentoPecunia is nonzero, column 6 is locked and column 7 is editable and
          ' shown; otherwise column 6 is editable and column 7 is hidden.
          trgDiasLicenca.Column(6).Editable = False
          trgDiasLicenca.Column(7).Editable = True
          trgDiasLicenca.ColumnVisible(7) = True
       Else
          trgDiasLicenca.Column(6).Editable = True      'SMS 46273 - 02/07/2007
          trgDiasLicenca.ColumnVisible(7) = False
       End If

      ' Concession rows are matched on the start date read from the period record, not on the
      ' screen field.
      glbSQL = "SELECT * FROM HistoricoFaixaTempoConcessao"
      glbSQL = glbSQL & " WHERE HistoricoFaixaTempoConcessao.CdMatricula = " & Val(glfcdMatricula) & ""
      glbSQL = glbSQL & " AND HistoricoFaixaTempoConcessao.SqContrato = " & CStr(glfsqContrato) & ""
      glbSQL = glbSQL & " AND HistoricoFaixaTempoConcessao.CdFaixa = " & Val(mskcdFaixaTempo.Text) & ""
      glbSQL = glbSQL & " AND HistoricoFaixaTempoConcessao.DtInicioPeriodo = #" & VB6Methods.Format6(snpHistoricoFaixaTempo.Fields("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, READ_WRITE_RECORDSET, glbPlataforma, snpHistoricoFaixaTempoConcessao) Then Exit Sub

      If Not snpHistoricoFaixaTempoConcessao.EOF Then
         Do While Not snpHistoricoFaixaTempoConcessao.EOF
            ' Slot 0 stays unused and each row grows the array by one, so the first concession
            ' lands at index 1 and UBound equals the number of rows read.
            ReDim Preserve LocDiasLicenca(UBound(LocDiasLicenca) + 1)

            LocDiasLicenca(UBound(LocDiasLicenca)).campo1 = VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
            LocDiasLicenca(UBound(LocDiasLicenca)).campo2 = VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)
            LocDiasLicenca(UBound(LocDiasLicenca)).campo3 = snpHistoricoFaixaTempoConcessao.Fields("nrDiasConcedidos").Value
            LocDiasLicenca(UBound(LocDiasLicenca)).campo4 = VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("dtFimConcessao").Value, "dd/mm/yyyy", 0, 0)

            ' campo5 and campo6 both receive the same concession-form code.
            LocDiasLicenca(UBound(LocDiasLicenca)).campo5 = snpHistoricoFaixaTempoConcessao.Fields("inFormaConcessao").Value                  'SMS 46273 - 02/07/2007
            LocDiasLicenca(UBound(LocDiasLicenca)).campo6 = snpHistoricoFaixaTempoConcessao.Fields("inFormaConcessao").Value                  'SMS 46273 - 02/07/2007
            LocDiasLicenca(UBound(LocDiasLicenca)).campo7 = snpHistoricoFaixaTempoConcessao.Fields("inPagtoMedia").Value
            LocDiasLicenca(UBound(LocDiasLicenca)).campo8 = snpHistoricoFaixaTempoConcessao.Fields("inMovimentoFuncao").Value   'SMS 46600 - 20/07/2007
            ' campo10 and campo17 keep their own copies of the concession start, apart from
            ' campo2.
            LocDiasLicenca(UBound(LocDiasLicenca)).campo10 = VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)  'Para preenchimento da Grid ao entrar com os periodos e criar novas linhas
            LocDiasLicenca(UBound(LocDiasLicenca)).campo11 = If(IsNull(snpHistoricoFaixaTempoConcessao.Fields("ID_Ato_Tipo_Mov").Value), 0, snpHistoricoFaixaTempoConcessao.Fields("ID_Ato_Tipo_Mov").Value) 'SMS 167934 - 18/05/2012
            LocDiasLicenca(UBound(LocDiasLicenca)).campo12 = VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("DT_INTERRLIC").Value, "dd/mm/yyyy", 0, 0)    'SMS 100335 - 26/02/2010
            LocDiasLicenca(UBound(LocDiasLicenca)).campo13 = If(IsNull(snpHistoricoFaixaTempoConcessao.Fields("ID_Ato_Tipo_Mov_InterrLic").Value), 0, snpHistoricoFaixaTempoConcessao.Fields("ID_Ato_Tipo_Mov_InterrLic").Value) 'SMS 196161 - 28/11/2012
            ' campo14 is looked up for the month before the concession start, built as "01/" plus
            ' that start's month and year, minus one month; e.g. a start of 15/03/2012 gives
            ' 01/02/2012.
            LocDiasLicenca(UBound(LocDiasLicenca)).campo14 = BuscaValorFicha("B", "SH", glfcdMatricula, glfsqContrato, VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("dtInicioConcessao").Value, "mm/yyyy", 0, 0)), 10, 0, 1013, True)       'SMS 189816 - 29/08/2012
            ' campo15 uses the same prior-month date, rebuilt from campo2, together with the
            ' numeric value of campo14.
            LocDiasLicenca(UBound(LocDiasLicenca)).campo15 = BuscaHabilitacaoFolhaComplemFechado(CStr(VB6VariantMethods.DateAdd6("m", -1, "01/" & VB6Methods.Format6(LocDiasLicenca(UBound(LocDiasLicenca)).campo2, "mm/yyyy", 0, 0))), Val(LocDiasLicenca(UBound(LocDiasLicenca)).campo14))       '05/11/2013
            ' Zero interruption days are stored as an empty string, so the grid shows a blank
            ' rather than 0.
            LocDiasLicenca(UBound(LocDiasLicenca)).campo16 = If(snpHistoricoFaixaTempoConcessao.Fields("NR_DIAS_INTERRLIC").Value = 0, "", snpHistoricoFaixaTempoConcessao.Fields("NR_DIAS_INTERRLIC").Value) 'SMS 303558 - 24/09/2014
            LocDiasLicenca(UBound(LocDiasLicenca)).campo17 = VB6Methods.Format6(snpHistoricoFaixaTempoConcessao.Fields("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)
            ' Overwritten on each pass, so after the loop it holds the end date of the last
            ' concession in recordset order.
            LocDtFimConcessaoAnterior = snpHistoricoFaixaTempoConcessao.Fields("dtFimConcessao").Value

            snpHistoricoFaixaTempoConcessao.MoveNext()
         Loop

         ' Because slot 0 is unused, UBound gives exactly the count of concession rows for the
         ' grid.
         trgDiasLicenca.Rows = UBound(LocDiasLicenca)
         trgDiasLicenca.Refresh(0)

         ' The snapshot is taken before IncluiNovaLinhaDiasLicenca runs, so nothing that call
         ' changes is in the copy.
         LocDiasLicencaAnt = VB6Support.CloneArray6(LocDiasLicenca, False)

         IncluiNovaLinhaDiasLicenca()
      Else
         'SMS 46273 - 02/07/2007
         If frmDiasLicenca.Enabled = True Then
            ' With no concessions, a new row is added and focus goes to the grid if the frame is
            ' enabled; otherwise focus goes to the button bar.
            IncluiNovaLinhaDiasLicenca()                 'SMS 89599 - 14/07/2009
            supVoltaCampo(trgDiasLicenca)                'SMS 89599 - 14/07/2009
         Else
            supVoltaCampo(sbbButtonBar)                'SMS 89599 - 14/07/2009
         End If
      End If
   End If

   ' Reselects the option found at the start; with none selected, i is 4 and the last option,
   ' index 3, is selected instead.
   If i >= 4 Then
      OptInSituacaoPeriodo(i - 1).Value = True
   Else
      OptInSituacaoPeriodo(i).Value = True
   End If

   ' LocInCalculoFechado is only set to True here and is not cleared when the checks fail.
   If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) = True Then
      If VerificaCalculoFechado(True, TipoCalculo.FolhaMensal) Then
         LocInCalculoFechado = True
      End If
   End If

   'SMS 89599 - 14/07/2009
   'Fiz assim pq o código legado tirou simplesmente o botão do gravar
   'de cadastro que não estava funcionando senão meteria outra transação
   sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
End Sub

''' <summary>
''' Looks the code up in an @-separated list of "code-description" entries and returns the
''' description.
''' </summary>
Public Function BuscaDescricaoFormaConcessao(PFormaConcessao As String) As String
   Dim LocDescricao As String
   Dim LocBusca     As String

   ' SMS 53162
   '<CSPF 814 - Inclusão de perido aquisitivo de férias em liminar> - 2015/02/16 - INICIO
   LocDescricao = "B-Abono Pecuniário na Folha Mensal@C-Abono Pecuniário na Folha Compl.@F-Gozo@P-Pagar Pecúnia em Parcelas Anuais@T-Reverter Para T.S.@"   ' ESL 412387 - 02/06/2015
   '<CSPF 814 - Fim> - 2015/02/16

   LocBusca = PFormaConcessao & "-"
   ' Starts two characters after the match, skipping the code and dash. The length is the position
   ' of the next "@", counted from the match, minus 3; e.g. for "F", in "F-Gozo@" the "@" is at 7,
   ' so 4 characters, "Gozo", are taken.
   LocBusca = Mid$(LocDescricao, InStr(LocDescricao, LocBusca) + 2, InStr(Mid$(LocDescricao, InStr(LocDescricao, LocBusca)), "@") - 3) 'SMS 46600 - 20/07/2007  '<CSPF 814> - 2015/02/16
    
   BuscaDescricaoFormaConcessao = LocBusca
End Function

''' <summary>
''' Maps I, N and P to descriptions; any other code is returned unchanged.
''' </summary>
Public Function BuscaDescricaoPagtoMedia(PMedia As String) As String
   Select Case PMedia
      Case "I"
         PMedia = "Integral"
      Case "N"
         PMedia = "Não paga"
      Case "P"
         PMedia = "Parcelado"
   End Select

   BuscaDescricaoPagtoMedia = PMedia
End Function

'SMS 53162
'SMS 53716 - 09/04/2008 - PAF 49813 - Seção 1 - Item 1.3.a
Public Sub DadosLinhaExclusaoGridLicenca(PTPForm As String, PDtInicio As String, PAcao As String)
   ' Appends one record for the grid row at trgDiasLicenca.RowIndex; the fields must already exist
   ' from DefineContainerExclusaoGridLicenca.
   glfExclusao.Insert()
   glfExclusao.Fields("cdMatricula").AsInteger = glfcdMatricula
   glfExclusao.Fields("sqContrato").AsInteger = glfsqContrato
   glfExclusao.Fields("cdFaixa").AsInteger = mskcdFaixaTempo.Text
   glfExclusao.Fields("DtInicio").AsString = PDtInicio
   glfExclusao.Fields("tpFormaConcessao").AsString = PTPForm
   glfExclusao.Fields("cdAfastamento").AsInteger = snpFaixaTempo.Fields("cdAfastamento").Value
   ' The habilitation sequence and the act ids below come from the LocDiasLicenca entry at the
   ' current grid row.
   glfExclusao.Fields("sqHabilitacao").AsInteger = Val(LocDiasLicenca(trgDiasLicenca.RowIndex).campo14)   'CS ESL416966 04/11/2015
   ' The movement number joins the band code, the period's nrSequencia and the concession start
   ' from campo17 as yyyymmdd; e.g. band 3, sequence 2 and 15/03/2012 give 3220120315.
   glfExclusao.Fields("sqMovimento").AsDouble = CDbl(CDbl(mskcdFaixaTempo.Text & CStr(snpHistoricoFaixaTempo("nrSequencia").Value)) & VB6Methods.Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo17, "yyyymmdd", 0, 0))
   glfExclusao.Fields("tpAcao").AsString = PAcao

   glfExclusao.Fields("idAtoLegal").AsInteger = Val(LocDiasLicenca(trgDiasLicenca.RowIndex).campo11)      'SMS 170225 - 04/07/2012
   glfExclusao.Fields("idAtoLegalInterrup").AsInteger = Val(LocDiasLicenca(trgDiasLicenca.RowIndex).campo13)   'SMS 196161 - 28/11/2012
End Sub

''' <summary>
''' Declares the deletion record's fields and their types; this runs before any insert, because
''' DadosLinhaExclusaoGridLicenca sets these fields by name.
''' </summary>
Public Sub DefineContainerExclusaoGridLicenca()
   glfExclusao.AddField("cdMatricula", cnpInteger)
   glfExclusao.AddField("sqContrato", cnpInteger)
   glfExclusao.AddField("cdFaixa", cnpInteger)
   glfExclusao.AddField("DtInicio", cnpString)
   glfExclusao.AddField("tpFormaConcessao", cnpString)       'SMS 53162
   glfExclusao.AddField("cdAfastamento", cnpInteger)         'SMS 170225 - 04/07/2012
   glfExclusao.AddField("sqHabilitacao", cnpInteger)         'SMS 170225 - 04/07/2012
   glfExclusao.AddField("sqMovimento", cnpInteger)             'SMS 170225 - 04/07/2012
   glfExclusao.AddField("tpAcao", cnpString)       'SMS 53162
   glfExclusao.AddField("idAtoLegal", cnpInteger)             'SMS 175028 - 10/09/2012
   glfExclusao.AddField("idAtoLegalInterrup", cnpInteger)      'SMS 196161 - 28/11/2012
End Sub
End Class
