' Validates and stores edits in the grid that links each accounting-location row of the locLocal
' array to an expense code, the codes derived from it and a validity month. Every lookup is
' filtered by the exercise year, month and organogram held in snpTipoIntegracao. When the expense
' column changes, the cell handler records the informed code and calls CarregaListas, which
' rebuilds the lotação list and the one-row tgrDespesa summary. It then uses BuscaDadosDespesa and
' BuscaDadosOriginaisLocalContabil to fill and cross-check the row. The summary grid's Fetch
' handler reads the gcd globals that CarregaListas sets, so they must be loaded before that grid
' refreshes. All queries share the glbSQL string, and CarregaListas reads its rows from the shared
' glbSnapShot.
#Region "Imports"
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
#End Region

Partial Public Class frmDespesasCategoriaLocalContabil
    Inherits frmBase

#Region "Declarações Globais"

#End Region

    ''' <summary>
    ''' Runs before a grid edit is committed; setting Cancel rejects the value, and each Exit Sub
    ''' after a rejection also skips the variable-column update at the end. Value is ByRef, so the
    ''' aplicação and validity cases can rewrite what gets stored.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Try

            Dim lintRow As Short

            Dim lcdDespesa As Integer
            Dim lcdUG As Integer
            Dim lcdAplicaco As Integer

            Select Case Col
                ' Expense code column. A positive code equal to the row's stored cdDespesa is
                ' rejected. Otherwise a code that differs from cdInformado becomes cdInformado, is
                ' mirrored into campo(5) and reloads the lists for this row. A zero code never
                ' matches the first test because of its > 0 part.
                Case 3
                    'Caso seja criada mais uma coluna de vigência confirmar se este trecho de programa terá que ser alterado
                    If locLocal(Row).cdDespesa = CDbl(Value) And CDbl(Value) > 0 Then
                        supSMsgBox("Código de Despesa inválido.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    ElseIf locLocal(Row).cdInformado <> CDbl(Value) Then
                        locLocal(Row).cdInformado = CInt(Value)
                        locLocal(Row).campo(5) = Value
                        CarregaListas(Row)
                    End If

                    ' The comparison is between "MM/YYYY" strings; an empty validity always
                    ' compares lower, so it receives the exercise month as soon as a nonzero code
                    ' is given. A zero code clears the validity.
                    If CDbl(Value) > 0 Then
                        If locLocal(Row).dtValidade < VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM/YYYY", 0, 0) Then
                            locLocal(Row).dtValidade = VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM/YYYY", 0, 0)
                        End If
                    Else
                        locLocal(Row).dtValidade = ""
                    End If

                    ' The lookup prefers cdInformado when it is positive and falls back to
                    ' cdDespesa otherwise. For example, cdDespesa 120 with cdInformado 0 searches
                    ' 120, while cdInformado 340 overrides it. A code that is not found cancels
                    ' the edit.
                    If locLocal(Row).cdDespesa > 0 Or locLocal(Row).cdInformado > 0 Then

                        Dim cdDespesaProcurada As Integer = If(locLocal(Row).cdInformado > 0, locLocal(Row).cdInformado, locLocal(Row).cdDespesa)

                        If BuscaDadosDespesa(cdDespesaProcurada, _
                                             lcdDespesa, _
                                             lcdUG, _
                                             lcdAplicaco) = False Then
                            supSMsgBox("Código de Despesa inválido.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        ' These start at zero because BuscaDadosOriginaisLocalContabil leaves its
                        ' outputs untouched when it finds no row. The UG warning appears only when
                        ' that lookup succeeds with a different UG, and it does not cancel the
                        ' edit.
                        Dim cdFonteRecurso As Integer = 0
                        Dim cdUG As Integer = 0
                        Dim cdAplicacao As Integer = 0

                        'validar se Ug do CodigoContabil é diferente a UG da despesa informada
                        If BuscaDadosOriginaisLocalContabil(locLocal(Row).cdLocalContabil, cdFonteRecurso, cdUG, cdAplicacao) AndAlso cdUG <> lcdUG Then
                            supSMsgBox("ATENÇÃO: A despesa informada possui UG diferente da UG do local contábil." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Esta parametrização pode gerar críticas impeditivas na importação da integração contábil no sistema CP.", vbExclamation + vbOKOnly)
                        End If

                        If locLocal(Row).cdInformado = 0 And locLocal(Row).cdDespesa = 0 Then
                            locLocal(Row).campo(12) = ""
                            locLocal(Row).campo(16) = ""
                            locLocal(Row).campo(20) = ""
                        Else
                            ' campo(12), campo(16) and campo(20) receive the expense code, UG and
                            ' aplicação from the lookup. Both conditions on campo(20) keep any
                            ' value that is not Nothing, even "0", so the looked-up aplicação only
                            ' fills an empty slot.
                            locLocal(Row).campo(12) = lcdDespesa
                            locLocal(Row).campo(16) = lcdUG
                            locLocal(Row).campo(20) = If((locLocal(Row).campo(20) <> "0") Or Not IsNothing(locLocal(Row).campo(20)), locLocal(Row).campo(20), lcdAplicaco)
                            locLocal(Row).campo(20) = If(Not IsNothing(locLocal(Row).campo(20)), locLocal(Row).campo(20), lcdAplicaco)
                        End If
                    ElseIf locLocal(Row).cdDespesa = 0 And locLocal(Row).cdInformado = 0 Then

                        ' With both codes zero, the derived fields and campo(6) and campo(9) are
                        ' blanked.
                        locLocal(Row).campo(12) = ""
                        locLocal(Row).campo(16) = ""
                        locLocal(Row).campo(20) = ""
                        locLocal(Row).campo(6) = ""
                        locLocal(Row).campo(9) = ""

                    End If

                    ' Redraws the row so the derived or cleared fields become visible.
                    tgrnrCampo.RefreshRow = Row

                Case 4
                    ' CShort throws on non-numeric text or on values outside the Short range; the
                    ' Catch below then handles it.
                    locLocal(Row).cdUG = CShort(Value)

                ' Aplicação column, checked only for locTipoDespesa 1 or 2 and nonzero values. If
                ' the user declines the confirmation, Value is reset to the stored campo(20), so
                ' the comparison after the Select sees no change.
                Case 20 + locColsIni
                    If (locTipoDespesa = 1 Or locTipoDespesa = 2) And Value <> "0" Then
                        If Not CodigoAplicacaoValido(Value) Then

                            'OBD-1438 -  Criar Crítica para código de Aplicação que não for importado do Orçamento contábil.
                            If VB6Methods.MsgBox6("Código da aplicação não importado do orçamento contábil, confirma?", vbYesNo, "Continuar?") = vbNo Then
                                Value = locLocal(Row).campo(20)
                                tgrnrCampo.RefreshRow = Row
                            End If
                        End If
                    End If

                ' Validity column. Value is reformatted as "00/0000" and rebuilt as a "YYYY/MM/01"
                ' string, which is compared as text with the exercise date in "YYYY/MM/DD" form.
                ' The year-first layout makes text order follow date order. This rule applies only
                ' when cdInformado is positive.
                Case tgrnrCampo.Columns - 1
                    'ajuste devido a excessão de alteração para a dia da data de validade
                    Value = VB6Methods.Format6(Value, "00/0000", 0, 0)
                    If (Not VB6Methods.IsDate6(VB6Methods.Format6(Value, "YYYY/MM", 0, 0) & "/01") Or _
                        VB6Methods.Format6(Value, "YYYY/MM", 0, 0) & "/01" < VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY/MM/DD", 0, 0)) And _
                        locLocal(Row).cdInformado > 0 Then
                        supSMsgBox("A Validade deve ser igual ou posterior ao Mês e Ano do Exercício.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                    ' A non-empty value must also pass VerificarDataValida when expressed as the
                    ' first day of its month, "01/MM/YYYY".
                    If Not Value = "" And Not VerificarDataValida("01" & "/" & VB6Methods.Format6(Value, "MM/YYYY", 0, 0), False) Then
                        supSMsgBox("Data Inválida.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                    locLocal(Row).dtValidade = Value
            End Select

            ' Grid columns locColsIni+1 through locColsIni+locColsVar map onto campo by
            ' subtracting locColsIni; if locColsIni were 3, grid column 23 would update campo(20).
            ' A stored "" followed by "0" does not count as a change.
            If ((Col > locColsIni) And (Col <= locColsIni + locColsVar)) Then
                If ((locLocal(Row).campo(Col - locColsIni) <> Value) And _
                     ((locLocal(Row).campo(Col - locColsIni) <> "") Or (Value <> "0"))) Then

                    locLocal(Row).campo(Col - locColsIni) = Value

                    ' Editing row 1 offers to copy the value down. A reply of 6 (vbYes) writes it
                    ' to rows 2 through the array's upper bound and redraws the whole grid.
                    If Row = 1 Then
                        If supFMsgBox("Deseja copiar esse código para as demais linhas?", vbYesNo + vbExclamation, 0) = 6 Then
                            For lintRow = 2 To VB6ArrayMethods.UBound6(locLocal, 1)
                                locLocal(lintRow).campo(Col - locColsIni) = Value
                            Next lintRow
                            tgrnrCampo.Refresh(0)

                        End If
                    End If
                End If
            End If

        Catch exExcecao As Exception
            ' Any exception, including CDbl or CInt failing on non-numeric text, is passed to
            ' supTrataErro without setting Cancel.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills lstLotaCB with the row's level-7 lotação and its ancestors. It then loads the gcd
    ''' globals and sets tgrDespesa to one row when the row has an expense code, or empties it when
    ''' it has none.
    ''' </summary>
    Private Sub CarregaListas(ByVal Row As Short)

        Dim lstrLotacao As String
        Dim lstrMascara As String

        Dim lcdLocalContabil As Short ' no momento assume que o local é referencia para as proximas informações

        lstrLotacao = ""
        lstrMascara = ""

        'CARREGA CODIGOS DO NIVEL DO LOCAL CONTABIL REFERENCIADO
        lstLotaCB.Clear()
        ' Val parses the leading number of cdLocalContabil, and the rounded result is stored as a
        ' Short.
        lcdLocalContabil = Math.Round(Val(locLocal(Row).cdLocalContabil))

        ' The first query finds the level-7 lotação of this local contábil for the exercise,
        ' together with the organogram mask from ICTIPO.
        glbSQL = "SELECT L.cdLotacao, O.dsMascaraOrganograma "
        glbSQL &= "  FROM ICLotacaoOrganograma L, ICTIPO O"
        glbSQL = glbSQL & " Where L.cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
        glbSQL = glbSQL & "   AND L.cdLocalContabil = " & lcdLocalContabil
        glbSQL &= "   AND L.nrNivel = 7"
        glbSQL &= "   AND L.cdOrganograma = O.cdOrganogramaContabil"
        glbSQL &= "   AND L.nrAnoExercicio = O.nrAnoExercicio"
        glbSQL &= "   AND L.nrMEsExercicio = O.nrMesExercicio"
        glbSQL = glbSQL & "   AND L.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
        glbSQL = glbSQL & "   AND L.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value

        If supCreateRecordset(glbSQL, 0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.sdbOpenDynaset, glbPlataforma) Then
            ' Both values are copied out before the next supCreateRecordset replaces glbSnapShot.
            If Not glbSnapShot.EOF Then
                lstrLotacao = glbSnapShot("cdLotacao").Value
                lstrMascara = glbSnapShot("dsMascaraOrganograma").Value

                glbSQL = "Select *"
                glbSQL = glbSQL & " from ICLotacaoOrganograma where nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
                glbSQL = glbSQL & " AND nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
                glbSQL = glbSQL & " AND cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
                glbSQL = glbSQL & " AND (cdLotacao = '" & lstrLotacao
                glbSQL = glbSQL & "'"
                'valida o level da mascara
                Do While VB6Methods.Len6(lstrLotacao) > 1
                    lstrLotacao = supDesceNivelMascara(lstrLotacao, lstrMascara)
                    If Trim(lstrLotacao) <> "" Then
                        glbSQL = glbSQL & " OR cdLotacao = '" & Trim(lstrLotacao) & "'"
                    End If

                Loop
                glbSQL = glbSQL & ") ORDER BY nrNivel"

                If supCreateRecordset(glbSQL, 0, _
                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.sdbOpenDynaset, glbPlataforma) Then

                    Do While Not glbSnapShot.EOF
                        ' Each entry shows the code formatted by the mask, followed by the lotação
                        ' name.
                        lstLotaCB.AddItem(supEditaMascara(glbSnapShot("cdLotacao").Value, lstrMascara) + " - " + glbSnapShot("nmLotacao").Value, -1)
                        glbSnapShot.MoveNext()
                    Loop
                Else
                    ' If the second query fails, the method returns before tgrDespesa or the
                    ' globals are touched.
                    Exit Sub
                End If
            End If

            ' The preference here is cdDespesa first and cdInformado only when cdDespesa is zero.
            ' The lookup's result is ignored, so an unknown code shows zeros in the summary.
            If (locLocal(Row).cdDespesa > 0 Or locLocal(Row).cdInformado > 0) Then

                gcdDespesa = If(locLocal(Row).cdDespesa > 0, locLocal(Row).cdDespesa, locLocal(Row).cdInformado)
                BuscaDadosDespesa(gcdDespesa, _
                                  gcdFonteRecurso, _
                                  gcdUG, _
                                  gcdAplicacao)
                ' A single row is enough because tgrDespesa_Fetch supplies every cell from the
                ' globals set just above.
                tgrDespesa.Rows = 1
                tgrDespesa.RefreshColumn = 1
                tgrDespesa.RowIndex = 1
            Else
                ' Without any expense code, the summary grid is emptied.
                tgrDespesa.Rows = 0
                tgrDespesa.Clear()
                tgrDespesa.Refresh(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads UG, aplicação and fonte de recurso for an expense code in the current exercise and
    ''' organogram. It returns True only when a row exists and uses just the first one.
    ''' </summary>
    Private Function BuscaDadosDespesa(ByVal pcdDespesa As Integer, _
                                    ByRef pcdFonteRecurso As Integer, _
                                    ByRef pcdUG As Integer, _
                                  ByRef pcdAplicacao As Integer) As Boolean

        BuscaDadosDespesa = False
        Dim lrecDespesaConta As DAORecordset

        glbSQL = "SELECT cdUnidadeGestora , cdAplicacao, cdFonteRecurso FROM ICLotacaoOrganograma L "
        glbSQL = glbSQL & " WHERE L.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
        glbSQL = glbSQL & "   AND L.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
        glbSQL = glbSQL & "   AND L.cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
        glbSQL = glbSQL & "   AND L.cdDespesa = " & pcdDespesa

        ' On query failure the mouse pointer is reset and the function returns False, leaving the
        ' outputs unchanged; when no row is found, all three outputs are zeroed instead.
        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.sdbOpenDynaset, glbPlataforma, lrecDespesaConta) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not lrecDespesaConta.EOF Then

            pcdFonteRecurso = lrecDespesaConta("cdFonteRecurso").Value
            pcdUG = lrecDespesaConta("cdUnidadeGestora").Value
            pcdAplicacao = lrecDespesaConta("cdAplicacao").Value
            BuscaDadosDespesa = True
        Else
            pcdFonteRecurso = 0
            pcdUG = 0
            pcdAplicacao = 0
        End If
    End Function

    'Esta outra função traz os dados originais, conforme existem importados no orçamento contábil (ICLotacaoOrganograma)
    Private Function BuscaDadosOriginaisLocalContabil(ByVal pcdLocalContabil As Integer, _
                                  ByRef pcdFonteRecurso As Integer, _
                                  ByRef pcdUG As Integer, _
                                ByRef pcdAplicacao As Integer) As Boolean

        ' Returns True only when a row is found. Unlike BuscaDadosDespesa, the outputs are never
        ' zeroed, so callers must initialise them.
        BuscaDadosOriginaisLocalContabil = False
        Dim lrecDespesaConta As DAORecordset

        glbSQL = "SELECT top 1 cdUnidadeGestora , cdAplicacao, cdFonteRecurso FROM ICLotacaoOrganograma L "
        glbSQL = glbSQL & " WHERE L.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
        glbSQL = glbSQL & "   AND L.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
        glbSQL = glbSQL & "   AND L.cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
        glbSQL = glbSQL & "   AND L.cdLocalContabil = " & pcdLocalContabil
        ' Restricted to level-8 lotações whose last 12 characters are not twelve zeros; TOP 1
        ' takes a single such row.
        glbSQL &= "   and nrnivel = 8 " & _
                  " and right(cdlotacao,12) <> '000000000000'"

        If Not supCreateRecordset(glbSQL, 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.sdbOpenDynaset, glbPlataforma, lrecDespesaConta) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not lrecDespesaConta.EOF Then

            pcdFonteRecurso = lrecDespesaConta("cdFonteRecurso").Value
            pcdUG = lrecDespesaConta("cdUnidadeGestora").Value
            pcdAplicacao = lrecDespesaConta("cdAplicacao").Value
            BuscaDadosOriginaisLocalContabil = True
        End If
    End Function

    ''' <summary>
    ''' True only when a code exists for integration type 1 and level 20 in the exercise; a failed
    ''' query also yields False. The caller passes the cell's string, which is converted implicitly
    ''' to Integer.
    ''' </summary>
    Private Function CodigoAplicacaoValido(pcdAplicacao As Integer) As Boolean
        Dim lrec As DAORecordset
        CodigoAplicacaoValido = False

        glbSQL = " SELECT 1 FROM ICESTRUTURALANCAMENTOCODIGO "
        glbSQL &= " Where cdTipoIntegracao = 1 "
        glbSQL &= "  AND cdNivelEstruturaLancamento = 20 "
        glbSQL = glbSQL & "  AND nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
        glbSQL = glbSQL & "  AND nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
        glbSQL = glbSQL & "  AND cdCodigoNivel = " & pcdAplicacao

        If supCreateRecordset(glbSQL, 0, _
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.sdbOpenDynaset, glbPlataforma, lrec) = True Then
            CodigoAplicacaoValido = Not lrec.EOF
        End If

    End Function

    ''' <summary>
    ''' Supplies the one-row tgrDespesa. Column 1 is the fixed label "Orçado", columns 2 to 5 come
    ''' from the gcd globals, and any other column stays blank.
    ''' </summary>
    Private Sub tgrDespesa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrDespesa.Fetch
        Try

            Select Case Col
                Case 1
                    Value = "Orçado"
                Case 2
                    Value = gcdDespesa
                Case 3
                    Value = gcdFonteRecurso
                Case 4
                    Value = gcdUG
                Case 5
                    Value = gcdAplicacao
            End Select

        Catch exExcecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Joins the nine values without separators, doubles single quotes so the text stays inside the
    ''' SQL literal ("a'b" becomes "a''b"), and has SQL Server's HASHBYTES compute the SHA1. Returns
    ''' "" when the query fails.
    ''' </summary>
    Private Function CalculaHashSHA1(nrAnoExercicio As String, nrMesExercicio As String, cdNivelEstruturaLancamento As String, _
                                      cdTpRegistro As String, cdLocalContabil As String, _
                                      cdReferencia As String, cdverba As String, cdCodigoContabil As String, _
                                      AlteradoUsuario As String) As String

        Dim lrec As DAORecordset
        CalculaHashSHA1 = ""

        If supCreateRecordset(" SELECT HASHBYTES('SHA1','" & _
                              Replace(nrAnoExercicio & nrMesExercicio & cdNivelEstruturaLancamento & cdTpRegistro & cdLocalContabil & _
                                      cdReferencia & cdverba & cdCodigoContabil & AlteradoUsuario, "'", "''") & _
                              "') AS RESULTADO ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sdbOpenDynaset, glbPlataforma, lrec) = True Then
            CalculaHashSHA1 = lrec("RESULTADO").Value
        End If

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        ' Required for Windows Form Designer support
        InitializeComponent()
        ' Valid after InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base Dispose still runs if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
