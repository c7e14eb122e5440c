' Builds and fills a per-level work table of monthly amounts, keyed by year, calculation type and
' pay item. It also makes a per-employee copy of rows whose branch and location are rewritten from
' HistoricoLotacao transfers after a given month. TabelaWorkCria must run before TabelaWorkGravar.
' TabelaWorkGravar looks up each key and either inserts a row or adds its twelve monthly values
' onto the stored one, and TabelaWorkDestroi drops the table. All SQL is built as text in the
' shared glbSQL and run through supCreateRecordset against the work database or the company
' database. The key values and amounts are read from class fields snpControleQuebra, locVerbas,
' locValorVerbas and locIndice.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class frmEmissaoFichaFinanceira
	Inherits frmBase
    '--------------------------------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' This is used as a table name inside SELECT INTO.
    ''' </summary>
    Private locTabelaWork As Object
    '----------------------------------------------------------------------------------------
    Private Function TabelaWorkCria() As Short

        ' Starts as True, stored as -1 in the Short result, and becomes False only when an
        ' exception is thrown. The Boolean results of the two statements are kept in tabelaCriada
        ' but never change the return value.
        Dim tabelaCriada As Boolean

        TabelaWorkCria = True

        Try

            ' Creates the table named by locNomeTabelaWork with twelve CURRENCY columns,
            ' VlMensal01 for month 1 through VlMensal12 for month 12. dsVerba allows 18
            ' characters, while TabelaWorkGravar writes at most 11.
            tabelaCriada = Not supCreateRecordset("CREATE TABLE " & locNomeTabelaWork & " (" & "nrNivel SMALLINT NOT NULL," & "Ano SMALLINT NOT NULL," & "Tipocalculo SMALLINT NOT NULL," & "cdVerba SMALLINT NOT NULL," & "InRetificacao VARCHAR (1) NOT NULL," & "tpCategoria VARCHAR (1) NOT NULL," & "dsVerba VARCHAR (18) NULL," & "VlMensal01 CURRENCY NULL," & "VlMensal02 CURRENCY NULL," & "VlMensal03 CURRENCY NULL," & "VlMensal04 CURRENCY NULL," & "VlMensal05 CURRENCY NULL," & "VlMensal06 CURRENCY NULL," & "VlMensal07 CURRENCY NULL," & "VlMensal08 CURRENCY NULL," & "VlMensal09 CURRENCY NULL," & "VlMensal10 CURRENCY NULL," & "VlMensal11 CURRENCY NULL," & "VlMensal12 CURRENCY NULL)", 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            ' The clustered primary key on nrNivel, Ano, TipoCalculo, cdVerba and inRetificacao is
            ' the same five-part key TabelaWorkGravar searches by. The table therefore holds at
            ' most one row per combination, and each later pass for that combination must update
            ' rather than insert.
            tabelaCriada = Not supCreateRecordset("ALTER TABLE " & locNomeTabelaWork & " WITH NOCHECK ADD" & " CONSTRAINT IDX50_PrimaryKeyW PRIMARY KEY CLUSTERED" & "    (" & "       [nrNivel]," & "       [Ano]," & "       [TipoCalculo]," & "       [cdVerba]," & "       [inRetificacao]" & "    )  ON [PRIMARY]", 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        Catch ex As Exception

            '-- Erro
            TabelaWorkCria = False

            ' Err is filled in inside the Catch block, so the translated text describes the
            ' exception just caught; it is shown as a critical OK-only box.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Function
    '--------------------------------------------------------------------------------------------------------------------------------------
    Private Sub TabelaWorkDestroi()

        Dim tabelaCriada As Boolean

        ' Drops the work table; the Boolean outcome is not examined, so execution continues either
        ' way.
        glbSQL = "Drop Table " & locNomeTabelaWork
        tabelaCriada = Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------
    Private Sub TabelaWorkGravar()

        Dim snpAcesso As DAORecordset
        Dim locAno As Short
        Dim locTipoCalculo As Short
        Dim locIndiceVerba As Short

        '-- Acumulando Valores
        For locAno = 1 To UBound(locValorVerbas, 1) '-- Para cada Ano
            For locTipoCalculo = 1 To UBound(locValorVerbas, 2) '-- Para cada Tipo de Informação
                For locIndiceVerba = 0 To locIndice '-- Grava por Sub-Item de Relatório

                    glbSQL = "SELECT * FROM " & locNomeTabelaWork
                    ' nrNivel comes from the current record of snpControleQuebra, so that
                    ' recordset must sit on the level being accumulated; every row written in one
                    ' call shares that level.
                    glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & snpControleQuebra("nrNivel").Value
                    glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & locAno
                    glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".TipoCalculo = " & locTipoCalculo
                    glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & locVerbas(locIndiceVerba).cdVerba
                    ' The retification flag is a text key, passed through supDuplicaAspas and
                    ' wrapped in double quotes (Chr(34)) both here and in the INSERT and UPDATE
                    ' below, so all three statements match the same row.
                    glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".InRetificacao = " & Chr(34) & supDuplicaAspas(locVerbas(locIndiceVerba).inRetificacao.Value) & Chr(34)

                    ' A failed lookup ends the whole sub, so the combinations after it in loop
                    ' order are not written.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset,
                                                 glbPlataforma, snpAcesso) Then Exit Sub

                    ' With no row yet for this key, one is inserted holding this pass's twelve
                    ' values. Otherwise the UPDATE branch adds them to the stored totals, which is
                    ' how repeated calls for the same level accumulate.
                    If snpAcesso.EOF Then

                        glbSQL = "INSERT INTO " & locNomeTabelaWork & " ("
                        glbSQL = glbSQL & "nrNivel, "
                        glbSQL = glbSQL & "Ano, "
                        glbSQL = glbSQL & "TipoCalculo, "
                        glbSQL = glbSQL & "CdVerba, "
                        glbSQL = glbSQL & "inRetificacao, "
                        glbSQL = glbSQL & "tpCategoria, "
                        glbSQL = glbSQL & "DsVerba, "
                        glbSQL = glbSQL & "VlMensal01, "
                        glbSQL = glbSQL & "VlMensal02, "
                        glbSQL = glbSQL & "VlMensal03, "
                        glbSQL = glbSQL & "VlMensal04, "
                        glbSQL = glbSQL & "VlMensal05, "
                        glbSQL = glbSQL & "VlMensal06, "
                        glbSQL = glbSQL & "VlMensal07, "
                        glbSQL = glbSQL & "VlMensal08, "
                        glbSQL = glbSQL & "VlMensal09, "
                        glbSQL = glbSQL & "VlMensal10, "
                        glbSQL = glbSQL & "VlMensal11, "
                        glbSQL = glbSQL & "VlMensal12) "

                        glbSQL = glbSQL & "VALUES "
                        glbSQL = glbSQL & " (" & snpControleQuebra("nrNivel").Value
                        glbSQL = glbSQL & ", " & locAno
                        glbSQL = glbSQL & ", " & locTipoCalculo
                        glbSQL = glbSQL & ", " & locVerbas(locIndiceVerba).cdVerba
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locVerbas(locIndiceVerba).inRetificacao.Value) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locVerbas(locIndiceVerba).TpCategoria.Value) & Chr(34)
                        ' The description is looked up in table Verba by cdVerba, taking
                        ' dsAbreviada and keeping only its first 11 characters via Mid.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(BuscaDescricao("Verba", CStr(locVerbas(locIndiceVerba).cdVerba), "cdVerba", "dsAbreviada", ""), 1, 11)) & Chr(34)

                        ' Month m of the array feeds column VlMensal m. For example,
                        ' locValorVerbas(2, 1, 3, 0).vlMensal lands in VlMensal03 of the row with
                        ' Ano 2, TipoCalculo 1 and the cdVerba of locVerbas(0). Each amount passes
                        ' through supConverteNumeroFormatoAmericano before being spliced into the
                        ' SQL text.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 1, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 2, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 3, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 4, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 5, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 6, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 7, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 8, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 9, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 10, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 11, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 12, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & ")"

                    Else
                        glbSQL = "UPDATE " & locNomeTabelaWork & " SET"
                        ' Each column adds the new amount to its current value, so a stored 100.00
                        ' plus a new 25.50 leaves 125.50. The WHERE clause repeats the lookup key,
                        ' so only the row just found is changed.
                        glbSQL = glbSQL & "  VlMensal01= " & locNomeTabelaWork & ".VlMensal01 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 1, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal02= " & locNomeTabelaWork & ".VlMensal02 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 2, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal03= " & locNomeTabelaWork & ".VlMensal03 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 3, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal04= " & locNomeTabelaWork & ".VlMensal04 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 4, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal05= " & locNomeTabelaWork & ".VlMensal05 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 5, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal06= " & locNomeTabelaWork & ".VlMensal06 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 6, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal07= " & locNomeTabelaWork & ".VlMensal07 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 7, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal08= " & locNomeTabelaWork & ".VlMensal08 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 8, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal09= " & locNomeTabelaWork & ".VlMensal09 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 9, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal10= " & locNomeTabelaWork & ".VlMensal10 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 10, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal11= " & locNomeTabelaWork & ".VlMensal11 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 11, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " ,VlMensal12= " & locNomeTabelaWork & ".VlMensal12 + " & supConverteNumeroFormatoAmericano(locValorVerbas(locAno, locTipoCalculo, 12, locIndiceVerba).vlMensal)
                        glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & snpControleQuebra("nrNivel").Value
                        glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & locAno
                        glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".TipoCalculo = " & locTipoCalculo
                        glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & locVerbas(locIndiceVerba).cdVerba
                        glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".InRetificacao = " & Chr(34) & supDuplicaAspas(locVerbas(locIndiceVerba).inRetificacao.Value) & Chr(34)

                    End If

                    ' Runs whichever INSERT or UPDATE was built above; as with the lookup, a
                    ' failure leaves the loops at once.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                Next
            Next
        Next

        snpAcesso.Close()

    End Sub

    ''' <summary>
    ''' Recreates the table named by PTabela in the company database from the rows of locTabelaWork
    ''' for one cdMatricula and sqContrato. It then rewrites cdFilial and cdLocal from
    ''' HistoricoLotacao transfers dated after the last day of PData's month. pcdMatricula and
    ''' pSqContrato are spliced in as bare numbers, and PData must be formattable as mm/yyyy.
    ''' </summary>
    Private Sub subTabelaHistorico(ByVal PTabela, ByVal pcdMatricula, ByVal pSqContrato, ByVal PData)

        Dim rstTabela As DAORecordset

        Dim locDtPesquisa As String

        Dim tabelaCriada As Boolean

        glbSQL = "Drop Table " & PTabela
        ' Dropping first lets SELECT INTO create PTabela afresh; the outcome is not checked, so
        ' execution continues whether or not the table existed.
        tabelaCriada = Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
        locDtPesquisa = "01/" & PData

        ' locTabelaWork is concatenated as the source in the FROM clause, while PTabela is the
        ' table that SELECT INTO creates.
        glbSQL = "Select * into " & PTabela & " from " & locTabelaWork
        glbSQL = glbSQL & " where cdMatricula =" & pcdMatricula
        glbSQL = glbSQL & " and sqContrato =" & pSqContrato
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        ' traga localdo sai ontem para cada transferencia

        glbSQL = "SELECT HistoricoLotacao.CdMatricula, HistoricoLotacao.SqContrato, tpTransferencia, cdFilialTransf," &
                 " cdLocalTransf, " & PTabela & ".cdLocalDestino "
        glbSQL = glbSQL & " FROM HistoricoLotacao, Local, " & PTabela
        glbSQL = glbSQL & " WHERE (HistoricoLotacao.dtTransferencia > "
        ' The cut-off is the last day of PData's month: the month is rebuilt as day 01, moved one
        ' month forward, then one day back, and written as mm/dd/yyyy between # signs. For a PData
        ' in March this gives 03/31 of that year, so only transfers from April onward match.
        glbSQL = glbSQL & " #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#)"
        ' Two kinds of transfer qualify for the same employee and contract. L rows qualify when
        ' their cdLocalTransf differs from the copied cdLocal, and F rows when their
        ' cdFilialTransf differs from the copied cdFilial.
        glbSQL = glbSQL & " AND ((HistoricoLotacao.tpTransferencia = " & Chr(34) & "L" & Chr(34) & " "
        glbSQL = glbSQL & "  and (HistoricoLotacao.cdMatricula =" & PTabela & ".cdMatricula"
        glbSQL = glbSQL & "  and  HistoricoLotacao.SqContrato =" & PTabela & ".SqContrato"
        glbSQL = glbSQL & "  and  (HistoricoLotacao.cdLocalTransf <>" & PTabela & ".cdLocal)))"
        glbSQL = glbSQL & " OR  (HistoricoLotacao.tpTransferencia = " & Chr(34) & "F" & Chr(34) & " "
        glbSQL = glbSQL & "  and (HistoricoLotacao.cdMatricula =" & PTabela & ".cdMatricula"
        glbSQL = glbSQL & "  and  HistoricoLotacao.SqContrato =" & PTabela & ".SqContrato"
        glbSQL = glbSQL & "  and  (HistoricoLotacao.cdFilialTransf <>" & PTabela & ".cdFilial))))"
        glbSQL = glbSQL & " AND (Local.cdLocal = HistoricoLotacao.cdLocalTransf)"
        ' Sorting puts F rows before L rows for each employee and contract, each group newest
        ' first. In the update loop, the oldest qualifying transfer of each type is therefore
        ' applied last, and its values are the ones that stay.
        glbSQL = glbSQL & " ORDER BY HistoricoLotacao.cdMatricula, HistoricoLotacao.sqContrato, HistoricoLotacao.tpTransferencia, HistoricoLotacao.dtTransferencia DESC"

        'inclusão de direção da leitura para descobrir local de transferencia que o empregado se encontrava

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rstTabela) Then GoTo TrataErro

        Do While Not rstTabela.EOF

            glbSQL = "UPDATE " & PTabela & " SET "

            ' Only branch transfers touch cdFilial; the trailing comma joins that assignment to
            ' the cdLocal assignment that always follows.
            If rstTabela("tpTransferencia").Value = "F" Then
                glbSQL = glbSQL & PTabela & ".cdFilial = " & rstTabela("CdFilialTransf").Value & ","
            End If

            ' A positive cdLocalDestino on the copied row takes precedence over the transfer's own
            ' location; when it is set, every row of the loop writes that same value.
            If rstTabela("cdLocalDestino").Value > 0 Then
                glbSQL = glbSQL & PTabela & ".cdLocal = " & rstTabela("cdLocalDestino").Value
            Else
                glbSQL = glbSQL & PTabela & ".cdLocal = " & rstTabela("cdLocalTransf").Value
            End If

            ' The update is keyed only by employee and contract, so each row overwrites the one
            ' before it. With a cdLocalDestino of zero, F rows followed by L rows leave cdFilial
            ' from the oldest F transfer and cdLocal from the oldest L transfer.
            glbSQL = glbSQL & " WHERE " & PTabela & ".cdMatricula = " & rstTabela("cdMatricula").Value
            glbSQL = glbSQL & " AND   " & PTabela & ".sqContrato = " & rstTabela("sqContrato").Value

            ' Any failed statement jumps to TrataErro, leaving the remaining transfers unapplied.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

            rstTabela.MoveNext()

        Loop

        rstTabela.Close()

' TrataErro just ends the sub; no message is shown here and earlier updates are not undone.
TrataErro:

    End Sub

End Class
