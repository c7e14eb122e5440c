' Builds the Excel version of the net consolidated debt statement (RGF annex 2) in its summary
' layout, for the reporting period held in the glf* and glb* globals. Report setup text is
' collected in locConfEXCEL and handed to the workbook initializer. After that, locLinhaXLS is the
' current row: every print, merge and skip call receives it, and the layout runs top to bottom.
' funImprimirGrupo prints each group of rows in a fixed order. If any group fails, the code jumps
' to Finaliza, which still adds the closing information and closes the workbook.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTypes
Imports SULibrary.modSUCONST
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VisualBasic6_Support

Partial Public Class clsSICONFI_RGF_ANEXO02

    '/Variáveis referentes a parâmetros de impressão

    Sub ImprimeXLS_2015_Sintetico()

        Dim locConfEXCEL As String
        Dim locIndice As Short
        Dim locDataInicio As Date
        Dim locDataFinal As Date

        'Formatação para a impressão do grid
        locConfEXCEL = "<ME:00,25><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:7>"
        locDataInicio = VB6Methods.CDate6("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
        locFonteXLS = 8
        locDataFinal = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))
        ' Right header: "Página: x de y", a carriage return, then date and time. The <@...@>
        ' placeholders are left for the workbook routine to fill in.
        locConfEXCEL = locConfEXCEL & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>" & "<IMPRESSAOPORPAGINA>"

        'Insere rodapé em todas as páginas do relatório
        locConfEXCEL = locConfEXCEL & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        locConfEXCEL = fugPublicaTB(locConfEXCEL, glbExercicio, 4, 4, 2, locDataInicio, locDataFinal, glfCdUG)

        ' Output starts on row 2, not row 1.
        locLinhaXLS = 2

        If glfGeracaoRelatorio Then

            If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.enuTipoSaidaExcel, locConfEXCEL) OrElse Not supXLSInicializaRelatorio(glfCdRelatorio, locConfEXCEL, True) Then
                Exit Sub
            End If

            Call supXLSTratadorEventos(New clsXLSTrataEventos)
            Call subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Nome do órgão
            ' Title rows are merged across the full table width: 7 columns in semestral mode,
            ' otherwise 8. The same If(glfImprimeSemestral, 7, 8) width is used throughout, so any
            ' new column must change every one of them.
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            Call subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Relatório
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            Call subXLSImprimeCelula("DEMONSTRATIVO DA DÍVIDA CONSOLIDADA LÍQUIDA", locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Demonstrativo
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            Call subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Demonstrativo
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            ' Period label. The year comes from glbDtMovimento, not glbExercicio. If initial and
            ' final months are equal, only that month is printed.
            If glfDtMesInicial = glfDtMesFinal Then
                Call subXLSImprimeCelula(Trim(funMesExtenso(Val(glfDtMesFinal))) & " " & Year(glbDtMovimento), locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Período de referência: <mês> <ano>
            ElseIf Val(glfDtMesFinal) - Val(glfDtMesInicial) = 3 Then
                ' A four-month span only gets a label when it ends in 4, 8 or 12, and the label
                ' always starts at month 1. For example, 5..8 prints January to August, while 3..6
                ' prints nothing because the ElseIf below is never reached. Any span without a
                ' label still gets its row merged and skipped.
                If Val(glfDtMesFinal) = 4 Or Val(glfDtMesFinal) = 8 Or Val(glfDtMesFinal) = 12 Then
                    Call subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(glbDtMovimento), locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "")
                End If
            ElseIf Val(glfDtMesFinal) = 6 Or Val(glfDtMesFinal) = 12 Then
                Call subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & Year(glbDtMovimento), locLinhaXLS, 1, "C", 0, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Período de referência: <mês inicial> a <mês final> de <ano>
            End If
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(2, locLinhaXLS)

            ' The annex reference is merged over columns 1 to 4 only. This leaves the last column
            ' free for the currency label on the same row.
            Call subXLSImprimeCelula("RGF - ANEXO 2 (LRF, art.55, inciso I, alínea ""b"")", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Adicional
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 0, False)

            ' The currency unit goes in the last column, right-aligned, on the same row as the
            ' annex reference.
            If glfMilhares Then
                Call subXLSImprimeCelula("R$ Milhares", locLinhaXLS, If(glfImprimeSemestral, 7, 8), "D", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Adicional
            Else
                Call subXLSImprimeCelula("R$ 1,00", locLinhaXLS, If(glfImprimeSemestral, 7, 8), "D", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Adicional
            End If

        End If

        ' Insere uma linha em branco para separar informações do cliente das demais
        Call subXLSPulaLinha(1, locLinhaXLS)
        ' These lines run whether or not glfGeracaoRelatorio is set, so the row cursor moves on
        ' even when the title block was skipped.
        Call supXLSAjustaLinha(locLinhaXLS, 2)
        Call subXLSPulaLinha(1, locLinhaXLS)

        If Val(glfCdUG) <> 9999 Then
            Call subXLSImprimeCelula("Unidade Gestora: " & glfDSUnidadeGestora, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)
        End If

        'Quadro índices
        If Not InInt(glfCdUG, glfUGRPPS) Then ' Quando gerar um relatório por UG, não imprime o Regime Geral, apenas o RPPS

            ' - Cabeçalho do relatário por Unidade Gestora - Referências do quadro 01
            glfQuadroXLS = 1

            If Not funImprimirGrupo("DVC", True) Then
                ImprimeFonte()
                GoTo Finaliza
            End If

            ' Insere uma linha em branco para separar informações
            Call supXLSAjustaLinha(locLinhaXLS, 6)
            Call subXLSPulaLinha(1, locLinhaXLS)

            ' Referências do quadro 02
            glfQuadroXLS = 2

            ' glfQuadroXLS is set to 2 here and is not changed before the OVN group, so OVN runs
            ' with the value 2 as well.
            If Not funImprimirGrupo("DDC", False) Then
                ImprimeFonte()
                GoTo Finaliza
            End If

            ' Insere uma linha em branco para separar informações
            Call supXLSAjustaLinha(locLinhaXLS, 6)
            Call subXLSPulaLinha(1, locLinhaXLS)

            ' Referências do quadro 03
            If Not funImprimirGrupo("OVN", False) Then
                ImprimeFonte()
                GoTo Finaliza
            End If

            ' Insere uma linha em branco para separar informações
            Call supXLSAjustaLinha(locLinhaXLS, 6)
            Call subXLSPulaLinha(1, locLinhaXLS)

        End If

        If ((InInt(glfCdUG, glfUGRPPS) Or Val(glfCdUG) = 9999) And Not InInt(0, glfUGRPPS)) Then

            ' A page break is added only when the unit is not in glfUGRPPS (the 9999 case). A unit
            ' in glfUGRPPS starts this section straight after its header.
            If Not InInt(glfCdUG, glfUGRPPS) Then ' Não adiciona quebra de página no relatório por UG
                Call subXLSNovaPagina(locLinhaXLS)
            End If
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSImprimeCelula("REGIME PREVIDENCIÁRIO", locLinhaXLS, 1, "C", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NEGRITO_SUBLINHADO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuCinza25, "C", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Regime previdenciário

            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), XL_BORDAEXTERNA.ENUM_BORDA_EXTERNA_TODAS, -4138, 0, XL_BORDAINTERNA.ENUM_BORDA_INTERNA_NENHUMA, 0, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)

            Call subXLSPulaLinha(1, locLinhaXLS)

            If Not funImprimirGrupo("RPP", True) Then
                ImprimeFonte()
                GoTo Finaliza
            End If

            ' Insere uma linha em branco para separar informações
            Call supXLSAjustaLinha(locLinhaXLS, 6)
            Call subXLSPulaLinha(1, locLinhaXLS)

        End If

        'Ajustes do modelo 2 para imprimir ufs selecionadas
        For locIndice = 1 To If(glfImprimeSemestral, 7, 8)
            If locIndice = 1 Or locIndice = 2 Or locIndice = 3 Then
                Call supXLSAjustaColuna(locIndice, 1)
            ElseIf locIndice = 4 Then
                Call supXLSAjustaColuna(locIndice, 32)
            Else
                If glfImprimeSemestral Then
                    Call supXLSAjustaColuna(locIndice, 14)
                ElseIf Not glfImprimeSemestral And glfMilhares Then
                    Call supXLSAjustaColuna(locIndice, 11)
                Else
                    Call supXLSAjustaColuna(locIndice, 0)
                End If
            End If
        Next

        If glfGeracaoRelatorio Then
            ' The footnote for the ¹ marker (Chr(185)) is one sentence split over four rows. Each
            ' row is merged across the full table width so the text reads across the page.
            ImprimeFonte()
            Call subXLSImprimeCelula(Chr(185) & " Se o saldo apurado for negativo, ou seja, se o total do Ativo Disponível mais os Haveres Financeiros for menor que ", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Obrigatório
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            Call subXLSImprimeCelula("Restos a Pagar Processados, não deverá ser informado nessa linha, mas sim na linha da ""Insuficiência Financeira"",", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Obrigatório
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            Call subXLSImprimeCelula("das Obrigações não integrantes da Dívida Consolidada - DC. Assim quando o cálculo de DEDUÇÕES(II) for negativo, ", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Obrigatório
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            Call subXLSImprimeCelula("colocar um ""-"" (traço) nessa linha.", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Obrigatório
            Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
            Call subXLSPulaLinha(1, locLinhaXLS)

            ' This looks up the note text for cdConta 12 in the current glfQuadrimestre. idPoder
            ' is 3 when glbTipoInstituicao is 2, and 1 for any other type. The values are joined
            ' straight into the SQL string.
            glbSQL = "SELECT cdConta, dsExcesso FROM RelLRFGestaoFiscalExcesso "
            glbSQL = glbSQL & "WHERE dtMes = " & glfQuadrimestre
            If glbTipoInstituicao = 2 Then
                glbSQL = glbSQL & " AND idPoder = 3 "
            Else
                glbSQL = glbSQL & " AND idPoder = 1"
            End If
            glbSQL = glbSQL & " AND cdConta = 12"

            ' If the query fails, the sub returns without running Finaliza. The workbook is then
            ' not finalized and the mouse pointer is not reset.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ENUM_SNAPSHOT, glbPlataforma) Then Exit Sub

            ' "Nota:" is printed whenever a row exists. The note text itself is added only when
            ' dsExcesso is not null and not blank after trimming.
            If Not glbSnapShot.EOF Then

                Call subXLSImprimeCelula("Nota:", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.ENUM_FORMATO_GERAL, "", False, 0, "") 'Obrigatório
                Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, False)
                Call subXLSPulaLinha(1, locLinhaXLS)

                If Not IsNull(glbSnapShot("dsExcesso").Value) AndAlso VB6Methods.Len6(Trim(glbSnapShot("dsExcesso").Value)) > 0 Then

                    ' The note is justified and wraps its text, and its merged row is created with
                    ' the wrap flag on, so long notes grow taller rather than wider.
                    Call subXLSImprimeCelula(Trim(glbSnapShot("dsExcesso").Value), locLinhaXLS, 1, "J", locFonteXLS, XL_ESTILO.ENUM_ESTILO_NORMAL, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "S", XL_FORMATO.ENUM_FORMATO_GERAL, "", True, 0, "") 'Obrigatório
                    Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 7, 8), 0, True)
                    Call subXLSPulaLinha(1, locLinhaXLS)

                End If

                glbSnapShot.Close()

            End If

        End If

' Reached either by falling through or by a GoTo after a failed group. Both paths close the
' workbook here when glfGeracaoRelatorio is set.
Finaliza:
        If glfGeracaoRelatorio Then

            'Imprime informações adicionais do relatório
            If Not fugImprimeInformacaoAdicionalRelatorio(glfCdUG, glfCdRelatorio, enuTipoSaidaRelatorio.enuTipoSaidaExcel, VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)), locLinhaXLS, 8, Nothing, 105, enuOrientacao.enuRetrato, False, 0, 0, #1/1/1900#) Then
                Call ImprimeComentarioFinal()
            End If

            ' The left margin is the global margin plus 1. The other margins and the orientation
            ' are passed through unchanged.
            Call supXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
            Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        End If

        ' Resets the cursor after every path that reaches this line, whether the groups succeeded
        ' or failed.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
