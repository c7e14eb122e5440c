' Builds a working copy of the Beneficiario table and rewrites SQL text so that it reads from that
' copy instead. subTabWorkBeneficiarioCriacao copies Beneficiario rows into the table named by
' PTabela, optionally limited to selected matricula/contract pairs, and gives it a clustered key.
' When the selection spans months, or ends before the month of glbDtRef, it replaces the bank
' columns with the values in force at the end date, taken from HistoricoBancario through a
' temporary table. subTabWorkBeneficiarioSubstituicao is the text-side companion: it replaces
' Beneficiario table references in a SQL string with PTabela. Every statement runs through
' supCreateRecordset against glbDataBaseEmpresa.
Imports GP.Calculo
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUDebug
Imports SULibrary.modSULog
Imports SULibrary.modSUAplicativos
Imports SULibrary.modSUTela
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modGPLIB

#Region "b - Beneficiario"

    ''' <summary>
    ''' Creates PTabela with SELECT INTO, so PTabela must not already exist. Then, only for history
    ''' selections, corrects its bank columns from a temporary table that is dropped at the end. A
    ''' failure on the first SELECT INTO, or on any of the UPDATE statements that follow, ends the
    ''' method at once.
    ''' </summary>
    Public Sub subTabWorkBeneficiarioCriacao(ByVal PTabela As String, ByVal dadosSelecaoFuncionario As Seleciona)

        Dim sSql As String = ""
        Dim cntRegBorder As Short
        Dim sSqlFuncionario As String = ""
        Dim sTabelaTemporaria As String = ""
        Dim dtReferencia As String

        If IsDate6(dadosSelecaoFuncionario.dtDe) Then
            dtReferencia = "01" & "/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        Else
            dtReferencia = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
        End If

        'Selecao por Matricula
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
            'Begin Funcionario
            For cntRegBorder = 1 To UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
                ' Each selected pair adds a clause such as " (cdMatricula =5 and sqContrato =1) or
                ' ". The values are concatenated as they are, with no quotes.
                sSqlFuncionario = sSqlFuncionario & " (cdMatricula =" & dadosSelecaoFuncionario.SelecaoMatricula(cntRegBorder).cdMatricula & " and " & "sqContrato =" & dadosSelecaoFuncionario.SelecaoMatricula(cntRegBorder).Sqcontrato & ") or "
            Next
            ' Cuts the last three characters, the trailing "or ", so the chain ends with ") " plus
            ' a space. At least one selected pair is expected here, because the length used is the
            ' built length minus 3.
            sSqlFuncionario = Mid(sSqlFuncionario, 1, Len6(sSqlFuncionario) - 3) & " "
        End If


        ' The constant 0 column adds cdLocalDestino to the copy, so that the work table has a
        ' column that Beneficiario lacks.
        sSql = "Select Beneficiario.*,0 as cdLocalDestino into " & PTabela & " from Beneficiario"

        ' The matricula filter applies to the work table only when inSelecionaExceto is false.
        ' When it is true, every Beneficiario row is copied.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" And Not dadosSelecaoFuncionario.inSelecionaExceto Then  'Selecao por Matricula
            sSql = sSql & " where (" & sSqlFuncionario & ")"
        End If

        ' If the work table cannot be created, nothing else can run against it, so the method
        ' stops before the key and history steps.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
            modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

        ' Keys the work table on the four columns that identify a beneficiary. Every later UPDATE
        ' in this method correlates on these same columns.
        sSql = "ALTER TABLE " & PTabela & " WITH NOCHECK ADD"
        sSql = sSql & " CONSTRAINT IDX" & PTabela & " PRIMARY KEY CLUSTERED"
        sSql = sSql & " (cdMatricula,sqContrato, TpPensao, CdBeneficiario) ON [PRIMARY]"
        ' The result is not checked, so a failure to add the key does not stop the history step.
        supCreateRecordset(sSql, 512 + 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
            modSUSQL.glbPlataforma)

        'Begin do Historico
        If Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) _
            OrElse Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            'Begin SQL
            'Cria Tabela Temporaria para a execucao do sql para que o find possa ser feito na tabela ao inves de ser feito no sql

            sTabelaTemporaria = "WorkSele1" & Format6(Timer6(), "000000", 0, 0)
            ' This query is reached only when dtDe and dtAte fall in different months, or dtAte's
            ' month is earlier than glbDtRef's. The year/month strings are zero-padded, so
            ' comparing them as text follows calendar order. The temporary table name ends in
            ' Timer6 formatted to six digits, which separates runs made at different moments.
            sSql = "select Beneficiario.cdmatricula,Beneficiario.Sqcontrato, " & _
                "Beneficiario.TpPensao, Beneficiario.CdBeneficiario "

            ' Five correlated subqueries read NrBanco, NrAgencia, NrConta, NrDigito and TpConta.
            ' Each takes them from the HistoricoBancario row for the same beneficiary whose
            ' dtHistorico is the latest one on or before dtAte, or on or before glbDtRef when
            ' dtAte is not a date. A beneficiary with no such row gets Null in that column. The
            ' date is written as a #mm/dd/yyyy# literal.
            If dadosSelecaoFuncionario.inDesconsideraHistoricoBancario = False Then
                sSql = sSql & _
                    ", (SELECT HistoricoBancario.nrBancoCC" & _
                    " FROM HistoricoBancario " & _
                    " where HistoricoBancario.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HistoricoBancario.SqContrato = Beneficiario.SqContrato " & _
                    " and HistoricoBancario.TpPensao = Beneficiario.TpPensao " & _
                    " and HistoricoBancario.CdBeneficiario = Beneficiario.CdBeneficiario " & _
                    " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) " & _
                    "from HistoricoBancario as HGF" & _
                    " WHERE   dtHistorico <=" & _
                    " #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                    " and HGF.TpPensao =Beneficiario.TpPensao " & _
                    " and HGF.CdBeneficiario =Beneficiario.CdBeneficiario " & _
                    " and HGF.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HGF.SqContrato = Beneficiario.SqContrato)) as NrBanco, " & _
                    " (SELECT HistoricoBancario.NrAgenciaCC" & _
                    " FROM HistoricoBancario " & _
                    " where HistoricoBancario.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HistoricoBancario.SqContrato = Beneficiario.SqContrato " & _
                    " and HistoricoBancario.TpPensao = Beneficiario.TpPensao " & _
                    " and HistoricoBancario.CdBeneficiario = Beneficiario.CdBeneficiario " & _
                    " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) " & _
                    "from HistoricoBancario as HGF" & _
                    " WHERE   dtHistorico <=" & _
                    " #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                    " and HGF.TpPensao =Beneficiario.TpPensao " & _
                    " and HGF.CdBeneficiario =Beneficiario.CdBeneficiario " & _
                    " and HGF.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HGF.SqContrato = Beneficiario.SqContrato)) as NrAgencia, " & _
                    " (SELECT HistoricoBancario.NrContaCorrente" & _
                    " FROM HistoricoBancario " & _
                    " where HistoricoBancario.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HistoricoBancario.SqContrato = Beneficiario.SqContrato " & _
                    " and HistoricoBancario.TpPensao = Beneficiario.TpPensao " & _
                    " and HistoricoBancario.CdBeneficiario = Beneficiario.CdBeneficiario " & _
                    " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) " & _
                    "from HistoricoBancario as HGF" & _
                    " WHERE   dtHistorico <=" & _
                    " #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                    " and HGF.TpPensao =Beneficiario.TpPensao " & _
                    " and HGF.CdBeneficiario =Beneficiario.CdBeneficiario " & _
                    " and HGF.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HGF.SqContrato = Beneficiario.SqContrato)) as NrConta, " & _
                    " (SELECT HistoricoBancario.DgContaCorrente" & _
                    " FROM HistoricoBancario " & _
                    " where HistoricoBancario.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HistoricoBancario.SqContrato = Beneficiario.SqContrato " & _
                    " and HistoricoBancario.TpPensao = Beneficiario.TpPensao " & _
                    " and HistoricoBancario.CdBeneficiario = Beneficiario.CdBeneficiario " & _
                    " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) " & _
                    "from HistoricoBancario as HGF" & _
                    " WHERE   dtHistorico <=" & _
                    " #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                    " and HGF.TpPensao =Beneficiario.TpPensao " & _
                    " and HGF.CdBeneficiario =Beneficiario.CdBeneficiario " & _
                    " and HGF.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HGF.SqContrato = Beneficiario.SqContrato)) as NrDigito, " & _
                    " (SELECT HistoricoBancario.tpContacc" & _
                    " FROM HistoricoBancario " & _
                    " where HistoricoBancario.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HistoricoBancario.SqContrato = Beneficiario.SqContrato " & _
                    " and HistoricoBancario.TpPensao = Beneficiario.TpPensao " & _
                    " and HistoricoBancario.CdBeneficiario = Beneficiario.CdBeneficiario " & _
                    " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) " & _
                    "from HistoricoBancario as HGF" & _
                    " WHERE   dtHistorico <=" & _
                    " #" & Format6(If(IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                    " and HGF.TpPensao =Beneficiario.TpPensao " & _
                    " and HGF.CdBeneficiario =Beneficiario.CdBeneficiario " & _
                    " and HGF.CdMatricula =Beneficiario.cdmatricula " & _
                    " and HGF.SqContrato = Beneficiario.SqContrato)) as TpConta "
            End If

            ' SELECT INTO needs the INTO clause after the column list and before FROM. The
            ' temporary table therefore holds only the four key columns when history is ignored.
            sSql = sSql & " Into " & sTabelaTemporaria

            sSql = sSql & " FROM Beneficiario "
            ' Unlike the work table, this filter depends only on matricula selection and ignores
            ' inSelecionaExceto. The temporary table can therefore hold fewer rows than PTabela.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then 'Selecao por Matricula
                sSql = sSql & " where (" & sSqlFuncionario & ")"
            End If
            sSql = sSql & " order by Cdmatricula, SqContrato,TpPensao, CdBeneficiario "

            ' The result is not checked. The UPDATE statements below are the first steps whose
            ' failure stops the method.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                modSUSQL.glbPlataforma)

            ' Same four-column key as the work table. It lets the correlated lookups below match
            ' one row per beneficiary.
            sSql = "ALTER TABLE " & sTabelaTemporaria & " WITH NOCHECK ADD"
            sSql = sSql & " CONSTRAINT IDX" & sTabelaTemporaria & " PRIMARY KEY CLUSTERED"
            sSql = sSql & " (cdMatricula,sqContrato, TpPensao, CdBeneficiario)"
            supCreateRecordset(sSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                modSUSQL.glbPlataforma)

            ' This fills every bank column that the history lookup left Null with the
            ' beneficiary's current value from Beneficiario. A beneficiary with no history on or
            ' before the cutoff therefore keeps its present bank data.
            If dadosSelecaoFuncionario.inDesconsideraHistoricoBancario = False Then

                ' The WHERE on NrAgencia is Null limits the change to rows without a history
                ' value, so any value found in history is kept. The four statements that follow
                ' repeat this for NrBanco, NrConta, NrDigito and TpConta.
                sSql = "UPDATE " & sTabelaTemporaria & " SET "
                sSql = sSql & sTabelaTemporaria & ".NrAgencia = (Select Beneficiario.NrAgencia "
                sSql = sSql & " from Beneficiario"
                sSql = sSql & " where Beneficiario.cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and Beneficiario.sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and Beneficiario.TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and Beneficiario.CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario) "
                sSql = sSql & " where " & sTabelaTemporaria & ".NrAgencia is Null "
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    ' Any early exit from here on skips the Drop Table at the end, so the
                    ' temporary table remains in the database.
                    Exit Sub
                End If

                sSql = "UPDATE " & sTabelaTemporaria & " SET "
                sSql = sSql & sTabelaTemporaria & ".NrBanco = (Select Beneficiario.NrBanco "
                sSql = sSql & " from Beneficiario"
                sSql = sSql & " where Beneficiario.cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and Beneficiario.sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and Beneficiario.TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and Beneficiario.CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario) "
                sSql = sSql & " where " & sTabelaTemporaria & ".NrBanco is Null "
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & sTabelaTemporaria & " SET "
                sSql = sSql & sTabelaTemporaria & ".NrConta = (Select Beneficiario.NrConta "
                sSql = sSql & " from Beneficiario"
                sSql = sSql & " where Beneficiario.cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and Beneficiario.sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and Beneficiario.TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and Beneficiario.CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario) "
                sSql = sSql & " where " & sTabelaTemporaria & ".NrConta is Null "
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & sTabelaTemporaria & " SET "
                sSql = sSql & sTabelaTemporaria & ".NrDigito = (Select Beneficiario.NrDigito "
                sSql = sSql & " from Beneficiario"
                sSql = sSql & " where Beneficiario.cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and Beneficiario.sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and Beneficiario.TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and Beneficiario.CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario) "
                sSql = sSql & " where " & sTabelaTemporaria & ".NrDigito is Null "
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & sTabelaTemporaria & " SET "
                sSql = sSql & sTabelaTemporaria & ".TpConta = (Select Beneficiario.TpConta "
                sSql = sSql & " from Beneficiario"
                sSql = sSql & " where Beneficiario.cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and Beneficiario.sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and Beneficiario.TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and Beneficiario.CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario) "
                sSql = sSql & " where " & sTabelaTemporaria & ".TpConta is Null "
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' Copies the resolved bank data from the temporary table into the work table, one
            ' column per statement, matched on the four key columns.
            If dadosSelecaoFuncionario.inDesconsideraHistoricoBancario = False Then
                ' This UPDATE has no WHERE clause. A PTabela row with no matching temporary row
                ' gets Null, which happens, for example, with inSelecionaExceto, where PTabela
                ' holds all beneficiaries.
                sSql = "UPDATE " & PTabela & " SET "
                sSql = sSql & PTabela & ".NrAgencia = (Select " & sTabelaTemporaria & ".NrAgencia from " & sTabelaTemporaria
                sSql = sSql & " where " & PTabela & ".cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and " & PTabela & ".sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and " & PTabela & ".TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and " & PTabela & ".CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario)"
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & PTabela & " SET "
                sSql = sSql & PTabela & ".NrBanco = (Select " & sTabelaTemporaria & ".NrBanco from " & sTabelaTemporaria
                sSql = sSql & " where " & PTabela & ".cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and " & PTabela & ".sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and " & PTabela & ".TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and " & PTabela & ".CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario)"
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & PTabela & " SET "
                sSql = sSql & PTabela & ".NrConta = (Select " & sTabelaTemporaria & ".NrConta from " & sTabelaTemporaria
                sSql = sSql & " where " & PTabela & ".cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and " & PTabela & ".sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and " & PTabela & ".TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and " & PTabela & ".CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario)"
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & PTabela & " SET "
                sSql = sSql & PTabela & ".NrDigito = (Select " & sTabelaTemporaria & ".NrDigito from " & sTabelaTemporaria
                sSql = sSql & " where " & PTabela & ".cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and " & PTabela & ".sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and " & PTabela & ".TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and " & PTabela & ".CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario)"
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If

                sSql = "UPDATE " & PTabela & " SET "
                sSql = sSql & PTabela & ".TpConta = (Select " & sTabelaTemporaria & ".TpConta from " & sTabelaTemporaria
                sSql = sSql & " where " & PTabela & ".cdMatricula = " & sTabelaTemporaria & ".cdMatricula "
                sSql = sSql & " and " & PTabela & ".sqContrato = " & sTabelaTemporaria & ".sqContrato "
                sSql = sSql & " and " & PTabela & ".TpPensao = " & sTabelaTemporaria & ".TpPensao "
                sSql = sSql & " and " & PTabela & ".CdBeneficiario = " & sTabelaTemporaria & ".CdBeneficiario)"
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                    modSUSQL.glbPlataforma) Then
                    Exit Sub
                End If
            End If


            ' Removes the temporary table once its values are copied. The result is not checked.
            sSql = "Drop Table " & sTabelaTemporaria
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                modSUSQL.glbPlataforma)

        End If
        'End do Historico

    End Sub
    'End subTabWorkBeneficiarioCriacao

    Public Function subTabWorkBeneficiarioSubstituicao(ByVal PTabela As String, ByVal PSql As String) As String

        'Funcao Responsavel por substituir Beneficiario. por PTabela.
        Dim PsSql As String = Trim(UCase(PSql))
        ' Runs three passes over the trimmed, uppercased text. They replace BENEFICIARIO. with "
        ' PTabela.", then BENEFICIARIO followed by a space with " PTabela ", then BENEFICIARIO
        ' followed by a comma and space with " PTabela,". The whole result is uppercase except
        ' PTabela, which is inserted as given. Each pass copies text up to a match, handles the
        ' match, and continues on the rest of the string until no match is left.
        Dim sSql As String = ""
        Dim inPosicao As Short

        ' In each pass, the remainder with no further match is appended as it is and the loop
        ' stops. Without the Exit Do, the loop would keep finding nothing.
        Do While Len6(PsSql) > 0
            inPosicao = InStr(PsSql, "BENEFICIARIO.")
            If inPosicao = 0 Then
                sSql = sSql & PsSql
                Exit Do
            Else
                ' An occurrence directly preceded by O or M, by AV_, or by the 18 characters
                ' INDICADORFUNCIONAL is copied unchanged instead of being replaced.
                If UCase(Mid(PsSql, inPosicao - 1, 1)) = "O" Then
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 13)
                    PsSql = Mid(PsSql, inPosicao + 13)

                ElseIf UCase(Mid(PsSql, inPosicao - 1, 1) = "M") Then
                    ' The whole text is already uppercase, so this test matches an uppercase M
                    ' just before the token.
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 13)
                    PsSql = Mid(PsSql, inPosicao + 13)

                ElseIf UCase(Mid(PsSql, inPosicao - 3, 3)) = "AV_" Then
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 12)
                    PsSql = Mid(PsSql, inPosicao + 13)
                ElseIf inPosicao > 18 Then

                    ' The check needs inPosicao above 18 so that Mid can read the 18 characters
                    ' INDICADORFUNCIONAL before the match without starting before position 1.
                    If UCase(Mid(PsSql, inPosicao - 18, 18)) = UCase("IndicadorFuncional") Then
                        sSql = sSql & Mid(PsSql, 1, inPosicao + 12)
                        PsSql = Mid(PsSql, inPosicao + 13)
                    Else
                        ' Here is the replacement with PTabela = "WORKX". "SELECT
                        ' BENEFICIARIO.NRBANCO" has its match at position 8, so the result is
                        ' "SELECT " plus " WORKX." plus "NRBANCO", giving "SELECT  WORKX.NRBANCO"
                        ' with a double space.
                        sSql = sSql & Mid(PsSql, 1, inPosicao - 1)
                        sSql = sSql & " " & PTabela & "."
                        PsSql = Mid(PsSql, inPosicao + 13)
                    End If
                Else
                    sSql = sSql & Mid(PsSql, 1, inPosicao - 1)
                    sSql = sSql & " " & PTabela & "."
                    PsSql = Mid(PsSql, inPosicao + 13)
                End If

            End If
        Loop

        ' 'O Beneficiario ' Substitui 'O PTabela '
        PsSql = Trim(sSql)
        ' The second pass scans the first pass's output for BENEFICIARIO followed by a space, as
        ' in FROM or JOIN clauses. D joins O and M as a preceding letter that keeps the match
        ' unchanged.
        sSql = ""
        Do While Len6(PsSql) > 0
            inPosicao = InStr(PsSql, "BENEFICIARIO ")
            If inPosicao = 0 Then
                sSql = sSql & PsSql
                Exit Do
            Else
                If UCase(Mid(PsSql, inPosicao - 1, 1)) = "O" Or _
                            UCase(Mid(PsSql, inPosicao - 1, 1)) = "M" Or _
                            UCase(Mid(PsSql, inPosicao - 1, 1)) = "D" Then
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 12)
                    PsSql = Mid(PsSql, inPosicao + 12)

                ElseIf UCase(Mid(PsSql, inPosicao - 3, 3)) = "AV_" Then
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 12)
                    PsSql = Mid(PsSql, inPosicao + 12)
                ElseIf inPosicao > 18 Then

                    If UCase(Mid(PsSql, inPosicao - 18, 18)) = UCase("IndicadorFuncional") Then
                        sSql = sSql & Mid(PsSql, 1, inPosicao + 12)
                        PsSql = Mid(PsSql, inPosicao + 13)
                    Else
                        ' The replacement inserts " PTabela ", and the scan resumes at inPosicao +
                        ' 13, just after the 13-character match including its space.
                        sSql = sSql & Mid(PsSql, 1, inPosicao - 1)
                        sSql = sSql & " " & PTabela & " "
                        PsSql = Mid(PsSql, inPosicao + 13)
                    End If
                Else
                    sSql = sSql & Mid(PsSql, 1, inPosicao - 1)
                    sSql = sSql & " " & PTabela & " "
                    PsSql = Mid(PsSql, inPosicao + 13)
                End If


            End If
        Loop

        'O Beneficiario, substitui  O PTabela,
        PsSql = Trim(sSql)
        ' The third pass handles a comma-separated table list. The match is 14 characters
        ' including the comma and space.
        sSql = ""
        Do While Len6(PsSql) > 0
            inPosicao = InStr(PsSql, "BENEFICIARIO, ")
            If inPosicao = 0 Then
                sSql = sSql & PsSql
                Exit Do
            Else
                If UCase(Mid(PsSql, inPosicao - 1, 1)) = "O" Or _
                            UCase(Mid(PsSql, inPosicao - 1, 1)) = "M" Or _
                            UCase(Mid(PsSql, inPosicao - 1, 1)) = "D" Then
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 13)
                    PsSql = Mid(PsSql, inPosicao + 13)

                ElseIf UCase(Mid(PsSql, inPosicao - 3, 3)) = "AV_" Then
                    sSql = sSql & Mid(PsSql, 1, inPosicao + 13)
                    PsSql = Mid(PsSql, inPosicao + 13)
                ElseIf inPosicao > 18 Then

                    If UCase(Mid(PsSql, inPosicao - 18, 18)) = UCase("IndicadorFuncional") Then
                        sSql = sSql & Mid(PsSql, 1, inPosicao + 12)
                        PsSql = Mid(PsSql, inPosicao + 13)
                    Else
                        ' The scan resumes at inPosicao + 13, the space after the comma, so that
                        ' space survives. For example, "FROM BENEFICIARIO, X" becomes "FROM
                        ' WORKX, X".
                        sSql = sSql & Mid(PsSql, 1, inPosicao - 1)
                        sSql = sSql & " " & PTabela & ","
                        PsSql = Mid(PsSql, inPosicao + 13)
                    End If
                Else
                    sSql = sSql & Mid(PsSql, 1, inPosicao - 1)
                    sSql = sSql & " " & PTabela & ","
                    PsSql = Mid(PsSql, inPosicao + 13)
                End If

            End If
        Loop

        ' Returns the output of the third pass without trimming it. Leading or trailing spaces
        ' added by a replacement at either end remain.
        Return sSql
    End Function
    'fim subTabWorkBeneficiarioSubstituicao


#End Region

End Module
