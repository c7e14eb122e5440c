' Event handlers for a controller that configures averages: changes in combos, check boxes and
' option buttons enable, show, clear or reset the controls that depend on them, and each field's
' Leave handler validates it. Lookup buttons share one pattern: open ConsultaTabela, return focus
' with supVoltaCampo, copy the shared glbItemSelect into the field and send TAB. Some pairs
' exclude each other. chkConsideraDivisor and chkinDesprezaMesFerias each switch the other off.
' cboinRefBaseMedia and chkinCorrecao together decide which option buttons are usable, and only
' optHistoricoCargo leaves chkinConsideraMovtoContr enabled. CarregaVerba separately loads every
' verba into a sequence array ordered by sqCalculo, plus a lookup array indexed by verba code.
Option Strict Off
Option Explicit On

Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary
Imports SULibrary.clsError
Imports SULibrary.modSUSQL

Partial Public Class clrInstalacaoMedia
    Inherits SULibrary.SUControlador

#Region "Variáveis da Class clrInstalacaoMedia"

    ''' <summary>
    ''' The handlers below read and set these controls' Value, Enabled, Visible and Text, so
    ''' changing one control's behaviour usually means checking the handlers of the controls it
    ''' drives.
    ''' </summary>
    Public WithEvents cboinMesInicioPeriodo As SUControls.ISUComboBox
    Public WithEvents cboinRefBaseMedia As SUControls.ISUComboBox
    Public WithEvents chkinCorrecao As SUControls.ISUCheckBox
    Public WithEvents mskcdIndicadorEconomico As SUControls.ISUMask
    Public WithEvents chkinConsideraHorasMesFerias As SUControls.ISUCheckBox
    Public WithEvents mskcdVerbaBase As SUControls.ISUMask
    Public WithEvents chkConsideraDivisor As SUControls.ISUCheckBox
    Public WithEvents mskNumeroDivisor As SUControls.ISUMask
    Public WithEvents chkinDesprezaMesFerias As SUControls.ISUCheckBox
    Public WithEvents mskcdTipoMedia As SUControls.ISUMask
    Public WithEvents chkConsiderarAfastMat As SUControls.ISUCheckBox
    Public WithEvents chkConsMedSalHor As SUControls.ISUCheckBox
    Public WithEvents chkIgnoraMediaVerba As SUControls.ISUCheckBox
    Public WithEvents chkinAnoCalculo As SUControls.ISUCheckBox
    Public WithEvents chkinBaseIntegralMes1 As SUControls.ISUCheckBox
    Public WithEvents chkinBaseIntegralMes2 As SUControls.ISUCheckBox
    Public WithEvents chkinConsiderarDiasLancados As SUControls.ISUCheckBox
    Public WithEvents optIe As SUControls.ISUOptionButton
    Public WithEvents optValor As SUControls.ISUOptionButton
    Public WithEvents optValorMesCalculo As SUControls.ISUOptionButton
    Public WithEvents optHistoricoCargo As SUControls.ISUOptionButton
    Public WithEvents chkinConsideraMovtoContr As SUControls.ISUCheckBox
    ''' <summary>
    ''' Declared as an option button despite its prefix; chkinMaiorBase_Click treats its Value as a
    ''' Boolean.
    ''' </summary>
    Public WithEvents chkinMaiorBase As SUControls.ISUOptionButton
    Public WithEvents panMaiorBase As SUControls.ISUPictureBox
    Public WithEvents msknrMaiorBase As SUControls.ISUMask
    Public WithEvents chkinMaiorValor As SUControls.ISUCheckBox
    Public WithEvents chkinMediaMesFerias As SUControls.ISUCheckBox
    Public WithEvents chkinMesesOcorrido As SUControls.ISUOptionButton
    Public WithEvents chkinMesesTrabSemAfast As SUControls.ISUOptionButton
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents msknrOcorrencias As SUControls.ISUMask

#End Region

#Region "Rotinas de Uso Geral da Class clrInstalacaoMedia"

    ''' <summary>
    ''' Builds two shared arrays: arrayVerbaSequencia holds one entry per verba in descending
    ''' sqCalculo order, and arrayVerbaApontador is indexed by cdVerba and stores that verba's
    ''' position in the sequence. Example: codes 3 and 10 with sqCalculo 5 and 1 give an Apontador
    ''' array of 11 slots (0 to 10), sequence slot 1 = code 3, slot 2 = code 10, so Apontador(3) = 1
    ''' and Apontador(10) = 2.
    ''' </summary>
    Private Sub CarregaVerba()

        Dim rs As DAORecordset

        ' The largest code sets the upper bound of the pointer array, so any cdVerba read from the
        ' same table can be used directly as an index.
        glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"
        ' If the recordset cannot be created the procedure leaves before either array is resized.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs) Then Exit Sub
        If Not (rs.EOF) Then
            ' ReDim to n gives indices 0 to n, so the largest code itself is a valid index.
            ReDim arrayVerbaApontador(rs.Fields("MaiorVerba").Value)
        End If
        ' The LEFT JOIN keeps verbas that have no formula; their formula columns come back Null
        ' and are replaced by the defaults in the loop.
        glbSQL = "SELECT verba.cdVerba,verba.sqCalculo," & _
                             "formula.* FROM Verba LEFT JOIN Formula ON Verba.CdFormula = Formula.CdFormula order by verba.sqcalculo DESC"

        ' On failure the pointer array stays as sized by the first query and the sequence array is
        ' left untouched.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs) Then
            rs.Close()
            Exit Sub
        End If

        ' A DAO snapshot only counts records that have been visited, so moving to the last row and
        ' back makes RecordCount the full row count before it sizes the array.
        rs.MoveLast(0)
        rs.MoveFirst()
        ' Slot 0 stays unused because x starts counting at 1, so a sequence position equals the
        ' 1-based row number in sqCalculo order.
        ReDim arrayVerbaSequencia(rs.RecordCount)
        x = 0
        Do While Not (rs.EOF)
            x = x + 1
            arrayVerbaSequencia(x).cdVerba = rs.Fields("cdVerba").Value
            arrayVerbaSequencia(x).SqCalculo = rs.Fields("SqCalculo").Value

            ' Null formula fields get defaults: code 0 and the fixed text "& #" for the
            ' composition.
            arrayVerbaSequencia(x).CdFormula = If(IsNull(rs.Fields("CdFormula").Value), 0, rs.Fields("CdFormula").Value)
            arrayVerbaSequencia(x).dsFormula = If(IsNull(rs.Fields("dsComposicaoFormula").Value), "& #", rs.Fields("dsComposicaoFormula").Value)

            ' A missing step number is stored as -1 so it can be told apart from a real step.
            arrayVerbaSequencia(x).nrEtapaBaseCalculo = If(IsNull(rs.Fields("nrEtapaBaseCalculo").Value), -1, rs.Fields("nrEtapaBaseCalculo").Value)
            arrayVerbaSequencia(x).nrEtapaComplemento = If(IsNull(rs.Fields("nrEtapaComplemento").Value), -1, rs.Fields("nrEtapaComplemento").Value)

            ' Every entry starts with inMovimentou at 0.
            arrayVerbaSequencia(x).inMovimentou = 0
            ' Back-link from the verba code to its row in the sequence; this relies on the code
            ' not exceeding the maximum read by the first query.
            arrayVerbaApontador(rs.Fields("cdVerba").Value).Apontador = x

            rs.MoveNext()

        Loop
        rs.Close()

    End Sub
#End Region

    ''' <summary>
    ''' The filled-field check runs only after supValidaCampo succeeds.
    ''' </summary>
    Public Sub cboinMesInicioPeriodo_Leave()
        Try
            If Not supValidaCampo(cboinMesInicioPeriodo) Then
                Exit Sub
            End If

            Call supCampoPreenchido(cboinMesInicioPeriodo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both branches leave chkinCorrecao unchecked. When it is already unchecked it is checked and
    ''' then unchecked so that its value actually changes. Any handler tied to that change, such as
    ''' chkinCorrecao_Click, then runs its unchecked branch and disables the correction options.
    ''' </summary>
    Public Sub cboinRefBaseMedia_Click()
        Try
            If chkinCorrecao.Value = CheckBoxConstants.vbUnchecked Then
                chkinCorrecao.Value = CheckBoxConstants.vbChecked
                chkinCorrecao.Value = CheckBoxConstants.vbUnchecked
            Else
                chkinCorrecao.Value = CheckBoxConstants.vbUnchecked
            End If

            ' The economic indicator field only applies to list index 4; otherwise it is hidden
            ' and cleared so no old code is kept.
            If cboinRefBaseMedia.ListIndex = 4 Then
                mskcdIndicadorEconomico.Visible = True
            Else
                mskcdIndicadorEconomico.Visible = False
                mskcdIndicadorEconomico.Clear()
            End If

            ' Enabled only when GlfVerbaSalarioVinculo is true and the reference is index 2 or 3.
            ' For example, index 3 with the flag set enables it, while index 4 disables it and the
            ' next lines uncheck it.
            chkinConsideraHorasMesFerias.Enabled = GlfVerbaSalarioVinculo And (cboinRefBaseMedia.ListIndex = 2 Or cboinRefBaseMedia.ListIndex = 3)
            If Not chkinConsideraHorasMesFerias.Enabled Then
                chkinConsideraHorasMesFerias.Value = CheckBoxConstants.vbUnchecked
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs validation and the filled check first, then shows the base verba field for list index 3
    ''' or 4.
    ''' </summary>
    Public Sub cboinRefBaseMedia_Leave()
        Try
            If Not supValidaCampo(cboinRefBaseMedia) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboinRefBaseMedia) Then
                Exit Sub
            End If

            If cboinRefBaseMedia.ListIndex = 3 Or cboinRefBaseMedia.ListIndex = 4 Then
                mskcdVerbaBase.Visible = True
            Else
                mskcdVerbaBase.Visible = False
                ' "0" stands for no base verba; mskcdVerbaBase_Leave skips the lookup when the
                ' value is 0.
                mskcdVerbaBase.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Check1_Click()

    End Sub

    Private Sub Check1_Leave()

    End Sub

    ''' <summary>
    ''' Checking the divisor enables its number and forces chkinDesprezaMesFerias off. Unchecking
    ''' clears the number and re-enables chkinDesprezaMesFerias only when the tipo de média text is
    ''' "1" or "2"; a value of "3" leaves it disabled.
    ''' </summary>
    Public Sub chkConsideraDivisor_Click()
        Try
            If chkConsideraDivisor.Value = CheckBoxConstants.vbChecked Then
                mskNumeroDivisor.Enabled = True
                chkinDesprezaMesFerias.Enabled = False
                chkinDesprezaMesFerias.Value = 0
            Else
                mskNumeroDivisor.Enabled = False
                mskNumeroDivisor.Clear()
                chkinDesprezaMesFerias.Enabled = (mskcdTipoMedia.Text = "1" Or mskcdTipoMedia.Text = "2")
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each check box Leave handler below only calls supValidaCampo; its result is not used because
    ''' nothing follows it.
    ''' </summary>
    Public Sub chkConsideraDivisor_Leave()
        Try
            Call supValidaCampo(chkConsideraDivisor)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkConsiderarAfastMat_Leave()
        Try
            Call supValidaCampo(chkConsiderarAfastMat)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkConsMedSalHor_Leave()
        Try
            Call supValidaCampo(chkConsMedSalHor)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkIgnoraMediaVerba_Leave()
        Try
            Call supValidaCampo(chkIgnoraMediaVerba)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinAnoCalculo_Leave()
        Try
            Call supValidaCampo(chkinAnoCalculo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinBaseIntegralMes1_Leave()
        Try
            Call supValidaCampo(chkinBaseIntegralMes1)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinBaseIntegralMes2_Leave()
        Try
            Call supValidaCampo(chkinBaseIntegralMes2)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinConsideraHorasMesFerias_Leave()
        Try
            Call supValidaCampo(chkinConsideraHorasMesFerias)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinConsiderarDiasLancados_Leave()
        Try
            Call supValidaCampo(chkinConsiderarDiasLancados)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts to any non-unchecked value of chkinCorrecao, and its effect depends on the current
    ''' cboinRefBaseMedia index.
    ''' </summary>
    Public Sub chkinCorrecao_Click()
        Try
            If chkinCorrecao.Value <> CheckBoxConstants.vbUnchecked Then

                ' For reference index 2 or 3 only optHistoricoCargo is usable and it is selected,
                ' which also makes chkinConsideraMovtoContr available. For other indexes the three
                ' value options are enabled, optIe is selected, and optHistoricoCargo's state is
                ' left as it was.
                If cboinRefBaseMedia.ListIndex = 2 Or cboinRefBaseMedia.ListIndex = 3 Then
                    optIe.Enabled = False
                    optValor.Enabled = False
                    optValorMesCalculo.Enabled = False

                    optHistoricoCargo.Enabled = True
                    optHistoricoCargo.Value = True
                    chkinConsideraMovtoContr.Enabled = True

                Else
                    optIe.Enabled = True
                    optValor.Enabled = True
                    optValorMesCalculo.Enabled = True
                    optIe.Value = True

                End If

            Else
                ' Unchecked correction disables and clears all four options and unchecks
                ' chkinConsideraMovtoContr.
                optIe.Enabled = False
                optValor.Enabled = False
                optValorMesCalculo.Enabled = False

                optIe.Value = False
                optValor.Value = False
                optValorMesCalculo.Value = False

                optHistoricoCargo.Enabled = False
                optHistoricoCargo.Value = False
                chkinConsideraMovtoContr.Enabled = False
                chkinConsideraMovtoContr.Value = CheckBoxConstants.vbUnchecked
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinCorrecao_Leave()
        Try
            Call supValidaCampo(chkinCorrecao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors chkConsideraDivisor_Click: checking this box unchecks and disables the divisor and
    ''' clears its number.
    ''' </summary>
    Public Sub chkinDesprezaMesFerias_Click()
        Try
            If chkinDesprezaMesFerias.Value = CheckBoxConstants.vbChecked Then
                chkConsideraDivisor.Enabled = False
                chkConsideraDivisor.Value = CheckBoxConstants.vbUnchecked

                mskNumeroDivisor.Enabled = False
                mskNumeroDivisor.Clear()
            Else

                ' Unchecking re-enables both the divisor check box and the divisor number field;
                ' the check box itself stays unchecked.
                chkConsideraDivisor.Enabled = True
                mskNumeroDivisor.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinDesprezaMesFerias_Leave()
        Try
            Call supValidaCampo(chkinDesprezaMesFerias)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The panel is visible only while chkinMaiorBase is selected; when it is deselected the count
    ''' is reset to "0".
    ''' </summary>
    Public Sub chkinMaiorBase_Click()
        Try
            panMaiorBase.Visible = chkinMaiorBase.Value
            If chkinMaiorBase.Value = False Then
                msknrMaiorBase.Text = "0"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinMaiorBase_Leave()
        Try
            Call supValidaCampo(chkinMaiorBase)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinMaiorValor_Leave()
        Try
            Call supValidaCampo(chkinMaiorValor)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinMediaMesFerias_Leave()
        Try
            Call supValidaCampo(chkinMediaMesFerias)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting this option hides the panel but leaves msknrMaiorBase as it is.
    ''' </summary>
    Public Sub chkinMesesOcorrido_Click()
        Try
            panMaiorBase.Visible = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinMesesOcorrido_Leave()
        Try
            Call supValidaCampo(chkinMesesOcorrido)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same as chkinMesesOcorrido_Click: hides the panel without resetting msknrMaiorBase.
    ''' </summary>
    Public Sub chkinMesesTrabSemAfast_Click()
        Try
            panMaiorBase.Visible = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinMesesTrabSemAfast_Leave()
        Try
            Call supValidaCampo(chkinMesesTrabSemAfast)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' ConsultaTabela's selection arrives in glbItemSelect. Focus goes back to the field before TAB
    ''' is sent, so the TAB leaves this field and its Leave handler runs. An empty selection leaves
    ''' the field untouched, and the mouse pointer is reset either way.
    ''' </summary>
    Public Sub mskcdIndicadorEconomico_ButtonClick()
        Try
            Call ConsultaTabela("Indicador Economico Mensal", "")

            Call supVoltaCampo(mskcdIndicadorEconomico)
            If glbItemSelect <> "" Then
                mskcdIndicadorEconomico.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdTipoMedia_ButtonClick()
        Try
            Call ConsultaTabela("Tipo de Media", "")

            Call supVoltaCampo(mskcdTipoMedia)
            If glbItemSelect <> "" Then
                mskcdTipoMedia.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' glbParametro must hold the current tipo de média before ConsultaTabela runs for the
    ''' "VerbaMedia" lookup; the chosen item goes into mskcdVerba.
    ''' </summary>
    Public Sub cmdConsultaVerba_Click()
        Try
            glbParametro = mskcdTipoMedia.Text

            Call ConsultaTabela("VerbaMedia", "")

            Call supVoltaCampo(mskcdVerba)
            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup pattern as above, using the "Verba" table and filling mskcdVerba.
    ''' </summary>
    Public Sub mskcdVerba_ButtonClick()
        Try
            Call ConsultaTabela("Verba", "")

            Call supVoltaCampo(mskcdVerba)
            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as mskcdVerba_ButtonClick; the TAB then triggers mskcdVerbaBase_Leave, which
    ''' checks that the code exists.
    ''' </summary>
    Public Sub mskcdVerbaBase_ButtonClick()
        Try
            Call ConsultaTabela("Verba", "")

            Call supVoltaCampo(mskcdVerbaBase)
            If glbItemSelect <> "" Then
                mskcdVerbaBase.Text = glbItemSelect
                Call SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A value of 0, including blank text since Val("") is 0, means no base verba, so no lookup is
    ''' made. Otherwise an empty dsVerba from BuscaDescricao means the code was not found: the user
    ''' is warned and focus returns to the field.
    ''' </summary>
    Public Sub mskcdVerbaBase_Leave()
        Try
            If Not supValidaCampo(mskcdVerbaBase) Then
                Exit Sub
            End If

            If Val(mskcdVerbaBase.Text) = 0 Then
                Exit Sub
            End If

            mskcdVerbaBase.Description = BuscaDescricao("Verba", mskcdVerbaBase.Text, "cdVerba", "dsVerba", "")
            If mskcdVerbaBase.Description = "" Then
                Call supSMsgBox("Verba não Cadastrada", vbExclamation)
                Call supVoltaCampo(mskcdVerbaBase)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation runs on every key release; supNumericoPreenchido is called with False as its
    ''' second argument.
    ''' </summary>
    Public Sub msknrOcorrencias_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If Not supValidaCampo(msknrOcorrencias) Then
                Exit Sub
            End If

            Call supNumericoPreenchido(msknrOcorrencias, False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The filled check runs only after validation passes.
    ''' </summary>
    Public Sub mskNumeroDivisor_Leave()
        Try
            If Not supValidaCampo(mskNumeroDivisor) Then
                Exit Sub
            End If

            Call supCampoPreenchido(mskNumeroDivisor)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only selecting optHistoricoCargo enables chkinConsideraMovtoContr; the three handlers that
    ''' follow disable and uncheck it, so the box is usable only with this option.
    ''' </summary>
    Public Sub optHistoricoCargo_Click()
        Try
            If optHistoricoCargo.Value Then

                chkinConsideraMovtoContr.Enabled = True

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optIe_Click()
        Try
            chkinConsideraMovtoContr.Enabled = False
            chkinConsideraMovtoContr.Value = CheckBoxConstants.vbUnchecked

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optValor_Click()
        Try
            chkinConsideraMovtoContr.Enabled = False
            chkinConsideraMovtoContr.Value = CheckBoxConstants.vbUnchecked

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optValorMesCalculo_Click()
        Try
            chkinConsideraMovtoContr.Enabled = False
            chkinConsideraMovtoContr.Value = CheckBoxConstants.vbUnchecked

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
