' Prints a page listing the filter and sort options chosen on the form and a page of the texts in
' use, and it also manages the event grid and the default classification settings. ImprimeOpcoes
' and imprimeTexto each begin with a form feed. They build every 132-column line in the shared
' field locLinha, place each value at a column with supMontaLinha, and then send the line with
' supImprimeLinha. The locEvento array is used from index 1 upward, and IncluiNovaLinhaEvento
' keeps the grid's row count equal to its upper bound. InicializaClassificacao sets the
' classification controls that ImprimeOpcoes later reads.
#Region "Option, Imports and Inherits"
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeEvento
	Inherits SULibrary.SUControlador
#End Region


#Region "Impressao Relatorio"
    Private Sub ImprimeOpcoes()

        Dim Codigo As Short
        'Avanca folha para nova folha
        Dim locLinhas As String = VB6VariantMethods.Chr6(CShort(12))
        supImprimeLinha(locLinhas, "")
        'Imprime Cabecalho
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Opções Selecionadas", 19, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "===================", 19, "E", 1)
        supImprimeLinha(locLinha, "")

        'Imprime Selecao
        locLinha = VB6Methods.String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Seleção", 7, "E", 1)
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        ' Labels are 13 wide starting at column 4 and values start at column 18, so every
        ' label/value pair lines up down the page.
        supMontaLinha(locLinha, "Pessoas.....:", 13, "E", 4)
        ' The nested If shows the first option that is set and falls back to the combined text
        ' when neither of the first two is set.
        supMontaLinha(locLinha, If(OptSelPessoa.Value, "Não Funcionários", If(optSelFuncionario.Value, "Só Funcionários", "Funcionários e Não Funcionários")), 35, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Sexo........:", 13, "E", 4)
        supMontaLinha(locLinha, If(optAmbosSexo.Value, "Ambos", If(optMasculino.Value, "Masculino", "Feminino")), 35, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Nascidos de.:", 13, "E", 4)
        ' An empty date leaves its columns blank, but "Até:" still prints at column 41 so the
        ' range keeps the same layout.
        If mskDtNasctoDe.Text <> "" Then supMontaLinha(locLinha, mskDtNasctoDe.Text, 10, "E", 18)
        supMontaLinha(locLinha, "Até:", 4, "E", 41)
        If mskDtNasctoAte.Text <> "" Then supMontaLinha(locLinha, mskDtNasctoAte.Text, 10, "E", 46)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Eventos", 7, "E", 1)
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Natureza....:", 13, "E", 4)
        supMontaLinha(locLinha, If(optNatPessoal.Value, "Pessoal", If(optNatContratual.Value, "Contratual", "Pessoal e Contratual")), 20, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Observação..:", 13, "E", 4)
        supMontaLinha(locLinha, If(chkMostraObs.Value = 1, "Imprime", "Não Imprime"), 20, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Texto.......:", 13, "E", 4)
        supMontaLinha(locLinha, If(chkImprimeTexto.Value = 1, "Imprime", "Não Imprime"), 20, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Contr. Ciclo:", 13, "E", 4)
        supMontaLinha(locLinha, If(chkCicloVencido.Value = 1, "Sim", "Não"), 3, "E", 18)
        ' Cycle dates print only when the expired-cycle box is checked; InicializaClassificacao
        ' clears and disables these date fields.
        If chkCicloVencido.Value = 1 Then
            supMontaLinha(locLinha, "Vencido de:", 11, "E", 26)
            supMontaLinha(locLinha, If(mskdtCicloDe.Text = "", "", mskdtCicloDe.Text), 10, "E", 38)
            supMontaLinha(locLinha, "Até:", 4, "E", 49)
            supMontaLinha(locLinha, If(mskdtCicloAte.Text = "", "", mskdtCicloAte.Text), 10, "E", 54)
        End If
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Eventos de..:", 13, "E", 4)
        If mskdtEventoDe.Text <> "" Then supMontaLinha(locLinha, mskdtEventoDe.Text, 10, "E", 18)
        supMontaLinha(locLinha, "Até:", 4, "E", 33)
        If mskdtEventoAte.Text <> "" Then supMontaLinha(locLinha, mskdtEventoAte.Text, 10, "E", 38)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        If optEventoSelecionado.Value = False Then
            supMontaLinha(locLinha, "Eventos.....: Sem Seleção", 32, "E", 4)
            supImprimeLinha(locLinha, "")
        Else
            ' Each locEvento entry holds up to three code/description pairs printed side by side.
            ' Index 0 is skipped, and the first entry with an empty first code ends the list.
            For Codigo = 1 To VB6ArrayMethods.UBound6(locEvento, 1)
                If locEvento(Codigo).campo1 = "" Then Exit For
                locLinha = VB6Methods.String6(132, " ")
                ' The label goes only on the first row, so the later rows line up under it.
                If Codigo = 1 Then supMontaLinha(locLinha, "Eventos....:", 12, "E", 4)
                ' CShort then CStr turns code text such as "007" into "7", right aligned in
                ' columns 17-20. Descriptions are cut to 30 characters. The pairs sit at 17/22,
                ' 53/58 and 90/95, so the last description ends at column 124.
                supMontaLinha(locLinha, CStr(CShort(locEvento(Codigo).campo1)), 4, "D", 17)
                supMontaLinha(locLinha, Mid(locEvento(Codigo).campo2, 1, 30), 30, "E", 22)
                ' The second pair prints only when its code is filled, and the third only inside
                ' the second.
                If locEvento(Codigo).campo3 <> "" Then
                    supMontaLinha(locLinha, CStr(CShort(locEvento(Codigo).campo3)), 4, "D", 53)
                    supMontaLinha(locLinha, Mid(locEvento(Codigo).campo4, 1, 30), 30, "E", 58)
                    If locEvento(Codigo).campo5 <> "" Then
                        supMontaLinha(locLinha, CStr(CShort(locEvento(Codigo).campo5)), 4, "D", 90)
                        supMontaLinha(locLinha, Mid(locEvento(Codigo).campo6, 1, 30), 30, "E", 95)
                    End If
                End If
                supImprimeLinha(locLinha, "")
            Next
        End If

        locLinha = VB6Methods.String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Classificação", 13, "E", 1)
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Apresentação:", 13, "E", 4)
        supMontaLinha(locLinha, If(optApresPessoa.Value, "Pessoa-Eventos", "Evento-Pessoas"), 20, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Evento......:", 13, "E", 4)
        supMontaLinha(locLinha, If(optOrdemCodigo.Value, "Código", "Data da Ocorrência"), 20, "E", 18)
        supImprimeLinha(locLinha, "")

        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Pessoa......:", 13, "E", 4)
        supMontaLinha(locLinha, If(optOrdemAlfa.Value, "Nome da Pessoa", If(optOrdemLotAlfa.Value, "Lotação e Nome da Pessoa", If(optOrdemNro.Value, "Matrícula", "Lotação e Matrícula"))), 25, "E", 18)
        supImprimeLinha(locLinha, "")


        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Quebra......:", 13, "E", 4)
        ' When none of the three break options is set, as after InicializaClassificacao, the value
        ' part of this line stays blank.
        supMontaLinha(locLinha, If(optquebraEvento.Value, "Evento", If(optQuebraOcorrencia.Value, "Ocorrência", If(optQuebraNivel.Value, "Nível", ""))), 20, "E", 18)
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Impressão...:", 13, "E", 4)
        supMontaLinha(locLinha, If(optImprEvento.Value, "Evento", If(optImprOcorrencia.Value, "Ocorrência", If(optImprNivel.Value, "Nível", ""))), 20, "E", 18)
        supImprimeLinha(locLinha, "")

    End Sub
    Private Sub imprimeTexto()
        'Imprime Textos utilizados
        Dim Indice As Short
        Dim rsTexto As DAORecordset

        Dim locLinhas As String = VB6VariantMethods.Chr6(CShort(12))
        supImprimeLinha(locLinhas, "")
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Textos Utilizados", 19, "E", 1)
        supImprimeLinha(locLinha, "")
        ' loccdTexto is indexed by text code, so "S" at index n means text n is used, and n itself
        ' is the key that is queried.
        For Indice = 1 To VB6ArrayMethods.UBound6(loccdTexto, 1)
            If loccdTexto(Indice) = "S" Then
                ' If the query cannot be opened, the loop ends and no later texts are printed.
                If Not supCreateRecordset("SELECT * FROM Texto WHERE cdTexto = " & CStr(Indice), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC, glbPlataforma, rsTexto) Then Exit For
                If Not rsTexto.EOF Then
                    ' An empty line is printed before each text to separate it from the previous
                    ' one.
                    locLinhas = ""
                    supImprimeLinha(locLinhas, "")
                    locLinha = VB6Methods.String6(132, " ")
                    ' The code is zero-padded to three digits, so 5 becomes "005", right aligned
                    ' in columns 1-3, with the name starting at column 5.
                    supMontaLinha(locLinha, VB6Methods.Format6(rsTexto("CdTexto").Value, "000", 0, 0), 3, "D", 1)
                    supMontaLinha(locLinha, rsTexto("NmTexto").Value, 30, "E", 5)
                    supImprimeLinha(locLinha, "")
                    ' The trimmed description is passed to supWordWrapString with 127 and 4, and
                    ' the result is stored in LocTamanhoMascara.
                    LocTamanhoMascara = supWordWrapString(Trim(rsTexto("dsTexto").Value), 127, 4, True)
                End If
                ' The recordset is closed whether or not a row was found.
                rsTexto.Close()
            End If
        Next
    End Sub
    Private Sub IncluiNovaLinhaEvento()
        ' The array grows by one entry and keeps the existing ones. The new entry is empty, so
        ' ImprimeOpcoes stops there if it is never filled.
        ReDim Preserve locEvento(VB6ArrayMethods.UBound6(locEvento, 1) + 1)
        ' Entries start at 1, so the upper bound equals the number of usable entries. For example,
        ' a bound of 3 gives rows for entries 1-3.
        TrgEvento.Rows = VB6ArrayMethods.UBound6(locEvento, 1)
        TrgEvento.Refresh(0)
    End Sub
    ''' <summary>
    ''' Restores the default classification: person-then-events presentation, printing by level,
    ''' alphabetical person order and event order by code.
    ''' </summary>
    Private Sub InicializaClassificacao()

        optApresPessoa.Value = True
        optImprNivel.Value = True
        ' All break options are cleared and disabled together with their frame, so none can be
        ' chosen until other code enables them.
        optQuebraNivel.Value = False
        optQuebraOcorrencia.Value = False
        optquebraEvento.Value = False
        frmQuebra.Enabled = False
        optquebraEvento.Enabled = False
        optQuebraOcorrencia.Enabled = False
        optQuebraNivel.Enabled = False

        ' Person ordering stays enabled with alphabetical order selected.
        optOrdemAlfa.Value = True
        fraOrdemPessoa.Enabled = True
        optOrdemAlfa.Enabled = True
        optOrdemLotAlfa.Enabled = True
        optOrdemNro.Enabled = True
        optOrdemLotNro.Enabled = True

        optOrdemCodigo.Value = True
        fraOrdemEvento.Enabled = True
        optOrdemCodigo.Enabled = True
        optOrdemData.Enabled = True

        ' The expiry-cycle frame and its dates are disabled and emptied to match the unchecked
        ' cycle option.
        fraVencimento.Enabled = False
        mskdtCicloDe.Enabled = False
        mskdtCicloAte.Enabled = False
        mskdtCicloDe.Text = ""
        mskdtCicloAte.Text = ""

    End Sub
#End Region


































End Class
