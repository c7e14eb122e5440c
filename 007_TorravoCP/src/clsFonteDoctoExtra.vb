' Manages a grid of retentions tied to an extra document number and management unit. It defines
' the grid's columns, loads rows from ControleRetencao with a balance computed from
' RetencaoFonteDocExtra entries, checks each typed amount against its row balance, and checks the
' total against the payment value before saving. Every method shares glfGridDataRetencao, which
' holds both the grid binding and the rows. Callers should call InicializaVariaveis with a grid
' first, and set valorPagamento and TipoOpcao before funCarregaGrid and funValidaGravacaoRetencao.
' After FinalizaGrid, InicializaVariaveis must run again before any other method.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio

Public Class clsFonteDoctoExtra

    ''' <summary>
    ''' Only InicializaVariaveis and FinalizaGrid check this for Nothing; every other method
    ''' dereferences it directly.
    ''' </summary>
    Private glfGridDataRetencao As New clsGridData
    Private glfdtMovimento As Date
    ''' <summary>
    ''' Target total for funValidaGravacaoRetencao, and the literal placed in vlMovimento by
    ''' funCarregaGrid when only one origin exists; it stays 0 if never set.
    ''' </summary>
    Private glfvlPagamento As Decimal
    Private glfVlRetencao As Decimal
    ''' <summary>
    ''' "PN" or "EO" allows a confirmed mismatch in funValidaGravacaoRetencao. Any other value,
    ''' including the empty default, requires the total to match exactly.
    ''' </summary>
    Private glfTipoOpcao As String = ""

    ''' <summary>
    ''' Exposes the grid's row container so callers can walk the loaded retentions, including hidden
    ''' key columns and the vlMovimento amounts.
    ''' </summary>
    Public ReadOnly Property DadosRetencao As clsContainer
        Get
            Return glfGridDataRetencao.Dados
        End Get
    End Property

    Public WriteOnly Property DataMovimento() As Date
        Set(ByVal value As Date)
            glfdtMovimento = value
        End Set
    End Property

    Public WriteOnly Property TipoOpcao() As String
        Set(ByVal value As String)
            glfTipoOpcao = value
        End Set
    End Property
    Public WriteOnly Property valorPagamento() As Decimal
        Set(ByVal value As Decimal)
            glfvlPagamento = value
        End Set
    End Property
    Public WriteOnly Property ValorRetencao() As Decimal
        Set(ByVal value As Decimal)
            glfVlRetencao = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the given grid, rebuilds the column layout and empties the rows; it must run before
    ''' loading or validating.
    ''' </summary>
    Public Sub InicializaVariaveis(parGridRetencoes As SUGrid)
        ' Recreates the holder when FinalizaGrid has released it, so this call can follow
        ' FinalizaGrid.
        If glfGridDataRetencao Is Nothing Then
            glfGridDataRetencao = New clsGridData
        End If
        glfGridDataRetencao.Grid = parGridRetencoes
        ' Columns are defined before subLimpaComponentes refreshes the grid, so the refresh runs
        ' against the new layout.
        subInicializaGrid()

        Call subLimpaComponentes()
    End Sub
    Public Sub subLimpaComponentes()
        ' Resets to the OLE Automation base date, the zero point of the date serial.
        glfdtMovimento = #12/30/1899#
        glfGridDataRetencao.Dados.DeleteAll()
        glfGridDataRetencao.Atualiza()
    End Sub

    ''' <summary>
    ''' Detaches the grid and drops the holder. Until InicializaVariaveis runs again, calls that use
    ''' the holder without a check will fail on Nothing.
    ''' </summary>
    Public Sub FinalizaGrid()
        If glfGridDataRetencao IsNot Nothing Then
            ' The grid reference is cleared on the holder before the holder itself is released.
            glfGridDataRetencao.Grid = Nothing
            glfGridDataRetencao = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Builds the 17-column layout. The column names match the aliases returned by funCarregaGrid's
    ''' SELECT.
    ''' </summary>
    Private Sub subInicializaGrid()
        ' Removes any earlier column definitions so repeated initialisation does not stack
        ' duplicate columns.
        glfGridDataRetencao.Dados.DeleteFields()
        glfGridDataRetencao.AdicionaColuna("cdRetencao", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("dsRetencao", enuGridColumnType.TYPE_STRING)
        glfGridDataRetencao.AdicionaColuna("cdUnidadeGestoraOrigem", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("nrEmpenhoOrigem", enuGridColumnType.TYPE_STRING)
        glfGridDataRetencao.AdicionaColuna("dtAnoEmissaoOrigem", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("idEmpenhoOrigem", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("nrEmpenho", enuGridColumnType.TYPE_STRING)
        glfGridDataRetencao.AdicionaColuna("cdContaContabil", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("cdUnidadeGestora", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("cdFonteRecurso", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("dsFonte", enuGridColumnType.TYPE_STRING)
        glfGridDataRetencao.AdicionaColuna("Tipo", enuGridColumnType.TYPE_STRING)
        glfGridDataRetencao.AdicionaColuna("vlOriginal", enuGridColumnType.TYPE_CURRENCY)
        glfGridDataRetencao.AdicionaColuna("vlSaldo", enuGridColumnType.TYPE_CURRENCY)
        glfGridDataRetencao.AdicionaColuna("vlMovimento", enuGridColumnType.TYPE_CURRENCY)
        glfGridDataRetencao.AdicionaColuna("cdAplicacao", enuGridColumnType.TYPE_NUMBER)
        glfGridDataRetencao.AdicionaColuna("nrSequenciaControleRetencao", enuGridColumnType.TYPE_NUMBER)


        ' Only the visible columns get a size, title and alignment; the key columns are simply
        ' hidden further down.
        glfGridDataRetencao.ColunaPorNome("cdRetencao").Tamanho = 10
        glfGridDataRetencao.ColunaPorNome("cdRetencao").Titulo = "Retenção"
        glfGridDataRetencao.ColunaPorNome("cdRetencao").Editavel = False
        glfGridDataRetencao.ColunaPorNome("cdRetencao").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_CENTER
        glfGridDataRetencao.ColunaPorNome("cdRetencao").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_CENTER

        glfGridDataRetencao.ColunaPorNome("dsRetencao").Tamanho = 25
        glfGridDataRetencao.ColunaPorNome("dsRetencao").Titulo = "Descrição Retenção"
        glfGridDataRetencao.ColunaPorNome("dsRetencao").Editavel = False
        glfGridDataRetencao.ColunaPorNome("dsRetencao").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_LEFT
        glfGridDataRetencao.ColunaPorNome("dsRetencao").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_LEFT

        glfGridDataRetencao.ColunaPorNome("cdFonteRecurso").Tamanho = 6
        glfGridDataRetencao.ColunaPorNome("cdFonteRecurso").Titulo = "FR"
        glfGridDataRetencao.ColunaPorNome("cdFonteRecurso").Editavel = False
        glfGridDataRetencao.ColunaPorNome("cdFonteRecurso").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_CENTER
        glfGridDataRetencao.ColunaPorNome("cdFonteRecurso").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_CENTER

        glfGridDataRetencao.ColunaPorNome("dsFonte").Tamanho = 25
        glfGridDataRetencao.ColunaPorNome("dsFonte").Titulo = "Descrição FR"
        glfGridDataRetencao.ColunaPorNome("dsFonte").Editavel = False
        glfGridDataRetencao.ColunaPorNome("dsFonte").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_LEFT
        glfGridDataRetencao.ColunaPorNome("dsFonte").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_LEFT

        glfGridDataRetencao.ColunaPorNome("Tipo").Tamanho = 6
        glfGridDataRetencao.ColunaPorNome("Tipo").Titulo = "Tipo"
        glfGridDataRetencao.ColunaPorNome("Tipo").Editavel = False
        glfGridDataRetencao.ColunaPorNome("Tipo").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_LEFT
        glfGridDataRetencao.ColunaPorNome("Tipo").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_LEFT

        If Year(VariaveisGlobais.glbDtMovimento) >= 2014 Then
            glfGridDataRetencao.ColunaPorNome("nrEmpenhoOrigem").Tamanho = 8
            glfGridDataRetencao.ColunaPorNome("nrEmpenhoOrigem").Titulo = "Empenho"
            glfGridDataRetencao.ColunaPorNome("nrEmpenhoOrigem").Editavel = False
            glfGridDataRetencao.ColunaPorNome("nrEmpenhoOrigem").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_LEFT
            glfGridDataRetencao.ColunaPorNome("nrEmpenhoOrigem").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_LEFT
        End If

        glfGridDataRetencao.ColunaPorNome("vlOriginal").Tamanho = 15
        glfGridDataRetencao.ColunaPorNome("vlOriginal").Titulo = "Valor Original"
        glfGridDataRetencao.ColunaPorNome("vlOriginal").Editavel = False
        glfGridDataRetencao.ColunaPorNome("vlOriginal").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_CENTER
        glfGridDataRetencao.ColunaPorNome("vlOriginal").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_CENTER

        glfGridDataRetencao.ColunaPorNome("vlSaldo").Tamanho = 15
        glfGridDataRetencao.ColunaPorNome("vlSaldo").Titulo = "Saldo"
        glfGridDataRetencao.ColunaPorNome("vlSaldo").Editavel = False
        glfGridDataRetencao.ColunaPorNome("vlSaldo").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_CENTER
        glfGridDataRetencao.ColunaPorNome("vlSaldo").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_CENTER

        glfGridDataRetencao.ColunaPorNome("vlMovimento").Tamanho = 15
        glfGridDataRetencao.ColunaPorNome("vlMovimento").Titulo = "Valor a Movimentar"
        ' vlMovimento is the only editable column, so it is the only value a user can change.
        glfGridDataRetencao.ColunaPorNome("vlMovimento").Editavel = True
        glfGridDataRetencao.ColunaPorNome("vlMovimento").Obrigatorio = False
        ' Gives this object to the column as its cell validator; subValidateCellVlMovimento is the
        ' matching check defined here.
        glfGridDataRetencao.ColunaPorNome("vlMovimento").subValidateCell = Me
        glfGridDataRetencao.ColunaPorNome("vlMovimento").AlinhamentoTitulo = SUGridAlignment.TYPE_ALIGN_CENTER
        glfGridDataRetencao.ColunaPorNome("vlMovimento").AlinhamentoConteudo = SUGridAlignment.TYPE_ALIGN_CENTER
        ' Keeps a zero amount from being left in the cell, so the row can have no movement.
        glfGridDataRetencao.ColunaPorNome("vlMovimento").SaiZerado = False

        ' Hidden columns still receive their values from the query, which carries each row's keys
        ' to callers of DadosRetencao.
        glfGridDataRetencao.ColunaPorNome("cdAplicacao").Visivel = False
        glfGridDataRetencao.ColunaPorNome("cdUnidadeGestora").Visivel = False
        glfGridDataRetencao.ColunaPorNome("cdContaContabil").Visivel = False
        glfGridDataRetencao.ColunaPorNome("nrSequenciaControleRetencao").Visivel = False
        glfGridDataRetencao.ColunaPorNome("nrEmpenho").Visivel = False
        glfGridDataRetencao.ColunaPorNome("nrEmpenhoOrigem").Visivel = (Year(VariaveisGlobais.glbDtMovimento) >= 2014)
        glfGridDataRetencao.ColunaPorNome("dtAnoEmissaoOrigem").Visivel = False
        glfGridDataRetencao.ColunaPorNome("cdUnidadeGestoraOrigem").Visivel = False
        glfGridDataRetencao.ColunaPorNome("idEmpenhoOrigem").Visivel = False

        ' Rows cannot be added or removed by the user; funCarregaGrid is the only source of rows.
        glfGridDataRetencao.PermiteExcluirRegistros = False
        glfGridDataRetencao.PermiteInserirRegistros = False
        glfGridDataRetencao.MontaGrid()
        glfGridDataRetencao.Grid.Enabled = True
    End Sub

    ''' <summary>
    ''' Accepts a typed amount only if it does not exceed the current row's vlSaldo. For example,
    ''' with a balance of 100, typing 100 passes and typing 150 is rejected.
    ''' </summary>
    Public Function subValidateCellVlMovimento(ByVal parValue As String) As Boolean
        If (CDec(parValue) > glfGridDataRetencao.Dados.FieldByName("vlSaldo").AsCurrency) Then
            supSMsgBox("Valor informado é maior que o valor do saldo da retenção.", vbExclamation Or vbOKOnly)
            ' Leaving without a Return yields the Boolean default, False, which rejects the cell.
            Exit Function
        End If
        Return True
    End Function


    ''' <summary>
    ''' Compares the sum of vlMovimento over all rows with glfvlPagamento. An equal sum returns True
    ''' at once; otherwise the outcome depends on glfTipoOpcao.
    ''' </summary>
    Public Function funValidaGravacaoRetencao() As Boolean
        If glfGridDataRetencao.Dados.FieldByName("vlMovimento").Sum <> glfvlPagamento Then
            ' For payment 500 and a total of 300: under "EO" or "PN" the user is asked to confirm,
            ' and a total of 0 is refused outright. Under any other option the mismatch is always
            ' refused.
            If glfTipoOpcao = "PN" Or glfTipoOpcao = "EO" Then
                If glfGridDataRetencao.Dados.FieldByName("vlMovimento").Sum = 0 Then
                    supSMsgBox("Informe o Valor a Movimentar.", vbExclamation Or vbOKOnly)
                    Exit Function
                Else
                    ' Answering Yes falls through to Return True, so the save proceeds with the
                    ' differing total.
                    If supFMsgBox("Valor informado é diferente do valor do movimento. Confirma?", vbQuestion Or vbYesNo) = vbNo Then
                        Exit Function
                    End If
                End If
            Else
                supSMsgBox("Valor informado é diferente do valor do movimento.", vbExclamation Or vbOKOnly)
                Exit Function
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads the retentions of one document, given as UG, optional emission year and number. Each
    ''' row gets its balance and a prefilled vlMovimento, and only rows with a positive balance are
    ''' kept. Returns False on a query failure, leaving the grid untouched, or when no row
    ''' qualifies.
    ''' </summary>
    Public Function funCarregaGrid(parCdUG As Integer,
                                   pardtAnoEmissao As Integer,
                                   parnrEmpenho As String,
                                   parTipo As String,
                                   Optional parIdDoctoPagto As Integer = 0, Optional parNrDoctoPagto As Integer = 0, Optional parContaContabilPagto As Integer = 0, Optional parnrSequenciaPagto As Integer = 0) As Boolean
        Dim lvContainer As New clsContainer
        Dim lvsql As String = ""
        Dim lvOrigem As Boolean
        Dim rs_Aux As DAORecordset
        Dim lvSE As Boolean = False
        Dim sSelectOrigem As String = ""
        Dim sSelect1 As String = ""
        Dim sSelect2 As String = ""
        'indica se LP da retenção esta sendo estornado(3 - pagamento)
        If parIdDoctoPagto = 1 Then
            ' Consulted only when parIdDoctoPagto is 1. A parameter value of 3 sets lvSE, which
            ' changes the entry type summed for "P" and drops the type-1 subtraction for "P" and
            ' "EO".
            lvsql = "SELECT idPagtoEmpenho FROM ParametrosTesouraria"
            ' A failed query returns False before the grid is touched.
            If Not supConsultaSQL(lvsql, False, glbDatabaseMvtoODBC, rs_Aux) Then
                Return False
            End If
            If Not rs_Aux.EOF Then
                If rs_Aux.Item("idPagtoEmpenho").Value = 3 Then
                    lvSE = True
                End If
            End If
            rs_Aux.Close()
        End If
        'verifica se ha mais de uma origem para trazer o valor no vlMovimento
        lvOrigem = False
        ' Counts the document's type-3 control entries so a single-origin document can be
        ' prefilled with the payment value.
        If (parTipo = "EO" OrElse parTipo = "PN") Then
            lvsql = "SELECT COUNT(*) as nrOrigens "
            lvsql += "  FROM ControleRetencao"
            lvsql += " WHERE nrDocumentoExtra = " & funSQLAjustaString(parnrEmpenho)
            lvsql += "   AND cdUnidadeGestoraDoctoExtra = " & parCdUG
            ' A year of 0 or less means no year filter, so entries from every emission year are
            ' counted.
            If pardtAnoEmissao > 0 Then
                lvsql += " AND dtAnoEmissaoDoctoExtra = " & pardtAnoEmissao
            End If
            lvsql += "   AND idTipo = 3"
            If Not supConsultaSQL(lvsql, False, glbDatabaseMvtoODBC, rs_Aux) Then
                Return False
            End If
            If Not rs_Aux.EOF Then
                ' Only exactly one origin sets lvOrigem; zero or several leave each row prefilled
                ' with its own balance instead.
                If rs_Aux.Item("nrOrigens").Value = 1 Then
                    lvOrigem = True
                End If
            End If
            rs_Aux.Close()
        End If

        ' These aliases feed the hidden origin columns. sSelect2 adds the same origin columns to
        ' GROUP BY, so each origin entry becomes its own row.
        sSelectOrigem = "cRet.cdUnidadeGestora as cdUnidadeGestoraOrigem, CRet.nrEmpenho as nrEmpenhoOrigem, CRet.dtAnoEmissao as dtAnoEmissaoOrigem, CRet.idEmpenho as idEmpenhoOrigem, CRet.nrLancamento as nrSequenciaControleRetencao, "
        sSelect2 = " CRet.nrEmpenho, CRet.dtAnoEmissao, CRet.nrLancamento,"

        lvsql = "Select " & sSelectOrigem & " CRet.cdFonteRecurso, QFR.dsFonteRecurso as dsFonte, cRet.cdAplicacao, cRet.cdUnidadeGestoraDoctoExtra as cdUnidadeGestora,cRet.cdRetencao,cRet.cdContaContabil, PPARet.dsRetencao, cRet.nrDocumentoExtra nrEmpenho, "
        ' Sums vlRetencao over the group's type-3 rows, treating NULL as 0.
        lvsql += "    coalesce(SUM(Case when cret.idTipo = 3 then coalesce(vlRetencao,0) end),0) vlOriginal, "
        ' idEmpenho 2 gives 'Extra'. idEmpenho 1 gives 'Restos' when the emission year is before
        ' the movement year (for example 2014 in 2015), and 'Orç' otherwise; any other value gives
        ' a blank.
        lvsql += " IIF(idEmpenho = 2, 'Extra', IIF(idEmpenho = 1, IIF(CRet.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento) & ", 'Restos', 'Orç'), ' ')) Tipo, "
        'calculo do saldo de retenção
        sSelect1 = ""
        ' The balance starts from a base that depends on parTipo. "E" has no base and yields
        ' type-1 minus type-2. "P" uses a type-3 or type-1 sum. Any other type uses the CASE
        ' below.
        If parTipo <> "E" Then 'diferente de Estorno   de PG/PN
            If parTipo <> "P" Then   'diferente de Pagamento  de EO/PN
                ' The base is the type-3 movement sum with idDoctoPagto 0 when that sum is
                ' nonzero, and the group's total vlRetencao otherwise.
                sSelect1 += " (CASE"
                sSelect1 += "       WHEN COALESCE((SELECT Sum (vlmovimento)"
                sSelect1 += "                      FROM   retencaofontedocextra rfde"
                sSelect1 += "                      Where cret.nrLancamento = rfde.nrsequenciacontroleretencao"
                sSelect1 += "                             AND cret.cdunidadegestoradoctoextra = rfde.cdunidadegestora"
                sSelect1 += "                             AND cret.nrDocumentoExtra = rfde.nrEmpenho"
                sSelect1 += "                             AND rfde.idtipolancamento = 3"
                sSelect1 += "                             AND rfde.idDoctoPagto = 0),"
                sSelect1 += "                     0) = 0 THEN Sum(vlretencao)"
                sSelect1 += "       ELSE (SELECT Sum (vlmovimento)"
                sSelect1 += "             FROM   retencaofontedocextra rfde"
                sSelect1 += "             Where cret.nrLancamento = rfde.nrsequenciacontroleretencao"
                sSelect1 += "                    AND cret.cdunidadegestoradoctoextra = rfde.cdunidadegestora"
                sSelect1 += "                    AND cret.nrDocumentoExtra = rfde.nrEmpenho"
                sSelect1 += "                    AND rfde.idtipolancamento = 3"
                sSelect1 += "                             AND rfde.idDoctoPagto = 0)"
                sSelect1 += "     END -"
            Else
                ' For "P", the base is the sum of type-3 entries for this control entry, or type-1
                ' entries when lvSE is set. It can be narrowed to one payment document.
                sSelect1 += "       (COALESCE((SELECT Sum (vlmovimento)"
                sSelect1 += "                      FROM   retencaofontedocextra rfde"
                sSelect1 += "                      Where cret.nrLancamento = rfde.nrsequenciacontroleretencao"
                sSelect1 += "                             AND cret.cdunidadegestoradoctoextra = rfde.cdunidadegestora"
                sSelect1 += "                             AND cret.nrDocumentoExtra = rfde.nrEmpenho"
                sSelect1 += "                             AND rfde.idtipolancamento = " & If(lvSE, 1, 3)
                ' The document filter is triggered by parNrDoctoPagto alone, but it also compares
                ' parIdDoctoPagto and parContaContabilPagto.
                If parNrDoctoPagto > 0 Then
                    sSelect1 += "                   AND rfde.idDoctoPagto = " & parIdDoctoPagto
                    sSelect1 += "                   AND rfde.nrDoctoPagto = " & parNrDoctoPagto
                    sSelect1 += "                   AND rfde.cdContaContabilDoctoPagto = " & parContaContabilPagto
                End If
                sSelect1 += "                             AND rfde.nrSequenciaControleRetencao = cret.nrlancamento),0) - "
            End If
        End If
        ' The type-1 subtraction is left out only when lvSE is set and parTipo is neither "E" nor
        ' "PN".
        If lvSE = False OrElse parTipo = "E" OrElse parTipo = "PN" Then
            sSelect1 += " (COALESCE((SELECT SUM(vlMovimento) "
            sSelect1 += "              FROM RetencaoFonteDocExtra RFDE "
            sSelect1 += "             WHERE RFDE.cdunidadegestora = CRET.cdUnidadeGestoraDoctoExtra "
            sSelect1 += "               AND RFDE.nrSequenciaControleRetencao = CRET.nrLancamento "
            sSelect1 += "              AND CRET.nrDocumentoExtra = RFDE.nrEmpenho"
            sSelect1 += "               AND RFDE.idTipoLancamento = 1 "
            If parNrDoctoPagto > 0 Then
                sSelect1 += "            AND RFDE.idDoctoPagto = " & parIdDoctoPagto
                sSelect1 += "            AND RFDE.nrDoctoPagto = " & parNrDoctoPagto
                sSelect1 += "            AND RFDE.cdContaContabilDoctoPagto = " & parContaContabilPagto
            End If
            ' Type-1 rows with a positive sequence always count. A zero-sequence row counts only
            ' when no positive-sequence type-1 row exists for the same UG and control entry, and
            ' for the same payment document when one is filtered.
            sSelect1 += "               AND (RFDE.nrSequencia > 0 "
            sSelect1 += "                     OR (RFDE.nrSequencia = 0 "
            sSelect1 += "                         AND NOT EXISTS (SELECT TOP 1 1 "
            sSelect1 += "                                           FROM RetencaoFonteDocExtra PAG "
            sSelect1 += "                                          WHERE PAG.idTipoLancamento = 1 "
            sSelect1 += "                                            AND PAG.nrSequencia > 0 "
            sSelect1 += "                                            AND PAG.cdUnidadeGestora = RFDE.cdUnidadeGestora "
            sSelect1 += "                                            AND PAG.nrSequenciaControleRetencao = RFDE.nrSequenciaControleRetencao "
            If parNrDoctoPagto > 0 Then
                sSelect1 += "                                         AND PAG.idDoctoPagto = rfde.idDoctoPagto"
                sSelect1 += "                                         AND PAG.nrDoctoPagto = rfde.nrDoctoPagto"
                sSelect1 += "                                         AND PAG.cdContaContabilDoctoPagto = rfde.cdContaContabilDoctoPagto"
            End If
            sSelect1 += "                   ))) "
            ' When reversing a specific payment, both the type-1 and type-2 sums are limited to
            ' entries whose nrSequencia or nrSequenciaSistema equals parnrSequenciaPagto.
            If parTipo = "E" AndAlso parnrSequenciaPagto > 0 Then
                sSelect1 += "            AND (rfde.nrSequencia = " & parnrSequenciaPagto & " OR rfde.nrSequenciaSistema = " & parnrSequenciaPagto & ")"
            End If
            sSelect1 += "           ), 0) - "
        End If
        ' The type-2 sum is always subtracted. Because it sits inside the bracket after the type-1
        ' term, it adds back to base-based balances: base − (type1 − type2).
        sSelect1 += " COALESCE((SELECT SUM(vlMovimento)"
        sSelect1 += "             FROM retencaofontedocextra rfde"
        sSelect1 += "            WHERE cret.nrLancamento = rfde.nrsequenciacontroleretencao"
        sSelect1 += "              AND cret.cdunidadegestoradoctoextra = rfde.cdunidadegestora"
        sSelect1 += "              AND cret.nrDocumentoExtra = rfde.nrEmpenho"
        sSelect1 += "              AND rfde.idtipolancamento = 2"
        If parNrDoctoPagto > 0 Then
            sSelect1 += "           AND rfde.idDoctoPagto = " & parIdDoctoPagto
            sSelect1 += "           AND rfde.nrDoctoPagto = " & parNrDoctoPagto
            sSelect1 += "           AND rfde.cdContaContabilDoctoPagto = " & parContaContabilPagto
        End If
        If parTipo = "E" AndAlso parnrSequenciaPagto > 0 Then
            sSelect1 += "           AND (rfde.nrSequencia = " & parnrSequenciaPagto & " OR rfde.nrSequenciaSistema = " & parnrSequenciaPagto & ")"
        End If
        sSelect1 += "              AND cret.nrDocumentoExtra = rfde.nrEmpenho"
        sSelect1 += "              AND rfde.nrSequenciaControleRetencao = cret.nrlancamento), 0)"
        ' These closing brackets mirror the openings added under the same conditions, keeping the
        ' expression balanced in every branch.
        If parTipo <> "E" Then 'fechando o select1 Estorno de PG/PN
            sSelect1 += " )"
        End If
        If lvSE = False OrElse parTipo = "E" OrElse parTipo = "PN" Then
            sSelect1 += " )"
        End If
        ' For example, "P" without lvSE with type-3 = 1000, type-1 = 600 and type-2 = 100 gives
        ' (1000 − (600 − 100)) = 500.
        lvsql += sSelect1 & " AS vlSaldo, "

        ' With a single origin, vlMovimento is the payment value itself. In every other case it
        ' repeats the balance expression, so the full balance is proposed.
        If parTipo = "EO" OrElse parTipo = "PN" Then
            If lvOrigem Then
                lvsql += funSQLAjustaString(glfvlPagamento) & " AS vlMovimento "
            Else
                lvsql += sSelect1 & " AS vlMovimento "
            End If
        Else
            lvsql += sSelect1 & " AS vlMovimento "
        End If
        lvsql += " From ControleRetencao CRet "
        lvsql += " Left join QueryFonteRecurso QFR "
        lvsql += " ON QFR.cdFonteRecurso = cRet.cdFonteRecurso "
        lvsql += " Left join DataView_PPARetencao PPARet "
        ' Retention descriptions are matched through a function in the database named by
        ' glbPrefixoPPA, evaluated for glbExercicio.
        lvsql += "           ON PPARet.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(cRet.cdUnidadeGestora," & glbExercicio & " ) "
        lvsql += "          AND cRet.cdRetencao = PPARet.cdRetencao "
        lvsql += " Where CRet.nrDocumentoExtra =  " & funSQLAjustaString(parnrEmpenho)
        lvsql += " and CRet.cdUnidadeGestoraDoctoExtra = " & parCdUG
        If pardtAnoEmissao > 0 Then
            lvsql += " and CRet.dtAnoEmissaoDoctoExtra = " & pardtAnoEmissao
        End If
        lvsql += " and CRet.idTipo = 3 "
        ' The balance expression mixes aggregates with correlated subqueries on grouped columns,
        ' so every column those subqueries reference appears here.
        lvsql += " Group By " & sSelect2 & " CRet.cdFonteRecurso,idEmpenho,cret.idTipo,CRet.dtAnoEmissao, "
        lvsql += "          qfr.dsFonteRecurso, cret.cdAplicacao,cRet.cdUnidadeGestora, cret.dtAnoEmissaoDoctoExtra, cret.cdUnidadeGestoraDoctoExtra, "
        lvsql += "          cRet.cdRetencao,cRet.cdContaContabil,PPARet.dsRetencao,cret.nrdocumentoextra "
        ' Repeats the balance expression so rows whose balance is zero or negative are not
        ' returned.
        lvsql += " HAVING "
        lvsql += sSelect1
        lvsql += " > 0 "

        CarregaSQL_Mvto(lvsql, lvContainer)

        ' Replaces, rather than appends to, any rows from a previous load, then moves to the first
        ' row and refreshes the grid.
        glfGridDataRetencao.Dados.DeleteAll()
        glfGridDataRetencao.Dados.LoadFromContainer(lvContainer)
        glfGridDataRetencao.Dados.MoveFirst()
        glfGridDataRetencao.Atualiza()

        ' EOF right after MoveFirst means the query returned no rows.
        If glfGridDataRetencao.Dados.EOF Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
