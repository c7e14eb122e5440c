' Finds and formats the amount for one statement topic of the current employee and stores it in
' resultTopico, together with the subtopic text in descricaoSubTopico. The caller must first set
' topico, subTopico, locMatriculaSeq and locAnoBase, and leave snpFuncionario on one of the
' person's rows. That cursor is moved to the person's first row whose topic code is at or after
' the requested one. The amount comes from one of three sources: BuscaTotalTerceiros when
' chkTerceiros is checked, one health-plan sum when the topic has an operator, or BuscaTotal
' followed by a per-dependent health-plan sum.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Partial Public Class clrComprovante
	Inherits SULibrary.SUControlador
	
    'Variaveis Globais do Programa.

	
	'Rotina que irá buscar o Tópico de Terceiros / Empresa / e Sindicato
    Private Sub BuscaTopicoXML()
        ' snpPlanoSaudeBenef receives a one-row sum. snpPlanoSaudeDep lists the distinct dependent
        ' numbers that the loop further down walks through.
        Dim snpPlanoSaudeBenef As VBLibrary.DAORecordset
        Dim snpPlanoSaudeDep As VBLibrary.DAORecordset
        Dim m As Short
        Dim resultParLoc As String
        ' Set once the requested subtopic row is found, so the topic scan ends after that row is
        ' processed.
        Dim flag15 As Boolean
        Dim locOperadora As Short

        resultParLoc = ""
        flag15 = False

        ' The defaults are reset before the scan, so a call that finds no matching topic row
        ' returns "0" with locValor at 0.
        snpTopico.MoveFirst()
        resultTopico = "0"
        locValor = 0

        Dim locCodTopico As Double
        Dim cdPessoa As Double

        ' The person on the starting row is the anchor, so the search below never moves onto
        ' another employee's rows.
        cdPessoa = snpFuncionario("cdPessoa").Value

        ' Topic and subtopic are joined as text and then read as a number. For example, topico 1
        ' and subTopico 5 give "15", which is 15.
        locCodTopico = VB.Val(CStr(topico) & CStr(subTopico))

        If chkTerceiros.Value = 0 Then

            ' Moves forward while the row's joined topic code is below the target and the row
            ' still belongs to the anchor person. At EOF it goes back to the last row. If the next
            ' row is another person's, it steps back onto the anchor's last row.
            Do While Not (VB.Val(snpFuncionario("cdTopico").Value & snpFuncionario("cdSubTopico").Value) >= locCodTopico Or cdPessoa <> snpFuncionario("cdPessoa").Value)
                snpFuncionario.MoveNext()

                If snpFuncionario.EOF Then
                    snpFuncionario.MoveLast(0)
                    Exit Do
                End If

                If cdPessoa <> snpFuncionario("cdPessoa").Value Then
                    snpFuncionario.MovePrevious()
                    Exit Do
                End If

            Loop
        End If

        ' Runs whether or not the search ran, so the cursor ends on the anchor person's row
        ' whenever it is only one step past that person.
        If cdPessoa <> snpFuncionario("cdPessoa").Value Then
            snpFuncionario.MovePrevious()
        End If

        'Chama a rotina para verificar se existe um percentual informado
        Call subAtualizaPercentual()

        'Buscar o Topico com a descrição
        While Not snpTopico.EOF
            ' Only printable subtopic rows of the requested topic qualify. Subtopic 0 rows are
            ' passed over.
            If snpTopico("cdTopico").Value = topico AndAlso snpTopico("cdSubTopico").Value <> 0 AndAlso snpTopico("inImpressao").Value = "S" Then
                If snpTopico("cdSubTopico").Value = subTopico Then
                    flag15 = True
                    descricaoSubTopico = snpTopico("DsTopico").Value
                    'Tabela Terceiros, sera tratado numa função a parte
                    If chkTerceiros.Value Then

                        ' For third-party statements the amount is computed entirely by
                        ' BuscaTotalTerceiros, which is expected to fill locValor.
                        Call BuscaTotalTerceiros(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value))

                    ElseIf snpTopico("cdOperadora").Value > 0 Then
                        ' The four value columns are summed over every matching month. The query
                        ' returns a null total when no row matches.
                        glbSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlTodos FROM FichaFinanceiraPlanoSaudeBenef "
                        glbSQL = glbSQL & "WHERE "
                        ' Builds one parenthesised OR group over the enrolment/contract pairs in
                        ' locMatriculaSeq, starting at index 1. Two pairs (10,1) and (10,2) give (
                        ' cdMatricula = 10 AND sqContrato = 1 OR cdMatricula = 10 AND sqContrato =
                        ' 2 ). This relies on AND binding tighter than OR.
                        For m = 1 To VB6ArrayMethods.UBound6(locMatriculaSeq, 1)
                            If m = 1 Then
                                glbSQL = glbSQL & " ("
                            End If
                            glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(m).campo1 & " AND sqContrato = " & locMatriculaSeq(m).campo2
                            If VB6ArrayMethods.UBound6(locMatriculaSeq, 1) > m Then
                                glbSQL = glbSQL & " OR "
                            Else
                                glbSQL = glbSQL & " )"
                            End If
                        Next
                        glbSQL = glbSQL & " and cdOperadora = " & snpTopico("cdOperadora").Value

                        ' resultParLoc is still empty here, so no date condition is added and the
                        ' sum covers every dtMesAno. 'M' would limit the sum to year locAnoBase,
                        ' and 'C' to a dtMesAno range built from locAnoBase - 1 and locAnoBase.
                        Select Case resultParLoc
                            Case "M"
                                glbSQL = glbSQL & " AND Year(dtMesAno) = " & CStr(locAnoBase)
                            Case "C"
                                glbSQL = glbSQL & " AND dtMesAno >= #" & VB6Methods.Format6("01/12/" & CStr(locAnoBase - 1), "MM/DD/YYYY", 0, 0) & "#"
                                glbSQL = glbSQL & " AND dtMesAno <= #" & VB6Methods.Format6("01/11/" & CStr(locAnoBase), "MM/DD/YYYY", 0, 0) & "#"
                        End Select

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpPlanoSaudeBenef) Then Exit Sub

                        With snpPlanoSaudeBenef
                            ' An empty result keeps locValor at 0.
                            If Not snpPlanoSaudeBenef.EOF Then
                                If Not IsNull(snpPlanoSaudeBenef("vlTodos").Value) Then
                                    locValor = snpPlanoSaudeBenef("vlTodos").Value
                                Else
                                    ' A null total skips formatting and the Exit While, and moves
                                    ' on to the next topic row.
                                    GoTo proximoTopico
                                End If
                            End If
                            .Close()
                        End With
                    Else
                        If Not IsNull(snpTopico("cdOperadora").Value) Then
                            locOperadora = CShort(snpTopico("cdOperadora").Value)
                        End If
                        ' Here cdOperadora is zero or null, so the amount comes from BuscaTotal.
                        ' The dependent block below may then overwrite it.
                        If snpTopico("cdTopico").Value = topico And snpTopico("cdSubTopico").Value = subTopico Then
                            Call BuscaTotal(CShort(snpTopico("cdTopico").Value), CShort(snpTopico("cdSubTopico").Value))
                        End If

                    End If
                    ' Pads to 11 integer digits with two decimals. For example, 1234.5 becomes
                    ' 00000001234.50.
                    resultTopico = VB6Methods.Format6(locValor, VB6Methods.String6(11, "0") & ".00", 0, 0)

                    If chkTerceiros.Value = 0 Then
                        'Só entrará nessa condição quando o Código da Operadora for Zero, pois
                        'se a mesma for maior que Zero ele já entrou em outra rotina.
                        If snpTopico("cdOperadora").Value = 0 Then
                            ' Runs only when the operator code is exactly 0. It lists every
                            ' dependent number, including the holder's, that has financial rows
                            ' for these enrolments.
                            glbSQL = "SELECT distinct nrdependente  FROM FichaFinanceiraPlanoSaudeBenef "
                            glbSQL = glbSQL & "WHERE "
                            For m = 1 To VB6ArrayMethods.UBound6(locMatriculaSeq, 1)
                                If m = 1 Then
                                    glbSQL = glbSQL & " ("
                                End If
                                glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(m).campo1 & " AND sqContrato = " & locMatriculaSeq(m).campo2
                                If VB6ArrayMethods.UBound6(locMatriculaSeq, 1) > m Then
                                    glbSQL = glbSQL & " OR "
                                Else
                                    glbSQL = glbSQL & " )"
                                End If
                            Next
                            Select Case resultParLoc
                                Case "M"
                                    glbSQL = glbSQL & " AND Year(dtMesAno) = " & CStr(locAnoBase)
                                Case "C"
                                    glbSQL = glbSQL & " AND dtMesAno >= #" & VB6Methods.Format6("01/12/" & CStr(locAnoBase - 1), "MM/DD/YYYY", 0, 0) & "#"
                                    glbSQL = glbSQL & " AND dtMesAno <= #" & VB6Methods.Format6("01/11/" & CStr(locAnoBase), "MM/DD/YYYY", 0, 0) & "#"
                            End Select


                            glbSQL = glbSQL & " And cdOperadora = " & snpTopico("cdOperadora").Value
                            'Acumulando os Valores de todas as vidas, Titular e seus Dependentes
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpPlanoSaudeDep) Then Exit Sub

                            ' Each dependent in turn overwrites locValor and resultTopico, so the
                            ' last dependent with a non-zero, non-null sum sets the final value.
                            Do While Not snpPlanoSaudeDep.EOF

                                glbSQL = "Select pessoa.nmPessoa, planobeneficiariodep.cdGrauParentesco "
                                glbSQL = glbSQL & " From planobeneficiariodep, Pessoa"
                                glbSQL = glbSQL & " Where planobeneficiariodep.cdOperadora = " & VB.Val(snpTopico("cdOperadora").Value)
                                glbSQL = glbSQL & " AND "
                                For m = 1 To VB6ArrayMethods.UBound6(locMatriculaSeq, 1)
                                    If m = 1 Then
                                        glbSQL = glbSQL & " ("
                                    End If
                                    glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(m).campo1 & " AND sqContrato = " & locMatriculaSeq(m).campo2
                                    If VB6ArrayMethods.UBound6(locMatriculaSeq, 1) > m Then
                                        glbSQL = glbSQL & " OR "
                                    Else
                                        glbSQL = glbSQL & " )"
                                    End If
                                Next

                                ' The person's name comes from the dependent's own person code, or
                                ' from the holder's code when cdpessoadep is 0.
                                glbSQL = glbSQL & " and pessoa.cdpessoa  = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end"
                                glbSQL = glbSQL & " AND planobeneficiariodep.nrDependente = " & VB.Val(snpPlanoSaudeDep("nrDependente").Value)

                                ' Without an output recordset argument the result is read through
                                ' glbSnapShot. On failure the mouse pointer is restored before
                                ' leaving.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                With glbSnapShot
                                    If Not glbSnapShot.EOF Then
                                        ' The kinship code is passed to BuscaDescricao, which
                                        ' looks it up in GrauDependencia.
                                        Call BuscaDescricao("GrauDependencia", (glbSnapShot("cdGrauParentesco").Value), "cdGrauDependencia", "dsGrauDependencia", "")
                                    End If
                                    .Close()
                                End With

                                glbSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlDependente FROM FichaFinanceiraPlanoSaudeBenef "
                                glbSQL = glbSQL & " WHERE "
                                For m = 1 To VB6ArrayMethods.UBound6(locMatriculaSeq, 1)
                                    If m = 1 Then
                                        glbSQL = glbSQL & " ("
                                    End If
                                    glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(m).campo1 & " AND sqContrato = " & locMatriculaSeq(m).campo2
                                    If VB6ArrayMethods.UBound6(locMatriculaSeq, 1) > m Then
                                        glbSQL = glbSQL & " OR "
                                    Else
                                        glbSQL = glbSQL & " )"
                                    End If
                                Next

                                Select Case resultParLoc
                                    Case "M"
                                        glbSQL = glbSQL & " AND Year(dtMesAno) = " & CStr(locAnoBase)
                                    Case "C"
                                        glbSQL = glbSQL & " AND dtMesAno >= #" & VB6Methods.Format6("01/12/" & CStr(locAnoBase - 1), "MM/DD/YYYY", 0, 0) & "#"
                                        glbSQL = glbSQL & " AND dtMesAno <= #" & VB6Methods.Format6("01/11/" & CStr(locAnoBase), "MM/DD/YYYY", 0, 0) & "#"
                                End Select

                                glbSQL = glbSQL & " and cdOperadora = " & snpTopico("cdOperadora").Value
                                glbSQL = glbSQL & " AND nrDependente = " & VB.Val(snpPlanoSaudeDep("nrDependente").Value)


                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

                                With glbSnapShot
                                    If Not glbSnapShot.EOF Then
                                        If Not IsNull(glbSnapShot("vlDependente").Value) Then
                                            ' Dependents whose total is zero are skipped. The
                                            ' holder (nrDependente 0) is kept, so a zero holder
                                            ' total sets locValor to 0.
                                            If glbSnapShot("vlDependente").Value = 0 And VB.Val(snpPlanoSaudeDep("nrDependente").Value) > 0 Then
                                                GoTo proximoRegistroPlanoSaudeDep
                                            End If
                                            locValor = glbSnapShot("vlDependente").Value
                                        Else
                                            GoTo proximoTopico
                                        End If
                                    End If

                                    .Close()
                                End With
                                ' The result is updated after each dependent's sum, before the
                                ' loop moves to the next dependent.
                                resultTopico = VB6Methods.Format6(locValor, VB6Methods.String6(11, "0") & ".00", 0, 0)
proximoRegistroPlanoSaudeDep:
                                snpPlanoSaudeDep.MoveNext()
                            Loop
                            snpPlanoSaudeDep.Close()
                        End If
                    End If
                    ' Ends the scan after the first matched subtopic row has been fully processed.
                    If flag15 Then Exit While
                End If
            End If
' Reached through the normal flow or from a null-total jump. After a jump the scan goes on with
' later topic rows.
proximoTopico:
            'Próximo Registro no While
            snpTopico.MoveNext()
        End While

    End Sub
End Class
