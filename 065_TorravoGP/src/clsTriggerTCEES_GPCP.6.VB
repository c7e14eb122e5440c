Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP
#Region "Variáveis Private"

#End Region

#Region "Métodos Private"
    Private Function Grava(ByVal parContainer As Object _
                           , ByVal pardtCompetencia As String _
                           , ByVal pardtMovimento As String _
                           , ByVal parTipoRegistro As Integer) As Boolean

        Dim rs As DAORecordset
        Dim strSQL As String
        Dim strParte As String
        Dim intPositionParte As Short
        Dim cdRegimePrevidenciario As Short

        Grava = False

        strParte = ""
        intPositionParte = 0
        cdRegimePrevidenciario = 0
        While Not parContainer.EOF

            strSQL = "SELECT TOP 1 * FROM ICMovimento_ES  "
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " cdTipoIntegracao = " & CStr(1)
            strSQL = strSQL & " AND dtLancamento = #" & VB6Methods.Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "# "
            strSQL = strSQL & " AND dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
            strSQL = strSQL & " AND cdTipoRegistro = " & CStr(Val(parTipoRegistro))
            strSQL = strSQL & " AND cdContaContabil = " & parContainer.FieldByName("cdContaContabil").AsInteger
            strSQL = strSQL & " AND cdDespesa = " & parContainer.FieldByName("cdDespesa").AsInteger
            strSQL = strSQL & " AND cdFornecedor = " & parContainer.FieldByName("cdFornecedor").AsInteger
            strParte = parContainer.FieldByName("VLCOMPLEMENTO").AsString
            intPositionParte = CShort(InStr(1, CType(parContainer.FieldByName("VLCOMPLEMENTO").AsString, String), "%"))
            strParte = Trim(strParte)
            If CInt(intPositionParte) > 0 Then
                strParte = Trim(Left(strParte, CInt(intPositionParte) - 1))
            End If
            If Trim(strParte) = "" Then strParte = "0"
            strSQL = strSQL & " AND cdRegimePrevidenciario = "

            cdRegimePrevidenciario = parContainer.FieldByName("cdRegimePrevidenciario").AsInteger

            'cdRegimePrevidenciario: 1-geral
            '                        2-RPPS
            '                        3-Especial
            '                        4-Regime de Previdencia Complementar
            Select Case cdRegimePrevidenciario
                Case 1 'geral
                    strSQL = strSQL & cdRegimePrevidenciario
                Case 3 'espcial / RPPS
                    strSQL = strSQL & 2
                Case 2 'RPPS
                    strSQL = strSQL & 3
                Case 4
                    strSQL = strSQL & cdRegimePrevidenciario
            End Select

            strSQL = strSQL & " AND vlPercContribuicao = " & supConverteNumeroFormatoAmericano(strParte)
            If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                GoTo Saida
            End If
            If rs.EOF Then
                strSQL = "INSERT INTO ICMovimento_ES"
                strSQL = strSQL & "(cdTipoIntegracao,dtLancamento,dtMovimento,cdTipoRegistro,cdContaContabil,cdDespesa,cdFornecedor,"
                strSQL = strSQL & "cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,vlMovimento,cdFonteRecurso,cdContraFonteRecurso,"
                strSQL = strSQL & "cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,"
                strSQL = strSQL & " CDCONVENIO,"
                strSQL = strSQL & " idEducacao,"
                strSQL = strSQL & " nrContrato,"
                strSQL = strSQL & " CdAplicacao,"
                strSQL = strSQL & " cdTCE,"
                strSQL = strSQL & " cdRegimePrevidenciario,vlPercContribuicao,vlBaseCalculo)"
                strSQL = strSQL & " VALUES ("
                strSQL = strSQL & CStr(1) & ", "
                strSQL = strSQL & "#" & VB6Methods.Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "#, "
                strSQL = strSQL & "#" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#, "
                strSQL = strSQL & CStr(Val(parTipoRegistro)) & ", "
                strSQL = strSQL & parContainer.FieldByName("cdContaContabil").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdDespesa").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdFornecedor").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdUnidadeFinanceira").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdObjetoDespesa").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdContaExercicioAPagar").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdBancoCaixa").AsInteger & ", "
                strSQL = strSQL & supConverteNumeroFormatoAmericano(parContainer.FieldByName("total").AsCurrency) & ", "
                strSQL = strSQL & parContainer.FieldByName("cdFonteRecurso").AsInteger & ", "
                strSQL = strSQL & "0, "
                strSQL = strSQL & parContainer.FieldByName("cdCentroCusto").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdFornecedorRetencao").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdUnidadeGestora").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("CDCONVENIO").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("idEducacao").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("nrContrato").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("CdAplicacao").AsInteger & ", "
                strSQL = strSQL & parContainer.FieldByName("cdTCE").AsInteger & ", "

                cdRegimePrevidenciario = parContainer.FieldByName("cdRegimePrevidenciario").AsInteger
                'cdRegimePrevidenciario: 1-geral
                '                        2-RPPS
                '                        3-Especial
                '                        4-Regime de Previdencia Complementar
                Select Case cdRegimePrevidenciario
                    Case 1 'geral
                        strSQL = strSQL & cdRegimePrevidenciario
                    Case 3 'espcial / RPPS
                        strSQL = strSQL & 2
                    Case 2 'RPPS
                        strSQL = strSQL & 3
                    Case 4
                        strSQL = strSQL & cdRegimePrevidenciario
                End Select
                strSQL = strSQL & ", "

                strSQL = strSQL & supConverteNumeroFormatoAmericano(strParte) & ", "

                strSQL = strSQL & supConverteNumeroFormatoAmericano(parContainer.FieldByName("TOTALBC").AsCurrency)
                strSQL = strSQL & ")"
                If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    GoTo Saida
                End If
            Else

                strSQL = "UPDATE ICMovimento_ES "
                strSQL = strSQL & " SET vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parContainer.FieldByName("total").AsCurrency)
                strSQL = strSQL & " , vlBaseCalculo = vlBaseCalculo  + " & supConverteNumeroFormatoAmericano(parContainer.FieldByName("TOTALBC").AsCurrency)
                strSQL = strSQL & " WHERE      "
                strSQL = strSQL & " cdTipoIntegracao = " & CStr(1)
                strSQL = strSQL & "  AND dtLancamento = #" & VB6Methods.Format6(pardtCompetencia, "MM/DD/YYYY", 0, 0) & "# "
                strSQL = strSQL & " AND dtMovimento = #" & VB6Methods.Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                strSQL = strSQL & " AND cdTipoRegistro = " & CStr(Val(parTipoRegistro))
                strSQL = strSQL & " AND cdContaContabil = " & parContainer.FieldByName("cdContaContabil").AsInteger
                strSQL = strSQL & " AND cdDespesa = " & parContainer.FieldByName("cdDespesa").AsInteger
                strSQL = strSQL & " AND cdFornecedor = " & parContainer.FieldByName("cdFornecedor").AsInteger
                strSQL = strSQL & " AND vlPercContribuicao = " & supConverteNumeroFormatoAmericano(strParte)
                strSQL = strSQL & " AND CdAplicacao = " & parContainer.FieldByName("CdAplicacao").AsInteger

                If Not supCreateRecordset(strSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    GoTo Saida
                End If

            End If

            parContainer.MoveNext()
        End While

        Grava = True

Saida:

    End Function
    Private Function clsTriggerTCE_GPCP_ValidacaoSeMovimentoEhValido() As Boolean Implements clsTriggerTCE_GPCP.ValidacaoSeMovimentoEhValido
        Return True
    End Function
#End Region

End Class
