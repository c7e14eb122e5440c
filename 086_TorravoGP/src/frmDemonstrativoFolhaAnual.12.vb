' These routines support the annual payroll statement form. They reset per-level accumulators for
' a report that breaks on cdLotacao, and read an employee's base figures from the current report
' row. They also look up a bank branch check digit, move records between locVerbasAux and a
' one-slot buffer, and reload the calculation-sequence list when the start date changes.
' Inicializar_Array_De_Niveis reads the current row of snpControleQuebra, so that recordset must
' already be positioned before a non-zeroing call.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

#Region "Arquivo Sql - Inclusão de campos"

  Private Sub IncluiNovaLinhaMatricula()
    ' Grows the selection array by one slot and keeps the existing entries, so a UBound of 3
    ' becomes 4. The new last element holds default values until the caller fills it.
    ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
  End Sub

#End Region

#Region " Inicialização dos objetos "

  Private Sub InicializaObjetos()
    ReDim locVerbas(0)
    ReDim locVerbas(0)

    lblSimulada.Visible = False

    chkFormadora.Value = 0
    chkAgrupar.Value = 1
    chkListarComplemento.Value = 1


    chkSepararDemitidos.Value = 0

    chkLado.Value = 0
    chkAgrupar.Value = 0
    chkListarComplemento.Value = 0
    chkQuebra.Value = 0


    cboTipoValor.ListIndex = -1
    supVoltaCampo(cboTipoValor)

  End Sub
#End Region

#Region " Inicializa Array Niveis "

  ''' <summary>
  ''' A nonzero ZeraNivel blanks the level's identity. Otherwise the level takes the code from the
  ''' current snpControleQuebra row and a label built as the masked code, a hyphen, then the name.
  ''' In both cases only the index Nivel is reset, and every other level keeps its totals.
  ''' </summary>
  Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
    Dim x As Short
    Dim y As Short
    If ZeraNivel Then
      locTabNiveis(Nivel).Nivel = 0
      locTabNiveis(Nivel).cdLotacao = ""
      locTabNiveis(Nivel).nome = ""
    Else
      locTabNiveis(Nivel).Nivel = Nivel
      locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
      locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
    End If

    locTabNiveis(Nivel).Valor(1) = 0
    locTabNiveis(Nivel).reglidos = 0
    locTabNiveis(Nivel).qtde1 = 0
    locLiquidoNivel(Nivel).valor1 = 0
    locLiquidoNivel(Nivel).valor2 = 0
    locLiquidoNivel(Nivel).valor3 = 0
    locLiquidoNivel(Nivel).valor4 = 0
    locLiquidoNivel(Nivel).Valor(1) = 0

    ' The D copies for dismissed employees are reset only while the separate-dismissed box is
    ' checked; otherwise they are left as they are.
    If chkSepararDemitidos.Value = CheckBoxConstants.vbChecked Then
      locLiquidoNivelD(Nivel).valor1 = 0
      locLiquidoNivelD(Nivel).valor2 = 0
      locLiquidoNivelD(Nivel).valor3 = 0
      locLiquidoNivelD(Nivel).valor4 = 0
      locLiquidoNivelD(Nivel).Valor(1) = 0
    End If

    ' Verb rows are cleared from index 1, while the date-history loops below start at index 0 in
    ' both dimensions.
    For x = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
      LocVerbasNivel(x, Nivel).cdverba = 0
      LocVerbasNivel(x, Nivel).dsVerba = ""
      LocVerbasNivel(x, Nivel).tpVerba = ""
      LocVerbasNivel(x, Nivel).vlVerba = 0
      LocVerbasNivel(x, Nivel).vlComplementoNr = 0
      LocVerbasNivel(x, Nivel).vlRetificacao(1) = 0
      LocVerbasNivel(x, Nivel).vlRetificacao(2) = 0

      If chkSepararDemitidos.Value = CheckBoxConstants.vbChecked Then
        LocVerbasNivelD(x, Nivel).cdverba = 0
        LocVerbasNivelD(x, Nivel).dsVerba = ""
        LocVerbasNivelD(x, Nivel).tpVerba = ""
        LocVerbasNivelD(x, Nivel).vlVerba = 0
        LocVerbasNivelD(x, Nivel).vlComplementoNr = 0
        LocVerbasNivelD(x, Nivel).vlRetificacao(1) = 0
        LocVerbasNivelD(x, Nivel).vlRetificacao(2) = 0
      End If
    Next

    For x = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 1)
      For y = 0 To VB6ArrayMethods.UBound6(locHistoricoDatasNivel, 2)
        locHistoricoDatasNivel(x, y, Nivel).campo1 = "0"
        locHistoricoDatasNivel(x, y, Nivel).campo2 = " "
        locHistoricoDatasNivel(x, y, Nivel).campo3 = " "
        locHistoricoDatasNivel(x, y, Nivel).campo4 = " "
      Next
    Next

  End Sub

#End Region

#Region " Ler dias, horas trabalhadas e horas integração de cálculo "

  ''' <summary>
  ''' Each figure stays at zero when its column is null or blank, so an employee missing a value
  ''' reports zero rather than the previous employee's value.
  ''' </summary>
  Private Sub leBases(ByVal parDataDe As Object, ByVal parDataAte As Object)

    'Inicializa as variáveis 
    locnrDepIR = 0
    locnrDepSF = 0
    locHrMes = 0
    locHrInt = 0

    '-------------------------- Leitura do Resumo --------------------------
    'Lê número de dependentes
    If Not IsNull(SnpRelatorio("nrDep").Value) Then
      locnrDepSF = Val(SnpRelatorio("nrDep").Value)
    End If

    If Not IsNull(SnpRelatorio("nrDepIRRF").Value) Then
      locnrDepIR = Val(SnpRelatorio("nrDepIRRF").Value)
    End If

    If Not IsNull(SnpRelatorio("HorasMes").Value) And Trim(SnpRelatorio("HorasMes").Value) <> "" Then
      If VB6Methods.IsNumeric6(SnpRelatorio("HorasMes").Value) Then
        ' A text value is converted to Double and then rounded by CInt, which rounds halves to
        ' even: "220.5" becomes 220 and "221.5" becomes 222.
        locHrMes = CInt(CDbl(SnpRelatorio("HorasMes").Value))
      End If
    End If

    If Not IsNull(SnpRelatorio("HorasInt").Value) And Trim(SnpRelatorio("HorasInt").Value) <> "" Then
      locHrInt = CInt(CDbl(SnpRelatorio("HorasInt").Value))
    End If

  End Sub

#End Region

#Region " Leitura de Agencia Digito "

  Private Function LeituraDgAgencia(ByVal PBanco As Object, ByVal PAgencia As Object) As String
    Dim snpAgencia As DAORecordset = Nothing

    LeituraDgAgencia = ""
    ' Appending "" and applying Val turns a null or blank bank or branch into 0, so the query
    ' always compares against numeric literals.
    glbSQL = "SELECT * FROM Agencia where NrBanco = " & Val(PBanco & "") & " And NrAgencia = " & Val(PAgencia & "")
    ' If the recordset cannot be opened, the function returns the empty string it was given above;
    ' a lookup with no matching row returns the same.
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpAgencia) <> 0 Then Exit Function
    If snpAgencia.EOF = False Then LeituraDgAgencia = snpAgencia("DgAgencia").Value
    snpAgencia.Close()

  End Function

#End Region

#Region "Limpa campos dos Forms e Inicializações de Objetos"

  Private Sub LimpaForm()

    '==> Objetos
    InicializaObjetos()

  End Sub

#End Region

#Region " Move Variáveis Tipo Array Para Array De Porcessamento (ArrayWork) e vice versa"

  ''' <summary>
  ''' Copies slot Y over slot x and leaves Y unchanged. With the two routines below, which use
  ''' ArrayWork(1) as a one-slot buffer, entries i and j are swapped by calling MoveArrayWork(i),
  ''' then MoveArrayArray(i, j), then MoveWorkArray(j).
  ''' </summary>
  Private Sub MoveArrayArray(ByVal x As Short, ByVal Y As Short)
    locVerbasAux(x).campo1 = locVerbasAux(Y).campo1
    locVerbasAux(x).campo2 = locVerbasAux(Y).campo2
    locVerbasAux(x).campo3 = locVerbasAux(Y).campo3
    locVerbasAux(x).campo4 = locVerbasAux(Y).campo4
    locVerbasAux(x).campo5 = locVerbasAux(Y).campo5
  End Sub

  Private Sub MoveArrayWork(ByVal x As Short)
    ArrayWork(1).campo1 = locVerbasAux(x).campo1
    ArrayWork(1).campo2 = locVerbasAux(x).campo2
    ArrayWork(1).campo3 = locVerbasAux(x).campo3
    ArrayWork(1).campo4 = locVerbasAux(x).campo4
    ArrayWork(1).campo5 = locVerbasAux(x).campo5
  End Sub

  Private Sub MoveWorkArray(ByVal x As Short)
    locVerbasAux(x).campo1 = ArrayWork(1).campo1
    locVerbasAux(x).campo2 = ArrayWork(1).campo2
    locVerbasAux(x).campo3 = ArrayWork(1).campo3
    locVerbasAux(x).campo4 = ArrayWork(1).campo4
    locVerbasAux(x).campo5 = ArrayWork(1).campo5
  End Sub

#End Region

#Region " ComboBox txtDtDe "

  Private Sub mskdtDe_Change() Handles mskDtDe.Change
    Try
      ' locDt stays -1 only when the date is usable. It becomes 0 when the mask is empty or when
      ' the "MM/YYYY" text is not a date once the day is added, for example "13/2020" becomes
      ' "01/13/2020".
      locDt = -1

      If mskDtDe.Mask = "MM/YYYY" Then
        If VB6Methods.IsDate6("01/" & mskDtDe.FormattedText) = False Then
          locDt = 0
          Exit Sub
        End If
      ElseIf mskDtDe.Mask = "" Then
        locDt = 0
        Exit Sub
      End If

      If locDt = -1 Then
        ' The sequence list is emptied before the type check, so it stays empty while no
        ' calculation type is selected.
        cboSqCalculo.ListIndex = -1
        cboSqCalculo.Clear()
        cboSqCalculo.Refresh()
        If cboTpCalculo.ListIndex = -1 Then
          Exit Sub
        End If
        cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
        cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtDe.FormattedText)
        cboSqCalculo.Refresh()
        ' Calculation type code 11 is the only one that shows the simulated label.
        If locTpCalculo = 11 Then
          lblSimulada.Visible = True
        Else
          lblSimulada.Visible = False
        End If

      End If
      Exit Sub
    Catch ex As Exception
      ' Any error raised while loading the list is passed to supTrataErro.
      supTrataErro(Err, vbNullString)
    End Try
  End Sub

#End Region

#Region " MaskEdit Box Agencia "
  Private Sub msknrAgencia_KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)
  End Sub
#End Region

End Class
