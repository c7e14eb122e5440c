' Handles part of the pension fund maintenance screen: the field-leave checks for the last
' supplementary contribution verba and the contract number, reloading one fund record into the
' form, choosing an executable file, and computing where a verba falls in the calculation order.
' ReabreArquivo reads the TipoFundoPrevidencia row into the verba fields and their descriptions,
' then the eSocial fields and plan-type controls, then the button states. Last, it loads the TCE
' parameters through locParametrosTCE. mskCdVerba13_Leave compares against mskcdVerba5 to 7 and
' depends on mskcdVerba10 having been filled. Sequencia_Calculo_Work reads and changes the shared
' glfArrVerbaSequencia array and raises glfAtualizar.
Option Explicit On
Imports SULibrary

Partial Public Class clrFundoPrevidencia
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Parameter container that ReabreArquivo keys by the current fund code before passing it to
    ''' locFactoryTriggerTCE.Ler.
    ''' </summary>
    Private WithEvents locParametrosTCE As SULibrary.clsContainer

    Public WithEvents ocxFrameContribuicaoSuplementar As SUControls.ISUFrame
    Public WithEvents msknrContrato As SUControls.ISUMask

    ''' <summary>
    ''' Checks run in a fixed order and the first failure shows its message, returns focus through
    ''' supVoltaCampo and exits, so a later check runs only when every earlier one passed.
    ''' </summary>
    Public Sub mskCdVerba13_Leave()
        Dim PCategoria As String
        Dim vlCategoria As String
        Dim EhRetorno As Integer
        Dim lPermiteContinuar As Boolean

        If Not SULibrary.modSULIB.supValidaCampo(Me.mskcdVerba13) Then Exit Sub

        ' The description is filled before the duplicate checks, so a rejected code still shows
        ' its description.
        Me.mskcdVerba13.Description = Procuraverba(Me.mskcdVerba13.Text, "A")


        ' The code is compared only with mskcdVerba5, 6 and 7, not with the other verba fields.
        If Me.mskcdVerba13.Text = Me.mskcdVerba5.Text Then
            Call supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(Me.mskcdVerba13)
            Exit Sub
        End If


        If Me.mskcdVerba13.Text = Me.mskcdVerba6.Text Then
            Call supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(Me.mskcdVerba13)
            Exit Sub
        End If


        If Me.mskcdVerba13.Text = Me.mskcdVerba7.Text Then
            Call supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
            Call supVoltaCampo(Me.mskcdVerba13)
            Exit Sub
        End If


        ' When mskcdVerba10 is blank the category and parametrization checks are skipped and the
        ' code is accepted after the duplicate checks.
        If Trim(Me.mskcdVerba10.Text) <> "" Then
            PCategoria = "F"
            vlCategoria = "C"

            ' Passes only when Procuraverba, asked in mode "C", returns exactly "F"; any other
            ' return, blank included, rejects the code.
            lPermiteContinuar = (Procuraverba(Me.mskcdVerba13.Text, vlCategoria) = PCategoria)

            If Not lPermiteContinuar Then
                Call supSMsgBox("Verba deve ser de Categoria Formadora.", vbExclamation)
                Call supVoltaCampo(Me.mskcdVerba13)
                Exit Sub
            Else
                ' A positive return is read as the code of another fund that already holds this
                ' verba and is shown in the message; zero or less lets the remaining checks run.
                EhRetorno = EhVerbaPrevSupValido(CInt(Me.mskcdVerba13.Text), CInt(Me.mskcdFundoPrevidencia.Text))
                If EhRetorno > 0 Then
                    Call supSMsgBox("Verba " + Me.mskcdVerba13.Text + " está cadastrada para o Fundo de Previdência " + CStr(EhRetorno), vbExclamation)
                    Call supVoltaCampo(Me.mskcdVerba13)
                    Exit Sub
                Else
                    If Not EhValidoCamposBaseCalculoVerba(CInt(Me.mskcdVerba13.Text)) Then
                        Call supSMsgBox("Verba " + Me.mskcdVerba13.Text + " está parametrizada em 'Verbas Base de Cálculo'", vbExclamation)
                        Call supVoltaCampo(Me.mskcdVerba13)
                        Exit Sub

                    End If

                    If Not EhValidoCmpVerbasDescFunc(CInt(Me.mskcdVerba13.Text)) Then
                        Call supSMsgBox("Verba " + Me.mskcdVerba13.Text + " está parametrizada em 'Verbas de Desconto do Funcionário e Formadoras da Empresa'", vbExclamation)
                        Call supVoltaCampo(Me.mskcdVerba13)
                        Exit Sub

                    End If

                    ' Last check: the verba's formula must match the three-part layout given in
                    ' the message.
                    If Not modGPLIB.ConteudoDaVerbaPrevSupEhValido(CInt(Me.mskcdVerba13.Text)) Then
                        Call supSMsgBox("A fórmula da verba deve conter na Primeira parcela um Valor mensal, na Segunda parcela uma Constante de cálculo (marcar a opção de Complemento) e na Terceira parcela a constante de cálculo 1008", vbExclamation)
                        Call supVoltaCampo(Me.mskcdVerba13)
                        Exit Sub
                    End If


                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' A contract number that Val reads as zero, including blank or non-numeric text, clears the
    ''' executable name; any exception is passed to supTrataErro.
    ''' </summary>
    Public Sub msknrContrato_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(Me.msknrContrato) Then
                Exit Sub
            End If

            If Val(Me.msknrContrato.Text) = 0 Then
                Me.txtnmExecutavel.Clear()
            End If

        Catch Excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the verba's tpCategoria, a single space when no row exists, or Nothing when the
    ''' query call reports failure, since the function exits before assigning a result.
    ''' </summary>
    Private Function Procura_CategoriaVerba(ByVal parVerba As Object) As String

        Dim snpVerba As VBLibrary.DAORecordset
        Dim vlCategoria As String
        vlCategoria = " " ' INC028870 - Obriga preenchimento campo Categoria
        ' Appending "" lets Val read a Nothing or Null argument as 0. Val also keeps only the
        ' leading number, so "12a" queries verba 12 and only a number reaches the SQL text.
        If SULibrary.modSUSQL.supCreateRecordset("SELECT tpCategoria FROM Verba WHERE cdVerba = " & Val(parVerba & ""), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, SULibrary.modSUSQL.glbPlataforma, snpVerba) Then Exit Function

        If Not snpVerba.EOF Then
            vlCategoria = snpVerba("TpCategoria").Value
        End If

        Call snpVerba.Close()

        Procura_CategoriaVerba = vlCategoria

    End Function

    ''' <summary>
    ''' Copies eSocial columns from the caller's open recordset into chkRppsPrincipal and
    ''' cmbtpPlanRP.
    ''' </summary>
    Private Sub subCarregaCamposESocial(ByVal parSnpConteudo As VBLibrary.DAORecordset)

        '# [ Parâmetros ]
        '# 1. parSnpConteudo {Parâmetro de Entrada} - Recordset com os campos do ESocial
        Dim objCls As New clseSocialValida
        Dim objClseSocialValida As clseSocialValida

        objClseSocialValida = New clseSocialValida

        Try
            '#   Campo RPPS Principal
            If Not modRotinas.IsNull(parSnpConteudo("inRPPSprincipal").Value) Then

                Me.chkRppsPrincipal.Value = parSnpConteudo("inRPPSprincipal").Value
                Me.chkRppsPrincipal.Enabled = True

            End If

            ' The checkbox is enabled only when the plan combo shows exactly "1-Fundo de
            ' Previdência(RPPS)", so cboTipoPlano must already be set when this runs.
            Me.chkRppsPrincipal.Enabled = (Me.cboTipoPlano.Text = "1-Fundo de Previdência(RPPS)")

            ' Selects the cmbtpPlanRP entry whose ItemData equals the tpPlanRP column.
            objClseSocialValida.DefinirComboBoxIndexPorItemData(Me.cmbtpPlanRP, parSnpConteudo("tpPlanRP").Value)

            objClseSocialValida = Nothing

        Catch objException As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the fund typed in mskcdFundoPrevidencia. When no row exists the fields keep their
    ''' contents, but the buttons, the TCE parameters and the checkbox snapshot are still updated.
    ''' </summary>
    Private Sub ReabreArquivo()


        Dim lsnpFundoPrevidencia As VBLibrary.DAORecordset

        If SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM TipoFundoPrevidencia WHERE cdFundoPrevidencia = " & Val(Me.mskcdFundoPrevidencia.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, SULibrary.modSUSQL.glbPlataforma, lsnpFundoPrevidencia) Then Exit Sub

        If Not lsnpFundoPrevidencia.EOF Then
            Me.txtdsFundoPrevidencia.Text = lsnpFundoPrevidencia("dsFundoPrevidencia").Value

            If modRotinas.IsNull(lsnpFundoPrevidencia("NmExecutavel").Value) Then
                Me.txtnmExecutavel.Clear()
            Else
                Me.txtnmExecutavel.Text = lsnpFundoPrevidencia("NmExecutavel").Value
            End If

            ' Each verba code goes with a Procuraverba "A" description: fields 0 to 4 take the
            ' base columns, 5 to 9 the discount columns, and 10 to 13 the supplementary
            ' contribution columns.
            Me.msknrContrato.Text = lsnpFundoPrevidencia("nrContrato").Value
            Me.mskcdVerba0.Text = lsnpFundoPrevidencia("cdVerbaBaseFolha").Value
            Me.mskcdVerba0.Description = Procuraverba(Me.mskcdVerba0.Text, "A")
            Me.mskcdVerba1.Text = lsnpFundoPrevidencia("cdVerbaBaseFerias").Value
            Me.mskcdVerba1.Description = Procuraverba(Me.mskcdVerba1.Text, "A")
            Me.mskcdVerba2.Text = lsnpFundoPrevidencia("cdVerbaBase13Slr").Value
            Me.mskcdVerba2.Description = Procuraverba(Me.mskcdVerba2.Text, "A")
            Me.mskcdVerba3.Text = lsnpFundoPrevidencia("cdVerbaBaseEmpFolFer").Value
            Me.mskcdVerba3.Description = Procuraverba(Me.mskcdVerba3.Text, "A")
            Me.mskcdVerba4.Text = lsnpFundoPrevidencia("cdVerbaBaseEmp13Slr").Value
            Me.mskcdVerba4.Description = Procuraverba(Me.mskcdVerba4.Text, "A")
            Me.mskcdVerba5.Text = lsnpFundoPrevidencia("cdVerbaDescFolha").Value
            Me.mskcdVerba5.Description = Procuraverba(Me.mskcdVerba5.Text, "A")
            Me.mskcdVerba6.Text = lsnpFundoPrevidencia("cdVerbaDescFerias").Value
            Me.mskcdVerba6.Description = Procuraverba(Me.mskcdVerba6.Text, "A")
            Me.mskcdVerba7.Text = lsnpFundoPrevidencia("cdVerbaDesc13Slr").Value
            Me.mskcdVerba7.Description = Procuraverba(Me.mskcdVerba7.Text, "A")
            Me.mskcdVerba8.Text = lsnpFundoPrevidencia("cdVerbaDescEmpFolFer").Value
            Me.mskcdVerba8.Description = Procuraverba(Me.mskcdVerba8.Text, "A")
            Me.mskcdVerba9.Text = lsnpFundoPrevidencia("cdverbaDescEmp13Slr").Value
            Me.mskcdVerba9.Description = Procuraverba(Me.mskcdVerba9.Text, "A")
            Me.mskcdVerba10.Text = lsnpFundoPrevidencia("CD_VERBA_CONSUP_FOLFER").Value
            Me.mskcdVerba10.Description = Procuraverba(Me.mskcdVerba10.Text, "A")
            Me.mskcdVerba11.Text = lsnpFundoPrevidencia("CD_VERBA_CONSUP_13S").Value
            Me.mskcdVerba11.Description = Procuraverba(Me.mskcdVerba11.Text, "A")
            Me.mskcdVerba12.Text = lsnpFundoPrevidencia("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value
            Me.mskcdVerba12.Description = Procuraverba(Me.mskcdVerba12.Text, "A")
            Me.mskcdVerba13.Text = lsnpFundoPrevidencia("CD_VERBA_CONSUP_13S_PARAM_2").Value
            Me.mskcdVerba13.Description = Procuraverba(Me.mskcdVerba13.Text, "A")
            Me.txtdssuplementar1.Text = lsnpFundoPrevidencia("DS_CONTRIBUICAO_SUPLEMENTAR").Value
            Me.txtdssuplementar2.Text = lsnpFundoPrevidencia("DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2").Value
            Me.chkInDeduzIRRF.Checked = lsnpFundoPrevidencia("InDeduzIRRF").Value

            ' Maps cdTipoPlano 1 to 3 onto list positions 0 to 2, so a stored 2 selects ListIndex
            ' 1. Any other value, such as 0 or 4, leaves nothing selected.
            Select Case lsnpFundoPrevidencia("cdTipoPlano").Value - 1
                Case 0
                    Me.cboTipoPlano.ListIndex = 0
                Case 1
                    Me.cboTipoPlano.ListIndex = 1
                Case 2
                    Me.cboTipoPlano.ListIndex = 2
                Case Else
                    Me.cboTipoPlano.ListIndex = -1
            End Select

            If Me.cboTipoPlano.ListIndex > -1 Then
                ' The chosen entry's ItemData is set to its own index, so position 2 gets ItemData
                ' 2.
                Me.cboTipoPlano.ItemData(Me.cboTipoPlano.ListIndex) = Me.cboTipoPlano.ListIndex
            End If

            '#   Dados do ESocial
            subCarregaCamposESocial(lsnpFundoPrevidencia)


            '#   0 é o valor padrão para este campo
            If lsnpFundoPrevidencia("NrCNPJ").Value <> 0 Then
                ' When the column is 0 the CNPJ field keeps whatever text it already had.
                Me.msknrCNPJ.Text = lsnpFundoPrevidencia("NrCNPJ").Value
            End If

            ' Finds the list position whose code matches idTipoFundo after converting it to Short.
            Me.cboTipoPrevComplementar.ListIndex = funBuscaListIndexCodigo(Me.cboTipoPrevComplementar, CShort(lsnpFundoPrevidencia("idTipoFundo").Value))

            ' Runs after both combos are filled so the controls follow the loaded plan type.
            Call subConfiguraControlesTipoPlano()

            ' Delete is enabled here only when the fund row was found; the next block can still
            ' switch it off.
            Me.sbbButtonBar.Buttons("Exclui").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
            Me.Frame1.Enabled = True
            Me.Frame2.Enabled = True
            Me.ocxFrameContribuicaoSuplementar.Enabled = True

        End If

        ' A "(Consulta)" form caption disables delete and save whatever the permission. Otherwise
        ' save follows supPermiteGravacao, even when no row was found.
        If InStr(Me.Form.Text, "(Consulta)") > 0 Then
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
        Else
            Me.sbbButtonBar.Buttons("Grava").Enabled = SULibrary.modSULIB.supPermiteGravacao(Me.Form, False, False)
        End If

        Call lsnpFundoPrevidencia.Close()

        '#Carrega os dados para "locParametrosTCE"

        Me.locParametrosTCE.FieldByName("cdFundoPrevidencia").Value = Val(Me.mskcdFundoPrevidencia.Text)

        ' The container's only key set here is the numeric fund code, using Val in the same way as
        ' the query.
        locFactoryTriggerTCE.Ler(locParametrosTCE)

        ' Keeps the checkbox value as loaded, taken after the eSocial fields were applied.
        lofchkRppsPrincipal = Me.chkRppsPrincipal.Value

    End Sub

    ''' <summary>
    ''' Returns -1 when a file was chosen, and 0 when the dialog raised an error, the name was empty
    ''' or, outside the save dialog, the file does not exist.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short

        Seleciona_Arquivo = -1

WB11:
        On Error Resume Next

        With Me.cmd

            ' With CancelError on, pressing Cancel raises an error, which On Error Resume Next
            ' turns into a nonzero Err.Number and a 0 result.
            .CancelError = True
            .Flags = pFlags
            .DefaultExt = pDefaultExt
            .FileName = pFilename
            .DialogTitle = pDialogTitle
            .FilterIndex = pFilterIndex
            .Filter = pFilter
            .Action = pAction

        End With

        If Err.Number Then
            Seleciona_Arquivo = 0
        Else
            If Me.cmd.FileName = "" Then
                Call supSMsgBox("Nome inválido.", 48)
                Seleciona_Arquivo = 0
                Exit Function
            Else
                ' "Exe" or "Pif" is searched for anywhere in the returned path, ignoring case.
                ' When neither appears, the jump back to WB11 reopens the dialog with the same
                ' arguments until an accepted name or a cancel.
                If InStr(1, Me.cmd.FileName, "Exe", vbTextCompare) <= 0 And InStr(1, Me.cmd.FileName, "Pif", vbTextCompare) <= 0 Then
                    Call supSMsgBox("Extensão do arquivo difere de (.Exe ou .Pif).", 64)
                    GoTo WB11
                End If
            End If
        End If

        On Error Resume Next

        ' Action 2 is the Save As dialog, which may name a new file, so only the other actions
        ' require Dir to find the file.
        If pAction <> 2 Then
            If Dir(Me.cmd.FileName) = "" Then
                Seleciona_Arquivo = 0
            End If
        End If

    End Function

    ''' <summary>
    ''' Works out a calculation sequence for the verba from the formula stored for it in
    ''' glfArrVerbaSequencia, found through glfArrVerbaApontador. It takes the highest SqCalculo
    ''' among the verbas the formula references and places this verba after them.
    ''' </summary>
    Private Function Sequencia_Calculo_Work(ByVal PCdVerba) As Short

        Dim Lexpressao As String
        Dim Lcodigo As String
        Dim lMaior As Short
        Dim LcdVerba As Short
        Dim i As Integer

        Lexpressao = glfArrVerbaSequencia(glfArrVerbaApontador(CInt(PCdVerba)).Apontador).dsFormula

        ' The first four characters of the formula are skipped; "& #" counts as a formula with no
        ' terms.
        If Lexpressao <> "& #" Then
            Lexpressao = Mid(Lexpressao, 5)
        Else
            Lexpressao = ""
        End If

        lMaior = 0

        Do While Lexpressao <> ""

            ' Each term is eight characters after leading spaces. "VM012300" has prefix VM, verba
            ' 0123 and ends in "00", so it counts as a reference to verba 123.
            Lcodigo = Mid(LTrim(Lexpressao), 1, 8)
            LcdVerba = 0

            If Mid(Lcodigo, 7, 2) = "00" Then

                Select Case Mid(Lcodigo, 1, 2)

                    Case "VM"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "ZP"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "VB"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "VI"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "VL"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "QI"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "QM"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "HI"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "HM"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "CP"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                    Case "CN"

                        LcdVerba = CShort(Mid(Lcodigo, 3, 4))

                End Select


                ' A code of 0 is ignored, and so is a prefix outside the listed ones.
                If LcdVerba > 0 Then
                    If lMaior < glfArrVerbaSequencia(glfArrVerbaApontador(LcdVerba).Apontador).SqCalculo Then
                        lMaior = glfArrVerbaSequencia(glfArrVerbaApontador(LcdVerba).Apontador).SqCalculo
                    End If
                End If

            End If

            ' After the term, a remaining "#" ends the formula. A next "&" drops five characters,
            ' and any other separator drops three, before the next term.
            Lexpressao = Mid(LTrim(Lexpressao), 9)

            If Trim(Lexpressao) = "#" Then

                Lexpressao = ""

            Else
                If Trim(Mid(Lexpressao, 1, 2)) = "&" Then

                    Lexpressao = Mid(Lexpressao, 6)

                Else

                    Lexpressao = Mid(Lexpressao, 4)

                End If

            End If

        Loop

        ' When the verba already comes after every verba it references, its sequence stays as it
        ' is.
        If glfArrVerbaSequencia(glfArrVerbaApontador(CInt(PCdVerba)).Apontador).SqCalculo > lMaior Then
            Sequencia_Calculo_Work = glfArrVerbaSequencia(glfArrVerbaApontador(CInt(PCdVerba)).Apontador).SqCalculo
        Else

            ' Otherwise it takes the slot after the highest reference. With references up to 5 and
            ' its own value 3, it gets 6, and entries at 6 and 7 move to 7 and 8.
            Sequencia_Calculo_Work = lMaior + 1

            ' From index 1 on, each entry above lMaior moves up one and is marked as moved, and
            ' glfAtualizar records that the array changed.
            For i = 1 To UBound(glfArrVerbaSequencia)

                If glfArrVerbaSequencia(i).SqCalculo > lMaior Then

                    glfArrVerbaSequencia(i).SqCalculo += 1
                    glfArrVerbaSequencia(i).inMovimentou = True
                    glfAtualizar = True

                End If

            Next

        End If

    End Function


End Class
