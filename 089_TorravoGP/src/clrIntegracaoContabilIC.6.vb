' Supports the accounting-integration step of a form controller derived from SUControlador,
' building every SQL statement as text and running it through supCreateRecordset against the
' company database globals. Lookups read either a work table named by glfNomeTabela or
' ICMovimentoArquivo, matching rows by lotação, verba and '@'-separated fields inside dsConta.
' glfNomeTabela must hold a table name before the type-4 lookup runs. The two ICMovimentoAjuste…
' tables are created or emptied before use. The type-1 routine then shifts an amount onto one
' ICMovimentoArquivo row.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports SULibrary


Partial Public Class clrIntegracaoContabilIC
        Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Instance of Seleciona created with the controller.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Name of the work table read by funRetornaRegistroTipo4DespesaRemovida, used both as the
    ''' outer table and in its correlated subquery; it starts empty.
    ''' </summary>
    Private glfNomeTabela As String = ""
    Private glfMsgCriticas As String = ""


    ''' <summary>
    ''' One movement row held in memory; funRetornaRegistroTipo4DespesaRemovida reads its cdLotacao,
    ''' cdverba and dsConta, and the '@'-separated parts of dsConta are matched against stored rows.
    ''' </summary>
    Friend Structure TypMovimentoContabilidade
        Dim cdLotacao As String
        Dim nmLotacao As String
        Dim cdVerbaRetencao As Short
        Dim cdCategoriaEconomica As String
        Dim cdCategoriaRetencao As String
        Dim dsEvento As String
        Dim cdFilial As Short
        Dim cdTipoDespesa As String
        Dim dsTipoDespesa As String
        Dim dtLancamento As String
        Dim idLancamento As Short
        Dim tpNatureza As String
        Dim vlLotacao As Double
        Dim dsVariavel As String
        Dim dsConta As String
        Dim dsContaContabil As String
        Dim tpRegistro As String
        Dim cdLocalContabil As Double
        Dim nrSequenciaIndicadorContabil As Short
        Dim cdTipoDespesaRetencao As Short
        Dim cdverba As Short
        Dim dsVerba As String
    End Structure

#Region "Controles"

    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents optProvisao As SUControls.ISUOptionButton
    Public WithEvents pnlCriticas As SUControls.SUSSPanel

#End Region

    ''' <summary>
    ''' Passes the owning form straight to SUControlador.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Any calculation type other than 9 clears and locks chkFechaMes. For type 9 the box is only
    ''' enabled when the call does not come from generation, and its checked state is kept. Example:
    ''' partpCalculo = 3 gives Value 0 and Enabled False; partpCalculo = 9 with parOrigemGera True
    ''' changes nothing.
    ''' </summary>
    Private Sub subHabilitaFecharoMes(partpCalculo As Short, Optional parOrigemGera As Boolean = False)

        If partpCalculo <> 9 Then
            Me.chkFechaMes.Value = 0
            Me.chkFechaMes.Enabled = False
        Else
            If (Not parOrigemGera) Then
                Me.chkFechaMes.Enabled = True
            End If
        End If

    End Sub

    Private Function funRetornaRegistroTipo4DespesaRemovida(parlocIndice As Short) As Boolean
        Dim stTabela As String

        funRetornaRegistroTipo4DespesaRemovida = False

        ' inTemRetencao is -1 when some row of the same table has the same lotação and a
        ' cdVerbaRetencao equal to this row's cdVerba, otherwise 0 through Coalesce.
        stTabela = "Select O.*, Coalesce((Select TOP 1 -1 FROM " & Me.glfNomeTabela & " C WHERE O.cdLotacao = C.cdLotacao AND C.cdVerbaRetencao = O.cdVerba),0) As inTemRetencao"


        stTabela = stTabela & "  FROM " & Me.glfNomeTabela & " O"


        ' Expense types 1 and 2 are left out, so only other expense types can count.
        stTabela = stTabela & " WHERE O.cdTipoDespesa not in ('1', '2')"

        stTabela = stTabela & " and cdverbaretencao = " & locMovimentoContabilidade(parlocIndice).cdverba

        ' Single quotes are doubled so a lotação code containing an apostrophe stays inside the
        ' SQL literal.
        stTabela = stTabela & " and cdLotacao = '" & Replace(locMovimentoContabilidade(parlocIndice).cdLotacao, "'", "''") & "'"
        ' Fields 4 and 5 (zero-based) of the in-memory dsConta are placed into a LIKE pattern. The
        ' pattern matches only dsConta values that start with a space followed by @0@0@ and
        ' contain those two fields between '@' marks. For example, if fields 4 and 5 are 15 and
        ' 300, the filter is ' @0@0@%@15@300@%'. dsConta needs at least six '@' fields, or Split6
        ' indexing throws.
        stTabela = stTabela & " and dsConta like ' @0@0@%@" & Replace(VBLibrary.VB6Methods.Split6(locMovimentoContabilidade(parlocIndice).dsConta, "@", -1, CompareMethod.Binary)(4), "'", "''") & "@" & Replace(VBLibrary.VB6Methods.Split6(locMovimentoContabilidade(parlocIndice).dsConta, "@", -1, CompareMethod.Binary)(5), "'", "''") & "@%'"

        ' The result is read from glbSnapShot, because no recordset variable is passed here. The
        ' function is True only when the query succeeds and returns at least one row.
        If supCreateRecordset(stTabela, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrão, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                funRetornaRegistroTipo4DespesaRemovida = True
            End If
        End If


    End Function


    Private Sub CriaTabela_ICMovimentoAjusteNegativoTipoDespesa4()
        Try
            ' When AuditaBaseDados_AuditaDB returns False the table is created empty. Otherwise
            ' all its rows are deleted, so leftovers from an earlier run are cleared.
            If Not AuditaBaseDados_AuditaDB("GP", "ICMovimentoAjusteNegativoTipoDespesa4", "", "", 0) Then

                supCreateRecordset("CREATE TABLE ICMovimentoAjusteNegativoTipoDespesa4 (" + _
                                   " cdMatricula INT NOT NULL," + _
                                   " sqContrato smallint NOT NULL," + _
                                   " tpCalculo  smallint NOT NULL," + _
                                   " sqHabilitacao  smallint NOT NULL," + _
                                   " cdContaContabil INT NOT NULL," + _
                                   " cdDespesa   INT NOT NULL," + _
                                   " cdFornecedor INT NOT NULL," + _
                                   " cdLocalContabil INT NOT NULL," + _
                                   " vlNegativo float NULL," + _
                                   " cdContaContabilAjuste  INT NOT NULL," + _
                                   " cdLotacaoAjuste varchar(200) NULL," + _
                                   " cdVerbaAjuste  SMALLINT NOT NULL," + _
                                   " cdVerbaRetencaoAjuste  SMALLINT NOT NULL," + _
                                   " cdCategoriaEconomicaAjuste varchar(200) NULL," + _
                                   " cdCategoriaRetencaoAjuste varchar(200) NULL," + _
                                   " cdTipoDespesaAjuste  SMALLINT NOT NULL," + _
                                   " cdTipoDespesaRetencaoAjuste  SMALLINT NOT NULL," + _
                                   " dtLancamentoAjuste datetime NOT NULL," + _
                                   " idLancamentoAjuste varchar(1) NOT NULL," + _
                                   " tpNaturezaAjuste varchar(1) NOT NULL," + _
                                   " dsContaAjuste varchar(200) NULL" + _
                              ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)
            Else
                supCreateRecordset("DELETE FROM ICMovimentoAjusteNegativoTipoDespesa4 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)
            End If
        Catch ex As Exception
            ' Errors go to supTrataErro and are not rethrown, so the caller continues even if the
            ' create or delete fails.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub CriaTabela_ICMovimentoAjusteFornecedorTipoDespesa4()
        Try
            ' Same create-or-empty pattern and column layout as the negative-adjustment table. The
            ' …Ajuste columns mirror the movement fields, alongside the matrícula, contract,
            ' calculation and supplier keys.
            If Not AuditaBaseDados_AuditaDB("GP", "ICMovimentoAjusteFornecedorTipoDespesa4", "", "", 0) Then

                supCreateRecordset("CREATE TABLE ICMovimentoAjusteFornecedorTipoDespesa4 (" + _
                                   " cdMatricula INT NOT NULL," + _
                                   " sqContrato smallint NOT NULL," + _
                                   " tpCalculo  smallint NOT NULL," + _
                                   " sqHabilitacao  smallint NOT NULL," + _
                                   " cdContaContabil INT NOT NULL," + _
                                   " cdDespesa   INT NOT NULL," + _
                                   " cdFornecedor INT NOT NULL," + _
                                   " cdLocalContabil INT NOT NULL," + _
                                   " vlNegativo float NULL," + _
                                   " cdContaContabilAjuste  INT NOT NULL," + _
                                   " cdLotacaoAjuste varchar(200) NULL," + _
                                   " cdVerbaAjuste  SMALLINT NOT NULL," + _
                                   " cdVerbaRetencaoAjuste  SMALLINT NOT NULL," + _
                                   " cdCategoriaEconomicaAjuste varchar(200) NULL," + _
                                   " cdCategoriaRetencaoAjuste varchar(200) NULL," + _
                                   " cdTipoDespesaAjuste  SMALLINT NOT NULL," + _
                                   " cdTipoDespesaRetencaoAjuste  SMALLINT NOT NULL," + _
                                   " dtLancamentoAjuste datetime NOT NULL," + _
                                   " idLancamentoAjuste varchar(1) NOT NULL," + _
                                   " tpNaturezaAjuste varchar(1) NOT NULL," + _
                                   " dsContaAjuste varchar(200) NULL" + _
                              ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)
            Else
                supCreateRecordset("DELETE FROM ICMovimentoAjusteFornecedorTipoDespesa4 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma)
            End If
        Catch ex As Exception
            ' Failures are handed to supTrataErro and swallowed, as in the other table routine.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the total vlLotacao already retained against a verba for one lotação. SUM is wrapped
    ''' in COALESCE, so no matching rows gives 0 rather than a null, and a failed query also leaves
    ''' 0.
    ''' </summary>
    Private Function funBuscaValorRetidoContraEstaVerba(parnmTabela As String, parcdLotacao As String, parcdVerba As Short, Optional parcdCategoriaEconomica As String = "") As Decimal
        Dim locRs As VBLibrary.DAORecordset
        Dim strSQL As String

        funBuscaValorRetidoContraEstaVerba = 0

        strSQL = "SELECT  COALESCE(sum(VLLOTACAO),0) AS TOTAL FROM  " & parnmTabela

        strSQL = strSQL & "  Where cdLotacao = '" & Replace(parcdLotacao, "'", "''") & "'"

        ' A blank or whitespace-only category skips the filter, summing across every retention
        ' category. When given, the value is compared with cdCategoriaRetencao.
        If Trim(parcdCategoriaEconomica) <> "" Then
            strSQL = strSQL & " AND cdCategoriaRetencao = '" & Replace(parcdCategoriaEconomica, "'", "''") & "'"
        End If

        strSQL = strSQL & " AND cdVerbaRetencao = " & parcdVerba

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrão, glbPlataforma, locRs) = True Then
            If Not locRs.EOF Then
                ' The total is converted with CDec, so the Decimal result keeps the summed value.
                funBuscaValorRetidoContraEstaVerba = CDec(locRs("total").Value)
            End If
        End If

    End Function


#Region "RegistroTipo1 - Ajuste na Despesa Para todas as Despesas do Mesmo Fornecedor"
    ' esta função é para Calcular o Registro Tipo1 e do tipo 4
    ' Se a lotação debitada no Tipo1 For Menor que o Registro TIpo 4, Deverá ser incluso uma Parcela 
    ' negativa pela diferença entre Cada um Diminuindo Do valor Da lotação Do Tipo 4 e negativa no TIpo1 pelo este Ajuste
    Private Function funAlimentaRegistroDespesaTipo1ValorNegativoMesmaDespesaTipo4(parContaContabil As Integer, parDespesa As Integer, parFornecedor As Integer, parUG As Short, parValorDebito As Decimal) As Boolean
        ' Finds the largest type-1 row for the expense and supplier, and adds parValorDebito to
        ' its vlLotacao when the row's UG matches parUG. Returns True only when that update call
        ' reports success.
        Dim locRs As VBLibrary.DAORecordset
        Dim strSQL As String
        Dim lngVlLotacao As Decimal

        funAlimentaRegistroDespesaTipo1ValorNegativoMesmaDespesaTipo4 = False


        strSQL = "SELECT TOP 1 * FROM ICMovimentoArquivo"
        strSQL = strSQL + "  Where "
        strSQL = strSQL + "  cdTipoDespesa = 1"
        ' The '@' on both sides keeps, for example, despesa 12 supplier 3 from matching inside
        ' @112@35@.
        strSQL = strSQL + "  AND dsConta like '%@" & parDespesa & "@" & parFornecedor & "@%' "
        strSQL = strSQL + "  AND vlLotacao >  " & supConverteNumeroFormatoAmericano(parValorDebito)
        strSQL = strSQL + "  ORDER BY VLLOTACAO DESC"

        ' A failed first query returns False without trying the fallback.
        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrão, glbPlataforma, locRs) = True Then
            ' If no row exceeds parValorDebito, the search falls back to the largest positive
            ' type-1 row for the same expense and supplier.
            If locRs.EOF Then
                strSQL = "SELECT TOP 1 * FROM ICMovimentoArquivo"
                strSQL = strSQL + "  Where "
                strSQL = strSQL + "  cdTipoDespesa = 1   "
                strSQL = strSQL + "  AND dsConta like '%@" & parDespesa & "@" & parFornecedor & "@%'  "
                strSQL = strSQL + "  AND vlLotacao > 0 "
                strSQL = strSQL + "  ORDER BY VLLOTACAO DESC"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrão, glbPlataforma, locRs) Then
                    Exit Function
                End If
            End If


            ' Both queries use TOP 1, so the loop sees at most one row. If its UG differs from
            ' parUG, the function ends with False.
            While Not locRs.EOF
                ' So deve Deduzir o dbRecordnegativo, quando a ug For a mesma 
                If VBLibrary.VB6Methods.Split6("@" & locRs("dsConta").Value, "@", -1, CompareMethod.Binary)(16) = CStr(parUG) Then
                    If locRs("vlLotacao").Value > 0 Then
                        lngVlLotacao = locRs("vlLotacao").Value
                    End If
                    ' The amount is added as given, so its sign decides the direction. For
                    ' example, parValorDebito = -120 on a row holding 500 leaves 380.
                    strSQL = "UPDATE ICMovimentoArquivo SET VLLOTACAO = VLLOTACAO + " & supConverteNumeroFormatoAmericano(parValorDebito)
                    ' The WHERE clause repeats every column of the row just read, including its
                    ' current vlLotacao, so only rows identical to it are updated.
                    strSQL = strSQL & " WHERE cdLocalContabil = " & locRs("cdLocalContabil").Value
                    strSQL = strSQL & " AND cdLotacao = """ & supDuplicaAspas(locRs("cdLotacao").Value) & """"
                    strSQL = strSQL & " AND cdVerba = " & locRs("cdverba").Value
                    strSQL = strSQL & " AND cdVerbaRetencao = " & locRs("cdVerbaRetencao").Value
                    strSQL = strSQL & " AND cdCategoriaEconomica = """ & supDuplicaAspas(locRs("cdCategoriaEconomica").Value) & """"
                    strSQL = strSQL & " AND cdCategoriaRetencao = """ & supDuplicaAspas(locRs("cdCategoriaRetencao").Value) & """"
                    strSQL = strSQL & " AND cdTipoDespesa = " & locRs("cdTipoDespesa").Value
                    strSQL = strSQL & " AND cdTipoDespesaRetencao = " & locRs("cdTipoDespesaRetencao").Value
                    ' The date is written as mm/dd/yyyy between # marks, and text values use
                    ' double quotes with supDuplicaAspas doubling embedded quotes.
                    strSQL = strSQL & " AND dtLancamento = #" & VBLibrary.VB6Methods.Format6(locRs("dtLancamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    strSQL = strSQL & " AND idLancamento = """ & supDuplicaAspas(locRs("idLancamento").Value) & """"
                    strSQL = strSQL & " AND tpNatureza = """ & supDuplicaAspas(locRs("tpNatureza").Value) & """"
                    strSQL = strSQL & " AND dsConta = """ & supDuplicaAspas(locRs("dsConta").Value) & """"
                    strSQL = strSQL & " AND vlLotacao = " & supConverteNumeroFormatoAmericano(locRs("vlLotacao").Value)

                    If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma) = True Then
                        funAlimentaRegistroDespesaTipo1ValorNegativoMesmaDespesaTipo4 = True
                    End If
                    ' Stops after the first row whose UG matches, whether or not the update
                    ' succeeded.
                    Exit Function

                End If
                locRs.MoveNext()
            End While
        End If

    End Function
#End Region


End Class
