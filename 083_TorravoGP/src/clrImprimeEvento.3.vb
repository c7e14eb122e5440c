' Controller for an event report screen: it resets the form, sets up employee selection, removes
' rows from the in-memory event list behind grid TrgEvento, saves the screen's choices to
' GPEVENTO.INI, and prints report headers and observation lines. The state shared across methods
' is locEvento, whose usable rows run from 1 to its upper bound with slot 0 left empty, along with
' the 132-column print buffer locLinha, dadosSelecaoFuncionario and locDtRef. Form_Load must run
' before the other routines because it sets locEvento to an empty array and fills in the default
' date ranges.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeEvento
    Inherits SULibrary.SUControlador

#Region "Declarações"
'  Declarações de objetos
    Public WithEvents mskDtNasctoDe As ISUMask
    Public WithEvents mskDtNasctoAte As ISUMask
    Public WithEvents chkMostraObs As ISUCheckBox
    Public WithEvents optNatTodos As ISUOptionButton
    Public WithEvents optNatPessoal As ISUOptionButton
    Public WithEvents optNatContratual As ISUOptionButton
    Public WithEvents optMasculino As ISUOptionButton
    Public WithEvents optAmbosSexo As ISUOptionButton
    Public WithEvents optImprEvento As ISUOptionButton
    Public WithEvents optImprOcorrencia As ISUOptionButton
    Public WithEvents optOrdemCodigo As ISUOptionButton
    Public WithEvents frmQuebra As ISUFrame
    Public WithEvents fraOrdemEvento As ISUFrame

'  Atribuições de variáveis

#End Region

#Region "Rotinas de Controle"
    Sub sbbButtonBar_Limpa()
        Try
            ' Clears the fields and then returns the tab strip to its first tab. Any error goes to
            ' supTrataErro.
            Call LimpaCampos()
            TrocaTab(picTabs, 0)
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '  Rotina de seleção preparação seleção prestador
    Private Sub cmdSeleciona_Click()
        Try
            ' The S/N flags set up the selection screen: dismissed employees are left out, while
            ' the transfer, function and date-range options are shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' Once the selection is done, the reference month becomes the month and year of the
            ' chosen end date, and the chosen range is copied into the event date fields.
            locDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            mskdtEventoDe.Text = dadosSelecaoFuncionario.dtDe
            mskdtEventoAte.Text = dadosSelecaoFuncionario.dtAte
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub ExcluiLinhaEvento()
        Dim glngLinha As Short

        ' Deletes the grid's current row. Nothing happens when RowIndex is 0.
        If TrgEvento.RowIndex > 0 Then
            ' Moves every row after the deleted one up by one slot, copying fields 1 to 6. For
            ' example, with rows 1 to 3, deleting row 2 copies row 3 into row 2, and the array
            ' then shrinks to an upper bound of 2.
            For glngLinha = TrgEvento.RowIndex + 1 To TrgEvento.Rows
                locEvento(glngLinha - 1).campo1 = locEvento(glngLinha).campo1
                locEvento(glngLinha - 1).campo2 = locEvento(glngLinha).campo2
                locEvento(glngLinha - 1).campo3 = locEvento(glngLinha).campo3
                locEvento(glngLinha - 1).campo4 = locEvento(glngLinha).campo4
                locEvento(glngLinha - 1).campo5 = locEvento(glngLinha).campo5
                locEvento(glngLinha - 1).campo6 = locEvento(glngLinha).campo6
            Next
            ReDim Preserve locEvento(VB6ArrayMethods.UBound6(locEvento, 1) - 1)
            ' If no rows remain, a fresh blank row is added rather than leaving the grid with zero
            ' rows.
            If VB6ArrayMethods.UBound6(locEvento, 1) = 0 Then
                Call IncluiNovaLinhaEvento()
            Else
                TrgEvento.Rows = VB6ArrayMethods.UBound6(locEvento, 1)
                TrgEvento.Refresh(0)
            End If
        End If
    End Sub
    '  Carrega inicial da tela
    Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)

            ' Clears the stored previous organ level and turns on help buttons for grid columns 1,
            ' 3 and 5.
            locNivelOrgaoAnt = 0
            TrgEvento.Column(1).HelpButton = True
            TrgEvento.Column(3).HelpButton = True
            TrgEvento.Column(5).HelpButton = True

            ' The default range runs from the reference date to one month later minus one day.
            ' When the reference date is the 1st, this is the last day of that month.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            mskdtEventoDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            mskdtEventoAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            locDtRef = glbDtRef
            ' Starts with an empty event list before the fields are cleared and the saved options
            ' are read.
            ReDim locEvento(0)
            Call LimpaCampos()
            Call LeOpcoes()
        Catch Exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Notificações de Alterações de Propriedades"
    ''' <summary>
    ''' Writes one key through WritePrivateProfileString. A file name with no path goes to the
    ''' Windows directory. The Short result is returned but every caller ignores it.
    ''' </summary>
    Private Function gravaIni(ByRef section As String, ByRef key As String, ByRef palavra As String)
        gravaIni = CShort(WritePrivateProfileString(section, key, palavra, "GPEVENTO.INI"))
    End Function
    Private Sub GravaOpcoes()
        Dim interador As Short

        ' Together with Resume Next below, any failing write, or a failed delete of a missing
        ' file, is skipped and saving carries on.
        On Error GoTo Erro_GravaOpcoes

        ' Deletes the old file first so that keys from an earlier save, such as extra EVENTOn
        ' entries, do not remain.
        Kill("\windows\GPEVENTO.INI")

        gravaIni("SELECAO", "PESSOA", If(OptSelPessoa.Value, "Pessoa", "Funcionario"))

        ' Saves Ambos or Masculino when that option is set, and Feminino otherwise.
        gravaIni("SELECAO", "SEXO", If(optAmbosSexo.Value, "Ambos", If(optMasculino.Value, "Masculino", "Feminino")))
        gravaIni("SELECAO", "NASCIMENTO DE", If(mskDtNasctoDe.Text = "", "", VB6Methods.Format6(mskDtNasctoDe.Text, "dd/mm/yyyy", 0, 0)))
        gravaIni("SELECAO", "NASCIMENTO ATE", If(mskDtNasctoAte.Text = "", "", VB6Methods.Format6(mskDtNasctoAte.Text, "dd/mm/yyyy", 0, 0)))

        ' If no nature option is selected, an empty value is saved.
        gravaIni("EVENTO", "NATUREZA EVENTO", If(optNatPessoal.Value, "Pessoal", If(optNatContratual.Value, "Contratual", If(optNatTodos.Value, "Ambas", ""))))
        gravaIni("EVENTO", "OCORRENCIA DE", If(mskdtEventoDe.Text = "", "", VB6Methods.Format6(mskdtEventoDe.Text, "dd/mm/yyyy", 0, 0)))
        gravaIni("EVENTO", "OCORRENCIA ATE", If(mskdtEventoAte.Text = "", "", VB6Methods.Format6(mskdtEventoAte.Text, "dd/mm/yyyy", 0, 0)))
        gravaIni("EVENTO", "MOSTRA OBSERVACAO", If(chkMostraObs.Value = 1, "Sim", "Nao"))
        gravaIni("EVENTO", "MOSTRA TEXTO", If(chkImprimeTexto.Value = 1, "Sim", "Nao"))
        gravaIni("EVENTO", "CICLO VENCIDO", If(chkCicloVencido.Value = 1, "Sim", "Nao"))
        ' The expired-cycle range is only saved when its checkbox is ticked. Otherwise both keys
        ' are written empty.
        If chkCicloVencido.Value = 1 Then
            gravaIni("EVENTO", "VENCIDO DE", If(mskdtCicloDe.Text = "", "", VB6Methods.Format6(mskdtCicloDe.Text, "dd/mm/yyyy", 0, 0)))
            gravaIni("EVENTO", "VENCIDO ATE", If(mskdtCicloAte.Text = "", "", VB6Methods.Format6(mskdtCicloAte.Text, "dd/mm/yyyy", 0, 0)))
        Else
            gravaIni("EVENTO", "VENCIDO DE", "")
            gravaIni("EVENTO", "VENCIDO ATE", "")
        End If

        gravaIni("EVENTO", "SELECAO EVENTOS", If(optEventoSelecionado.Value, "Sim", "Nao"))
        ' Starts the count at 0 and rewrites it only when selected events are in use.
        gravaIni("EVENTO", "QTDE.EVENTOS", 0)
        If optEventoSelecionado.Value Then
            gravaIni("EVENTO", "QTDE.EVENTOS", VB6ArrayMethods.UBound6(locEvento, 1))
            For interador = 1 To VB6ArrayMethods.UBound6(locEvento, 1)
                If locEvento(interador).campo1 = "" Then
                    ' When a row with an empty first field is reached, the count becomes the upper
                    ' bound minus one and writing stops. For example, with an upper bound of 4 and
                    ' row 4 blank, EVENTO1 to EVENTO3 are written and QTDE.EVENTOS is 3.
                    gravaIni("EVENTO", "QTDE.EVENTOS", VB6ArrayMethods.UBound6(locEvento, 1) - 1)
                    Exit For
                End If
                ' Each event is saved as four Val results padded to 3 digits and joined by dashes.
                ' For example, fields "5", "12", "" and "3" give 005-012-000-003.
                gravaIni("EVENTO", "EVENTO" & CStr(interador), VB6Methods.Format6(Val(locEvento(interador).campo1), "000", 0, 0) & "-" & VB6Methods.Format6(Val(locEvento(interador).campo3), "000", 0, 0) & "-" & VB6Methods.Format6(Val(locEvento(interador).campo5), "000", 0, 0) & "-" & VB6Methods.Format6(Val(locEvento(interador).campo7), "000", 0, 0))
            Next interador
        End If

        gravaIni("CLASSIFICACAO", "APRESENTACAO", If(optApresPessoa.Value, "Pessoa-Eventos", "Evento-Pessoas"))
        gravaIni("CLASSIFICACAO", "CLAS.EVENTO", If(optOrdemCodigo.Value, "Codigo", "Data"))
        gravaIni("CLASSIFICACAO", "CLAS.PESSOA", If(optOrdemAlfa.Value, "Nome", If(optOrdemLotAlfa.Value, "Lotacao-Nome", If(optOrdemNro.Value, "Matricula", "Lotacao-Matricula"))))
        gravaIni("CLASSIFICACAO", "NIVEL QUEBRA", If(optquebraEvento.Value, "Evento", If(optQuebraOcorrencia.Value, "Ocorrencia", If(optQuebraNivel.Value, "Nivel", "Nenhum"))))
        gravaIni("CLASSIFICACAO", "NIVEL IMPRESSAO", If(optImprEvento.Value, "Evento", If(optImprOcorrencia.Value, "Ocorrencia", "Nivel")))
        ' Saves whether each frame is enabled, written as the text True or False.
        gravaIni("CLASSIFICACAO", "PROTECAO QUEBRA", If(frmQuebra.Enabled, "True", "False"))
        gravaIni("CLASSIFICACAO", "PROTECAO ORD.PESSOA", If(fraOrdemPessoa.Enabled, "True", "False"))
        gravaIni("CLASSIFICACAO", "PROTECAO ORD.EVENTO", If(fraOrdemEvento.Enabled, "True", "False"))
        Exit Sub

Erro_GravaOpcoes:
        Resume Next
    End Sub
#End Region

#Region "Rotinas Auxiliares"
    Private Sub ImprimeCabecalho()
        ' Prints two 132-column header lines. In person-first layout the person line comes first
        ' and the event line is indented below it. Otherwise the event line comes first. In each
        ' supMontaLinha call, the number after the text is its length and the last number is its
        ' starting column.
        If optApresPessoa.Value Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, "Nome", 4, "E", 1)
            supMontaLinha(locLinha, "Data Nasc.   Matrícula  Dt.Admissão  Dt.Demissão   Lotação", 60, "E", 33)
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, "Data        Código do Evento", 29, "E", 11)
            supMontaLinha(locLinha, "Código da Ocorrência", 21, "E", 60)
            supMontaLinha(locLinha, "Texto Código do Nível", 21, "E", 93)
            supImprimeLinha(locLinha, "")
        Else
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, "Código do Evento", 16, "E", 1)
            supMontaLinha(locLinha, "Código da Ocorrência", 21, "E", 38)
            supMontaLinha(locLinha, "Texto   Código do Nível", 23, "E", 71)
            supMontaLinha(locLinha, "Dt.Evento", 10, "E", 117)
            supImprimeLinha(locLinha, "")

            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, "Nome", 4, "E", 5)
            supMontaLinha(locLinha, "Data Nasc.     Matrícula/Contr.       Dt.Admissão  Dt.Demissão  Lotação", 71, "E", 39)
            supImprimeLinha(locLinha, "")
        End If
    End Sub
    Private Sub ImprimeObservacao()
        Dim SnpObservacao As DAORecordset
        Dim interador As Short

        ' Looks up the observation for the current SnpRelato row using all seven key fields. The
        ' date is written as mm/dd/yyyy between # delimiters, and a return value of 0 counts as
        ' success.
        If (Not supCreateRecordset((("SELECT dsObservacao FROM EventoFuncional" & " WHERE cdPessoa = " & SnpRelato("cdPessoa").Value) & " AND cdMatricula = " & SnpRelato("cdMatricula").Value) & " AND sqContrato = " & SnpRelato("sqContrato").Value & " AND dtEventoOcorrencia = #" & VB6Methods.Format6(SnpRelato("dtEventoOcorrencia").Value, "mm/dd/yyyy", 0, 0) & "#" & " AND cdEvento = " & SnpRelato("cdEvento").Value & " AND cdOcorrencia = " & SnpRelato("cdOcorrencia").Value & " AND cdNivel = " & SnpRelato("cdNivel").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SnpObservacao)) = 0 Then

            ' Prints nothing if there is no matching row or the observation is Null.
            If SnpObservacao.EOF Then SnpObservacao.Close() : Exit Sub

            If IsNull(SnpObservacao("dsObservacao").Value) Then
                SnpObservacao.Close()
                Exit Sub
            End If

            ' Texts of up to 110 characters fit on one line after the 6-character "Obs.: " prefix,
            ' which gives 116 printed columns.
            If VB6Methods.Len6(CStr(SnpObservacao("dsObservacao").Value)) < 111 Then
                locLinha = VB6Methods.String6(132, " ")
                supMontaLinha(locLinha, "Obs.: " & SnpObservacao("dsObservacao").Value, 119, "E", 11)
                supImprimeLinha(locLinha, "")
            Else
                locLinha = VB6Methods.String6(132, " ")
                supMontaLinha(locLinha, "Obs.: " & Mid(CStr(SnpObservacao("dsObservacao").Value), 1, 110), 119, "E", 11)
                supImprimeLinha(locLinha, "")
                ' Longer texts carry on in 116-character pieces starting at character 111, so
                ' every line is the same width. For example, 300 characters print as 1-110,
                ' 111-226 and 227-300, which makes three lines.
                For interador = 111 To VB6Methods.Len6(CStr(SnpObservacao("dsObservacao").Value)) Step 116
                    locLinha = VB6Methods.String6(132, " ")
                    supMontaLinha(locLinha, Mid(CStr(SnpObservacao("dsObservacao").Value), interador, 116), 119, "E", 11)
                    supImprimeLinha(locLinha, "")
                Next
            End If
            SnpObservacao.Close()
        End If
    End Sub
#End Region

#Region "Notificações de Alterações de Propriedades Controladas por Variáveis"
#End Region
End Class
