' Builds and fills the temporary work table used by the patrimonial statement, and drops it when
' asked. Two insert routines copy transfer movements ('T') inside the glfDtInicio–glfDtFim range
' from Movimento and MovimentoComodato into the table named by glfNmTabelaTMP, one writing the
' value as a location exit and the other as a location entry. Each SQL statement is assembled in
' the shared glbSQL buffer and run through supCreateRecordset against glbDatabase/glbDataBaseODBC.
' The table must already exist with its 21 columns in the order the SELECT lists produce. A helper
' finds the deepest level of an accounting code that holds a nonzero segment.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Data.OleDb 'biblioteca para utilização do Jet OLE DB do ADO (evento Windows)
Imports System.Math
Imports SULibrary
Imports SULibrary.modSUSQL
Imports [AS].Comum

Partial Module modDemonstrativoPatrimonial
    'declaração de variaveis locais

    Public Sub subEliminaTabelaTmp(ByVal parNmTabela As String)

        ' Snapshot recordset used only to test whether the system catalog lists the table before a
        ' DROP is tried.
        Dim rsTabela As DAORecordset

        ' Looks up SysObjects for a user-table entry (xType = cfiTabela) whose name equals
        ' glfNmTabelaTMP; an empty result means there is nothing to drop.
        glbSQL = cfSQLSelect & cfSQLFrom & vbCrLf _
                 & cfSysObjects & cfSQLWhere & "SysObjects.xType = '" & cfiTabela & "' " & vbCrLf _
                 & cfAND & cfSysName & " = '" & glfNmTabelaTMP & "'"

        Try

            ' If the catalog query itself cannot be opened the routine leaves quietly, without a
            ' message and without trying the DROP.
            If Not supCreateRecordset(glbSQL, cfBasePadrao, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, rsTabela) Then
                Exit Sub
            End If

            ' EOF means no matching table, so the recordset is closed and the DROP is skipped;
            ' both branches close it before going on.
            If rsTabela.EOF Then
                rsTabela.Close()
                Exit Sub
            Else
                rsTabela.Close()
            End If

            ' DROP TABLE is built from parNmTabela and run as a plain statement, not as a query
            ' that returns rows.
            glbSQL = cfSQLDrop & cfSQLTable & parNmTabela

            ' A failed DROP is reported to the user only when supAmbienteDesktop is true;
            ' otherwise the failure passes silently.
            If Not supCreateRecordset(glbSQL, cfBasePadrao, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) AndAlso supAmbienteDesktop() Then
                supSMsgBox("Não foi possível excluir a tabela temporária " & parNmTabela & "!", cfMsgDefault + cfMsgError)
            End If
        Catch ex As Exception
            ' Any exception is handed to the shared error handler with VB.Err instead of being
            ' rethrown, so callers get no exception from this routine.
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds location-exit rows for transfers from both movement tables and returns True only when
    ''' both INSERT statements succeed; on the first failure it returns False and skips the rest.
    ''' </summary>
    Private Function FunInsereRegistrosSaidaLocalizacao() As Boolean
        Dim flUsaMovimentoComodato As Boolean = False

        ' INSERT INTO with no column list, so the 21 SELECT expressions fill the temp table by
        ' position; adding, removing or reordering one shifts every value after it.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT Movimento.CdItem"                            '1 CdItem
        glbSQL = glbSQL & ",0 as CdClasseReduzido"    '2 CdClasseReduzido
        glbSQL = glbSQL & ",CdLocalAnterior as CdLocalReduzido"            '3 CdLocalReduzido
        glbSQL = glbSQL & ",Movimento.DtMovimento"                        '4 DtMovimento
        glbSQL = glbSQL & ",0 as VlIngresso"                        '5 VlIngresso
        glbSQL = glbSQL & ",0 as VlBaixa"                            '6 VlBaixa
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao"                        '7 VlResultadoAvaliacao
        glbSQL = glbSQL & ",0 as VlDepreciacao"    '8 VlDepreciacao
        glbSQL = glbSQL & ",0 as VlItem"                        '9 VlItem
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao"   '10 VlEntradaClassificacao
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao"   '11 VlSaidaClassificacao
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao"    '12 VlEntradaLocalizacao
        ' The movement's VlAReavaliar is the only money value filled, placed in column 13 as an
        ' exit from location CdLocalAnterior; every other value column is 0.
        glbSQL = glbSQL & ",Movimento.VlAReavaliar as VlSaidaLocalizacao"    '13 VlSaidaLocalizacao
        glbSQL = glbSQL & ",0 as VLProcessoAquisicao"                        '14 VlProcessoAquisicao
        glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "                        '15 ChMovimentoClassificacao
        glbSQL = glbSQL & ",0 as TpOperacao"                        '16 TpOperacao
        ' cdUG is set to -1 and the type codes to 0 so that every row has all 21 columns filled.
        glbSQL = glbSQL & ",-1 as cdUG "                            '17
        glbSQL = glbSQL & ",0 as CdTpBaixa "                            '18
        glbSQL = glbSQL & ",0 as CdTpIngresso "                            '19
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "                            '20
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "                            '21
        glbSQL = glbSQL & " FROM Movimento "
        glbSQL = glbSQL & " INNER JOIN Item ON Movimento.CdItem = ITEM.cdItem"
        ' Only transfer movements ('T') dated inside the inclusive BETWEEN range of glfDtInicio
        ' and glfDtFim are taken.
        glbSQL = glbSQL & " WHERE Movimento.InTipoMovimento = 'T'"
        glbSQL = glbSQL & " AND Movimento.DtMovimento between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        ' Keeps a movement only if the item's latest accounting flag on or before the movement
        ' date is True. Example: rows for the item dated 5 Jan (Ch 3, True) and 1 Mar (Ch 7 True,
        ' Ch 9 False) with a transfer on 10 Mar pick date 1 Mar, then Ch 9, giving False, so the
        ' row is left out. If no flag row exists the subquery yields NULL and the movement is also
        ' left out.
        glbSQL = glbSQL & " AND (SELECT InContabil FROM MovimentoInContabil"
        glbSQL = glbSQL & "     WHERE MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil"
        glbSQL = glbSQL & "      WHERE MovimentoInContabil.CdItem = Movimento.cdItem "
        glbSQL = glbSQL & "     AND MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil"
        glbSQL = glbSQL & "       WHERE MovimentoInContabil.CdItem = Movimento.cdItem      "
        glbSQL = glbSQL & "             And MovimentoInContabil.DtMovimento <= Movimento.dtMovimento))       "
        ' The literal compared with InContabil is whatever CStr(True) produces, so the database
        ' must accept that text as a boolean value.
        glbSQL = glbSQL & "   ) = " & CStr(True)

        ' A failed statement exits with the function still False, and the loan-movement insert is
        ' never run.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
            Exit Function
        End If

        ' Second pass over MovimentoComodato, with the same 21-column layout and the same period
        ' and accounting filter, so loan transfers also reach the table.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT MovimentoComodato.CdItem"                            '1 CdItem
        glbSQL = glbSQL & ",0 as CdClasseReduzido"    '2 CdClasseReduzido
        glbSQL = glbSQL & ",CdLocalAtual as CdLocalReduzido"            '3 CdLocalReduzido
        glbSQL = glbSQL & ",MovimentoComodato.DtMovimento"                        '4 DtMovimento
        glbSQL = glbSQL & ",0 as VlIngresso"                        '5 VlIngresso
        glbSQL = glbSQL & ",0 as VlBaixa"                            '6 VlBaixa
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao"                        '7 VlResultadoAvaliacao
        glbSQL = glbSQL & ",0 as VlDepreciacao"    '8 VlDepreciacao
        glbSQL = glbSQL & ",0 as VLItem"                        '9 VlItem
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao"   '10 VlEntradaClassificacao
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao"   '11 VlSaidaClassificacao
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao"    '12 VlEntradaLocalizacao
        glbSQL = glbSQL & ",MovimentoComodato.VlAReavaliar as VlSaidaLocalizacao"    '13 VlSaidaLocalizacao
        glbSQL = glbSQL & ",0 as VLProcessoAquisicao"                        '14 VlProcessoAquisicao
        glbSQL = glbSQL & ",0 as ChMovimentoClassificacao"                        '15 ChMovimentoClassificacao
        glbSQL = glbSQL & ",0 as TpOperacao"                        '16 TpOperacao
        glbSQL = glbSQL & ",-1 as CdUG"                            '17
        glbSQL = glbSQL & ",0 as CdTpBaixa"                            '18
        glbSQL = glbSQL & ",0 as CdTpIngresso"                            '19
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem"                            '20
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem"                            '21

        glbSQL = glbSQL & " FROM MovimentoComodato "
        glbSQL = glbSQL & " INNER JOIN Item ON MovimentoComodato.CdItem = ITEM.cdItem"
        glbSQL = glbSQL & " WHERE MovimentoComodato.InTipoMovimento = 'T'"
        glbSQL = glbSQL & " AND MovimentoComodato.DtMovimento between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        glbSQL = glbSQL & " AND (SELECT InContabil FROM MovimentoInContabil"
        glbSQL = glbSQL & "     WHERE MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil"
        glbSQL = glbSQL & "      WHERE MovimentoInContabil.CdItem = MovimentoComodato.cdItem"
        glbSQL = glbSQL & "     AND MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil"
        glbSQL = glbSQL & "       WHERE MovimentoInContabil.CdItem = MovimentoComodato.cdItem"
        glbSQL = glbSQL & "             And MovimentoInContabil.DtMovimento <= MovimentoComodato.dtMovimento))"
        glbSQL = glbSQL & "   ) = " & CStr(True)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
            Exit Function
        End If

        ' Reached only after both INSERT statements succeed; this is the sole path that returns
        ' True.
        flUsaMovimentoComodato = True


        Return flUsaMovimentoComodato

    End Function

    ''' <summary>
    ''' Counterpart of the exit routine: the same two inserts, but each transfer is credited to
    ''' CdLocalAtual as a location entry. Returns True only when both statements succeed.
    ''' </summary>
    Private Function FunInsereRegistrosEntradaLocalizacao() As Boolean
        Dim flUsaMovimentoComodato As Boolean = False

        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT Movimento.CdItem "
        glbSQL = glbSQL & "  ,0 as CdClasseReduzido "
        glbSQL = glbSQL & "  ,CdLocalAtual as CdLocalReduzido "
        glbSQL = glbSQL & "  ,Movimento.DtMovimento "
        glbSQL = glbSQL & "  ,0 as VlIngresso "
        glbSQL = glbSQL & "  ,0 as VlBaixa "
        glbSQL = glbSQL & "  ,0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & "  ,0 as VlDepreciacao "
        glbSQL = glbSQL & "  ,0 as VlItem "
        glbSQL = glbSQL & "  ,0 as VlEntradaClassificacao "
        glbSQL = glbSQL & "  ,0 as VlSaidaClassificacao "
        ' The value goes into column 12 (VlEntradaLocalizacao) while column 13 stays 0, the
        ' reverse of the exit routine, so both kinds of row can sit in one table.
        glbSQL = glbSQL & "  ,Movimento.VlAReavaliar as VlEntradaLocalizacao "
        glbSQL = glbSQL & "  ,0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & "  ,0 as VlProcessoAquisicao "
        glbSQL = glbSQL & "  ,0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "  ,0 as TpOperacao "
        glbSQL = glbSQL & "  ,-1 as CdUG "
        glbSQL = glbSQL & "  ,0 as CdTpBaixa "
        glbSQL = glbSQL & "  ,0 as CdTpIngresso "
        glbSQL = glbSQL & "  ,0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & "  ,0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & "FROM Movimento "
        glbSQL = glbSQL & "  INNER JOIN Item ON Movimento.CdItem = Item.CdItem "
        glbSQL = glbSQL & "  WHERE Movimento.InTipoMovimento = 'T' "
        glbSQL = glbSQL & "    AND Movimento.DtMovimento Between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        glbSQL = glbSQL & "    AND (SELECT InContabil FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "                (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                        MovimentoInContabil.CdItem = Movimento.cdItem AND "
        glbSQL = glbSQL & "                        MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "                        (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                MovimentoInContabil.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "                                MovimentoInContabil.DtMovimento <= Movimento.dtMovimento)) "
        glbSQL = glbSQL & "        ) = " & CStr(True)

        ' On failure the function returns False and the MovimentoComodato insert is skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
            Exit Function
        End If

        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT MovimentoComodato.CdItem "
        glbSQL = glbSQL & "  ,0 as CdClasseReduzido "
        glbSQL = glbSQL & "  ,CdLocalAtual as CdLocalReduzido "
        glbSQL = glbSQL & "  ,MovimentoComodato.DtMovimento "
        glbSQL = glbSQL & "  ,0 as VlIngresso "
        glbSQL = glbSQL & "  ,0 as VlBaixa "
        glbSQL = glbSQL & "  ,0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & "  ,0 as VlDepreciacao "
        glbSQL = glbSQL & "  ,0 as VlItem "
        glbSQL = glbSQL & "  ,0 as VlEntradaClassificacao "
        glbSQL = glbSQL & "  ,0 as VlSaidaClassificacao "
        glbSQL = glbSQL & "  ,MovimentoComodato.VlAReavaliar as VlEntradaLocalizacao "
        glbSQL = glbSQL & "  ,0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & "  ,0 as VlProcessoAquisicao "
        glbSQL = glbSQL & "  ,0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & "  ,0 as TpOperacao "
        glbSQL = glbSQL & "  ,-1 as CdUG "
        glbSQL = glbSQL & "  ,0 as CdTpBaixa "
        glbSQL = glbSQL & "  ,0 as CdTpIngresso "
        glbSQL = glbSQL & "  ,0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & "  ,0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & "FROM MovimentoComodato "
        glbSQL = glbSQL & "  INNER JOIN Item ON MovimentoComodato.CdItem = Item.CdItem "
        glbSQL = glbSQL & "  WHERE MovimentoComodato.InTipoMovimento = 'T' "
        ' Same inclusive date range as the Movimento pass, so both sources cover the same period.
        glbSQL = glbSQL & "    AND MovimentoComodato.DtMovimento Between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        glbSQL = glbSQL & "    AND (SELECT InContabil FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                MovimentoInContabil.ChMovimento = "
        glbSQL = glbSQL & "                (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                        MovimentoInContabil.CdItem = MovimentoComodato.CdItem AND "
        glbSQL = glbSQL & "                        MovimentoInContabil.DtMovimento = "
        glbSQL = glbSQL & "                        (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                MovimentoInContabil.CdItem = MovimentoComodato.cdItem AND "
        glbSQL = glbSQL & "                                MovimentoInContabil.DtMovimento <= MovimentoComodato.dtMovimento)) "
        glbSQL = glbSQL & "        ) = " & CStr(True)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
            Exit Function
        End If

        ' Set only when both inserts have run without failure.
        flUsaMovimentoComodato = True


        Return flUsaMovimentoComodato

    End Function

    ''' <summary>
    ''' Returns the highest level index whose segment of parCdNivelContabil reads as a number above
    ''' zero, or 0 when none does. Segment bounds come from LocMtzContaContabil.
    ''' </summary>
    Private Function FunRetornaUltimoNivelContabilInformado(ByVal parCdNivelContabil As String) As Short
        Dim flQtVezesRepetidas As Integer

        FunRetornaUltimoNivelContabilInformado = 0

        ' Upper bound of the level table; index 0 is never read because the loop starts at 1, and
        ' a bound below 1 leaves the result at 0.
        flQtVezesRepetidas = VB6ArrayMethods.UBound6(LocMtzContaContabil, 1)

        ' Uses the shared glfContador as the loop variable, so its value changes for any other
        ' code that reads it after this call.
        For glfContador = 1 To flQtVezesRepetidas
            ' Segment length is PosFinal + 1 − PosInicial. Example: levels at 1–1, 2–3 and 4–6
            ' with code "1020000" read "1", "02" and "000", giving 1, 2 and 0, so the result is 2.
            ' Later levels overwrite earlier ones, and a zero segment in the middle does not stop
            ' the scan.
            If Val(Mid(parCdNivelContabil, CInt(LocMtzContaContabil(glfContador).PosInicial), LocMtzContaContabil(glfContador).PosFinal + 1 - LocMtzContaContabil(glfContador).PosInicial)) > 0 Then
                FunRetornaUltimoNivelContabilInformado = glfContador
            End If
        Next
    End Function


End Module
