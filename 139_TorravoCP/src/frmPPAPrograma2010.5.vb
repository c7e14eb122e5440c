' Builds an Excel report of government programs when the button bar raises its print event, one
' program block per page. The programs come from PPAPrograma; for each one the code runs two more
' queries, one for its indicators and one for the organ, unit and department names. Every cell
' goes through SUEXCEL helpers on a ten-column grid, and ICELEXC carries the current row from call
' to call. The report must be opened with supXLSInicializaRelatorio before any cell is written and
' closed with supXLSFinalizaRelatorio after borders, column widths and page setup are applied.
Imports VB = Microsoft.VisualBasic
Imports vbPedaco = VBLibrary
Imports VB6 = VBLibrary.VB6
Imports diversos = VBLibrary.Rotinas
Imports SULibrary
Imports SULib = SULibrary
Imports SUGeral = CP.Geral
Imports CPTipos = CP.Tipos
Imports DAO = VBLibrary.DAO
Imports vbAccelerator = VBLibrary.vbAccelerator
Imports DRT = VBLibrary.DRT
Imports SUEXCEL = SULibrary.modSUEXCEL
Imports SUPRINT = SULibrary.modSUPRINT

Partial Public Class frmPPAPrograma2010
    Inherits SUControls.SUForm


    
    ''' <summary>
    ''' Handles the print button. It returns early, with nothing written, when the program query
    ''' fails or finds no rows. If the user cancels, it stops at the next loop check and still
    ''' finishes the report with the rows written so far.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        
        ' -- Impressão de relatório de Programa.
        
        Dim rcsrPrograma As VBLibrary.DAORecordset
        Dim rcsrIndicadores As VBLibrary.DAORecordset
        Dim rcsrOrgaoUnidade As VBLibrary.DAORecordset
        
        ' Current worksheet row. The code never adds to it directly; each move to a new row goes
        ' through supXLSPulaLinha or supXLSNovaPagina, which receive it.
        Dim ICELEXC As Integer
        Dim vlTITULO As String
        ' Empty text written into the merged spacer row under the title.
        Dim SpaZinha As String
        
        SpaZinha = ""
        
        '-- Imprime as informações principais.
        glbSQL = "SELECT * FROM PPAPrograma"
        ' Only rows with primary-key flag 0 are reported. Rows are ordered by program code and
        ' then by change date, and that date is later used to find the indicators.
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 Order by cdPrograma, dtAlteracao"

        ' If the recordset can't be created, the handler leaves at once, before the cursor is
        ' changed or the report is opened.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rcsrPrograma) Then Exit Sub

        ' With no programs, the recordset is closed, a message is shown, the form is cleared and
        ' focus goes back to the program code field, so no empty workbook is created.
        If rcsrPrograma.EOF Then
            rcsrPrograma.Close()
            supSMsgBox("Não existem registros a serem impressos.", 64)
            supLimpaForm(Me)
            supVoltaCampo(mskcdPrograma)
            Exit Sub
        End If

        ' The hourglass is set here, and every later normal exit puts the default pointer back.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        
        ' -- Inicializando o arquivo em Excel.
        vlTITULO = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00>" & _
                   "<CS:00,00><CI:00,00><ORIENT:2><logo>" & _
                   "<REPETE:03>"
        ' The right-hand header shows the current and total page, then a line break and the date
        ' and time. Each placeholder is a tag that the report library fills in.
        vlTITULO = vlTITULO & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
        ' The left-hand footer text comes from ObterInformacoesRodape and is inserted into the
        ' same tag string.
        vlTITULO = vlTITULO & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' If the workbook can't be opened, the program recordset is closed and the pointer is
        ' reset before leaving.
        If Not SUEXCEL.supXLSInicializaRelatorio(704, vlTITULO, True) Then
            rcsrPrograma.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Row 1 holds the client line, row 2 the title and row 3 the blank spacer, so program data
        ' starts at row 4.
        ICELEXC = 1
        
        ' -- Imprime o Nome do Cliente e a UF da Prefeitura.
        SUEXCEL.supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, ICELEXC, 1, "C")
        ' Merging columns 1 to 10 centres the client name and UF across the full report width.
        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
        
        SUEXCEL.supXLSPulaLinha(1, ICELEXC)
        
        ' -- Titulo Programa de Governo
        SUEXCEL.supXLSImprimeCelula("Relação Cadastral de Programa de Governo", ICELEXC, 1, "C")
        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
        
        SUEXCEL.supXLSPulaLinha(1, ICELEXC)
    
        ' -- Linha em branco
        SUEXCEL.supXLSImprimeCelula(SpaZinha, ICELEXC, 1, "C")
        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
    
        SUEXCEL.supXLSPulaLinha(1, ICELEXC)
        
        ' Row 4 is merged here and merged again at the top of the loop, so the first program
        ' header spans the full width.
        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)

        ' Each pass writes one program: header, data, indicators, organ and unit, target public
        ' and justification. Between programs it starts a new page.
        Do While Not rcsrPrograma.EOF

            ' --- Para imediatamente se o botão de cancelar for acionado.
            If SUPRINT.glbRelatorioCancelado Then
                ' This only leaves the program loop. Borders, column widths and finalisation below
                ' still run on the rows already written.
                Exit Do
            End If

            ' The grey section title spans columns 1 to 10. Later section titles repeat the same
            ' merge, print and paint pattern.
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
            SUEXCEL.supXLSImprimeCelula("PROGRAMA DE GOVERNO", ICELEXC, 1, "C", , XL_ESTILO.bggNegrito)

            SUEXCEL.supXLSPintaCelulas(ICELEXC, 1, ICELEXC, 10, enuIndiceCores.Cinza)

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSImprimeCelula("Código", ICELEXC, 1, "C", , XL_ESTILO.bggNegrito, , , , "C")

            SUEXCEL.supXLSImprimeCelula("Programa", ICELEXC, 2, "E", , XL_ESTILO.bggNegrito, , , , "C")
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)

            SUEXCEL.supXLSImprimeCelula("Tipo Programa", ICELEXC, 4, "E", , XL_ESTILO.bggNegrito, , , , "C")
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 4, ICELEXC, 7)

            SUEXCEL.supXLSImprimeCelula("Alteração", ICELEXC, 8, "C", , XL_ESTILO.bggNegrito, , , , "C")
            SUEXCEL.supXLSImprimeCelula("Inicio Prev.", ICELEXC, 9, "C", , XL_ESTILO.bggNegrito, , , , "C")
            SUEXCEL.supXLSImprimeCelula("Término Prev.", ICELEXC, 10, "C", , XL_ESTILO.bggNegrito, , , , "C")

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            ' Data layout: code in column 1, description merged over 2 to 3, type over 4 to 7,
            ' then change date, start date and end date in columns 8, 9 and 10.
            SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdPrograma, ICELEXC, 1, "C", , , , , , "C", , , True)
            SUEXCEL.supXLSImprimeCelula(rcsrPrograma!dsPrograma, ICELEXC, 2, "E", , , , , , "C", , , True)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
            ' The description row gets a fixed height of 70 so that wrapped text fits; other long
            ' texts use funCalculaAltura instead.
            SUEXCEL.supXLSAjustaLinha(ICELEXC, 70)

            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 4, ICELEXC, 7)
            ' The type code maps 0 to administrative support, 1 to final-purpose and 2 to special
            ' operations. Any other value leaves the merged type cell empty.
            If rcsrPrograma!cdTipoPrograma.Value = 0 Then
                SUEXCEL.supXLSImprimeCelula("Apoio Administrativo", ICELEXC, 4, "E", , , , , , "C", , , True)
            ElseIf rcsrPrograma!cdTipoPrograma.Value = 1 Then
                SUEXCEL.supXLSImprimeCelula("Finalístico", ICELEXC, 4, "E", , , , , , "C", , , True)
            ElseIf rcsrPrograma!cdTipoPrograma.Value = 2 Then
                SUEXCEL.supXLSImprimeCelula("Operações Especiais", ICELEXC, 4, "E", , , , , , "C", , , True)
            End If

            ' A null date is tested before CStr/CDate6, so a missing date is shown as an empty
            ' cell and not converted.
            If Not modRotinas.IsNull(rcsrPrograma!dtAlteracao.Value) Then
                SUEXCEL.supXLSImprimeCelula(VBLibrary.VB6Methods.CDate6(CStr(rcsrPrograma!dtAlteracao.Value)), ICELEXC, 8, "C", , , , , , "C", , , True)
            Else
                SUEXCEL.supXLSImprimeCelula("", ICELEXC, 9, "C", , , , , , "C", , , True)
            End If

            If Not modRotinas.IsNull(rcsrPrograma!dtInicial.Value) Then
                SUEXCEL.supXLSImprimeCelula(VBLibrary.VB6Methods.CDate6(CStr(rcsrPrograma!dtInicial.Value)), ICELEXC, 9, "C", , , , , , "C", , , True)
            Else
                SUEXCEL.supXLSImprimeCelula("", ICELEXC, 9, "C", , , , , , "C", , , True)
            End If

            If Not modRotinas.IsNull(rcsrPrograma!dtFinal.Value) Then
                SUEXCEL.supXLSImprimeCelula(VBLibrary.VB6Methods.CDate6(CStr(rcsrPrograma!dtFinal.Value)), ICELEXC, 10, "C", , , , , , "C", , , True)
            Else
                SUEXCEL.supXLSImprimeCelula("", ICELEXC, 10, "C", , , , , , "C", , , True)
            End If

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSImprimeCelula("Código", ICELEXC, 1, "C", , XL_ESTILO.bggNegrito, , , , "C")
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)

            SUEXCEL.supXLSImprimeCelula("Macroobjetivo", ICELEXC, 2, "E", , XL_ESTILO.bggNegrito, , , , "C")
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 4, ICELEXC, 10)
            SUEXCEL.supXLSImprimeCelula("Objetivo", ICELEXC, 4, "E", , XL_ESTILO.bggNegrito, , , , "C")

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            ' A macro-objective code of 0 is printed as a single space, both here and in the
            ' description cell two lines below.
            SUEXCEL.supXLSImprimeCelula(If(rcsrPrograma!cdMacroObjetivo.Value <> 0, rcsrPrograma!cdMacroObjetivo, " "), ICELEXC, 1, "C", , , , , , "C")
            ' The description is looked up even when the code is 0. The value is cast with CShort,
            ' so a code outside the Short range would raise an overflow here.
            Dim vlDesc As String = funBuscaMacroObjetivo(CShort(rcsrPrograma!cdMacroObjetivo.Value))
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
            SUEXCEL.supXLSImprimeCelula(If(rcsrPrograma!cdMacroObjetivo.Value = 0, " ", vlDesc), ICELEXC, 2, "E", , , , , , "C", , , True)
            Dim vlObjetivo As String = Trim(CStr(rcsrPrograma!dsObjetivo.Value))
            SUEXCEL.supXLSImprimeCelula(vlObjetivo, ICELEXC, 4, "E", 10, , , , , "S", , , True)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 4, ICELEXC, 10)
            ' The objective row is resized to the height funCalculaAltura gives for the trimmed
            ' text, so long objectives aren't cut off.
            SUEXCEL.supXLSAjustaLinha(ICELEXC, funCalculaAltura(vlObjetivo))

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 1)

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
            SUEXCEL.supXLSImprimeCelula("INDICADORES", ICELEXC, 1, "C", , XL_ESTILO.bggNegrito)

            SUEXCEL.supXLSPintaCelulas(ICELEXC, 1, ICELEXC, 10, enuIndiceCores.Cinza)
            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            ' The indicator recordset from the previous program is closed before the variable is
            ' reused for the new query.
            If Not (rcsrIndicadores Is Nothing) Then
                rcsrIndicadores.Close()
            End If

            glbSQL = "SELECT * FROM PPAIndicadores"
            glbSQL = glbSQL & " LEFT JOIN PPAUnidadesMedida ON PPAUnidadesMedida.cdCodigo = PPAIndicadores.cdUnidade"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
            ' Indicators are matched to the program by change date only, through
            ' supRetornaDataSQL. The unit-of-measure join supplies dsSimbolo.
            glbSQL = glbSQL & " And dtAlteracao = " & supRetornaDataSQL(CStr(rcsrPrograma!dtAlteracao.Value))

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rcsrIndicadores) Then Exit Sub

            ' The cancel check inside this loop only leaves the indicator loop; the program loop
            ' checks the flag again on its next pass.
            Do While Not rcsrIndicadores.EOF

                ' --- Para imediatamente se o botão de cancelar for acionado.
                If SUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                ' The loop ends at the first indicator whose cdPrograma differs from the current
                ' program. Rows for the same date after such a row are not printed.
                If Not rcsrPrograma!cdPrograma.Value = rcsrIndicadores!cdPrograma.Value Then
                    Exit Do
                End If

                SUEXCEL.supXLSImprimeCelula("Nome", ICELEXC, 1, "E", , XL_ESTILO.bggNegrito)
                SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 10)
                ' The indicator name is read through a composite key: the four field names joined
                ' by "@" and the values joined the same way, in the same order. For example,
                ' sequence 3, version 1, key 0 and program 12 give "3@1@0@12".
                SUEXCEL.supXLSImprimeCelula(funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAIndicadores", "nrSequencial@nrVersao@cdChavePrimaria@cdPrograma", rcsrIndicadores!nrSequencial.Value & "@" & rcsrIndicadores!nrVersao.Value & "@" & rcsrIndicadores!cdChavePrimaria.Value & "@" & rcsrIndicadores!cdPrograma.Value, "dsIndicador"), ICELEXC, 2, "E")

                SUEXCEL.supXLSPulaLinha(1, ICELEXC)

                ' Only indicators flagged "N" get the full table of measured and planned values.
                ' Every other flag prints just the "index under measurement" line.
                If rcsrIndicadores!idApuracao.Value = "N" Then

                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 2)
                    SUEXCEL.supXLSImprimeCelula("Un. Med.", ICELEXC, 1, "E", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula("Ind. Atual", ICELEXC, 3, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)
                    SUEXCEL.supXLSImprimeCelula("Ind. Previsto.", ICELEXC, 4, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 5, ICELEXC, 6)
                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!dtAnoBase, ICELEXC, 5, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 7, ICELEXC, 8)
                    ' The year headers count up from the base year. With dtAnoBase 2010, columns
                    ' 5, 7, 9 and 10 show 2010, 2011, 2012 and 2013, matching nrIndiceAno1 to
                    ' nrIndiceAno4 in the value row.
                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!dtAnoBase.Value + 1, ICELEXC, 7, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!dtAnoBase.Value + 2, ICELEXC, 9, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!dtAnoBase.Value + 3, ICELEXC, 10, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)

                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 2)
                    ' The value row uses the same merges as the header row above it (1–2, 5–6,
                    ' 7–8), so each value sits under its heading.
                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!dsSimbolo, ICELEXC, 1, "E", , , , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nrIndiceAtual, ICELEXC, 3, "C", , , , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nrIndicePrevisto, ICELEXC, 4, "C", , , , , , "C", , , True)

                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 5, ICELEXC, 6)
                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nrIndiceAno1, ICELEXC, 5, "C", , , , , , "C", , , True)

                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 7, ICELEXC, 8)
                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nrIndiceAno2, ICELEXC, 7, "C", , , , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nrIndiceAno3, ICELEXC, 9, "C", , , , , , "C", , , True)

                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nrIndiceAno4, ICELEXC, 10, "C", , , , , , "C", , , True)

                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)

                    SUEXCEL.supXLSImprimeCelula("Fonte", ICELEXC, 1, "E", , XL_ESTILO.bggNegrito, , , , "C", , , True)
                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 9)
                    SUEXCEL.supXLSImprimeCelula(rcsrIndicadores!nmFonte, ICELEXC, 2, "E", , , , , , "C", , , True)
                    SUEXCEL.supXLSImprimeCelula("Dt.Apurada", ICELEXC, 10, "C", , XL_ESTILO.bggNegrito, , , , "C", , , True)

                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)
                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 9)
                    ' The measurement date sits in column 10 of the row after the source, under
                    ' the "Dt.Apurada" label; columns 1 to 9 of that row are merged empty.
                    If Not modRotinas.IsNull(rcsrIndicadores!dtApuracao.Value) Then
                        SUEXCEL.supXLSImprimeCelula(VBLibrary.VB6Methods.CDate6(CStr(rcsrIndicadores!dtApuracao.Value)), ICELEXC, 10, "C", , , , , , "C", , , True)
                    Else
                        SUEXCEL.supXLSImprimeCelula("", ICELEXC, 10, "C", , , , , , "C", , , True)
                    End If

                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)
                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)

                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)

                Else

                    ' Two merged full-width rows are written: the status text and then a blank
                    ' separator.
                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
                    SUEXCEL.supXLSImprimeCelula("Índice em Apuração", ICELEXC, 1, "E", , XL_ESTILO.bggNegrito, , , , "C", , , True)
                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)
                    SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
                    SUEXCEL.supXLSPulaLinha(1, ICELEXC)

                End If

                rcsrIndicadores.MoveNext()

            Loop

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)
            SUEXCEL.supXLSImprimeCelula("INFORMAÇÕES ADICIONAIS", ICELEXC, 1, "C", , XL_ESTILO.bggNegrito, , , , "C")
            ' --- Pinta as linhas do cabeçalho.
            SUEXCEL.supXLSPintaCelulas(ICELEXC, 1, ICELEXC, 10, enuIndiceCores.Cinza)
            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSImprimeCelula("Código", ICELEXC, 1, "C", , XL_ESTILO.bggNegrito)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
            SUEXCEL.supXLSImprimeCelula("Orgão", ICELEXC, 2, "C", , XL_ESTILO.bggNegrito)
            SUEXCEL.supXLSImprimeCelula("Código", ICELEXC, 4, "C", , XL_ESTILO.bggNegrito)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 5, ICELEXC, 6)
            SUEXCEL.supXLSImprimeCelula("Unidade", ICELEXC, 5, "C", , XL_ESTILO.bggNegrito)
            SUEXCEL.supXLSImprimeCelula("Código", ICELEXC, 7, "C", , XL_ESTILO.bggNegrito)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 8, ICELEXC, 9)
            SUEXCEL.supXLSImprimeCelula("Unid. Exec", ICELEXC, 8, "C", , XL_ESTILO.bggNegrito)

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            ' Every organ/unit row with key flag 0 is loaded, and the matching is done in code by
            ' comparing codes in the three blocks below.
            glbSQL = "SELECT  * FROM  PPAOrgaoUnidade WHERE cdChavePrimaria = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, rcsrOrgaoUnidade) Then Exit Sub

            ' -- Imprime apenas o nome do órgão.
            If rcsrPrograma!cdUnidade.Value = 0 Then
                ' With unit 0, only the organ code and name are written. The scan stops at the
                ' first row with a matching organ code.
                Do While Not rcsrOrgaoUnidade.EOF
                    If rcsrOrgaoUnidade!cdOrgao.Value = rcsrPrograma!cdOrgao.Value Then
                        SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdOrgao, ICELEXC, 1, "C")
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
                        SUEXCEL.supXLSImprimeCelula(rcsrOrgaoUnidade!dsOrgaoUnidade, ICELEXC, 2, "E", , , , , , "C", , , True)
                        Exit Do
                    End If
                    rcsrOrgaoUnidade.MoveNext()
                Loop
            End If

            ' -- Imprime apenas a Unidade do Órgão.
            If rcsrPrograma!cdDepartamento.Value = 0 Then
                ' With department 0, the organ row (unit 0) and the program's unit row are both
                ' looked for, and the scan stops once the unit is found. These blocks share one
                ' cursor and never move back to the first row, so a block that runs after another
                ' resumes where the earlier scan stopped.
                Do While Not rcsrOrgaoUnidade.EOF
                    If rcsrOrgaoUnidade!cdOrgao.Value = rcsrPrograma!cdOrgao.Value And rcsrOrgaoUnidade!cdUnidade.Value = 0 Then
                        SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdOrgao, ICELEXC, 1, "C")
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
                        SUEXCEL.supXLSImprimeCelula(rcsrOrgaoUnidade!dsOrgaoUnidade, ICELEXC, 2, "E", , , , , , "C", , , True)
                    End If
                    If rcsrOrgaoUnidade!cdUnidade.Value = rcsrPrograma!cdUnidade.Value And rcsrOrgaoUnidade!cdOrgao.Value = rcsrPrograma!cdOrgao.Value Then
                        SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdUnidade, ICELEXC, 4, "C")
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 5, ICELEXC, 6)
                        SUEXCEL.supXLSImprimeCelula(rcsrOrgaoUnidade!dsOrgaoUnidade, ICELEXC, 5, "E", , , , , , , , , True)
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 8, ICELEXC, 9)
                        Exit Do
                    End If
                    SUEXCEL.supXLSAjustaLinha(ICELEXC, 0)
                    rcsrOrgaoUnidade.MoveNext()
                Loop
            End If

            ' -- Imprime o nome do Departamento.
            'baseado na chave: Orgão + unidade + departamento
            If (rcsrPrograma!cdOrgao.Value <> 0 And rcsrPrograma!cdUnidade.Value <> 0 And rcsrPrograma!cdDepartamento.Value <> 0) Then
                ' When organ, unit and department are all non-zero, the organ name comes from the
                ' row with unit and department 0 and the unit name from the row with department 0.
                ' The loop ends when the exact organ + unit + department row is found.
                Do While Not rcsrOrgaoUnidade.EOF
                    If (rcsrOrgaoUnidade!cdOrgao.Value = rcsrPrograma!cdOrgao.Value And rcsrOrgaoUnidade!cdDepartamento.Value = 0 And rcsrOrgaoUnidade!cdUnidade.Value = 0) Then
                        SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdOrgao, ICELEXC, 1, "C")
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
                        SUEXCEL.supXLSImprimeCelula(rcsrOrgaoUnidade!dsOrgaoUnidade, ICELEXC, 2, "E", , , , , , "C", , , True)
                    End If

                    If (rcsrOrgaoUnidade!cdUnidade.Value = rcsrPrograma!cdUnidade.Value And rcsrOrgaoUnidade!cdOrgao.Value = rcsrPrograma!cdOrgao.Value And rcsrOrgaoUnidade!cdDepartamento.Value = 0) Then
                        SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdUnidade, ICELEXC, 4, "C")
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 5, ICELEXC, 6)
                        SUEXCEL.supXLSImprimeCelula(rcsrOrgaoUnidade!dsOrgaoUnidade, ICELEXC, 5, "E", , , , , , , , , True)
                    End If

                    If rcsrPrograma!cdDepartamento.Value = rcsrOrgaoUnidade!cdDepartamento.Value And rcsrOrgaoUnidade!cdUnidade.Value = rcsrPrograma!cdUnidade.Value And rcsrOrgaoUnidade!cdOrgao.Value = rcsrPrograma!cdOrgao.Value Then
                        SUEXCEL.supXLSImprimeCelula(rcsrPrograma!cdDepartamento, ICELEXC, 7, "C")
                        SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 8, ICELEXC, 9)
                        SUEXCEL.supXLSImprimeCelula(rcsrOrgaoUnidade!dsOrgaoUnidade, ICELEXC, 8, "E", , , , , , , , , True)
                        Exit Do
                    End If

                    rcsrOrgaoUnidade.MoveNext()
                Loop
            End If

            ' With no organ, the name columns are only merged so that the row keeps the same
            ' layout, left empty.
            If rcsrPrograma!cdOrgao.Value = 0 Then
                SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 2, ICELEXC, 3)
                SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 5, ICELEXC, 6)
                SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 8, ICELEXC, 9)
            End If

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 10)

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 2)
            SUEXCEL.supXLSImprimeCelula("Público Alvo", ICELEXC, 1, "E", , XL_ESTILO.bggNegrito, , , , "C")

            ' The target public text is trimmed before its length sets the row height.
            Dim vlPublico As String = Trim(CStr(rcsrPrograma!dsPublicoAlvo.Value))
            SUEXCEL.supXLSImprimeCelula(vlPublico, ICELEXC, 3, "E", 10, , , , , "C", , , True)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 3, ICELEXC, 10)
            SUEXCEL.supXLSAjustaLinha(ICELEXC, funCalculaAltura(vlPublico))

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)

            ' The justification is used untrimmed, so leading or trailing spaces count in
            ' funCalculaAltura's height.
            Dim vlJust As String = CStr(rcsrPrograma!DsJustificativa.Value)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 2)
            SUEXCEL.supXLSImprimeCelula("Justificativa", ICELEXC, 1, "E", , XL_ESTILO.bggNegrito, , , , "C")

            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 3, ICELEXC, 10)
            SUEXCEL.supXLSImprimeCelula(vlJust, ICELEXC, 3, "E", , , , , , "C", , , True)
            SUEXCEL.supXLSAjustaLinha(ICELEXC, funCalculaAltura(vlJust))

            SUEXCEL.supXLSPulaLinha(1, ICELEXC)
            SUEXCEL.supXLSAgrupaCelulas(ICELEXC, 1, ICELEXC, 2)

            ' The cursor moves before the EOF test, so a page break is added only between programs
            ' and never after the last one.
            rcsrPrograma.MoveNext()

            If Not rcsrPrograma.EOF Then
                SUEXCEL.supXLSNovaPagina(ICELEXC)
            End If

        Loop

        ' Both border calls cover row 4 through the last row used, columns 1 to 10, leaving the
        ' client, title and spacer rows without borders.
        SUEXCEL.supXLSPoeBordas(4, 1, ICELEXC, 10, XL_BORDAEXTERNA.bdeContGrossa, 1, 1, XL_BORDAINTERNA.bdiContGrossa, 1)
        SUEXCEL.supXLSPoeBordas(4, 1, ICELEXC, 10, XL_BORDAEXTERNA.bdeContDupla, 1, 1, XL_BORDAINTERNA.bdiContDupla, 1)
        
        ' -- Ajustando as colunas do arquivo.
        SUEXCEL.supXLSAjustaColuna(1, 8)
        ' Column widths match the layout: narrow code column 1, wide description column 2, type
        ' column 4 and the three date columns 8 to 10. Other columns keep the default width.
        SUEXCEL.supXLSAjustaColuna(2, 30)
        SUEXCEL.supXLSAjustaColuna(4, 18)
        SUEXCEL.supXLSAjustaColuna(8, 11)
        SUEXCEL.supXLSAjustaColuna(9, 12)
        SUEXCEL.supXLSAjustaColuna(10, 12)

        ' Page margins, header margins and orientation come from globals, so the page setup is the
        ' same as for other reports using them.
        SUEXCEL.supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

        ' Finalising applies glbQuebraPagina and hands the finished workbook back to the report
        ' library.
        SUEXCEL.supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        ' -- Finaliza o relatório.
        rcsrPrograma.Close()
        ' All three recordsets are closed only on this path; the early Exit Sub calls inside the
        ' loop skip these lines.
        rcsrIndicadores.Close()
        rcsrOrgaoUnidade.Close()

        ' The default pointer is restored only after the report is finalised.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        
    End Sub
End Class
