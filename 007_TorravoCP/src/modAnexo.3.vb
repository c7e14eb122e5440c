' Builds and prints the cells of an annex report on a spreadsheet. funProcessaAnexo clears the
' shared array glfCamposAtualizacao and loads the cell that ends the header plus one entry per
' source field of the annex, each with its row, column and font size. It then records in
' glfIdExisteBaseAnoAnterior whether the previous year's base exists, and fills each entry with
' text or a computed value. funImprimeAnexo walks the same array from index 1 and writes each
' entry to its cell, so it must run after funProcessaAnexo and relies on the flag that call set.
' funCarregaArquivo opens the annex selection form for a given classification.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports CP.Cripto
Imports Microsoft.VisualBasic.ApplicationServices
Imports CP.Dominio
Imports System.Data.Entity
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.Proxy
Imports GARMETIX.Financeira.PL.Aplicacao
Imports System.Linq.Dynamic
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

''' <summary>
''' Modulo de pontos comuns aos diversos Anexos e à Nota Explicativa Padrão do TCU
''' </summary>
Partial Public Module modAnexo

    ''' <summary>
    ''' Verifica se deve ser utilizado o DATAVIEW na Base, ou o Mesano
    ''' </summary>
    Private Function funCanUtilizarDATAVIEW(ByVal parTipoRestosAPagar As Short) As Boolean

        ' Returns True only for the nine codes listed here and False for any other value,
        ' including 0. Or does not short-circuit, so every comparison runs, which is harmless
        ' because they have no side effects.
        Return parTipoRestosAPagar = 21 _
            Or parTipoRestosAPagar = 7 _
            Or parTipoRestosAPagar = 10 _
            Or parTipoRestosAPagar = 9 _
            Or parTipoRestosAPagar = 22 _
            Or parTipoRestosAPagar = 23 _
            Or parTipoRestosAPagar = 6 _
            Or parTipoRestosAPagar = 24 _
            Or parTipoRestosAPagar = 11

    End Function

    ''' <summary>
    ''' Baseado no Nível Formatado, Retorna o Maior
    ''' </summary>
    Private Function funRetornaNivelFiltro(ByVal parNivelFormatado As String) As String

        Dim i As Short
        Dim vtNivel As Object
        Dim inNivelMenor As Short

        ' The count of -1 asks for every substring. Each segment must convert with CInt in the
        ' loop below, or the conversion raises an error.
        vtNivel = Split6(parNivelFormatado, ".", -1, CompareMethod.Binary)
        inNivelMenor = UBound6(vtNivel, 1)
        For i = UBound6(vtNivel, 1) To 0 Step -1
            If CInt(vtNivel(i)) > 0 Then
                inNivelMenor = i
                Exit For
            End If
        Next i

        ' Segments are joined as text, so leading zeros within a kept segment remain: "01.2.0"
        ' gives "012".
        funRetornaNivelFiltro = ""
        For i = 0 To inNivelMenor
            funRetornaNivelFiltro = funRetornaNivelFiltro & vtNivel(i)
        Next i

    End Function

    ''' <summary>
    ''' Checks whether the previous year's data is present. It tries to open one row of
    ''' QuerySaldoReceita_ followed by glbExercicio minus one in the movement database. Because "-"
    ''' binds tighter than "&amp;", the subtraction happens before concatenation. When glbExercicio
    ''' is N, the name ends in N-1.
    ''' </summary>
    Public Function funVerificaAnoAnterior() As Boolean

        Dim rs As DAORecordset
        Dim fIdExisteBaseAnoAnterior As Boolean

        Try

            If Not supCreateRecordset("SELECT TOP 1 * FROM QuerySaldoReceita_" & glbExercicio - 1, _
                                      128, _
                                      glbDatabaseMvto, _
                                      glbDatabaseMvtoODBC, _
                                      CType(2, TipoRecordset), _
                                      glbPlataforma, _
                                      rs) Then

                ' Failing to open the recordset is treated as "no previous-year base", and no
                ' recordset needs closing.
                fIdExisteBaseAnoAnterior = False

            Else

                fIdExisteBaseAnoAnterior = True

            End If

            If fIdExisteBaseAnoAnterior Then
                ' The recordset is closed only when it was opened; it is used only as an existence
                ' probe.
                rs.Close()
            End If

        Catch ex As Exception

            ' On an exception the message is shown and the current flag is returned. That value is
            ' False unless the failure came after the recordset opened.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

        Return fIdExisteBaseAnoAnterior

    End Function

    ''' <summary>
    ''' Resets the cancel flag, passes the classification to frmSelecaoAnexo and shows it modally.
    ''' The True result is set only after the form closes without an error.
    ''' </summary>
    Public Function funCarregaArquivo(ByVal pidClassificacao As Short) As Boolean

        On Error GoTo Trata_Erro

        funCarregaArquivo = False

        ' Cleared before the form is shown, so the flag reflects only what happens during this
        ' showing.
        glbRelatorioCancelado = False

        frmSelecaoAnexo.idClassificacao = pidClassificacao
        frmSelecaoAnexo.Show(1, Nothing)

        funCarregaArquivo = True

        Exit Function

Trata_Erro:
        ' Error 53 shows a "file not found" message and the function returns False. For other
        ' errors, supVerificaErro decides the next step. A result of 1 runs Resume, which retries
        ' the statement that failed. Any other result leaves the function with False.
        If Err.Number = 53 Then
            supSMsgBox("Arquivo não encontrado!", vbCritical)
        Else
            Select Case supVerificaErro(Err)
                Case 2
                Case 1
                    Resume
            End Select
        End If

    End Function

    ''' <summary>
    ''' Writes every prepared entry to its spreadsheet cell. Numeric values are divided by the
    ''' multiplier chosen from parValores. For example, 2,500,000 prints as 2500 with enuMilhares
    ''' and as 2.5 with enuMilhoes. Text entries are never scaled.
    ''' </summary>
    Public Function funImprimeAnexo(Optional ByVal parValores As enuFormataValores = enuFormataValores.enuReais) As Boolean

        Dim i As Integer
        Dim flMultiplicador As Decimal

        flMultiplicador = 1
        If parValores = enuFormataValores.enuMilhares Then
            flMultiplicador = 1000
        ElseIf parValores = enuFormataValores.enuMilhoes Then
            flMultiplicador = 1000000
        End If

        ' Starts at 1 because funProcessaAnexo leaves slot 0 of the array empty.
        For i = 1 To UBound6(glfCamposAtualizacao, 1)

            ' The row insertion is done before the cell at the same nrLinha is written.
            If glfCamposAtualizacao(i).InserirLinha Then
                supXLSInsereLinha(glfCamposAtualizacao(i).nrLinha)
            End If

            ' System entries carry text only. A null dsConteudo is printed as a single space.
            If glfCamposAtualizacao(i).tpOrigem = enuCampoIdentificacao.enuCampoSistema Then

                supXLSImprimeCelula(If(IsNull((glfCamposAtualizacao(i).dsConteudo)), " ", glfCamposAtualizacao(i).dsConteudo), glfCamposAtualizacao(i).nrLinha, glfCamposAtualizacao(i).nrColuna, "", glfCamposAtualizacao(i).tmFonte, 0, "", 0, 0, "", 0, "", False, 0)

            Else

                ' For previous-year fields when no previous-year base exists, funProcessaAnexo
                ' loaded dsConteudo from the informed values. Numeric text was already converted
                ' into vlResultado, and that converted value is what gets printed and scaled here.
                If glfCamposAtualizacao(i).idFiltroAno = 2 And Not glfIdExisteBaseAnoAnterior Then

                    If IsNumeric6(glfCamposAtualizacao(i).dsConteudo) Then
                        If flMultiplicador = 1 Then
                            supXLSImprimeCelula(If(IsNull((glfCamposAtualizacao(i).vlResultado)), 0, glfCamposAtualizacao(i).vlResultado), glfCamposAtualizacao(i).nrLinha, glfCamposAtualizacao(i).nrColuna, "", glfCamposAtualizacao(i).tmFonte, 0, "", 0, 0, "", 0, "", False, 0)
                        Else
                            supXLSImprimeCelula(If(IsNull((glfCamposAtualizacao(i).vlResultado)), 0, glfCamposAtualizacao(i).vlResultado / flMultiplicador), glfCamposAtualizacao(i).nrLinha, glfCamposAtualizacao(i).nrColuna, "", glfCamposAtualizacao(i).tmFonte, 0, "", 0, 0, "", 9, "", False, 0)
                        End If
                    Else
                        ' Informed content that is not numeric is printed as text, with a space in
                        ' place of null.
                        supXLSImprimeCelula(If(IsNull((glfCamposAtualizacao(i).dsConteudo)), " ", glfCamposAtualizacao(i).dsConteudo), glfCamposAtualizacao(i).nrLinha, glfCamposAtualizacao(i).nrColuna, "", glfCamposAtualizacao(i).tmFonte, 0, "", 0, 0, "", 0, "", False, 0)

                    End If
                Else
                    ' Covers source fields and also enuCampoFixo entries. The processing loop has
                    ' no case for fixed entries, so their vlResultado stays at the 0 they were
                    ' loaded with. A null value prints as 0.
                    If flMultiplicador = 1 Then
                        supXLSImprimeCelula(If(IsNull((glfCamposAtualizacao(i).vlResultado)), 0, glfCamposAtualizacao(i).vlResultado), glfCamposAtualizacao(i).nrLinha, glfCamposAtualizacao(i).nrColuna, "", glfCamposAtualizacao(i).tmFonte, 0, "", 0, 0, "", 0, "", False, 0)
                    Else
                        supXLSImprimeCelula(If(IsNull((glfCamposAtualizacao(i).vlResultado)), 0, glfCamposAtualizacao(i).vlResultado / flMultiplicador), glfCamposAtualizacao(i).nrLinha, glfCamposAtualizacao(i).nrColuna, "", glfCamposAtualizacao(i).tmFonte, 0, "", 0, 0, "", 9, "", False, 0)

                    End If
                End If
            End If
        Next i

    End Function

    ''' <summary>
    ''' Executa os Cálculos dos Valores de Anexo a serem impressos
    ''' </summary>
    Public Function funProcessaAnexo(ByVal parCdAnexo As Double, _
                                     ByVal parCdUG As Integer, _
                                     ByVal parinGrupoUG As String, _
                                     ByVal pardtMesInicial As Short, _
                                     ByVal pardtMesFinal As Short, _
                                     ByVal parTipoValor As enuFormataValores, _
                                     ByVal parComentario1 As String, _
                                     ByVal parComentario2 As String, _
                                     ByVal parComentario3 As String) As Boolean
        ' Returns True only when the header query opens and the source query succeeds. Otherwise
        ' it returns False, and the array may be only partly filled.
        Dim rs As DAORecordset
        funProcessaAnexo = False

        ' ReDim to 0 discards entries from a previous run. Slot 0 stays unused, so every loop over
        ' the array starts at 1.
        locVerificaMensagem = 0
        ReDim glfCamposAtualizacao(0)

        glbSQL = "SELECT * FROM AnexoDestinoCampo "
        glbSQL = glbSQL & " WHERE cdAnexo = " & parCdAnexo
        ' Looks up the cell tagged FIMCABECALHO for this annex. It becomes a system entry whose
        ' cdFonte later selects its text.
        glbSQL = glbSQL & " AND nmTag = 'FIMCABECALHO'" 'Procura a Célula que determina o Início do Detalhe

        ' Not of the Boolean result, compared with 0, is true when the recordset opened. So the
        ' whole block, and a True result, depend on this query succeeding.
        If (Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabaseCP, _
                                   glbDataBaseCPODBC, _
                                   CType(2, TipoRecordset), _
                                   glbPlataforma, _
                                   rs)) = 0 Then

            ' When the annex has no FIMCABECALHO row, no header entry is added and only source
            ' fields follow.
            If Not rs.EOF Then

                ' The array grows one slot per row with Preserve, and the new entry is always the
                ' last index.
                ReDim Preserve glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1) + 1)

                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).tpOrigem = enuCampoIdentificacao.enuCampoSistema
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).cdFonte = rs("cdFonte").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).nrLinha = rs("nrLinha").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).nrColuna = rs("nrColuna").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).tmFonte = rs("tmFonte").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).vlResultado = 0
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).dsLog = ""
            End If
            rs.Close()

            'Pesquisa os Campos de Identificação (Valores a Serem Apurados)

            glbSQL = "SELECT AnexoFonte.idClassificacao, AnexoFonte.cdFonte, COALESCE(AnexoFonte.idTipoNivel,0) as idTipoNivel, AnexoDestinoCampo.nrLinha, AnexoDestinoCampo.nrColuna, AnexoDestinoCampo.tmFonte, "
            ' idFiltroAno is the largest idFiltroAno among the source's AnexoFonteItem rows, or 0
            ' when the source has none. idTipoNivel is also turned into 0 when null. Only sources
            ' with idOrigem 1 are selected.
            glbSQL = glbSQL & "COALESCE((SELECT MAX(idFiltroAno) FROM AnexoFonteItem "
            glbSQL = glbSQL & "      WHERE AnexoFonteItem.cdFonte = AnexoFonte.cdFonte),0) AS idFiltroAno "
            glbSQL = glbSQL & " FROM AnexoDestino INNER JOIN AnexoDestinoCampo "
            glbSQL = glbSQL & " ON AnexoDestino.cdAnexo = AnexoDestinoCampo.cdAnexo "
            glbSQL = glbSQL & " INNER JOIN AnexoFonte "
            glbSQL = glbSQL & " ON AnexoDestinoCampo.cdFonte = AnexoFonte.cdFonte "
            glbSQL = glbSQL & " WHERE AnexoDestino.cdAnexo = " & parCdAnexo & " AND AnexoFonte.idOrigem = " & 1

            If Not supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabaseCP, _
                              glbDataBaseCPODBC, _
                              CType(2, TipoRecordset), _
                              glbPlataforma, _
                              rs) Then

                ' Leaves with False. The header entry already added stays in the array.
                Exit Function

            End If

            While Not rs.EOF

                ReDim Preserve glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1) + 1)

                ' A source with idClassificacao 0 is marked as a fixed entry, and any other as a
                ' source entry whose value is computed below.
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).tpOrigem = If(rs("idClassificacao").Value = 0, enuCampoIdentificacao.enuCampoFixo, enuCampoIdentificacao.enuCampoFonte)
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).idFiltroAno = rs("idFiltroAno").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).cdFonte = rs("cdFonte").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).idTipoNivel = rs("idTipoNivel").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).nrLinha = rs("nrLinha").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).nrColuna = rs("nrColuna").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).tmFonte = rs("tmFonte").Value
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).vlResultado = 0
                glfCamposAtualizacao(UBound6(glfCamposAtualizacao, 1)).dsLog = ""

                rs.MoveNext()

            End While

            rs.Close()

            'Antes de processar, verifica se existe base de dados do ano anterior
            glfIdExisteBaseAnoAnterior = funVerificaAnoAnterior()

            Dim i As Integer

            ' At this point glfIdExisteBaseAnoAnterior has been refreshed. It steers both this
            ' loop and funImprimeAnexo.
            For i = 1 To UBound6(glfCamposAtualizacao, 1)

                'Até este momento já estão preenchidos o tpOrigem, cdFonte, nrLinha, nrColuna e tmFonte
                Select Case glfCamposAtualizacao(i).tpOrigem

                    Case enuCampoIdentificacao.enuCampoSistema

                        'Pré-carregamento dos campos do tipo enuSistema (Dados que não são classificados como Fonte)
                        Select Case glfCamposAtualizacao(i).cdFonte

                            ' Codes not listed here leave dsConteudo unset, so funImprimeAnexo
                            ' prints a space for them.
                            Case 0                             'Brancos

                                glfCamposAtualizacao(i).dsConteudo = " "



                            Case 1                             'Prefeitura
                                glfCamposAtualizacao(i).dsConteudo = modConstantesGerais.glbnmPrefeitura


                            Case 2                             'Endereço
                                glfCamposAtualizacao(i).dsConteudo = modConstantesGerais.glbdsEnderecoPrefeitura


                            Case 3                             'Cidade
                                glfCamposAtualizacao(i).dsConteudo = modConstantesGerais.glbnmCidadePrefeitura


                            Case 4                             'Estado
                                glfCamposAtualizacao(i).dsConteudo = modConstantesGerais.glbnmEstado

                            Case 5                             'UF
                                glfCamposAtualizacao(i).dsConteudo = modConstantesGerais.glbUFPrefeitura

                            Case 6                             'CGC da Prefeitura
                                glfCamposAtualizacao(i).dsConteudo = modConstantesGerais.glbnrCGCPrefeitura


                            Case 7                                'Período Referência

                                ' The period text is built from the start and end months, joined
                                ' with "de".
                                glfCamposAtualizacao(i).dsConteudo = funPeriodoExtenso(pardtMesInicial, _
                                                                                       pardtMesFinal, _
                                                                                       "de")

                            Case 8                             'Comentário 1
                                glfCamposAtualizacao(i).dsConteudo = parComentario1


                            Case 9                             'Comentário 2
                                glfCamposAtualizacao(i).dsConteudo = parComentario2


                            Case 10                             'Comentário 3
                                glfCamposAtualizacao(i).dsConteudo = parComentario3


                            Case 11                             'Grupo
                                glfCamposAtualizacao(i).dsConteudo = funBuscaGrupoUG(parCdUG, False)

                            Case 12                             'Valor Informado
                                ' Content typed in for this annex, unit, period and cell position,
                                ' located by cdFonte, nrLinha and nrColuna.
                                glfCamposAtualizacao(i).dsConteudo = funBuscaConteudoInformado(parCdAnexo, _
                                                                                               parCdUG, _
                                                                                               pardtMesInicial, _
                                                                                               pardtMesFinal, _
                                                                                               glfCamposAtualizacao(i).cdFonte, _
                                                                                               glfCamposAtualizacao(i).nrLinha, _
                                                                                               glfCamposAtualizacao(i).nrColuna)

                            Case 13                             'Nota Explicativa
                                glfCamposAtualizacao(i).dsConteudo = funBuscaNotaExplicativa(parCdAnexo, _
                                                                                             parCdUG, _
                                                                                             pardtMesInicial, _
                                                                                             pardtMesFinal)

                            ' Labels the unit of the printed values. It must match parTipoValor,
                            ' which the caller also passes to funImprimeAnexo as the divisor
                            ' choice.
                            Case 1000                             'MOEDA
                                With glfCamposAtualizacao(i)

                                    Select Case parTipoValor

                                        Case enuFormataValores.enuMilhoes
                                            .dsConteudo = "R$ Milhões"

                                        Case enuFormataValores.enuMilhares
                                            .dsConteudo = "R$ Milhares"

                                        Case Else 'Reais
                                            .dsConteudo = "R$ 1,00"

                                    End Select

                                End With


                        End Select

                    Case enuCampoIdentificacao.enuCampoFonte

                        ' A field that reads the previous year cannot be computed without that
                        ' year's base. Its informed content is used instead.
                        If glfCamposAtualizacao(i).idFiltroAno = 2 And Not glfIdExisteBaseAnoAnterior Then
                            glfCamposAtualizacao(i).dsConteudo = funBuscaConteudoInformado(parCdAnexo, _
                                                                                               parCdUG, _
                                                                                               pardtMesInicial, _
                                                                                               pardtMesFinal, _
                                                                                               glfCamposAtualizacao(i).cdFonte, _
                                                                                               glfCamposAtualizacao(i).nrLinha, _
                                                                                               glfCamposAtualizacao(i).nrColuna)

                            ' Only numeric text becomes a value, for example "1500,75" under a
                            ' comma-decimal locale. Other text leaves vlResultado at 0 and is
                            ' printed as text.
                            If IsNumeric6(glfCamposAtualizacao(i).dsConteudo) Then
                                glfCamposAtualizacao(i).vlResultado = CDec(glfCamposAtualizacao(i).dsConteudo)
                            End If
                        Else
                            ' Otherwise the value is computed from the source for the unit or unit
                            ' group, the month range and the source's level type.
                            glfCamposAtualizacao(i).vlResultado = funBuscaValorFonte(glfCamposAtualizacao(i).cdFonte, _
                                                                                 0, _
                                                                                 parCdUG, _
                                                                                 parinGrupoUG, _
                                                                                 pardtMesInicial, _
                                                                                 pardtMesFinal, _
                                                                                 glfCamposAtualizacao(i).idTipoNivel, _
                                                                                 "", _
                                                                                 0, _
                                                                                 Nothing, _
                                                                                 False)
                        End If


                End Select
            Next i

            ' Reached only after every entry has been filled; funImprimeAnexo can then print the
            ' array.
            funProcessaAnexo = True

        End If

    End Function


End Module
