' Prints a layout description of a fixed-width record, one detail line per field, giving each
' field's name, start position, width and data type. The routine opens a report with
' supInicializaRelatorio, fills the shared glbColunas slots for one field, and calls
' supMontaImprimeLinhaDetalhe to emit that row. It then overwrites the same slots for the next
' field. Start positions are not stored anywhere: a running counter begins at 1 and each row adds
' its own width, so the fields sit end to end with no gaps or overlaps. The report is closed with
' supFinalizaRelatorio, and the busy cursor set at the start is reset in the Finally block.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrFichaRegistro
    Inherits SUControlador

#Region "rotinas"

    ''' <summary>
    ''' Builds the whole layout report in a single pass and returns nothing; errors surface only
    ''' through supTrataErro. Every way out of the Try, including the early Exit Sub statements,
    ''' runs the Finally block, so the cursor is reset whichever path is taken.
    ''' </summary>
    Private Sub cmdLayout_Click()
        Try
            ' The hourglass is set before anything else because the Finally block below always
            ' puts the default cursor back.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' When supInicializaRelatorio returns False the routine leaves without calling
            ' supFinalizaRelatorio; only the cursor is restored.
            If Not supInicializaRelatorio(62, "<@" & glbNomeEmpresa & "@>", Nothing) Then
                Exit Sub
            End If

            ' The cancel flag is read only once, right after initialization, and never again while
            ' rows are printed. On this path the report is still closed through
            ' supFinalizaRelatorio before leaving.
            If glbRelatorioCancelado Then
                supFinalizaRelatorio(Nothing)
                Exit Sub
            End If

            ' Slot 1 holds the field name, slot 3 its start position, slot 5 its width as text and
            ' slot 7 its type label. Slots 2, 4 and 6 are set to a space only on this row, and
            ' later rows leave them as they are. The start is copied into slot 3 before the width
            ' is added, so this field covers positions 1 to 17 and the counter becomes 18. CShort
            ' turns the width text back into an Int16 for the sum.
            glbColunas(1).dsTexto = "Inscricao Estadual" : glbColunas(2).dsTexto = " " : Dim intContador As Int16 = 1 : glbColunas(3).dsTexto = intContador : glbColunas(4).dsTexto = " " : glbColunas(5).dsTexto = "17" : intContador = intContador + CShort(glbColunas(5).dsTexto) : glbColunas(6).dsTexto = " " : glbColunas(7).dsTexto = "Texto"
            ' Each call prints whatever the glbColunas slots hold at that moment, so every slot
            ' for a field must be filled before this call. The next row then overwrites them in
            ' place.
            supMontaImprimeLinhaDetalhe()
            ' Starts at 18 with width 7, so it covers 18 to 24 and the counter moves to 25.
            glbColunas(1).dsTexto = "Numero da Ficha" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "7" : intContador = intContador + CShort(glbColunas(5).dsTexto) : glbColunas(7).dsTexto = "Número"
            supMontaImprimeLinhaDetalhe()
            ' From this row on, the type label is set before the counter advances. The order of
            ' these assignments only matters in one respect: slot 3 must be read before the width
            ' is added. Razão Social covers 25 to 69.
            glbColunas(1).dsTexto = "Razão Social" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "45" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Nome Fantasia" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "27" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Starts at 97 after 17+7+45+27 positions, covers 97 to 111, and leaves the counter at
            ' 112.
            glbColunas(1).dsTexto = "Número do Cadastro Geral" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Código Nacional Atividade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' The first Endereço starts at 122, after the six earlier widths that sum to 121, and
            ' ends at 151.
            glbColunas(1).dsTexto = "Endereço" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "30" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Bairro" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "20" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Código Município" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "7" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' CEP covers 179 to 186, and UF follows at 187 to 188.
            glbColunas(1).dsTexto = "CEP" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "8" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "UF" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "2" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Here the width is written as the number 60 instead of a string, as it is for the two
            ' parent-name rows below; CShort converts the stored value either way. This field
            ' spans 189 to 248.
            glbColunas(1).dsTexto = "Nome Empregado" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = 60 : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Sexo" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "1" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Cidade Nascimento" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "7" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Estado Civil" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "30" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Date fields are given width 10 throughout, so each takes ten positions. This one
            ' covers 287 to 296.
            glbColunas(1).dsTexto = "Data Nascimento" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Nacionalidade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "30" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Nome Pai covers 327 to 386, and Nome Mãe follows at 387 to 446.
            glbColunas(1).dsTexto = "Nome Pai" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = 60 : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Nome Mãe" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = 60 : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Tipo Sangue" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "2" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Fator RH" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "1" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' By this row 21 fields with a combined width of 449 come before it, so CPF starts at
            ' 450 and ends at 463.
            glbColunas(1).dsTexto = "CPF" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "14" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Pis/Pasep" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "11" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Pis/Pasep" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Número Identidade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "12" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Orgão Identidade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Estado Identidade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "2" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data exp. Identidade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "CTPS" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "7" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Série CTPS" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "4" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Estado CTPS" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "2" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data exp. CTPS" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Número Título Eleitoral" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "13" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Zona Eleitoral" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "3" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Seção Eleitoral" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "4" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Carteira Reservista" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Categoria Reservista" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "20" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Carteira Habilitacao" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Validade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Endereço, Bairro and CEP appear a second time. Because the counter never resets,
            ' each repeat gets its own positions: this Endereço starts at 627, while the first one
            ' starts at 122.
            glbColunas(1).dsTexto = "Endereço" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "30" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Código cidade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "7" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Bairro" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "20" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Estado endereço" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "2" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' The second CEP covers 686 to 693, well apart from the first at 179 to 186.
            glbColunas(1).dsTexto = "CEP" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "8" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Compl." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' The type label is printed exactly as assigned here and on the next row.
            glbColunas(1).dsTexto = "DDD-Telefone" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "4" : glbColunas(7).dsTexto = "Numero" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Telefone" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "8" : glbColunas(7).dsTexto = "Numero" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' email and Escolaridade are 50 wide each, covering 721 to 770 and 771 to 820.
            glbColunas(1).dsTexto = "email" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "50" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Escolaridade" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "50" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Ano Chegada" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "4" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Nr. Identidade estran." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "12" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Val. Ident. Estrang." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Visto" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Nr.CTPS Estrang." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "11" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Serie CTPS Estrang." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "4" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Exped.CTPS Estrang." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Val. CTPS Estrang." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Código Cargo" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "3" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Descrição Cargo" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "30" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Data Desligamento" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Forma Remuneração" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Decimal is used only for the two additionals and the salary. Its width counts toward
            ' the position sum like any other, so this field spans 950 to 954 and Adicional
            ' Pericul. spans 955 to 959.
            glbColunas(1).dsTexto = "Adicional Insalub." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "5" : glbColunas(7).dsTexto = "Decimal" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Adicional Pericul." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "5" : glbColunas(7).dsTexto = "Decimal" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Salário covers 960 to 974.
            glbColunas(1).dsTexto = "Salário" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "15" : glbColunas(7).dsTexto = "Decimal" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' Local/Setor is the widest field at 80 positions, covering 975 to 1054.
            glbColunas(1).dsTexto = "Local/Setor" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "80" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' The two scale fields take 56 positions each: 1055 to 1110 for this one and 1111 to
            ' 1166 for Escala Repouso.
            glbColunas(1).dsTexto = "Escala Semanal" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "56" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Escala Repouso" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "56" : glbColunas(7).dsTexto = "Número" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Descanso Sem. Remun." : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "30" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = "Participa CIPA" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "1" : glbColunas(7).dsTexto = "Texto" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()
            ' This last field starts at 1198 and ends at 1207, which is the total of all seventy
            ' widths. The counter finishes at 1208, one past the end, and that value is never
            ' printed. intContador is an Int16, so the sum must stay within 32767. An overflow
            ' while adding a width would raise an exception and end up in the Catch block.
            glbColunas(1).dsTexto = "Data último exame" : glbColunas(3).dsTexto = intContador : glbColunas(5).dsTexto = "10" : glbColunas(7).dsTexto = "Data" : intContador = intContador + CShort(glbColunas(5).dsTexto)
            supMontaImprimeLinhaDetalhe()

            ' One more call to supImprimeLinha, with empty arguments, runs after the last detail
            ' row and before the report is closed.
            Dim interno As String = "" : supImprimeLinha(interno, "")
            ' The report is closed only on the normal path and on the cancel path above. The
            ' failed-initialization exit and the Catch block do not call it.
            supFinalizaRelatorio(Nothing)
            Exit Sub
        Catch ex As Exception
            ' Any exception, including a width that CShort cannot convert, is handed to
            ' supTrataErro as the VB Err object together with Nothing. The routine then ends, and
            ' the report already started is not finalized here.
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' This runs after every Exit Sub in the Try and after the Catch, so the hourglass from
            ' the top never stays on.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

#End Region

End Class
