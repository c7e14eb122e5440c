' Prints the Portaria 560 personnel-expense tables when the print button is pressed. An options
' modal chooses which power (idPoder) and, for the indirect administration, which entity to
' include. A first pass over RelLRFDespesaPessoal lists the expense-nature codes for each power,
' entity and account. objGastosPessoal then loads and writes executive and legislative data, and a
' second pass prints a month-by-month grid that sets the previous year beside the current one.
' Both passes compare each ordered row with tracking fields (locPoder, locEntidade, locConta, the
' local locIdTipo) so a header prints only when its key changes, and every line is built at fixed
' columns in a 132-character buffer.
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.ResultadoPadrao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.Importacao560Repositorio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support

Partial Public Class frmRelLRF560DespesaPessoal
    Inherits SUControls.SUForm

    '********************************************************************************
    '*** MÓDULO:           Orçamento                                               ***
    '*** SUBMÓDULO:        Relat?rios da LRF                                       ***
    '*** OBJETIVO:         Controlar o imprimir ou gerar arquivos magnéticos       ***
    '***                   para as opções do ''relatório Contábeis''               ***
    '*** NOME DO FORMULÁRIO:       frmRelLRF560DespesaPessoal                         ***
    '*** DATA DE CRIAÇÃO:  28 de outubro de 2002                                   ***
    '********************************************************************************

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Hold the nature-of-expense code and its category text for the current row in the first
        ' pass, reset to empty before the options modal opens.
        Dim locTipo As String = ""
        Dim locNaturezaDespesa As String = ""

        ' These globals are set before the options modal opens. Afterwards,
        ' glbRetornoImpressaoModal being True is taken as confirmation, and glbOpcaoTabelasLRF and
        ' glbOpcaoTabelasLRFEntidade are read to build the filters.
        glbOpcaoTabelasLRFTipo = 1
        glbRetornoImpressaoModal = False
        supAbreFormModal(supInicializaFormModal(Of frmOpcoesTabelasLRF, clrOpcoesTabelasLRF))

        Dim locTitulo As String

        locTitulo = "Tabela de Despesas com Pessoal - Portaria 560"
        Dim locIdTipo As Short = 0
        ' The group-tracking fields are reset on every print, so a value left from an earlier run
        ' cannot suppress the first power, account or month of this one.
        locLinha = String6(132, " ")
        locConta = 0
        locMes = 0
        locPoder = 0

        ' Each deduction description fills a fixed 40-character slot and is picked by account
        ' number further down. For example, account 2 reads characters 41 to 80, which is
        ' "Incentivos à demissão voluntária" padded with spaces.
        locdsDeducoes = "Indenização por demissão                Incentivos à demissão voluntária        Decisão Judicial de competência anteriorInativos(custeio recursos especificados)Despesas de Exercícios Anteriores"

        ' Each power name fills a fixed 22-character slot, indexed by idPoder. For example,
        ' idPoder 3 gives Mid$ start (3-1)*22+1 = 45, which is "Administração Indireta".
        locdsPoder = "Legislativo           Executivo             Administração IndiretaFundacional           "

        If glbRetornoImpressaoModal Then
            glbRetornoImpressaoModal = False
            ' Option 99 skips the report completely. Options 2, 3 and 4 narrow the rows to one
            ' power, and any other option keeps every non-zero power.
            If glbOpcaoTabelasLRF <> 99 Then

                ' The first query keeps only the current year's rows with dtMes = 0 and a non-zero
                ' nature and power. Their vlMes is summed for each power, entity, type, account
                ' and nature, so each nature appears once under its account.
                glbSQL = "Select idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, idNaturezaDespesa, SUM(vlMes) vlMes From RelLRFDespesaPessoal "
                glbSQL = glbSQL & "WHERE idNaturezaDespesa <> 0 AND idPoder <> 0 AND dtMes = 0 AND dtAno = " & Year(glbDtMovimento)

                If glbOpcaoTabelasLRF = 2 Then
                    glbSQL = glbSQL & " AND idPoder = 1 "
                ElseIf glbOpcaoTabelasLRF = 3 Then
                    glbSQL = glbSQL & " AND idPoder = 2 "
                ElseIf glbOpcaoTabelasLRF = 4 Then

                    glbSQL = glbSQL & " AND idPoder = 3 "
                    ' An entity filter applies only to the indirect administration (power 3). A
                    ' zero entity means all of its entities.
                    If glbOpcaoTabelasLRFEntidade <> 0 Then
                        glbSQL = glbSQL & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
                    End If
                End If

                ' The ORDER BY matches the nesting of the headers below: power, then entity, then
                ' account. The change checks depend on this order to print each header once.
                glbSQL = glbSQL & " GROUP BY idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, idNaturezaDespesa"
                glbSQL = glbSQL & " ORDER BY idPoder, cdEntidade, idTipo, cdConta, idNaturezaDespesa"
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly,
                                    glbPlataforma, snpRelTabela) Then
                    Exit Sub
                Else
                    ' The "no movement" message is given only for option 3. With other options an
                    ' empty result still goes through report initialisation and prints only its
                    ' header.
                    If (glbOpcaoTabelasLRF = 3) And snpRelTabela.EOF Then
                        snpRelTabela.Close()
                        MsgBox6("Tabela sem Movimento! ", MsgBoxStyle.Information)
                        glbRetornoImpressaoModal = False
                    ElseIf supInicializaRelatorio(modOrcamento.enuTabelasLRF, "<@ " & glbnmEstado & "@><@ " & locTitulo & "@><@ " & glbnmPrefeitura & "@><" & "1/6" & ">") Then

                        ' glbRelatorioCancelado is checked on each row so a cancel stops the loop,
                        ' and the recordset is still closed afterwards.
                        While Not snpRelTabela.EOF
                            If glbRelatorioCancelado Then Exit While
                            locLinha = String6(132, " ")
                            ' After a page break the column titles are written again, with the
                            ' description at column 4 and the nature at column 72.
                            If glbSaltouPagina Then
                                supMontaLinha(locLinha, "Descrição", 10, "E", 4)
                                supMontaLinha(locLinha, "Natureza da Despesa", 20, "E", 72)
                                supImprimeLinha(locLinha)
                            End If
                            ' A power change prints a blank line, the 22-character power name and
                            ' another blank line. It also takes the row's entity as current, so
                            ' the entity header below is not repeated for the first entity of that
                            ' power.
                            If locPoder <> snpRelTabela("idPoder").Value Then
                                If locPoder <> snpRelTabela("idPoder").Value Then supImprimeLinha(locLinha)
                                supMontaLinha(locLinha, Mid$(locdsPoder, (snpRelTabela("idPoder").Value - 1) * 22 + 1, 22), 22, "E", 1)
                                supImprimeLinha(locLinha)
                                supImprimeLinha(locLinha)
                                locPoder = snpRelTabela("idPoder").Value
                                locEntidade = snpRelTabela("cdEntidade").Value
                            End If
                            ' Entity sub-headers are printed only inside the indirect
                            ' administration. Entity 0 is labelled "Administração Direta", and
                            ' other codes are looked up by name in EntidadeLRF.
                            If (locPoder = enumPoder.enuPoderIndireta) And
                                (locEntidade <> snpRelTabela("cdEntidade").Value) Then

                                If (locEntidade <> 0) And
                                    (locEntidade <> snpRelTabela("cdEntidade").Value) Then
                                    supImprimeLinha(locLinha)
                                End If
                                supMontaLinha(locLinha, "Entidade :", 10, "E", 1)
                                If snpRelTabela("cdEntidade").Value = 0 Then
                                    supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
                                Else
                                    ' Called without a recordset argument, supCreateRecordset
                                    ' leaves the result in glbSnapShot, which is read and closed
                                    ' right after. When no name is found, the label is left blank.
                                    glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela("cdEntidade").Value
                                    If Not supCreateRecordset(glbSQL, , glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly,
                                                         glbPlataforma) Then
                                        Exit Sub
                                    Else
                                        If Not glbSnapShot.EOF Then supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 66, "E", 12)
                                        glbSnapShot.Close()
                                    End If
                                End If
                                supImprimeLinha(locLinha)
                                locEntidade = snpRelTabela("cdEntidade").Value
                            End If
                            ' A blank line separates accounts, but not before the first account of
                            ' a group, where locConta is 0.
                            If snpRelTabela("cdConta").Value <> locConta Then
                                If locConta <> 0 Then
                                    supImprimeLinha(locLinha)
                                    If glbSaltouPagina Then Call CabecalhoTabela()
                                End If
                                locConta = snpRelTabela("cdConta").Value
                                ' From 2005 on, executive (power 2) rows of type 1 use fixed
                                ' labels for accounts 9, 10 and 11. Every other account takes its
                                ' text from cmbConta at index locConta - 1, so account 1 reads
                                ' List(0).
                                If (Year(glbDtMovimento) >= 2005) And (snpRelTabela("idPoder").Value = 2) And
                                    (snpRelTabela("idTipo").Value = 1) Then
                                    If locConta = 9 Then
                                        supMontaLinha(locLinha, "Subsídio do Prefeito", 27, "E", 4)
                                    ElseIf locConta = 10 Then
                                        supMontaLinha(locLinha, "Subsídio de Secretários", 27, "E", 4)
                                    ElseIf locConta = 11 Then
                                        supMontaLinha(locLinha, "Subsídio do Vice-Prefeito", 27, "E", 4)
                                    Else
                                        ' Width 66 applies when dtMes is 0, which is always true
                                        ' in this pass because of the WHERE clause. The label
                                        ' therefore ends at column 69, just before the nature code
                                        ' at column 72.
                                        supMontaLinha(locLinha, cmbConta.List(locConta - 1), If(snpRelTabela("dtMes").Value = 0,
                                        66, 40), "E", 4)
                                    End If
                                Else
                                    supMontaLinha(locLinha, cmbConta.List(locConta - 1), If(snpRelTabela("dtMes").Value = 0, 66,
                                    40), "E", 4)
                                End If
                                ' For MG from 2008 on, account 13 is relabelled, and for Rio de
                                ' Janeiro account 14 is relabelled as PASEP. Both write over the
                                ' label already placed at column 4.
                                If (Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG") And (locConta = 13) Then supMontaLinha(locLinha, "Despesas Exerc.Anteriores", 27, "E", 4)

                                If funIsPrefeituraRioJaneiro() Then
                                    If locConta = 14 Then
                                        supMontaLinha(locLinha, "PASEP", 27, "E", 4)
                                    End If
                                End If

                            End If
                            ' The nature id is turned into its code, and the code into its
                            ' category text. An empty category is printed as "Categoria
                            ' inexistente" in place of both columns.
                            locNaturezaDespesa = fugRetornacdNaturezaDespesa(snpRelTabela("idNaturezaDespesa").Value)
                            locTipo = fugRetornadsCatNaturezaDespesa(locNaturezaDespesa)
                            If locTipo <> "" Then
                                supMontaLinha(locLinha, Mid(locNaturezaDespesa, 1, 20), 20, "E", 72)
                                supMontaLinha(locLinha, Mid(locTipo, 1, 38), 38, "E", 95)
                            Else
                                supMontaLinha(locLinha, "Categoria inexistente", 40, "E", 95)
                            End If

                            ' Each nature row makes one printed line, holding the account label
                            ' only on the first nature of that account.
                            supImprimeLinha(locLinha)
                            snpRelTabela.MoveNext()
                        End While

                        snpRelTabela.Close()

                        ' The executive is loaded and written with True, then the legislative with
                        ' False. Both calls run before the second query reads
                        ' RelLRFDespesaPessoal, so that query sees whatever they store.
                        Dim GastosPessoal As New objGastosPessoal()

                        GastosPessoal.Ano = Year(glbDtMovimento)
                        GastosPessoal.Poder = enumPoder.enuPoderExecutivo
                        GastosPessoal.CarregarDadosMemoria()
                        GastosPessoal.GravarValoresBanco(True)

                        GastosPessoal.Poder = enumPoder.enuPoderLegislativo
                        GastosPessoal.CarregarDadosMemoria()
                        GastosPessoal.GravarValoresBanco(False)

                        ' The second query keeps every year, not only the current one, and sums
                        ' vlMes and vlEmpenhado. It excludes zero values and powers 0 and 9999,
                        ' and groups also by dtMes, dtAno and cdNivel.
                        glbSQL = "Select idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, cdNivel, SUM(vlEmpenhado) vlEmpenhado, SUM(vlMes) vlMes From RelLRFDespesaPessoal "
                        glbSQL = glbSQL & "WHERE " & "vlMes <> 0 AND idPoder <> 0 AND idPoder <> 9999 "

                        If glbOpcaoTabelasLRF = 2 Then
                            glbSQL = glbSQL & " AND idPoder = 1 "
                        ElseIf glbOpcaoTabelasLRF = 3 Then
                            glbSQL = glbSQL & " AND idPoder = 2 "
                        ElseIf glbOpcaoTabelasLRF = 4 Then

                            glbSQL = glbSQL & " AND idPoder = 3 "
                            If glbOpcaoTabelasLRFEntidade <> 0 Then
                                glbSQL = glbSQL & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
                            End If
                        End If

                        glbSQL = glbSQL & " GROUP BY idPoder, cdEntidade, idTipo, cdConta, dtAno, dtMes, cdNivel"
                        ' Ordering by dtMes before dtAno puts a month's previous-year row just
                        ' ahead of its current-year row within each account. The pairing step
                        ' after MoveNext relies on this.
                        glbSQL = glbSQL & " ORDER BY idPoder, cdEntidade, idTipo, cdConta, dtMes, dtAno "
                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly,
                                            glbPlataforma, snpRelTabela) Then
                            Exit Sub
                        Else
                            ' Seeding the tracking fields from the first row keeps the first
                            ' power, entity and type from being treated as changes. A new page is
                            ' then started for the monthly grid.
                            If Not snpRelTabela.EOF Then
                                locIdTipo = snpRelTabela("idTipo").Value
                                locPoder = snpRelTabela("idPoder").Value
                                locConta = snpRelTabela("cdConta").Value
                                locEntidade = snpRelTabela("cdEntidade").Value
                                supNovaPagina()
                            End If

                            While Not snpRelTabela.EOF
                                If glbRelatorioCancelado Then Exit While

                                locLinha = String6(132, " ")
                                If glbSaltouPagina Then Call CabecalhoTabela()

                                If locPoder <> snpRelTabela("idPoder").Value Then
                                    ' If fewer than 5 lines remain on the page, a form feed (Chr
                                    ' 12) and a fresh table heading are printed. This keeps a
                                    ' power or entity header from being stranded at the foot of
                                    ' the page.
                                    If glbLinhasRestantes < 5 Then
                                        supImprimeLinha(VB6VariantMethods.Chr6(12))
                                        CabecalhoTabela()
                                    End If
                                    If locPoder <> snpRelTabela("idPoder").Value Then
                                        supImprimeLinha(locLinha)
                                    End If
                                    supMontaLinha(locLinha, Mid$(locdsPoder, (snpRelTabela("idPoder").Value - 1) * 22 + 1, 22), 22, "E", 1)
                                    supImprimeLinha(locLinha)
                                    supImprimeLinha(locLinha)
                                    ' A new power restarts the type and account tracking. The
                                    ' row's type is taken as current, so the type header does not
                                    ' repeat for the first type of the power.
                                    locPoder = snpRelTabela("idPoder").Value
                                    locIdTipo = snpRelTabela("idTipo").Value
                                    locConta = 0
                                End If

                                If (locPoder = enumPoder.enuPoderIndireta) And
                                    (locEntidade <> snpRelTabela("cdEntidade").Value) Then
                                    If glbLinhasRestantes < 5 Then
                                        supImprimeLinha(VB6VariantMethods.Chr6(12))
                                        CabecalhoTabela()
                                    End If
                                    If (locEntidade <> 0) And (locEntidade <> snpRelTabela("cdEntidade").Value) _
                                    Then
                                        supImprimeLinha(locLinha)
                                    End If
                                    supMontaLinha(locLinha, "Entidade :", 10, "E", 1)
                                    If snpRelTabela("cdEntidade").Value = 0 Then
                                        supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
                                    Else
                                        glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " &
                                             snpRelTabela("cdEntidade").Value

                                        If Not supCreateRecordset(glbSQL, , glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly,
                                                            glbPlataforma) Then
                                            Exit Sub
                                        Else
                                            If Not glbSnapShot.EOF Then supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 66, "E", 12)
                                            glbSnapShot.Close()
                                        End If
                                    End If
                                    supImprimeLinha(locLinha)
                                    locEntidade = snpRelTabela("cdEntidade").Value
                                    locIdTipo = snpRelTabela("idTipo").Value
                                    locConta = 0
                                End If

                                ' A type header names the section (1 Pessoal Ativo, 2 Deduções, 3
                                ' Contribuição Patronal) and places the column titles. "Mês" goes
                                ' at column 49, the previous year at 70–74 and the current year at
                                ' 120–124.
                                If locIdTipo <> snpRelTabela("idTipo").Value Then
                                    If locIdTipo <> 0 Then
                                        supImprimeLinha(locLinha)
                                        If glbSaltouPagina Then Call CabecalhoTabela()
                                    End If
                                    If snpRelTabela("idTipo").Value = 1 Then
                                        supMontaLinha(locLinha, "Pessoal Ativo", 20, "E", 3)
                                    ElseIf snpRelTabela("idTipo").Value = 2 Then
                                        supMontaLinha(locLinha, "Deduções", 10, "E", 3)
                                    ElseIf snpRelTabela("idTipo").Value = 3 Then
                                        supMontaLinha(locLinha, "Contribuição Patronal", 23, "E", 3)
                                    End If
                                    supMontaLinha(locLinha, "Mês", 3, "E", 49)
                                    supMontaLinha(locLinha, "Ano ", 4, "E", 70)
                                    supMontaLinha(locLinha, Year(glbDtMovimento) - 1, 4, "D", 74)
                                    If (snpRelTabela("idTipo").Value = 1) Then
                                        supMontaLinha(locLinha, "Ano ", 4, "E", 120)
                                        supMontaLinha(locLinha, Year(glbDtMovimento), 4, "D", 124)
                                    Else
                                        supMontaLinha(locLinha, "Ano ", 4, "E", 120)
                                        supMontaLinha(locLinha, Year(glbDtMovimento), 4, "D", 124)
                                    End If
                                    supImprimeLinha(locLinha, "<N>")
                                    If glbSaltouPagina Then Call CabecalhoTabela()

                                    ' Resetting locConta to 0 makes the next row print its account
                                    ' label without a blank line before it.
                                    locIdTipo = snpRelTabela("idTipo").Value
                                    locConta = 0
                                End If
                                ' Types 1 and 2 print an account label and restart the month
                                ' counter when the account changes. Type 3 rows print no account
                                ' label, and their counter is never restarted here.
                                If snpRelTabela("idTipo").Value = 1 Then
                                    If snpRelTabela("cdConta").Value <> locConta Then
                                        If locConta <> 0 Then
                                            supImprimeLinha(locLinha)
                                            If glbSaltouPagina Then Call CabecalhoTabela()
                                        End If
                                        locConta = snpRelTabela("cdConta").Value
                                        If (Year(glbDtMovimento) >= 2005) And (snpRelTabela("idPoder").Value = 2) Then
                                            If locConta = 9 Then
                                                supMontaLinha(locLinha, "Subsídio do Prefeito", 27, "E", 4)
                                            ElseIf locConta = 10 Then
                                                supMontaLinha(locLinha, "Subsídio de Secretários", 27, "E", 4)
                                            ElseIf locConta = 11 Then
                                                supMontaLinha(locLinha, "Subsídio do Vice-Prefeito", 27, "E", 4)
                                            Else
                                                ' Here dtMes is a real month, so the label is
                                                ' limited to 40 columns (4 to 43). This leaves
                                                ' column 49 free for the month name.
                                                supMontaLinha(locLinha, cmbConta.List(locConta - 1), If(snpRelTabela("dtMes").Value = 0,
                                                66, 40), "E", 4)
                                            End If
                                        Else

                                            supMontaLinha(locLinha, cmbConta.List(locConta - 1), If(snpRelTabela("dtMes").Value = 0, 66, 40),
                                            "E", 4)
                                        End If
                                        'SUS-6947 Relatórios 50% (ii): despesas empenhadas no último bimestre
                                        locMes = 0

                                        If (Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG") And (locConta = 13) Then supMontaLinha(
                                            locLinha, "Despesas Exerc.Anteriores", 27, "E", 4)

                                        If funIsPrefeituraRioJaneiro() Then
                                            If locConta = 14 Then
                                                supMontaLinha(locLinha, "PASEP", 27, "E", 4)
                                            End If
                                        End If

                                    End If
                                ElseIf snpRelTabela("idTipo").Value = 2 Then
                                    If snpRelTabela("cdConta").Value <> locConta Then
                                        If locConta <> 0 Then
                                            supImprimeLinha(locLinha)
                                            If glbSaltouPagina Then Call CabecalhoTabela()
                                        End If
                                        locConta = snpRelTabela("cdConta").Value
                                        ' Deduction labels come from the 40-character slots of
                                        ' locdsDeducoes, selected by account number.
                                        supMontaLinha(locLinha, Mid(locdsDeducoes, (locConta - 1) * 40 + 1, 40), 40, "E",
                                        4)
                                        'SUS-6947 Relatórios 50% (ii): despesas empenhadas no último bimestre
                                        locMes = 0
                                    End If
                                End If
                                ' The month counter advances once per printed line and wraps from
                                ' 12 back to 1. For example, if an account's first row is for
                                ' March, the first two passes print Janeiro and Fevereiro with
                                ' 0,00 without consuming the row, and the third pass matches month
                                ' 3.
                                locMes = locMes + 1
                                If locMes > 12 Then locMes = 1

                                supMontaLinha(locLinha, Trim(funMesExtenso(locMes)), 9, "E", 49)
                                ' When the row's month matches, its value is placed by year. A
                                ' previous-year row goes at column 60, and a current-year row
                                ' prints 0,00 at 60 with its value at 110. Rows from other years
                                ' print no value.
                                If snpRelTabela("dtMes").Value = locMes Then
                                    If snpRelTabela("dtAno").Value = Year(glbDtMovimento) - 1 Then
                                        supMontaLinha(locLinha, Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00"), 18, "D",
                                            60)

                                        ' From 2008 on, a type-1 December row of the previous year
                                        ' with a non-zero committed amount also shows that amount
                                        ' after "A Liquidar:" at columns 79–90.
                                        If ((Year(glbDtMovimento) >= 2008) And (snpRelTabela("dtMes").Value = 12) And (snpRelTabela("idTipo").Value = 1) And (snpRelTabela("vlEmpenhado").Value <> 0)) Then
                                            supMontaLinha(locLinha, "A Liquidar:", 11, "E", 79)
                                            supMontaLinha(locLinha, Format6(snpRelTabela("vlEmpenhado").Value, "###,###,###,##0.00"),
                                            18, "D", 90)
                                        End If

                                    ElseIf snpRelTabela("dtAno").Value = Year(glbDtMovimento) Then
                                        supMontaLinha(locLinha, "0,00", 18, "D", 60)

                                        'SUS 6944: Relatórios 50% (i): alterar despesa de pessoal para Relatório Resumido da Execução Orçamentária (Anexo 6)
                                        If (Year(glbDtMovimento) >= 2008) And (snpRelTabela("idTipo").Value = 1) Then
                                            supMontaLinha(locLinha, Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00"), 18,
                                            "D", 110)
                                        Else
                                            supMontaLinha(locLinha, Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00"), 18, "D",
                                            110)
                                        End If
                                    End If
                                    ' The cursor peeks at the next row. If that row has the same
                                    ' month, account and type, it is taken as the current-year
                                    ' counterpart and its value goes at column 110 on the same
                                    ' line. Otherwise, or at EOF, the cursor steps back so the
                                    ' following MoveNext lands on that row again.
                                    snpRelTabela.MoveNext()

                                    If Not snpRelTabela.EOF Then
                                        If (snpRelTabela("dtMes").Value = locMes) And (snpRelTabela("cdConta").Value = locConta) _
                                        And (locIdTipo = snpRelTabela("idTipo").Value) Then
                                            supMontaLinha(locLinha, Format6(snpRelTabela("vlMes").Value, "###,###,###,##0.00"),
                                            18, "D",
                                            110)
                                        Else
                                            snpRelTabela.MovePrevious()
                                        End If
                                    Else
                                        snpRelTabela.MovePrevious()
                                    End If

                                    supImprimeLinha(locLinha)
                                    ' This MoveNext moves past the consumed row. When a pair was
                                    ' printed it also skips the current-year row that was folded
                                    ' into this line.
                                    snpRelTabela.MoveNext()
                                Else
                                    'SUS-6947 Relatórios 50% (ii): despesas empenhadas no último bimestre
                                    supMontaLinha(locLinha, "0,00", 18, "D", 60)
                                    ' A month with no row for this account prints 0,00 for the
                                    ' previous year and does not advance the cursor, so the same
                                    ' row is tested again against the next month.
                                    supImprimeLinha(locLinha)
                                End If
                            End While

                            snpRelTabela.Close()

                            ' The footer is printed before the report is finalised, and the mouse
                            ' pointer is reset once output is done.
                            Call modImpressaoRelatorios.ImprimeRodapeRelatorioRel()

                            supFinalizaRelatorio()
                            Screen6.MousePointer = Nothing
                            ' When funControlaGastosPessoal returns True, subExcluirGastosPessoal
                            ' is called for the whole year with all expense types and no
                            ' particular account.
                            If funControlaGastosPessoal() Then
                                Call subExcluirGastosPessoal(0, Year(glbDtMovimento), ConstantesRGFAnexo01.EnumTipoDespesaComPessoal.Todos, ConstantesRGFAnexo01.EnumContaGastosComPessoal.Nenhum)
                            End If
                        End If
                    Else
                        ' This branch runs when supInicializaRelatorio fails, so no lines are
                        ' printed. The first recordset is still closed.
                        snpRelTabela.Close()
                    End If
                End If
            End If
        End If
    End Sub

End Class
