' Event handlers and lookups for the employee registration form. Checkbox Click handlers enable,
' fill or clear their dependent fields, and Leave handlers call supValidaCampo and often repeat
' the same enabling logic. Cargo and salary lookups query the company database by code and show
' the description, or return it to the caller. VerificaCriticas prints the collected ArrayCritica
' messages as a report about the admission date change. Most handlers catch exceptions and pass
' the VB Err object to supTrataErro, so a failure is reported rather than thrown to the form.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    Public Sub chkIn13Sal_Click()

        Try
            ' When checked, the 13th-salary period start is enabled and filled only if it holds no
            ' valid date and the admission date is valid, so a date the user typed is kept. When
            ' unchecked, the start date is disabled and cleared.
            If chkIn13Sal.Value = 1 Then
                ocxdtInicioPeriodo13s.Enabled = True
                If IsDate6(ocxdtInicioPeriodo13s.Text) = False And IsDate6(mskDtAdmissao.Text) = True Then
                    '-> Se a data de admissão for anterior ao ano do glbDtRef então
                    '-> assume como início do período de 13o salário a data de 1o de janeiro do ano do glbdtRef
                    If Year(CDate(mskDtAdmissao.Text)) < Year(CDate(glbDtRef)) Then
                        ' Example: admission 15/03/2019 with glbDtRef in 2021 gives "01/01/2021";
                        ' admission 10/06/2021 with the same reference year copies 10/06/2021
                        ' instead.
                        ocxdtInicioPeriodo13s.Text = "01/01/" & Year(CDate(glbDtRef))
                    Else
                        ocxdtInicioPeriodo13s.Text = mskDtAdmissao.Text
                    End If
                End If
                ' Focus is moved only when the field is visible and its frame is enabled, since
                ' returning focus to a hidden or disabled control would fail.
                If ocxdtInicioPeriodo13s.Visible = True AndAlso Frame6.Enabled = True Then
                    Call supVoltaCampo(ocxdtInicioPeriodo13s)
                End If
            Else
                ocxdtInicioPeriodo13s.Enabled = False
                ocxdtInicioPeriodo13s.Clear()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Several Leave handlers here only run the shared field validation on the control that was
    ''' left, and they ignore its result.
    ''' </summary>
    Public Sub chkIn13Sal_Leave()

        Try
            Call supValidaCampo(chkIn13Sal)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkin14Sal_Leave()

        Try
            Call supValidaCampo(chkin14Sal)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInCartaoPonto_Click()
        Try
            ' Clearing the card sequence before disabling it keeps a hidden number from staying in
            ' the field after the box is unchecked.
            If chkInCartaoPonto.Value Then
                txtSqCartaoPonto.Enabled = True
            Else
                txtSqCartaoPonto.Clear()
                txtSqCartaoPonto.Enabled = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInCartaoPonto_Leave()
        Try
            ' The sequence field stays enabled only when the validation call returns True and the
            ' box is still checked; any other outcome clears and disables it.
            If supValidaCampo(ChkParticipaCIPA) = True And chkInCartaoPonto.Value Then
                txtSqCartaoPonto.Enabled = True
            Else
                txtSqCartaoPonto.Clear()
                txtSqCartaoPonto.Enabled = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinConcedeAdtoSalario_Click()

        Try
            ' Unchecking resets the advance percentage to "0" rather than blank, so the field
            ' always holds a number.
            If chkinConcedeAdtoSalario.Value Then
                txtPcAdiantSalario.Enabled = True
            Else
                txtPcAdiantSalario.Enabled = False
                txtPcAdiantSalario.Text = "0"
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkinConcedeAdtoSalario_Leave()

        Try
            Call supValidaCampo(chkinConcedeAdtoSalario)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInFerias_Click()
        Try
            ' The holiday fields are changed only while no termination date is entered; for a
            ' terminated contract, ticking the box leaves them as they are.
            If mskDtRescisao.Text = "" Then
                If chkInFerias.Value Then
                    mskCdTipoFerias.Enabled = True
                    ' Val of a blank or non-numeric text is 0, so an empty holiday type defaults
                    ' to "1".
                    If Val(mskCdTipoFerias.Text) = 0 Then mskCdTipoFerias.Text = "1"
                    mskDtUltPerFerGoz.Enabled = True
                    ' The last holiday period start is seeded from the admission date only when it
                    ' has no valid date yet and the admission date is valid.
                    If IsDate6(mskDtUltPerFerGoz.Text) = False And IsDate6(mskDtAdmissao.Text) Then
                        mskDtUltPerFerGoz.Text = mskDtAdmissao.Text
                    End If
                Else
                    mskCdTipoFerias.Enabled = False
                    mskCdTipoFerias.Clear()
                    mskCdTipoFerias.Description = ""
                    mskDtUltPerFerGoz.Enabled = False
                    mskDtUltPerFerGoz.Clear()
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInFerias_Leave()
        Try
            ' Leaving the box does nothing further when validation fails or there is no valid
            ' admission date. With a valid date it applies the same enable-and-default logic as
            ' the Click handler, but without the termination date check.
            If supValidaCampo(chkInFerias) = False Then Exit Sub
            If IsDate6(mskDtAdmissao.Text) = False Then Exit Sub

            If chkInFerias.Value Then
                mskCdTipoFerias.Enabled = True
                If Val(mskCdTipoFerias.Text) = 0 Then mskCdTipoFerias.Text = "1"
                mskDtUltPerFerGoz.Enabled = True
                If IsDate6(mskDtUltPerFerGoz.Text) = False And IsDate6(mskDtAdmissao.Text) Then
                    mskDtUltPerFerGoz.Text = mskDtAdmissao.Text
                End If
            Else
                mskCdTipoFerias.Enabled = False
                mskCdTipoFerias.Clear()
                mskCdTipoFerias.Description = ""
                mskDtUltPerFerGoz.Enabled = False
                mskDtUltPerFerGoz.Clear()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInIR_Leave()

        Try
            Call supValidaCampo(chkInIR)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkInRais_Leave()
        Try
            Call supValidaCampo(chkInRais)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub ChkParticipaCIPA_Click()
        Try
            If ChkParticipaCIPA.Value Then
                TxtDsCargoCipa.Enabled = True
            Else
                TxtDsCargoCipa.Clear()
                TxtDsCargoCipa.Enabled = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub ChkParticipaCIPA_Leave()
        Try
            ' The CIPA role field stays enabled only when validation passes and the box is
            ' checked; otherwise it is cleared and disabled.
            If supValidaCampo(ChkParticipaCIPA) = True And ChkParticipaCIPA.Value Then
                TxtDsCargoCipa.Enabled = True
            Else
                TxtDsCargoCipa.Clear()
                TxtDsCargoCipa.Enabled = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkSuspendeCargo_Leave()

        Try
            Call supValidaCampo(chkSuspendeCargo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkSuspendeFaixa_Leave()

        Try
            Call supValidaCampo(chkSuspendeFaixa)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Activate()
        Dim iCont As Integer
        ' On Error Resume Next lets the loop go on if a form cannot be read or disabled.
        On Error Resume Next

        ' In individual legal movement mode, every open form except the main MDI window and this
        ' one is disabled. This makes the registration form behave as a modal window.
        If glbFrmMovimentoLegalIndividual = True Then
            For iCont = 0 To Forms6.Count - 1
                If Forms6(iCont).Name = "mdiPrincipal" Then
                Else
                    If Forms6(iCont).Name = "frmRegistroEmpregado" Then
                    Else
                        Forms6(iCont).Enabled = False
                    End If
                End If
            Next
        End If

        ' Each activation returns to the first tab and puts focus on the name field when it is
        ' editable.
        Call TrocaTab(SSTab1, 0)

        If TxtNmFuncionario.Enabled = True Then
            Call supVoltaCampo(TxtNmFuncionario)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the selected employment bond maps to one of the listed worker category
    ''' codes, and warns the user in that case. A blank or zero bond code returns False without any
    ''' query.
    ''' </summary>
    Public Function funehTrabalhadorSemVinculo()
        Dim sSQL As String = ""
        Dim objCateg As New SULibrary.clsContainer
        Dim sCdDtBase As String = ""

        If Val(mskCdVinculoEmpregaticio.Text) = 0 Then
            funehTrabalhadorSemVinculo = False
            Exit Function
        End If

        ' The category table sits in another database whose name is resolved per company for the
        ' "GPG" key, so the query uses a three-part name.
        sCdDtBase = TraduzBancoDadosINI(glbCdEmpresa, "GPG")

        sSQL = "SELECT CT.CD_CATEGORIA_TRABALHADOR codCateg
                     FROM VinculoEmpregaticio VE
                          LEFT JOIN " & sCdDtBase & ".dbo.eSocial_Categoria_Trabalhador CT 
                                 ON CT.PKID = VE.cdCategoriaTrabalhador_eSocial
                    WHERE CT.CD_CATEGORIA_TRABALHADOR IN (201, 202, 721, 722, 723, 731, 734, 738, 761, 771, 401, 410, 901, 902, 903, 308) 
                      AND VE.cdVinculoEmpregaticio = " & Val(mskCdVinculoEmpregaticio.Text)

        objCateg.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
        ' The WHERE filter is on the joined category columns, so a row comes back only when the
        ' bond exists and its category is in the list; any returned row makes the result True.
        funehTrabalhadorSemVinculo = Not (objCateg.EOF)

        If funehTrabalhadorSemVinculo Then
            supSMsgBox("Categoria Do trabalhador não permite tipo de contrato informado.", vbExclamation)
        End If
    End Function

    Public Sub cboinfoCota_Leave()
        Try
            Call supValidaCampo(cboinfoCota)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when another grid row has the same contest type, the same number/year and the
    ''' given cargo; otherwise True. Example: row 1 holds type 3, number 12023, cargo 45; the
    ''' current row 2 has type 3, number 12023; parCdCargo 45 gives False.
    ''' </summary>
    Private Function ValidaDuplicidadeConcursoCargo(ByVal parCdCargo As Short) As Boolean

        Dim locAux As Short

        ValidaDuplicidadeConcursoCargo = True

        ' When the current row has no cargo the check is skipped and True is returned. The scan
        ' covers indexes 1 to the upper bound, so slot 0 is never compared.
        If Val(locArrayConcurso(trgConcurso.RowIndex).cdCargo) <> 0 Then
            For locAux = 1 To UBound6(locArrayConcurso, 1)
                If locAux <> trgConcurso.RowIndex Then
                    If Val(locArrayConcurso(locAux).cdTipoConcurso) = Val(locArrayConcurso(trgConcurso.RowIndex).cdTipoConcurso) And Val(locArrayConcurso(locAux).cdNroAno) = Val(locArrayConcurso(trgConcurso.RowIndex).cdNroAno) And locAux <> trgConcurso.RowIndex Then
                        If Val(locArrayConcurso(locAux).cdCargo) = Val(parCdCargo) Then
                            ValidaDuplicidadeConcursoCargo = False
                        End If
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns the acronym of the salary band identified by structure, group and sequence. The
    ''' result is Nothing when the recordset cannot be opened or no band matches.
    ''' </summary>
    Private Function ProcuraSigla(ByVal PcdEstruturaSalarial As Short, ByVal PGrupoFaixaSalarial As Short, ByVal PSequenciaFaixa As Short) As String

        Dim sSQL As String
        Dim vRs As DAORecordset = Nothing

        sSQL = "SELECT sgFaixaSalarial " & vbCrLf &
               "                         FROM SalarioFaixa " & vbCrLf &
               "                        WHERE cdEstruturaSalarial  = " & PcdEstruturaSalarial & vbCrLf &
               "                          AND cdGrupoFaixaSalarial = " & PGrupoFaixaSalarial & vbCrLf &
               "                          AND nrSequenciaFaixa     = " & PSequenciaFaixa

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly_ReadOnly, glbPlataforma, vRs) Then
            ' The mouse pointer is reset here because the caller may have set an hourglass before
            ' the lookup.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If vRs.EOF = False Then
            ProcuraSigla = vRs("sgFaixaSalarial").Value
        End If
        vRs.Close()
    End Function

    ''' <summary>
    ''' Creates the custom class instance kept in locFactoryCustomAD and replaces any earlier
    ''' instance.
    ''' </summary>
    Private Sub FactoryCustom_Initialize()

        Try
            locFactoryCustomAD = New clsCustomClass
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the criticism list for the admission date change. parGrava selects a header saying
    ''' the date was changed (True) or listing criticisms for the change (False). Both headers
    ''' include the company, the reference month, the registration number with its digit, the
    ''' contract, and the old and new dates.
    ''' </summary>
    Public Sub VerificaCriticas(ByVal parGrava As Boolean)
        Dim sMsg As String
        Dim i As Short
        Dim TipoImp As String
        Dim iNroTipoImpressao As Short
        Dim sTextoImpressao As String
        Dim iTamanhoLinha As Short
        Dim iMargem As Short
        Dim iLinLivresTotal As Short

        sMsg = ""

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        TipoImp = "C"
        iNroTipoImpressao = 0
        sTextoImpressao = "Admissao.rel"
        iTamanhoLinha = -1
        iMargem = -1
        iLinLivresTotal = 1

        ' Report settings for the "Admissao.rel" layout are set up before the report is started;
        ' -1 values are passed for line width and margin.
        Call supParametrosConfiguracaoRelatorio(TipoImp, iNroTipoImpressao, sTextoImpressao, iTamanhoLinha, iMargem, iLinLivresTotal)

        If parGrava = True Then
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Altera Data de Admissão @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matrícula: " & mskCdMatricula.Text & mskCdDigito.Text & " Contrato: " & mskSqContrato.Text & " Data de Admissão alterada de:" & LocDtAdmissaoAnterior & " para " & mskDtAdmissao.Text & "@>", Nothing) = False Then Exit Sub
        Else
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Altera Data de Admissão @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matrícula: " & mskCdMatricula.Text & mskCdDigito.Text & " Contrato: " & mskSqContrato.Text & " Críticas para Data de Admissão de:" & LocDtAdmissaoAnterior & " para " & mskDtAdmissao.Text & "@>", Nothing) = False Then Exit Sub
        End If

        ' A 132-character buffer matches the width passed to supMontaLinha, which lays out each
        ' message into it before it is printed.
        sMsg = Space(132)

        sTextoImpressao = " "

        ' A blank line is printed before the messages.
        supImprimeLinha(sTextoImpressao, "")

        ' Each ArrayCritica entry from index 0 to the upper bound becomes one printed line.
        For i = 0 To UBound6(ArrayCritica, 1)
            supMontaLinha(sMsg, ArrayCritica(i), 132, "E", 1)
            supImprimeLinha(sMsg, "")
        Next i

        supFinalizaRelatorio(Nothing)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Public Sub mksnrApoliceSeguroEstagio_Leave()
        Try
            Call supValidaCampo(mksnrApoliceSeguroEstagio)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After a successful validation, the nested check ends the handler in every case, so the
    ''' internship area check has no further effect here.
    ''' </summary>
    Public Sub mskareaEstagio_Leave()
        Try
            If supValidaCampo(mskareaEstagio) = False Then Exit Sub

            If cbonatEstagio.ListIndex > 0 Then
                If supCampoPreenchido(mskareaEstagio) Then Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdCargoOrigem_ButtonClick()
        '-> Variáveis Locais
        Dim sSQL As String = ""
        Dim objCargo As New SULibrary.clsContainer

        Try
            ' A TOP 1 query only tests whether any cargo exists, so the lookup is not opened on an
            ' empty table.
            sSQL = "SELECT TOP 1 ID 
                        FROM CARGO"

            If supExisteSQL(sSQL, 0, glbDatabaseEmpresaODBC) = False Then
                supSMsgBox("Não existem cargos cadastrados.", vbExclamation + vbOKOnly)

                Exit Sub
            End If

            '-> Limpa o description de cargo para montá-lo atravéz do código
            mskcdCargoOrigem.Description = ""

            ' The lookup leaves the chosen code in glbItemSelect; an empty value means nothing was
            ' chosen, and focus simply returns to the field.
            Call ConsultaTabela("Cargo", "Aposentados")

            If glbItemSelect <> "" Then
                mskcdCargoOrigem.Text = glbItemSelect

                sSQL = "SELECT ID, dsCargo 
                            FROM Cargo 
                           WHERE cdCargo = " & Val(mskcdCargoOrigem.Text)
                objCargo.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)

                ' The description is filled from the cargo row that matches the chosen code.
                mskcdCargoOrigem.Description = objCargo.FieldByName("dsCargo").AsString
                Call supVoltaCampo(mskcdCargoOrigem)

                ' After focus returns to the field, a TAB keystroke moves on to the next control.
                Call SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdCargoOrigem)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdCargoOrigem_Leave()
        '-> Variáveis Locais
        Dim sSQL As String = ""
        Dim objCargo As New SULibrary.clsContainer

        Try
            If supValidaCampo(mskcdCargoOrigem) = False Then Exit Sub

            ' The description is cleared first, so a blank code leaves it empty and an unknown
            ' code never shows a stale name.
            mskcdCargoOrigem.Description = ""

            If mskcdCargoOrigem.Text <> "" Then
                sSQL = "SELECT dsCargo 
                            FROM Cargo 
                           WHERE cdCargo = " & Val(mskcdCargoOrigem.Text)
                objCargo.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)

                If objCargo.EOF = False Then
                    mskcdCargoOrigem.Description = objCargo.FieldByName("dsCargo").AsString
                Else
                    ' An unknown cargo code keeps focus in the field so that the user can correct
                    ' it.
                    supSMsgBox("Cargo não cadastrado.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskcdCargoOrigem)

                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdMatriculaCopia_Leave()
        Try
            ' A next registration number is suggested only when a person is loaded (glfcdpessoa >
            ' 0) and the copy field is blank or zero, so a number already typed is never replaced.
            If glfcdpessoa > 0 And Val(mskcdMatriculaCopia.Text) = 0 Then
                '-> Encontra a matricula para sugerir ao usuário
                mskcdMatriculaCopia.Text = ProximaMatricula(glfSuplementar, 0, 0, 0, 1, 0)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the level description for a cargo and level number. It returns "" when the query
    ''' fails or no row exists, and "0" when the stored description is NULL. Both arguments go into
    ''' the SQL exactly as given.
    ''' </summary>
    Private Function ProcuraNivelSalarial(ByVal pCargo As Object, ByVal PNroNivel As Object) As String

        Dim sSQL As String
        Dim vRs As DAORecordset = Nothing

        ProcuraNivelSalarial = ""

        sSQL = "SELECT dsNivelCargo " & vbCrLf &
               "                         FROM CargoSalarioFaixa " & vbCrLf &
               "                        WHERE cdCargo      = " & pCargo & vbCrLf &
               "                          AND nrNivelCargo = " & PNroNivel

        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly_ReadOnly, glbPlataforma, vRs) Then Exit Function

        If vRs.EOF = False Then
            If IsNull(vRs("dsNivelCargo").Value) Then
                ProcuraNivelSalarial = "0"
            Else
                ProcuraNivelSalarial = vRs("dsNivelCargo").Value
            End If
        End If
        vRs.Close()

    End Function

    ''' <summary>
    ''' Cancel is not changed, so the unload goes on; only saving is blocked while the form closes.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            '-> Desabilita o botao de gravar, para não ocorrer gravações enquanto fecha a tela de registro.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
