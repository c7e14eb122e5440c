' Maintains pension fund settings for verbas and the payroll data built from them.
' Atualiza_Formula reads every TipoFundoPrevidencia row and turns those flagged InDeduzIRRF into a
' formula for one verba, writing Formula, BaseFormula and Verba.cdFormula in that order.
' CarregaVerba loads all verbas in descending sqCalculo order into glfArrVerbaSequencia and
' indexes them by verba code through glfArrVerbaApontador. The remaining routines print a report
' header, record a save flag in SegurancaVerba, toggle the plan-type controls, and check that a
' verba code is not already entered in another field of the form.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFundoPrevidencia
    Inherits SUControlador

    Private glfIndice As Int16
    Private glfFormula As Int16
    Private glfAtualizar As Int16
    Private glfVerbaPendente() As typVerbaPendente
    ''' <summary>
    ''' Filled by CarregaVerba from position 1 (position 0 is left unused), one entry per verba in
    ''' descending sqCalculo order, with formula data defaulted when the verba has none.
    ''' </summary>
    Private glfArrVerbaSequencia() As VerbaSequencia
    ''' <summary>
    ''' Sized to the highest cdVerba so it can be indexed directly by verba code; Apontador holds
    ''' that verba's position in glfArrVerbaSequencia.
    ''' </summary>
    Private glfArrVerbaApontador() As VerbaApontador

    Private locFactoryTriggerTCE As ITriggerTCE

    Private lofchkRppsPrincipal As Int16


    ''' <summary>
    ''' PVerba is used both as the verba code and as the formula code, so the verba ends up pointing
    ''' at a formula with its own number. The result stays -1 on success and also when the verba is
    ''' not registered (after the message); it is 0 when a query or command fails or
    ''' TipoFundoPrevidencia is empty.
    ''' </summary>
    Private Function Atualiza_Formula(PVerba) As Int16
        Dim rdoRecordset As DAORecordset
        Dim rdoRecordset2 As DAORecordset
        Dim dsComposicaoFormula As Object
        Dim cont As Int16
        Dim rdoCommand As String

        Atualiza_Formula = -1

        If Not supCreateRecordset("SELECT * FROM TipoFundoPrevidencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rdoRecordset) Then
            Atualiza_Formula = 0
        Else
            If rdoRecordset.EOF Then
                Atualiza_Formula = 0
                rdoRecordset.Close()
            Else
                If Not supCreateRecordset("SELECT cdFormula,dsAbreviada FROM Verba WHERE cdVerba =" & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rdoRecordset2) Then
                    Atualiza_Formula = 0
                    rdoRecordset.Close()
                Else
                    If rdoRecordset2.EOF Then
                        supSMsgBox("Verba " & PVerba & " não Cadastrada.", vbExclamation + vbOKOnly)
                        rdoRecordset.Close()
                        rdoRecordset2.Close()
                    Else
                        ' The composition text starts with "& " and gets one "+ VM<code>00 " term
                        ' per flagged row; a code of 12 becomes "+ VM001200 ", so two rows with
                        ' codes 12 and 34 give "& + VM001200 + VM003400 ".
                        dsComposicaoFormula = "& "
                        Do While Not rdoRecordset.EOF
                            If rdoRecordset("InDeduzIRRF").Value Then
                                ' The discount column depends on the verba: 1176 reads
                                ' cdVerbaDesc13Slr, 1177 reads cdVerbaDescFerias, and every other
                                ' code reads cdVerbaDescFolha. The same choice is made again when
                                ' BaseFormula rows are written.
                                If PVerba = 1176 Then '13Slr
                                    dsComposicaoFormula = dsComposicaoFormula & "+ VM" & VB6Methods.Format6(rdoRecordset("cdVerbaDesc13Slr").Value, "0000", 0, 0) & "00 "
                                ElseIf PVerba = 1177 Then  'Férias
                                    dsComposicaoFormula = dsComposicaoFormula & "+ VM" & VB6Methods.Format6(rdoRecordset("cdVerbaDescFerias").Value, "0000", 0, 0) & "00 "
                                Else
                                    dsComposicaoFormula = dsComposicaoFormula & "+ VM" & VB6Methods.Format6(rdoRecordset("cdVerbaDescFolha").Value, "0000", 0, 0) & "00 "
                                End If
                            End If
                            rdoRecordset.MoveNext()
                        Loop

                        ' No output recordset is passed here; the EOF test that follows reads
                        ' glbSnapShot, so that is where this lookup's result is checked.
                        If Not supCreateRecordset("SELECT * FROM Formula WHERE cdFormula =" & PVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                            Atualiza_Formula = 0
                            rdoRecordset.Close()
                            rdoRecordset2.Close()
                        Else

                            If glbSnapShot.EOF Then
                                ' A new formula is created with the verba's trimmed short
                                ' description as its name and both etapa numbers set to 0; an
                                ' existing one only has its composition text replaced.
                                rdoCommand = "INSERT INTO Formula (CdFormula,DsFormula,DsComposicaoFormula,nrEtapaBaseCalculo,nrEtapaComplemento)"
                                rdoCommand = rdoCommand & " values ("
                                rdoCommand = rdoCommand & PVerba
                                rdoCommand = rdoCommand & ",""" & supDuplicaAspas(Trim(rdoRecordset2("DsAbreviada").Value)) & """"
                                ' Trimming and then appending " # " closes the text, so with no
                                ' flagged rows the stored composition is "& # ", matching the "&
                                ' #" default CarregaVerba uses for verbas without a formula.
                                rdoCommand = rdoCommand & ",""" & supDuplicaAspas(Trim(dsComposicaoFormula) & " # ") & """"
                                rdoCommand = rdoCommand & ",0"
                                rdoCommand = rdoCommand & ",0)"
                            Else
                                rdoCommand = "UPDATE Formula SET "
                                rdoCommand = rdoCommand & "dsComposicaoFormula = """ & supDuplicaAspas(Trim(dsComposicaoFormula) & " # ") & """"
                                rdoCommand = rdoCommand & " WHERE "
                                rdoCommand = rdoCommand & "CdFormula = " & PVerba
                            End If

                            If Not supCreateRecordset(rdoCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynDynaset, glbPlataforma) Then
                                Atualiza_Formula = 0
                                rdoRecordset.Close()
                                rdoRecordset2.Close()
                                Exit Function
                            Else
                                'BaseFormula
                                cont = 0

                                ' Existing base rows are removed first, so the rebuilt rows can
                                ' restart SqBaseFormula at 1 without colliding with earlier rows.
                                rdoCommand = "DELETE FROM BaseFormula WHERE CdFormula = " & PVerba

                                If Not supCreateRecordset(rdoCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynDynaset, glbPlataforma) Then
                                    Atualiza_Formula = 0
                                    rdoRecordset.Close()
                                    rdoRecordset2.Close()
                                    Exit Function
                                End If

                                ' The first loop left the recordset at EOF, so it must be rewound
                                ' before the second pass over the same rows.
                                rdoRecordset.MoveFirst()
                                Do While Not rdoRecordset.EOF
                                    If rdoRecordset("InDeduzIRRF").Value Then 'inserir
                                        ' cont numbers only the flagged rows, giving SqBaseFormula
                                        ' 1, 2, 3… in recordset order, one per "+ VM" term of the
                                        ' composition text.
                                        cont = cont + 1
                                        rdoCommand = "INSERT INTO BaseFormula ("
                                        rdoCommand = rdoCommand & "cdFormula, "
                                        rdoCommand = rdoCommand & "CdEtapa, "
                                        rdoCommand = rdoCommand & "TpEtapa, "
                                        rdoCommand = rdoCommand & "SqBaseFormula, "
                                        rdoCommand = rdoCommand & "tpLancamento, "
                                        rdoCommand = rdoCommand & "cdConteudo, "
                                        rdoCommand = rdoCommand & "TpOperacao, "
                                        rdoCommand = rdoCommand & "InMesReferencia) "
                                        rdoCommand = rdoCommand & "VALUES ("
                                        rdoCommand = rdoCommand & PVerba
                                        rdoCommand = rdoCommand & ", " & 1
                                        rdoCommand = rdoCommand & ", " & 1
                                        rdoCommand = rdoCommand & ", " & cont
                                        ' Each base row is a "VM" entry for the chosen discount
                                        ' verba with operation "+", CdEtapa and TpEtapa 1 and
                                        ' InMesReferencia 0; text values pass through
                                        ' supDuplicaAspas before being wrapped in double quotes.
                                        rdoCommand = rdoCommand & ", " & """" & supDuplicaAspas("VM") & """"
                                        If PVerba = 1176 Then '13Slr
                                            rdoCommand = rdoCommand & ", " & rdoRecordset("cdVerbaDesc13Slr").Value
                                        ElseIf PVerba = 1177 Then  'Férias
                                            rdoCommand = rdoCommand & ", " & rdoRecordset("cdVerbaDescFerias").Value
                                        Else
                                            rdoCommand = rdoCommand & ", " & rdoRecordset("cdVerbaDescFolha").Value
                                        End If
                                        rdoCommand = rdoCommand & ", " & """" & supDuplicaAspas("+") & """"
                                        rdoCommand = rdoCommand & ", " & 0
                                        rdoCommand = rdoCommand & ")"

                                        If Not supCreateRecordset(rdoCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynDynaset, glbPlataforma) Then
                                            Atualiza_Formula = 0
                                            rdoRecordset.Close()
                                            rdoRecordset2.Close()
                                            Exit Function
                                        End If
                                    End If
                                    rdoRecordset.MoveNext()
                                Loop

                                ' The verba is linked to its formula only after the Formula and
                                ' BaseFormula writes have succeeded.
                                rdoCommand = "UPDATE Verba SET "
                                rdoCommand = rdoCommand & "cdFormula = " & PVerba
                                rdoCommand = rdoCommand & " WHERE "
                                rdoCommand = rdoCommand & "CdVerba = " & PVerba

                                If Not supCreateRecordset(rdoCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dynDynaset, glbPlataforma) Then
                                    Atualiza_Formula = 0
                                    rdoRecordset.Close()
                                    rdoRecordset2.Close()
                                    Exit Function
                                Else
                                    rdoRecordset.Close()
                                    rdoRecordset2.Close()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' When glbPlataforma is not 1, one UPDATE with no WHERE clause sets inGravouOk on every
    ''' SegurancaVerba row inside a transaction, rolled back if the command fails. On platform 1
    ''' only the current record of dynSegurancaVerba is edited, and nothing happens if that
    ''' recordset is at EOF.
    ''' </summary>
    Private Sub Atualiza_Seguranca_Verba(PParametro)

        If glbPlataforma <> 1 Then
            supBeginTrans()
            If Not supCreateRecordset("UPDATE SegurancaVerba SET " & _
               "inGravouOk = " & """" & supDuplicaAspas(PParametro) & """", _
               0, _
               glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, _
               TipoRecordset.dynDynaset, _
               glbPlataforma) Then
                supRollback()
                Exit Sub
            Else
                supCommitTrans()
            End If
        Else
            If dynSegurancaVerba.EOF = False Then
                supBeginTrans()
                dynSegurancaVerba.Edit()
                dynSegurancaVerba("inGravouOk").Value = PParametro
                dynSegurancaVerba.Update(1, False)
                supCommitTrans()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints only when glbSaltouPagina is nonzero: three caption lines built in glfLinha, then a
    ''' blank line. The third line repeats the folha/férias/13Slr sub-captions under each verba
    ''' group of the second line.
    ''' </summary>
    Private Sub Cabecalho()
        If glbSaltouPagina <> 0 Then
            supMontaLinha(glfLinha, "Código", 6, "E", 1)
            supMontaLinha(glfLinha, "Descrição", 50, "E", 8)
            supMontaLinha(glfLinha, "Tipo de Plano", 30, "E", 52)
            supImprimeLinha(glfLinha, "")
            supMontaLinha(glfLinha, "Nro Contrato", 15, "E", 1)
            supMontaLinha(glfLinha, "Verbas Base de Cálculo", 26, "E", 27)
            supMontaLinha(glfLinha, "Verbas Desconto       ", 26, "E", 73)
            supMontaLinha(glfLinha, "Verbas de Contribuição Suplementar 1", 36, "E", 103)
            supMontaLinha(glfLinha, "Verbas de Contribuição Suplementar 2", 36, "E", 152)
            supImprimeLinha(glfLinha, "")
            supMontaLinha(glfLinha, "Folha Férias 13Slr EmpFol+Fer Emp13Slr", 38, "E", 18)
            supMontaLinha(glfLinha, "Folha Férias 13Slr EmpFol+Fer Emp13Slr", 38, "E", 61)
            supMontaLinha(glfLinha, "Folha+Férias    13Slr", 38, "E", 111)
            supMontaLinha(glfLinha, "Folha+Férias    13Slr", 38, "E", 160)
            supImprimeLinha(glfLinha, "")
            supImprimeLinha(glfLinha, "")
        End If
    End Sub




    ''' <summary>
    ''' Must run before glfArrVerbaApontador or glfArrVerbaSequencia are read, since both arrays are
    ''' redimensioned here and any earlier contents are discarded.
    ''' </summary>
    Private Sub CarregaVerba()

        Dim rdoVerba As DAORecordset
        Dim intindice As Int16

        If Not supCreateRecordset("SELECT MAX(cdVerba) as MaiorVerba FROM Verba", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rdoVerba) Then
            Exit Sub
        End If
        If rdoVerba.EOF = False Then
            ' MAX(cdVerba) becomes the upper bound, so every existing verba code is a valid index;
            ' for a highest code of 1177 the array has 1178 slots.
            ReDim glfArrVerbaApontador(rdoVerba("MaiorVerba").Value)
        End If

        ' The LEFT JOIN keeps verbas that have no formula; their Formula columns come back null
        ' and are given defaults below.
        If Not supCreateRecordset("SELECT verba.cdVerba,verba.sqCalculo,formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula ORDER BY verba.sqcalculo DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rdoVerba) Then
            rdoVerba.Close()
            Exit Sub
        Else
            ' Moving to the last row and back makes RecordCount reflect the full result before it
            ' is used to size the array.
            rdoVerba.MoveLast(0)
            rdoVerba.MoveFirst()
            ReDim glfArrVerbaSequencia(rdoVerba.RecordCount)
            intindice = 0
            Do While Not rdoVerba.EOF
                intindice = intindice + 1
                glfArrVerbaSequencia(intindice).cdVerba = rdoVerba("cdVerba").Value
                glfArrVerbaSequencia(intindice).SqCalculo = rdoVerba("SqCalculo").Value
                ' Null defaults mark a verba without a formula: formula code 0, composition "& #",
                ' and both etapa numbers -1.
                glfArrVerbaSequencia(intindice).CdFormula = If(IsNull(rdoVerba("CdFormula").Value), 0, rdoVerba("CdFormula").Value)
                glfArrVerbaSequencia(intindice).dsFormula = If(IsNull(rdoVerba("dsComposicaoFormula").Value), "& #", rdoVerba("dsComposicaoFormula").Value)
                glfArrVerbaSequencia(intindice).nrEtapaBaseCalculo = If(IsNull(rdoVerba("nrEtapaBaseCalculo").Value), -1, rdoVerba("nrEtapaBaseCalculo").Value)
                glfArrVerbaSequencia(intindice).nrEtapaComplemento = If(IsNull(rdoVerba("nrEtapaComplemento").Value), -1, rdoVerba("nrEtapaComplemento").Value)

                ' inMovimentou is reset to 0 for every verba on each load.
                glfArrVerbaSequencia(intindice).inMovimentou = 0

                ' For example, if verba 1176 is the third row returned,
                ' glfArrVerbaApontador(1176).Apontador becomes 3, giving direct access to its
                ' sequence entry.
                glfArrVerbaApontador(rdoVerba("cdVerba").Value).Apontador = intindice

                rdoVerba.MoveNext()
            Loop
            rdoVerba.Close()
        End If
    End Sub

    ''' <summary>
    ''' Linear scan of a late-bound combo box for the first entry whose ItemData equals parItemData.
    ''' It returns that list index, or -1 when no entry matches or the list is empty.
    ''' </summary>
    Private Function funBuscaListIndexCodigo(ByVal parCombobox As Object, ByVal parItemData As Int16) As Int16
        Dim intLoopControl    As Int16
        funBuscaListIndexCodigo = -1

        For intLoopControl = 0 To parCombobox.ListCount - 1
            If parCombobox.ItemData(intLoopControl) = parItemData Then
                funBuscaListIndexCodigo = intLoopControl
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' The frame's Enabled state controls the supplementary contribution fields as a group.
    ''' </summary>
    Private Sub EnableCamposPrevidenciaSuplementar(ByVal parHabilita As Boolean)
        ocxFrameContribuicaoSuplementar.Enabled = parHabilita
    End Sub

    ''' <summary>
    ''' Empties the four supplementary verba fields and both supplementary descriptions, so disabled
    ''' fields hold no values.
    ''' </summary>
    Private Sub LimpaLabelPrevidenciaSuplementar()
        mskcdVerba10.Clear()
        mskcdVerba11.Clear()
        mskcdVerba12.Clear()
        mskcdVerba13.Clear()
        txtdssuplementar1.Clear()
        txtdssuplementar2.Clear()
    End Sub

    ''' <summary>
    ''' ItemData 1 enables the complementary-plan type while disabling and clearing the
    ''' supplementary fields. ItemData 0 enables the supplementary fields and keeps what they hold.
    ''' Any other value, or no selection, disables and clears the supplementary fields. In every
    ''' case except ItemData 1, the complementary type is deselected and disabled along with its
    ''' label.
    ''' </summary>
    Private Sub subConfiguraControlesTipoPlano()

        If cboTipoPlano.ListIndex = -1 Then
            cboTipoPrevComplementar.ListIndex = -1
            cboTipoPrevComplementar.Enabled = False
            lblTipoFundoPrevidencia.Enabled = False
            EnableCamposPrevidenciaSuplementar(False)
            LimpaLabelPrevidenciaSuplementar()
        Else
            If cboTipoPlano.ItemData(cboTipoPlano.ListIndex) = 1 Then 'PREV_COMPLEMENTAR
                cboTipoPrevComplementar.Enabled = True
                lblTipoFundoPrevidencia.Enabled = True
                EnableCamposPrevidenciaSuplementar(False)
                LimpaLabelPrevidenciaSuplementar()
            Else
                If cboTipoPlano.ItemData(cboTipoPlano.ListIndex) = 0 Then 'NAO POSSUI
                    EnableCamposPrevidenciaSuplementar(True)
                Else
                    EnableCamposPrevidenciaSuplementar(False)
                    LimpaLabelPrevidenciaSuplementar()
                End If
                cboTipoPrevComplementar.ListIndex = -1
                cboTipoPrevComplementar.Enabled = False
                lblTipoFundoPrevidencia.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Field indices 0 through 4 hold the calculation-base verbas. The result is False as soon as
    ''' EhVerbaInformadaEmOutroCampo reports parcdVerba for any of them, and True otherwise.
    ''' </summary>
    Private Function EhValidoCamposBaseCalculoVerba(ByVal parcdVerba As Integer) As Boolean
        Const kCampoReferencia As Int16 = 5
        Dim intcontrolLoop As Int16
        EhValidoCamposBaseCalculoVerba = True
        For intcontrolLoop = 0 To kCampoReferencia - 1
            If EhVerbaInformadaEmOutroCampo(parcdVerba, intcontrolLoop) Then
                EhValidoCamposBaseCalculoVerba = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Same check as EhValidoCamposBaseCalculoVerba, applied to the discount verba fields at
    ''' indices 5 through 9.
    ''' </summary>
    Private Function EhValidoCmpVerbasDescFunc(ByVal parcdVerba As Integer) As Boolean
        Dim intcontrolLoop As Int16
        EhValidoCmpVerbasDescFunc = True

        For intcontrolLoop = 5 To 10 - 1 ' Antes de trocar para o RP (carregar verbas) eram permitidas apenas 4 verbas de Desconto. Mas foi solicitado pela controladoria para aumentar para 5 verbas.
            If EhVerbaInformadaEmOutroCampo(parcdVerba, intcontrolLoop) Then
                EhValidoCmpVerbasDescFunc = False
                Exit For
            End If
        Next
    End Function

End Class
