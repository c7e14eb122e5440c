' Builds the row layout of the grid trgHistorico for the employee's financial record.
' subCarregaInfFuncionario resizes locArrayHeader and fills one entry per grid row. Each entry
' holds a label, an editable flag, a color, a lookup-button flag, a data type, an input mask, a
' required flag and a Jump/JumpAnterior pair. Field rows are grouped under read-only section rows
' for Lotação, Cargo, Salário, Dados Bancários and Processo Judicial. locArrayHeader and
' glbcdOrganogramaPrincipal are not local to the method, so what it writes stays available to the
' rest of the form. The array must be complete before the grid is sized, because the row count is
' read from its upper bound.
#Region " Imports "

Imports GP.Comum
Imports SulLibrary.SulLibrary
Imports SulLibrary.SulDeclaracoes
Imports SulLibrary.SulException
Imports SulLibrary.SulClasses
Imports SulLibrary.SulModulos
Imports VBMigrationSulGarmeTix.SULLibrary
#End Region

Partial Public Class frmFichaFinanceira
    Inherits Torravo.GP.frmBase

#Region " Variáveis Locais "

#End Region


    ''' <summary>
    ''' Rebuilds the whole header layout on every call. Its only outside input is the principal
    ''' organization chart code loaded first, and nothing is read back from the grid.
    ''' </summary>
    Private Sub subCarregaInfFuncionario()

        ' Upper bound 38 gives 39 slots, but index 0 is never filled, so grid rows map one-to-one
        ' to indexes 1 through 38. ReDim without Preserve discards earlier contents, so any member
        ' a block leaves unset returns to its default on each call.
        ReDim locArrayHeader(0 To 38)

        ' Val reads only the leading numeric part of the returned text, so non-numeric text yields
        ' 0 instead of raising an error. The result goes to a shared value, not into the grid.
        glbcdOrganogramaPrincipal = Val(modComum.BuscaOrganogramaPrincipal())

        '############CPF#############Index 1    
        locArrayHeader(1).Campo = "CPF"
        ' CPF, admission date and termination date are display-only. Each of these three rows
        ' carries Jump 4, which is the index of Grupo Funcional, the first editable row.
        locArrayHeader(1).Editavel = False
        locArrayHeader(1).Cor = ""
        locArrayHeader(1).Botao = False
        locArrayHeader(1).Type = "A"
        locArrayHeader(1).Mascara = ""
        locArrayHeader(1).Obrigatorio = False
        locArrayHeader(1).Jump = 4
        locArrayHeader(1).JumpAnterior = 0

        '############DATA ADMISSÃO##Index 2
        locArrayHeader(2).Campo = "Data de Admissão"
        locArrayHeader(2).Editavel = False
        locArrayHeader(2).Cor = ""
        locArrayHeader(2).Botao = False
        locArrayHeader(2).Type = "D"
        ' Every Type "D" row in this method ends up with this same DD/MM/YYYY mask.
        locArrayHeader(2).Mascara = "DD/MM/YYYY"
        locArrayHeader(2).Obrigatorio = False
        locArrayHeader(2).Jump = 4
        locArrayHeader(2).JumpAnterior = 0

        '############DATA DE RESCISÃO##Index 3
        locArrayHeader(3).Campo = "Data de Rescisão"
        locArrayHeader(3).Editavel = False
        locArrayHeader(3).Cor = ""
        locArrayHeader(3).Botao = False
        locArrayHeader(3).Type = "D"
        locArrayHeader(3).Mascara = ""
        ' Mascara is assigned twice in this block and the second assignment is the one that stays,
        ' so row 3 ends with the same date mask as row 2.
        locArrayHeader(3).Mascara = "DD/MM/YYYY"
        locArrayHeader(3).Obrigatorio = False
        locArrayHeader(3).Jump = 4
        locArrayHeader(3).JumpAnterior = 0

        'Index4
        locArrayHeader(4).Campo = "Grupo Funcional"
        ' Grupo Funcional follows the pattern shared by all editable rows here: Editavel True and
        ' Jump/JumpAnterior both 0. Most of these rows also have Botao True.
        locArrayHeader(4).Editavel = True
        locArrayHeader(4).Cor = ""
        locArrayHeader(4).Botao = True
        locArrayHeader(4).Type = "N"
        ' The numeric masks in this group differ only in their count of placeholder characters:
        ' four in "###0", two in "#0" and three in "##0".
        locArrayHeader(4).Mascara = "###0"
        locArrayHeader(4).Obrigatorio = False
        locArrayHeader(4).Jump = 0
        locArrayHeader(4).JumpAnterior = 0

        'Index5
        locArrayHeader(5).Campo = "Vínculo na Empresa"
        locArrayHeader(5).Editavel = True
        locArrayHeader(5).Cor = ""
        locArrayHeader(5).Botao = True
        locArrayHeader(5).Type = "N"
        locArrayHeader(5).Mascara = "#0"
        ' Obrigatorio is True on seven rows: this one, Local de Trabalho, Local do Contracheque,
        ' the editable Cargo, Motivo de Progressão, Tipo de Pagamento and Motivo da Evolução
        ' Salarial.
        locArrayHeader(5).Obrigatorio = True
        locArrayHeader(5).Jump = 0
        locArrayHeader(5).JumpAnterior = 0

        'Index6
        locArrayHeader(6).Campo = "Agente Nocivo"
        locArrayHeader(6).Editavel = True
        locArrayHeader(6).Cor = ""
        locArrayHeader(6).Botao = True
        locArrayHeader(6).Type = "N"
        locArrayHeader(6).Mascara = "##0"
        locArrayHeader(6).Obrigatorio = False
        locArrayHeader(6).Jump = 0
        locArrayHeader(6).JumpAnterior = 0

        '#########LOTAÇÃO#########Index7
        locArrayHeader(7).Campo = "Lotação"
        ' This is a section row. It clears Descricao and Valor and sets the shared color, and
        ' leaves Type, mask, button and required flag at their defaults. Its JumpAnterior 6 and
        ' Jump 8 are the indexes of the rows just before and after it.
        locArrayHeader(7).Descricao = ""
        locArrayHeader(7).Valor = ""
        locArrayHeader(7).Editavel = False
        ' This color string is used by all five section rows and by no other row; every field row
        ' leaves Cor empty.
        locArrayHeader(7).Cor = "&H8000000F"
        locArrayHeader(7).Jump = 8
        locArrayHeader(7).JumpAnterior = 6

        'Index8
        locArrayHeader(8).Campo = "Local de Trabalho"
        locArrayHeader(8).Editavel = True
        locArrayHeader(8).Cor = ""
        locArrayHeader(8).Botao = True
        locArrayHeader(8).Type = "N"
        locArrayHeader(8).Mascara = "###0"
        locArrayHeader(8).Obrigatorio = True
        locArrayHeader(8).Jump = 0
        locArrayHeader(8).JumpAnterior = 0


        'Index9
        locArrayHeader(9).Campo = "Local do Contracheque"
        locArrayHeader(9).Editavel = True
        locArrayHeader(9).Cor = ""
        locArrayHeader(9).Botao = True
        locArrayHeader(9).Type = "N"
        locArrayHeader(9).Mascara = "###0"
        locArrayHeader(9).Obrigatorio = True
        locArrayHeader(9).Jump = 0
        locArrayHeader(9).JumpAnterior = 0


        '#########CARGO#########Index10
        locArrayHeader(10).Campo = "Cargo"
        ' The label Cargo appears twice: index 10 is the read-only section heading and index 11 is
        ' the editable, required field. Here too, Jump 11 and JumpAnterior 9 name the neighbouring
        ' rows.
        locArrayHeader(10).Descricao = ""
        locArrayHeader(10).Valor = ""
        locArrayHeader(10).Editavel = False
        locArrayHeader(10).Cor = "&H8000000F"
        locArrayHeader(10).Jump = 11
        locArrayHeader(10).JumpAnterior = 9

        'Index11
        locArrayHeader(11).Campo = "Cargo"
        locArrayHeader(11).Editavel = True
        locArrayHeader(11).Cor = ""
        locArrayHeader(11).Botao = True
        locArrayHeader(11).Type = "N"
        locArrayHeader(11).Mascara = "###0"
        locArrayHeader(11).Obrigatorio = True
        locArrayHeader(11).Jump = 0
        locArrayHeader(11).JumpAnterior = 0

        'Index12
        locArrayHeader(12).Campo = "Função"
        locArrayHeader(12).Editavel = True
        locArrayHeader(12).Cor = ""
        locArrayHeader(12).Botao = True
        locArrayHeader(12).Type = "A"
        ' Função is the only editable Type "A" row with a lookup button, and its mask is six "@"
        ' characters rather than digit placeholders.
        locArrayHeader(12).Mascara = "@@@@@@"
        locArrayHeader(12).Obrigatorio = False
        locArrayHeader(12).Jump = 0
        locArrayHeader(12).JumpAnterior = 0

        'Index13
        locArrayHeader(13).Campo = "Nível Salarial por Cargo"
        locArrayHeader(13).Editavel = True
        locArrayHeader(13).Cor = ""
        locArrayHeader(13).Botao = True
        locArrayHeader(13).Type = "N"
        locArrayHeader(13).Mascara = "###0"
        locArrayHeader(13).Obrigatorio = False
        locArrayHeader(13).Jump = 0
        locArrayHeader(13).JumpAnterior = 0

        'Index14
        locArrayHeader(14).Campo = "Motivo de Progressão do Cargo"
        locArrayHeader(14).Editavel = True
        locArrayHeader(14).Cor = ""
        locArrayHeader(14).Botao = True
        locArrayHeader(14).Type = "N"
        locArrayHeader(14).Mascara = "#0"
        locArrayHeader(14).Obrigatorio = True
        locArrayHeader(14).Jump = 0
        locArrayHeader(14).JumpAnterior = 0

        '############SALÁRIO#############Index15
        locArrayHeader(15).Campo = "Salário"
        locArrayHeader(15).Descricao = ""
        locArrayHeader(15).Valor = ""
        locArrayHeader(15).Editavel = False
        locArrayHeader(15).Cor = "&H8000000F"
        ' From the Salário section through Dados Bancários (indexes 15 to 30), every row is
        ' read-only and carries Jump 31 and JumpAnterior 14. Those are the index of the first bank
        ' field and the index of the row just before this section.
        locArrayHeader(15).Jump = 31
        locArrayHeader(15).JumpAnterior = 14

        '############VALOR SÁLÁRIO DO MÊS##Index16
        locArrayHeader(16).Campo = "Valor do Salário do Mês"
        locArrayHeader(16).Editavel = False
        locArrayHeader(16).Cor = ""
        locArrayHeader(16).Botao = False
        locArrayHeader(16).Type = "N"
        locArrayHeader(16).Mascara = "#########0.00"
        locArrayHeader(16).Obrigatorio = False
        locArrayHeader(16).Jump = 31
        locArrayHeader(16).JumpAnterior = 14

        '############Tipo de Pagamento##Index17
        locArrayHeader(17).Campo = "Tipo de Pagamento"
        locArrayHeader(17).Editavel = False
        locArrayHeader(17).Cor = ""
        locArrayHeader(17).Botao = False
        locArrayHeader(17).Type = "C"
        ' Type "C" is used only on this row. Its mask is not a format but four choices separated
        ' by "@". The row is marked required although it is not editable.
        locArrayHeader(17).Mascara = "Mensalista@Diarista@Horista@Tarefa"
        locArrayHeader(17).Obrigatorio = True
        locArrayHeader(17).Jump = 31
        locArrayHeader(17).JumpAnterior = 14

        'Index18
        locArrayHeader(18).Campo = "Estrutura Salarial"
        locArrayHeader(18).Editavel = False
        locArrayHeader(18).Cor = ""
        ' Estrutura Salarial, Grupo de Faixa Salarial, Sequência da Faixa and Motivo da Evolução
        ' Salarial keep Botao True while Editavel is False.
        locArrayHeader(18).Botao = True
        locArrayHeader(18).Type = "N"
        locArrayHeader(18).Mascara = "###0"
        locArrayHeader(18).Obrigatorio = False
        locArrayHeader(18).Jump = 31
        locArrayHeader(18).JumpAnterior = 14

        'Index19
        locArrayHeader(19).Campo = "Grupo de Faixa Salarial"
        locArrayHeader(19).Editavel = False
        locArrayHeader(19).Cor = ""
        locArrayHeader(19).Botao = True
        locArrayHeader(19).Type = "N"
        locArrayHeader(19).Mascara = "###0"
        locArrayHeader(19).Obrigatorio = False
        locArrayHeader(19).Jump = 31
        locArrayHeader(19).JumpAnterior = 14


        'Index20
        locArrayHeader(20).Campo = "Sequência da Faixa"
        locArrayHeader(20).Editavel = False
        locArrayHeader(20).Cor = ""
        locArrayHeader(20).Botao = True
        locArrayHeader(20).Type = "N"
        locArrayHeader(20).Mascara = "#0"
        locArrayHeader(20).Obrigatorio = False
        locArrayHeader(20).Jump = 31
        locArrayHeader(20).JumpAnterior = 14

        'Index21
        locArrayHeader(21).Campo = "Motivo da Evolução Salarial"
        locArrayHeader(21).Editavel = False
        locArrayHeader(21).Cor = ""
        locArrayHeader(21).Botao = True
        locArrayHeader(21).Type = "N"
        locArrayHeader(21).Mascara = "###0"
        locArrayHeader(21).Obrigatorio = True
        locArrayHeader(21).Jump = 31
        locArrayHeader(21).JumpAnterior = 14

        '############VALOR SÁLÁRIO DA FAIXA##Index22
        locArrayHeader(22).Campo = "Valor do Salário da Faixa"
        locArrayHeader(22).Editavel = False
        locArrayHeader(22).Cor = ""
        ' Unlike its neighbours, this row sets neither Botao nor Obrigatorio, so both keep the
        ' defaults left by the ReDim. Row 26 does the same.
        locArrayHeader(22).Type = "N"
        locArrayHeader(22).Mascara = "#########0.00"
        locArrayHeader(22).Jump = 31
        locArrayHeader(22).JumpAnterior = 14

        '############VALOR INDICADOR DA FAIXA##Index23
        locArrayHeader(23).Campo = "Valor do Indicador da Faixa"
        locArrayHeader(23).Editavel = False
        locArrayHeader(23).Cor = ""
        locArrayHeader(23).Botao = False
        locArrayHeader(23).Type = "N"
        locArrayHeader(23).Mascara = "#########0.00"
        locArrayHeader(23).Obrigatorio = False
        locArrayHeader(23).Jump = 31
        locArrayHeader(23).JumpAnterior = 14

        '############DATA DE ÍNICIO DO SALÁRIO DA FAIXA##Index24
        locArrayHeader(24).Campo = "Data de Início do Salário da Faixa"
        locArrayHeader(24).Editavel = False
        locArrayHeader(24).Cor = ""
        locArrayHeader(24).Botao = False
        locArrayHeader(24).Type = "D"
        locArrayHeader(24).Mascara = "DD/MM/YYYY"
        locArrayHeader(24).Obrigatorio = False
        locArrayHeader(24).Jump = 31
        locArrayHeader(24).JumpAnterior = 14


        '############DATA DE TÉRMINO DO SALÁRIO DA FAIXA##Index25
        locArrayHeader(25).Campo = "Data de Término do Salário da Faixa"
        locArrayHeader(25).Editavel = False
        locArrayHeader(25).Cor = ""
        locArrayHeader(25).Botao = False
        locArrayHeader(25).Type = "D"
        locArrayHeader(25).Mascara = "DD/MM/YYYY"
        locArrayHeader(25).Obrigatorio = False
        locArrayHeader(25).Jump = 31
        locArrayHeader(25).JumpAnterior = 14


        '############VALOR SÁLÁRIO DO MOVIMENTO FIXO##Index26
        locArrayHeader(26).Campo = "Valor do Salário do Movimento Fixo"
        locArrayHeader(26).Editavel = False
        locArrayHeader(26).Cor = ""
        locArrayHeader(26).Type = "N"
        locArrayHeader(26).Mascara = "#########0.00"
        locArrayHeader(26).Jump = 31
        locArrayHeader(26).JumpAnterior = 14

        '############VALOR INDICADOR DO MOVIMENTO FIXO##Index27
        locArrayHeader(27).Campo = "Valor do Indicador do Salário do Movimento Fixo"
        locArrayHeader(27).Editavel = False
        locArrayHeader(27).Cor = ""
        locArrayHeader(27).Botao = False
        locArrayHeader(27).Type = "N"
        locArrayHeader(27).Mascara = "#########0.00"
        locArrayHeader(27).Obrigatorio = False
        locArrayHeader(27).Jump = 31
        locArrayHeader(27).JumpAnterior = 14


        '############DATA DE ÍNICIO DO SALÁRIO DO MOVIMENTO FIXO##Index28
        locArrayHeader(28).Campo = "Data de Início do Salário do Movimento Fixo"
        locArrayHeader(28).Editavel = False
        locArrayHeader(28).Cor = ""
        locArrayHeader(28).Botao = False
        locArrayHeader(28).Type = "D"
        locArrayHeader(28).Mascara = "DD/MM/YYYY"
        locArrayHeader(28).Obrigatorio = False
        locArrayHeader(28).Jump = 31
        locArrayHeader(28).JumpAnterior = 14

        '############DATA DE TÉRMINO DO SALÁRIO DO MOVIMENTO FIXO##Index29
        locArrayHeader(29).Campo = "Data de Término do Salário do Movimento Fixo"
        locArrayHeader(29).Editavel = False
        locArrayHeader(29).Cor = ""
        locArrayHeader(29).Botao = False
        locArrayHeader(29).Type = "D"
        locArrayHeader(29).Mascara = "DD/MM/YYYY"
        locArrayHeader(29).Obrigatorio = False
        locArrayHeader(29).Jump = 31
        locArrayHeader(29).JumpAnterior = 14

        '############DADOS BANCÁRIOS#############Index30
        locArrayHeader(30).Campo = "Dados Bancários"
        ' Dados Bancários shares the Jump 31 / JumpAnterior 14 pair of the Salário rows, and 31 is
        ' also the index directly after it.
        locArrayHeader(30).Descricao = ""
        locArrayHeader(30).Valor = ""
        locArrayHeader(30).Editavel = False
        locArrayHeader(30).Cor = "&H8000000F"
        locArrayHeader(30).Jump = 31
        locArrayHeader(30).JumpAnterior = 14

        'Index31
        locArrayHeader(31).Campo = "Banco da Conta Corrente"
        ' Rows 31 to 35 are all editable and none is required. Bank, agency and account type have
        ' lookup buttons.
        locArrayHeader(31).Editavel = True
        locArrayHeader(31).Cor = ""
        locArrayHeader(31).Botao = True
        locArrayHeader(31).Type = "N"
        locArrayHeader(31).Mascara = "##0"
        locArrayHeader(31).Obrigatorio = False
        locArrayHeader(31).Jump = 0
        locArrayHeader(31).JumpAnterior = 0

        'Index32
        locArrayHeader(32).Campo = "Agência da Conta Corrente"
        locArrayHeader(32).Editavel = True
        locArrayHeader(32).Cor = ""
        locArrayHeader(32).Botao = True
        locArrayHeader(32).Type = "N"
        locArrayHeader(32).Mascara = "###0"
        locArrayHeader(32).Obrigatorio = False
        locArrayHeader(32).Jump = 0
        locArrayHeader(32).JumpAnterior = 0

        'Index33
        locArrayHeader(33).Campo = "Número da Conta Corrente"
        locArrayHeader(33).Editavel = True
        locArrayHeader(33).Cor = ""
        ' Account number and check digit have no lookup button. They use Type "A" with masks of
        ' twelve and two "#" characters.
        locArrayHeader(33).Botao = False
        locArrayHeader(33).Type = "A"
        locArrayHeader(33).Mascara = "############"
        locArrayHeader(33).Obrigatorio = False
        locArrayHeader(33).Jump = 0
        locArrayHeader(33).JumpAnterior = 0


        'Index34
        locArrayHeader(34).Campo = "Dígito da Conta Corrente"
        locArrayHeader(34).Editavel = True
        locArrayHeader(34).Cor = ""
        locArrayHeader(34).Botao = False
        locArrayHeader(34).Type = "A"
        locArrayHeader(34).Mascara = "##"
        locArrayHeader(34).Obrigatorio = False
        locArrayHeader(34).Jump = 0
        locArrayHeader(34).JumpAnterior = 0

        'Index35
        locArrayHeader(35).Campo = "Tipo da Conta Corrente"
        locArrayHeader(35).Editavel = True
        locArrayHeader(35).Cor = ""
        locArrayHeader(35).Botao = True
        locArrayHeader(35).Type = "N"
        locArrayHeader(35).Mascara = "###0"
        locArrayHeader(35).Obrigatorio = False
        locArrayHeader(35).Jump = 0
        locArrayHeader(35).JumpAnterior = 0

        '############PROCESSO JUDICIAL PARA ISENÇÃO#############Index36
        locArrayHeader(36).Campo = "Processo Judicial para isenção"
        locArrayHeader(36).Descricao = ""
        locArrayHeader(36).Valor = ""
        locArrayHeader(36).Editavel = False
        locArrayHeader(36).Cor = "&H8000000F"
        ' The last section row has Jump 38, the index of the IRRF row, and JumpAnterior 29.
        locArrayHeader(36).Jump = 38
        locArrayHeader(36).JumpAnterior = 29

        ' IRRF (38) is filled before INSS (37). Each entry is written by index, so the order does
        ' not change the resulting layout. Both are read-only numeric rows with empty masks and
        ' Jump 0.
        locArrayHeader(38).Campo = "IRRF"
        locArrayHeader(38).Editavel = False
        locArrayHeader(38).Cor = ""
        locArrayHeader(38).Botao = False
        locArrayHeader(38).Type = "N"
        locArrayHeader(38).Mascara = ""
        locArrayHeader(38).Obrigatorio = False
        locArrayHeader(38).Jump = 0
        locArrayHeader(38).JumpAnterior = 0

        locArrayHeader(37).Campo = "INSS"
        locArrayHeader(37).Editavel = False
        locArrayHeader(37).Cor = ""
        locArrayHeader(37).Botao = False
        locArrayHeader(37).Type = "N"
        locArrayHeader(37).Mascara = ""
        locArrayHeader(37).Obrigatorio = False
        locArrayHeader(37).Jump = 0
        locArrayHeader(37).JumpAnterior = 0


        'SETOR A
        '----------------------------------------
        ' Inicializa o grid com o Header
        '----------------------------------------
        trgHistorico.Rows = UBound(locArrayHeader)
        ' The row count set just above is UBound = 38, which covers exactly the filled indexes 1
        ' through 38 because slot 0 is unused. Filling any further index would need a larger ReDim
        ' bound.
        trgHistorico.Refresh(0)
        ' Makes row 1, the CPF row, the current row after the refresh.
        trgHistorico.RowIndex = 1


    End Sub

End Class
