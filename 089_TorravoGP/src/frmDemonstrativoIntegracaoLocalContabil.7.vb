' Prints the "Total das Despesas: (3)" block of the accounting-location integration statement,
' along with the page headers it needs. funImprimeDispesa3 reads summed amounts for one accounting
' location from the table named in glfNomeTabela. It prints each item with its debit or credit
' value, then the type-4 retention rows whose cdVerbaRetencao points back at that item. After each
' value line, VerificaCabecalho reprints the R/Débito/Crédito header and the location line when a
' page break happened or locImprimeCabecalho is set. Running totals come in as parameters and
' leave through the shared fields glfTotalD and glfTotalC, while VerificaCabecalho2 and
' subImprimeLotacao2 do the same header work keyed by UG.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.Compatibility
Imports VBLibrary.VB6Helpers
Imports VBLibrary.ComponentModel
Imports VBLibrary.ComponentModel.Design
Imports VBLibrary.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUERROR
Imports SULibrary.modSUPRINT

Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

#Region "Rotinas Privadas"

    ''' <summary>
    ''' Returns True only when the main query finds at least one row. In that case it also prints
    ''' the net and total lines and adds this block's totals to the incoming ones in
    ''' glfTotalD/glfTotalC. With no rows or a failed query it returns False, and the shared totals
    ''' stay equal to parTotalD/parTotalC.
    ''' </summary>
    Private Function funImprimeDispesa3(ByVal parCodigoContabil As Short, ByVal parMascaraZero As String, parTotalD As Decimal, parTotalC As Decimal) As Boolean

        Dim rsVerbasRetencao As DAORecordset
        Dim rsValoresRetencao As DAORecordset
        ' Used as a flag, not a code: 1 means the type-register description for the retention rows
        ' has not yet been printed under the current item, and 2 means it has.
        Dim locCodigoContabil As Short
        Dim locTitulo As String
        ' Same flag idea for the outer loop: 1 means subDescricaoTipoReg must run before the next
        ' item. The inner loop sets it back to 1 whenever retention rows were printed, so the next
        ' item gets its description again.
        Dim locTipoRegisto As Short

        Dim locLiquido As Decimal
        Dim locTotalD As Decimal
        Dim locTotalC As Decimal

        locTipoRegisto = 1
        locCodigoContabil = 1

        ' The fields are set before any query runs, so every early exit leaves them holding the
        ' caller's totals rather than stale values.
        glfTotalD = parTotalD
        glfTotalC = parTotalC

        '/*** Pesquisando Na tabela de Verbas se tem algum valor de acordo com a condição ***/
        glbSQL = " SELECT cdLocalContabil"
        glbSQL &= " ,cdCategoriaEconomica"
        glbSQL &= " ,cdTipoRegistro"
        glbSQL &= " ,cdVerba"
        glbSQL &= " ,cdVerbaRetencao"
        glbSQL &= " ,COALESCE(SUM(vlLotacao),0)"
        glbSQL &= " ,inRetificacao"
        glbSQL &= " ,cdCategoriaRetencao"
        glbSQL &= " FROM  " & glfNomeTabela
        glbSQL &= " Where cdLocalContabil = " & parCodigoContabil
        ' Restricts the outer query to the fixed economic category used for these items. Retention
        ' rows are fetched separately, per item, further down.
        glbSQL &= " AND cdCategoriaEconomica = '999999999999'"
        glbSQL &= "  Group BY cdLocalContabil"
        glbSQL &= " ,cdCategoriaEconomica"
        glbSQL &= " ,cdTipoRegistro"
        glbSQL &= " ,cdVerba"
        glbSQL &= " ,cdVerbaRetencao"
        glbSQL &= " ,inRetificacao"
        glbSQL &= " ,cdCategoriaRetencao"
        glbSQL &= " ORDER by cdTiporegistro"
        glbSQL &= " ,cdVerba"

        ' On a query failure the mouse pointer is reset and the function returns False without
        ' printing any totals.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RowSet, SULibrary.modSUSQL.glbPlataforma, rsVerbasRetencao) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            funImprimeDispesa3 = False
            Exit Function
        End If


        Do While Not rsVerbasRetencao.EOF
            ' Resets the retention-header flag so each item's retention rows start with their own
            ' type description.
            locCodigoContabil = 1
            If locTipoRegisto = 1 Then
                subDescricaoTipoReg(rsVerbasRetencao!cdTipoRegistro)
                locTipoRegisto = 2
            End If
            ' The next three calls work from snpValores, so subValoresVerba must run first for the
            ' current item.
            subValoresVerba(rsVerbasRetencao!cdCategoriaEconomica, rsVerbasRetencao!cdLocalContabil, rsVerbasRetencao!cdTipoRegistro, rsVerbasRetencao!cdverba, parMascaraZero)
            locTitulo = funValidaColunas(snpValores)
            subTitulos(locTitulo, rsVerbasRetencao!cdTipoRegistro)
            ' Forces a page break while at most three lines remain. This keeps the item title and
            ' its value line from being split across pages.
            If glbLinhasRestantes <= 3 Then
                supNovaPagina()
                VerificaCabecalho()
            End If
            ' The item code and description start at position 3; the value goes on the following
            ' line.
            supMontaLinha(glfLinha, rsVerbasRetencao!cdverba & "-" & funDescricaoVerba(rsVerbasRetencao!cdverba), 129, "E", 3)
            supImprimeLinha(glfLinha, "")
            subPopulaValores()
            ' Debit values print at position 101 under the "Débito" heading and credit values at
            ' 118 under "Crédito". A retification flag of D or C is printed at 99 under "R". A D
            ' retification subtracts the amount and a C one adds it. Any other flag adds with no
            ' letter printed, so for D with 50 the line shows 50 but the total drops by 50.
            If snpValores!tpNatureza = "D" Then
                If snpValores!inRetificacao = "D" Then
                    supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                    locTotalD -= snpValores!vlLotacao
                ElseIf snpValores!inRetificacao = "C" Then
                    supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                    locTotalD += snpValores!vlLotacao
                Else
                    locTotalD += snpValores!vlLotacao
                End If
                supMontaLinha(glfLinha, funFormataValor(snpValores!vlLotacao, 2), 15, "D", 101)
                supImprimeLinha(glfLinha, "")
                VerificaCabecalho()
            ElseIf snpValores!tpNatureza = "C" Then
                If snpValores!inRetificacao = "D" Then
                    supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                    locTotalC -= snpValores!vlLotacao
                ElseIf snpValores!inRetificacao = "C" Then
                    supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                    locTotalC += snpValores!vlLotacao
                Else
                    locTotalC += snpValores!vlLotacao
                End If
                ' Credit values print under the "Crédito" column at position 118, with the same
                ' D-subtracts, C-or-other-adds rule applied to locTotalC.
                supMontaLinha(glfLinha, funFormataValor(snpValores!vlLotacao, 2), 15, "D", 118)
                supImprimeLinha(glfLinha, "")
                VerificaCabecalho()
            End If

            '/*** Pesquisando Na tabela de Verbas se tem algum valor de acordo com a condição ***/
            glbSQL = " SELECT cdLocalContabil"
            glbSQL &= " ,cdCategoriaEconomica"
            glbSQL &= " ,cdTipoRegistro"
            glbSQL &= " ,cdVerba"
            glbSQL &= " ,cdVerbaRetencao"
            glbSQL &= " ,COALESCE(SUM(vlLotacao),0)"
            glbSQL &= " ,inRetificacao"
            glbSQL &= " ,cdCategoriaRetencao"
            glbSQL &= " FROM  " & glfNomeTabela
            glbSQL &= " Where cdLocalContabil = " & parCodigoContabil
            ' Fetches only type-4 rows whose retention code equals the current item's cdVerba, so
            ' each item is followed by its own retentions.
            glbSQL &= " AND cdTipoRegistro = 4"
            glbSQL = glbSQL & " AND cdVerbaRetencao = " & rsVerbasRetencao!cdverba
            glbSQL &= "  Group BY cdLocalContabil"
            glbSQL &= " ,cdCategoriaEconomica"
            glbSQL &= " ,cdTipoRegistro"
            glbSQL &= " ,cdVerba"
            glbSQL &= " ,cdVerbaRetencao"
            glbSQL &= " ,inRetificacao"
            glbSQL &= " ,cdCategoriaRetencao"
            glbSQL &= " ORDER by cdTiporegistro"
            glbSQL &= " ,cdVerba"

            ' A failure here exits with False after lines may already have been printed, and the
            ' shared totals still hold the caller's values.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RowSet, SULibrary.modSUSQL.glbPlataforma, rsValoresRetencao) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                funImprimeDispesa3 = False
                Exit Function
            End If

            Do While Not rsValoresRetencao.EOF

                ' Marks that retention rows were printed, so the next outer item prints its type
                ' description again.
                locTipoRegisto = 1
                If glbLinhasRestantes <= 3 Then
                    supNovaPagina()
                    VerificaCabecalho()
                End If

                ' Prints the type description once, before the first retention row of this item
                ' only.
                If locCodigoContabil = 1 Then
                    subDescricaoTipoReg(rsValoresRetencao!cdTipoRegistro)
                    locCodigoContabil = 2
                End If

                subValoresVerba(rsValoresRetencao!cdCategoriaEconomica, rsValoresRetencao!cdLocalContabil, rsValoresRetencao!cdTipoRegistro, rsValoresRetencao!cdverba, parMascaraZero)
                locTitulo = funValidaColunas(snpValores)
                subTitulos(locTitulo, rsValoresRetencao!cdTipoRegistro)

                supMontaLinha(glfLinha, rsValoresRetencao!cdverba & "-" & funDescricaoVerba(rsValoresRetencao!cdverba), 129, "E", 3)
                supImprimeLinha(glfLinha, "")

                '**** Fazendo carga no SNP do que foi encontrado na tabela de integracao

                subPopulaValores()


                '*** Verificando se eh registro de despesa

                If snpValores!tpNatureza = "D" Then
                    '/*** Teste se eh retificacao do Tipo "D"ebito ou "C"redito ***/
                    If snpValores!inRetificacao = "D" Then
                        supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                        locTotalD -= snpValores!vlLotacao
                    ElseIf snpValores!inRetificacao = "C" Then

                        supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                        locTotalD += snpValores!vlLotacao

                    Else
                        locTotalD += snpValores!vlLotacao
                    End If
                    ' Retention amounts go into the same locTotalD/locTotalC as the items
                    ' themselves, so they are included in the net and total lines.
                    supMontaLinha(glfLinha, funFormataValor(snpValores!vlLotacao, 2), 15, "D", 101)
                    supImprimeLinha(glfLinha, "")
                    VerificaCabecalho()

                Else

                    '*** Verificando se eh registro de receita
                    If snpValores!tpNatureza = "C" Then
                        '/*** Teste se eh retificacao do Tipo "D"ebito ou "C"redito ***/
                        If snpValores!inRetificacao = "D" Then

                            supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                            locTotalC -= snpValores!vlLotacao
                        ElseIf snpValores!inRetificacao = "C" Then
                            supMontaLinha(glfLinha, snpValores!inRetificacao, 1, "D", 99)
                            locTotalC += snpValores!vlLotacao
                        Else
                            locTotalC += snpValores!vlLotacao
                        End If
                        supMontaLinha(glfLinha, funFormataValor(snpValores!vlLotacao, 2), 15, "D", 118)
                        supImprimeLinha(glfLinha, "")
                        VerificaCabecalho()
                    End If
                End If



                ' Both loops advance with MoveNext. The inner recordset is rebuilt by a new query
                ' for each outer row.
                rsValoresRetencao.MoveNext()
            Loop
            rsVerbasRetencao.MoveNext()
        Loop

        ' Default result. It becomes True only inside the RecordCount check below.
        funImprimeDispesa3 = False

        ' Net is debits minus credits. For example, D = 1000 and C = 300 gives 700, printed in the
        ' credit column.
        locLiquido = locTotalD - locTotalC

        ' Checked after the loop has walked the whole recordset, so the footer prints only when
        ' the main query returned rows.
        If rsVerbasRetencao.RecordCount > 0 Then
            supImprimeLinha(glfLinha, "")
            VerificaCabecalho()

            supMontaLinha(glfLinha, "6-Líquido", 15, "E", 3)
            supMontaLinha(glfLinha, funFormataValor(locLiquido, 2), 15, "D", 118)
            supImprimeLinha(glfLinha, "")
            VerificaCabecalho()

            supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
            supImprimeLinha(glfLinha, "")
            VerificaCabecalho()

            supMontaLinha(glfLinha, "Total das Despesas: (3) => ", 50, "E", 3)
            supMontaLinha(glfLinha, funFormataValor(locTotalD, 2), 15, "D", 101)
            ' Net plus credits equals locTotalD, so both total columns show the same figure. With
            ' D = 1000 and C = 300, the line shows 1000 and 700 + 300 = 1000.
            supMontaLinha(glfLinha, funFormataValor(locLiquido + locTotalC, 2), 15, "D", 118)
            supImprimeLinha(glfLinha, "")
            VerificaCabecalho()

            supImprimeLinha(glfLinha, "")
            VerificaCabecalho()

            ' Totals passed in plus this block's totals are handed back to the caller through the
            ' shared fields.
            glfTotalD = parTotalD + locTotalD
            glfTotalC = parTotalC + locTotalC

            funImprimeDispesa3 = True
        End If

    End Function


    ''' <summary>
    ''' Call it after each printed line. Nothing happens unless glbSaltouPagina or
    ''' locImprimeCabecalho is set, and locImprimeCabecalho is cleared once the header is printed.
    ''' </summary>
    Private Sub VerificaCabecalho()

        If glbSaltouPagina Or locImprimeCabecalho Then
            ' Starts from a blank 132-character line so leftover text from the previous line does
            ' not leak into the header.
            glfLinha = Space(132)
            locImprimeCabecalho = False
            If glbSaltouPagina = 0 Then
                'No dia 29/11 pedimos para colocar uma linha antes do R,Débito, Crédito, antes de imprimir o label
                supImprimeLinha(glfLinha, "")
            End If


            ' The column header is printed only after an actual page break. When only
            ' locImprimeCabecalho was set, the blank line above is printed instead.
            If glbSaltouPagina Then
                supMontaLinha(glfLinha, "R", 1, "D", 99)
                supMontaLinha(glfLinha, "Débito", 15, "D", 101)
                supMontaLinha(glfLinha, "Crédito", 15, "D", 118)
                supMontaLinha(glfLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
                supImprimeLinha(glfLinha, "")
                supImprimeLinha(glfLinha, "")
            End If
            ' The location line is reprinted in both cases, using the current glfcdContabil and
            ' glfMascaraOrganograma.
            subImprimeLotacao(glfcdContabil, glfMascaraOrganograma)
        End If

    End Sub

    ''' <summary>
    ''' Same trigger as VerificaCabecalho, but the location line comes from subImprimeLotacao2 using
    ''' glfUG. A parcdTipodespesa of 2 or 3 adds the matching section banner, and any other value,
    ''' including the default 0, adds none.
    ''' </summary>
    Private Sub VerificaCabecalho2(Optional ByVal parcdTipodespesa As Short = 0)

        If glbSaltouPagina Or locImprimeCabecalho Then
            glfLinha = Space(132)
            locImprimeCabecalho = False
            If glbSaltouPagina = 0 Then
                'No dia 29/11 pedimos para colocar uma linha antes do R,Débito, Crédito, antes de imprimir o label
                supImprimeLinha(glfLinha, "")
            End If


            If glbSaltouPagina Then
                supMontaLinha(glfLinha, "R", 1, "D", 99)
                supMontaLinha(glfLinha, "Débito", 15, "D", 101)
                supMontaLinha(glfLinha, "Crédito", 15, "D", 118)
                supMontaLinha(glfLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
                supImprimeLinha(glfLinha, "")
            End If
            subImprimeLotacao2(glfUG)
            If parcdTipodespesa = 2 Then
                supImprimeLinha(glfLinha, "")
                supMontaLinha(glfLinha, "========================================================== OBRIGAÇÃO PATRONAL ================================================================", 132, "E", 1)
                supImprimeLinha(glfLinha, "")
            ElseIf parcdTipodespesa = 3 Then
                supImprimeLinha(glfLinha, "")
                supMontaLinha(glfLinha, "================================================== DEDUÇÕES OBRIGAÇÃO PATRONAL ================================================================", 132, "E", 1)
                supImprimeLinha(glfLinha, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the UG code with the name of a level-1 organogram location whose code begins with
    ''' parUG, followed by a separator line.
    ''' </summary>
    Private Sub subImprimeLotacao2(ByVal parUG As String)

        '/*** Pesquisando Na tabela de Verbas se tem algum valor de acordo com a condição ***/
        glbSQL = " SELECT top 1 "
        glbSQL &= "cdLotacao"
        glbSQL &= ",nmLotacao"

        glbSQL &= " from ICLotacaoOrganograma"
        glbSQL &= " WHERE nrNivel = 1"
        ' The UG is compared with the first four characters of cdLotacao, and quotes are doubled
        ' so the value stays inside the SQL string literal.
        glbSQL = glbSQL & " AND Substring(cdLotacao,1,4) = '" & Replace(parUG, "'", "''") & "'"

        Dim rsImprimeLotacao2 As DAORecordset

        ' If the query fails, the pointer is reset and nothing is printed for the location.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RowSet, SULibrary.modSUSQL.glbPlataforma, rsImprimeLotacao2) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' TOP 1 with no ORDER BY uses whichever matching row the query returns first.
        supMontaLinha(glfLinha, parUG & "-" & rsImprimeLotacao2!nmLotacao, 129, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
        supImprimeLinha(glfLinha, "")

    End Sub
#End Region

#Region "Windows Form Designer generated code "

    'Requer a utilização do Microsoft Windows Form Designer 
    ' Pode ser modificado usando o Microsoft Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame1 = New VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame1_002, Frame1_001, Frame1_000})
        MyBase.ObjectIsInitializing = False
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class
