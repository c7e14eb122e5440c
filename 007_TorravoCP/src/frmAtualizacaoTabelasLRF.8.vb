Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSUSQL

Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm



    ''' <summary>
    ''' This rebuilds the type-1 nature classification for all three branches for the year. It does
    ''' nothing when chkGastosPessoal is unchecked.
    ''' </summary>
    Private Sub subInsereGastosPessoal()

        Dim rs As VBLibrary.DAORecordset
        'Gastos com Pessoal

        If chkGastosPessoal.Value <> VB6.CheckBoxConstants.vbUnchecked Then

            Dim cdt As New clsContainerDB

            ' Apaga informações anteriores
            If Not supCreateRecordset("DELETE FROM RelLRFDespesaPessoal " &
                                  "WHERE idPoder IN (1,2,3)" &
                                  " AND idTipo = 1" &
                                  " AND dtAno = " & VB.Year(glbDtMovimento), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dinamico, glbPlataforma, rs) Then
                Call sugRollback()
                Exit Sub
            End If

            With cdt
                ' A single insert container is opened on the table and reused for every row. Its
                ' fields are overwritten on each pass.
                .Inicializar("RelLRFDespesaPessoal", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoMovimento, adCmdTable)
                .Servico = enumContainerDBServico.enuInsert

                ' Only rows at element level are returned, with levels 5 to 7 at zero, giving one
                ' row per element. Group 3.1 needs level 4 > 0, and group 3.3 only contributes
                ' element 34.
                If Not supCreateRecordset("SELECT cdNaturezaDespesa" &
                                      ", idNaturezaDespesa" &
                                      ", dbo.funRetornaNivel(cdNaturezaDespesa, 2) cdNivel2" &
                                      ", dbo.funRetornaNivel(cdNaturezaDespesa, 3) cdNivel3" &
                                      ", dbo.funRetornaNivel(cdNaturezaDespesa, 4) cdNivel4" &
                                      ", dbo.funRetornaNivel(cdNaturezaDespesa, 5) cdNivel5" &
                                      " FROM DATAVIEW_NATUREZA_DESPESA" &
                                      " WHERE dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3" &
                                      "   AND ((dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1 AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) > 0)" &
                                      " OR (dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 3 AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 34))" &
                                      "   AND dbo.funRetornaNivel(cdNaturezaDespesa, 5) = 0" &
                                      "   AND dbo.funRetornaNivel(cdNaturezaDespesa, 6) = 0" &
                                      "   AND dbo.funRetornaNivel(cdNaturezaDespesa, 7) = 0", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Estatico, glbPlataforma, rs) Then
                    Call sugRollback()
                    Exit Sub
                End If

                Do While Not rs.EOF

                    '1	1	Pessoal Ativo	Emolumentos, Remune. Cargos Eletivos, Proventos
                    '1	2	Pessoal Ativo Vantagens	Fixas - Vencimentos Mag./Procuradores (art. 29, § 1.º LC 101/2000) 13.6.11 - 13.7.11 - 13.6.33 - 13.6.36 - 13.7.13 - 13.7.33 - 13.7.34 - 13.7.36
                    '1	3	Pessoal Vantagens Inden. Demissão PDV	13.2.36 - 13.2.37 - 13.4.36 - 13.4.37 - 13 .5.36 - 13.5.37 - 13.6.36 - 13.6.37 - 13.7.36 - 13.7.37 - 13.9.94 - 13.1.37
                    '1	4	Obr. Patr. Poder Exe. Pgto Entidades Aberta ou Fech. de Prev. Compl	13.2.13 - 13.4.13 - 13 .5.13 - 13.6.13 - 13.7.13 - 13.9.94
                    '1	5 Pessoal Encargos Sociais Sal. Família, Horas Extras, Diár. No paíse ou Exterior	13.1.04 - 13.1.06 - 13.1.07 - 13.1.08 - 13.1.13 - 13.1.16 - 13.4.04 - 13.4.06 - 13.4.07 - 13.4.08 - 13.4.13 - 13.4.16 - 13 .5.04 - 13.5.06 - 13.5.07 - 13.5.08 - 13.5.13 - 13 .5 .16 - 13.6.07 - 13.6 .13 - 13.7.16
                    '1	6	Pessoal Encargos Sociais Obrigações Patronais	13.1.145 - 13.1.15 - 13.4.15 - 13 .5.15 - 13.6.15 - 13.7.15 - 13.9.69 - 13.9.92 - 13.9.93 - 13.9.94
                    '1	7	Pessoal Demais Desp. Rateio RREO	13.1.91 - 13.4.91 - 13 .5.91 - 13 .5.94 - 13.6.91 - 13.6.94 - 13.7.91 - 13.7.92 - 13.7.94
                    '2	1	Pessoal Ativo	Emolumentos, Remune. Cargos Eletivos, Proventos
                    '3	1	Pessoal Ativo	Emolumentos, Remune. Cargos Eletivos, Proventos
                    '14	Pessoal Vantagens Inden. Demissão Desp. Anterirores	3.1.90.91.11 - 3.1. 90.91.15 - 3.1.90.91.37 - 3.1. 90.91.94 - 3.1.90.92.11 - 3.1. 90.92.15 - 3.1.90.92.64 - 3.1. 90.92.70 - 3.1.90.92.77 - 3.1. 90.92.78 - 3.1.90.92.91 - 3.1. 90.92.94

                    .Data.FieldByName("idPoder").AsInteger = 1
                    .Data.FieldByName("idTipo").AsInteger = 1
                    .Data.FieldByName("dtAno").AsInteger = glbExercicio

                    .Data.FieldByName("idNaturezaDespesa").AsInteger = rs("idNaturezaDespesa").Value
                    .Data.FieldByName("cdNivel").AsString = Replace(rs("cdNaturezaDespesa").Value, ".", "")

                    .Data.FieldByName("cdConta").AsInteger = 1
                    ' The branches are tested in order and the first match wins. A level-2 value
                    ' of 3 always yields account 2 whatever level 4 holds, and level 4 = 13 with
                    ' level 5 = 18 falls past account 3 to reach 14. Natures matching no branch
                    ' keep the default of 1.
                    If rs("CdNivel2").Value = 3 Then
                        .Data.FieldByName("cdConta").AsInteger = 2
                    ElseIf rs("CdNivel4").Value = 13 And rs("CdNivel5").Value <> 18 Then
                        .Data.FieldByName("cdConta").AsInteger = 3
                    ElseIf rs("CdNivel4").Value = 1 Then
                        .Data.FieldByName("cdConta").AsInteger = 4
                    ElseIf rs("CdNivel4").Value = 3 Or rs("CdNivel4").Value = 5 Then
                        .Data.FieldByName("cdConta").AsInteger = 5
                    ElseIf rs("CdNivel4").Value = 9 Then
                        .Data.FieldByName("cdConta").AsInteger = 6
                    ElseIf rs("CdNivel4").Value = 91 Then
                        .Data.FieldByName("cdConta").AsInteger = 7
                        ' 26.08.2021 - Regra de Serviço II.III LRF - Despesas 13.1.90.91 (Indenizações demissões anteriores 13.1.11, 13.1.15 e 13.1.37) ==> ((13.1.90.91.11 - 13.1.90.91.15 - 13.1.90.91.37)
                    ElseIf rs("CdNivel3").Value = 90 And rs("CdNivel4").Value = 13 And rs("CdNivel5").Value = 18 Then
                        .Data.FieldByName("cdConta").AsInteger = 14
                    End If

                    ' One classification row is written three times, once per branch (idPoder 1,
                    ' 2, 3), with identical fields except idPoder. This mirrors the idPoder IN
                    ' (1,2,3) delete above. A failure on any write rolls back and abandons the
                    ' remaining natures.
                    If Not .Executar Then
                        Call sugRollback()
                        Exit Sub
                    End If

                    .Data.FieldByName("idPoder").AsInteger = 2
                    If Not .Executar Then
                        Call sugRollback()
                        Exit Sub
                    End If

                    .Data.FieldByName("idPoder").AsInteger = 3
                    If Not .Executar Then
                        Call sugRollback()
                        Exit Sub
                    End If

                    rs.MoveNext()
                Loop
            End With
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    ' Função     : funSelecionouGastosPessoal
    ' Descrição  : Verifica se selecionou algum grupo de gastos com pessoal
    ' Data       : 22-02-2021
    '---------------------------------------------------------------------------------------
    Private Function funSelecionouGastosPessoal() As Boolean

        ' Only vbChecked counts. A grayed box does not select a group here, while the
        ' classification above runs for any state other than unchecked.
        funSelecionouGastosPessoal =
            chkIndenizacoesDemisssao.Value = VB6.CheckBoxConstants.vbChecked Or
            chkDespesasJudiciais.Value = VB6.CheckBoxConstants.vbChecked Or
            chkDespesasAnteriores.Value = VB6.CheckBoxConstants.vbChecked Or
            chkInativosPensionistas.Value = VB6.CheckBoxConstants.vbChecked

    End Function

    Private Sub GastosComPessoal()

        ' The container first holds the main expenses and is later reused for the
        ' secondary-expense query.
        Dim ctnDespesa As New SULibrary.clsContainer
        Dim SQL As String
        Dim cdNivel4 As Short
        Dim cdDespesa As Integer
        Dim dtAno As Short
        Dim clsUG As New clsUnidadeGestora
        Dim tUG As New SUDadosBasicos.UnidadeGestoraDTO

        dtAno = VB.Year(glbDtMovimento)

        SQL = "SELECT cdDespesa"
        SQL = SQL & ", cdNaturezaDespesa"
        SQL = SQL & ", cdUnidadeGestora "
        SQL = SQL & " FROM DATAVIEW_DESPESA"
        SQL = SQL & " WHERE "
        SQL = SQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3"
        SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1"
        SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (1,3,5,91,92,94)"

        ' ChaveAcesso 120985 - Problema 23807 - 09032021
        ' Remover da conta "PREVIDENCIA COMPLEMENTAR DO FUNPRESP-EXE (1.2)" os valores
        ' referentes a natureza de despesa "3.3.90.92.34 - Contribuição de Previdência Complementar"
        ' a partir de 2020, em razão do ente começar a registro do Montante extraordinário
        ' naquela natureza de despesa que não consta na Resolução CFC nº 1.437, de 6 de dezembro de 2013,
        ' que ao ser registrado na planilha de INDICES GLOBAIS DO PLANO, reduz o percentual de Repasses
        ' Financeiro para Previdência Complementar, o que não traduz a realidade da execução da despesa
        ' no MSP, uma vez que a execução é apenas na natureza de despesa acima identificada.

        If glbExercicio > 2019 Then
            SQL = SQL & " AND NOT ("
            SQL = SQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 90"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 92)"
        End If

        ' These are level-3.1 natures whose level 4 is one of the six codes routed below.
        Call CarregaSQL_Mvto(SQL, ctnDespesa, False)

        ' Regra de Servico 04.04.1 (NA60)

        If chkIndenizacoesDemisssao.Value = VB6.CheckBoxConstants.vbChecked Then
            ' Each checked group first clears its existing rows for the year. Unchecked groups
            ' keep whatever was stored before.
            subExcluirGastosPessoal(0, dtAno, 0, 1)
        End If

        If chkDespesasJudiciais.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, 3)
        End If

        If chkDespesasAnteriores.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, 5)
        End If

        If chkInativosPensionistas.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, 4)
        End If

        Do While Not ctnDespesa.EOF

            cdNivel4 = funRetornaNivel(ctnDespesa.FieldByName("cdNaturezaDespesa").AsString, 4)
            cdDespesa = ctnDespesa.FieldByName("cdDespesa").AsInteger

            ' Level-4 codes map to groups: 94 to severance (1), 91 to court rulings (3), 92 to
            ' prior-year expenses (5), and 1/3/5 to retirees and pensioners (4).
            If cdNivel4 = 94 Then
                If chkIndenizacoesDemisssao.Value = VB6.CheckBoxConstants.vbChecked Then
                    If Not funInsereRelacionamentoDespesaPessoal(1, dtAno, 1, cdDespesa) Then
                        Exit Sub
                    End If
                End If
            End If

            ' Regra de Servico 04.04.2 (NA61)

            If cdNivel4 = 91 Then
                If chkDespesasJudiciais.Value = VB6.CheckBoxConstants.vbChecked Then
                    If Not funInsereRelacionamentoDespesaPessoal(3, dtAno, 1, cdDespesa) Then
                        Exit Sub
                    End If
                End If
            End If

            ' Regra de Servico 04.04.3 (NA62)

            If cdNivel4 = 92 Then
                If chkDespesasAnteriores.Value = VB6.CheckBoxConstants.vbChecked Then
                    If Not funInsereRelacionamentoDespesaPessoal(5, dtAno, 1, cdDespesa) Then
                        Exit Sub
                    End If
                End If
            End If

            ' Regra de Servico 04.08.1 (NA65 / NA66)

            If locBasesRpps AndAlso InInt(cdNivel4, "1,3,5") Then
                If chkInativosPensionistas.Value = VB6.CheckBoxConstants.vbChecked Then
                    ' From 2018 on, RPPS membership comes from the unit's own record. Earlier
                    ' years use the comma-separated glbUGRPPS list.
                    If glbExercicio >= 2018 Then
                        ' tUG is reused across rows and refilled for each row's unit before the
                        ' test below.
                        Call clsUG.ObterUnidadeGestoraLista(ctnDespesa.FieldByName("cdUnidadeGestora").AsInteger, tUG)
                        ' Not binds tighter than And here, so this reads (Not (idSegregacaoMassa =
                        ' Plano_Financeiro)) And (idRPPS = "S"). The unit must be an RPPS unit
                        ' outside the financial-plan segregation before its 1/3/5 expenses count
                        ' as retirees and pensioners.
                        If Not tUG.idSegregacaoMassa = enuSegregacaoMassas.enuSegregacaoMassas_Plano_Financeiro And tUG.idRPPS = "S" Then ''Adaptação da Etapa 02 do projeto ND Segregação Manual -> FINPREV ND e RPPS conforme ND Previdenciária - Chave 194636
                            If Not funInsereRelacionamentoDespesaPessoal(4, dtAno, 1, cdDespesa) Then
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Both the list and the unit code are wrapped in commas so only whole
                        ' entries match. Unit 12 finds ",12," in ",5,12,30," but not inside
                        ' ",112,120,".
                        If InStr("," & glbUGRPPS & ",", "," & ctnDespesa.FieldByName("cdUnidadeGestora").AsInteger & ",") > 0 Then
                            If Not funInsereRelacionamentoDespesaPessoal(4, dtAno, 1, cdDespesa) Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ctnDespesa.MoveNext()
        Loop

        ' Acrescentando Despesa Secundária Previdencia como Despesa Anterior
        ' ChaveAcesso 120985 - Problema 23807 - 09032021

        If glbExercicio > 2019 Then

            ' Criar uma SQL que contemple "3.3.90.92.34" da despesa principal "3.3.90.92" e
            ' e "3.3.90.92.34" da despesa secundária "3.3.90.30"

            SQL = "SELECT cdDespesa"
            SQL = SQL & ", cdNaturezaDespesa"
            SQL = SQL & ", cdUnidadeGestora "
            SQL = SQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA"
            SQL = SQL & " WHERE ("
            SQL = SQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 1"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 90"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 92"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 5) IN (1,3,5) )"
            SQL = SQL & " OR ("
            SQL = SQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 1) = 3"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 2) = 3"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 3) = 90"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 4) = 92"
            SQL = SQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 5) = 34 )"
            ' This reloads ctnDespesa and replaces the main pass rows, which have already been
            ' consumed.
            Call CarregaSQL_Mvto(SQL, ctnDespesa, False)

            ' Rodar a despesa secundária "3.3.90.30.34"

            Do While Not ctnDespesa.EOF

                cdDespesa = ctnDespesa.FieldByName("cdDespesa").AsInteger

                ' Regra de Servico 04.04.2 (NA61)

                If VB.Left(ctnDespesa.FieldByName("cdNaturezaDespesa").AsString, 12) = "3.3.90.92.34" Then
                    If chkDespesasAnteriores.Value = VB6.CheckBoxConstants.vbChecked Then
                        If Not funInsereRelacionamentoDespesaPessoal(5, dtAno, 1, cdDespesa) Then
                            Exit Sub
                        End If
                    End If
                Else
                    ' Regra de Servico 04.08.1 (NA65 / NA66)
                    If locBasesRpps Then
                        If chkInativosPensionistas.Value = VB6.CheckBoxConstants.vbChecked Then
                            Call clsUG.ObterUnidadeGestoraLista(ctnDespesa.FieldByName("cdUnidadeGestora").AsInteger, tUG)
                            If Not tUG.idSegregacaoMassa = enuSegregacaoMassas.enuSegregacaoMassas_Plano_Financeiro And tUG.idRPPS = "S" Then ''Adaptação da Etapa 02 do projeto ND Segregação Manual -> FINPREV ND e RPPS conforme ND Previdenciária - Chave 194636
                                If Not funInsereRelacionamentoDespesaPessoal(4, dtAno, 1, cdDespesa) Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If

                ctnDespesa.MoveNext()

            Loop

        End If

        ctnDespesa = Nothing

    End Sub

    ' 23.02.2021
    ' Chave Acesso 168798 Redução de Kit do RPPS
    '
    ' Substituir o processo "GastosComPessoal" de RGF
    ' pelo processo "GastosComPessoal_2021" que reproduz as regras contidas na Portaria STN nº 340, de 27 de março de
    ' 2020, que reorganiza os itens de despesa com pessoal conforme o art. 169 da Constituição e apresenta modelo de
    ' Nota Explicativa para o Demonstrativo das Despesas com Pessoal do RGF, bem como no item 4.11.2.7 LRF Os Gastos
    ' com Pessoal são registrados quando identificados com as despesas da NE de Pessoal que compõem os seguintes grupos
    ' de Gastos com Pessoal, que compõem os grupos de Indenização de Demissão e Incentivos à Demissão Voluntária,
    ' de Decisões Judiciais e de Compensação Previdenciária.
    '
    ' PORTARIA STN Nº 340, DE 27 DE MARÇO DE 2020
    '
    ' https://www.gov.br/tesouronacional/pt-br/estados-e-municipios/contabilidade-aplicada-a-federacao-e-gestao-fiscal/elaboracao-e-acompanhamento-do-rgf

    Private Sub GastosComPessoal_2021()

        Dim dtAno As Short
        Dim todosGastos As List(Of Gastos_Com_Pessoal)
        ' Linha must equal one of these strings exactly, dots included, to be selected.
        Dim linhas As New List(Of String) From {".410.", ".420.", ".430."}

        dtAno = VB.Year(glbDtMovimento)

        ' All personnel spending is loaded once and filtered per group below.
        todosGastos = ObterValoresGastosComPessoal()

        Dim gastos As List(Of Gastos_Com_Pessoal)

        If chkIndenizacoesDemisssao.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, enuTipoContaGastosComPessoal.enuContaGastosComPessoal_1)
            ' Every checked group uses the same three lines, so the same expenses are linked to
            ' each checked group.
            gastos = todosGastos.Where(Function(x) linhas.Contains(x.Linha)).ToList
            For Each g In gastos
                ' On a failed insert the routine stops. Groups already cleared further down are
                ' left empty.
                If Not funInsereRelacionamentoDespesaPessoal(enuTipoContaGastosComPessoal.enuContaGastosComPessoal_1, dtAno, 1, g.cdDespesa) Then
                    Exit Sub
                End If
            Next
        End If

        If chkDespesasJudiciais.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, enuTipoContaGastosComPessoal.enuContaGastosComPessoal_3)
            gastos = todosGastos.Where(Function(x) linhas.Contains(x.Linha)).ToList
            For Each g In gastos
                If Not funInsereRelacionamentoDespesaPessoal(enuTipoContaGastosComPessoal.enuContaGastosComPessoal_3, dtAno, 1, g.cdDespesa) Then
                    Exit Sub
                End If
            Next
        End If

        If chkDespesasAnteriores.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, enuTipoContaGastosComPessoal.enuContaGastosComPessoal_5)
            gastos = todosGastos.Where(Function(x) linhas.Contains(x.Linha)).ToList
            For Each g In gastos
                If Not funInsereRelacionamentoDespesaPessoal(enuTipoContaGastosComPessoal.enuContaGastosComPessoal_5, dtAno, 1, g.cdDespesa) Then
                    Exit Sub
                End If
            Next
        End If

        'Regra de Servico 04.04.6 e 04. 04.7
        If chkInativosPensionistas.Value = VB6.CheckBoxConstants.vbChecked Then
            subExcluirGastosPessoal(0, dtAno, 0, enuTipoContaGastosComPessoal.enuContaGastosComPessoal_4)
            gastos = todosGastos.Where(Function(x) linhas.Contains(x.Linha)).ToList
            For Each g In gastos
                If Not funInsereRelacionamentoDespesaPessoal(enuTipoContaGastosComPessoal.enuContaGastosComPessoal_4, dtAno, 1, g.cdDespesa) Then
                    Exit Sub
                End If
            Next
        End If

    End Sub



End Class
