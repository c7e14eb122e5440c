' Window logic for a yearly run that updates DIRF or RAIS data. Helper routines read installation
' flags, a parameter name and fixed customization codes into form fields through
' supCreateRecordset, which fills the shared glbSnapShot unless a recordset variable is passed.
' The button bar sends "Seleciona" to the employee selection dialog, which sets the base year held
' in locAnoBase and mskdtDe. It sends "Atualiza" to the DIRF or RAIS update. Clearing the form
' restores the database globals, reselects every list entry and drops the matching work table when
' it exists.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador

    ''' <summary>
    ''' Checkbox that selects or clears every entry of lstSelecao at once; its value is kept in step
    ''' with the list when it loses focus.
    ''' </summary>
    Public WithEvents chkTodos As ISUCheckBox
    Public WithEvents mskdtDe As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' Each flag is set to False just before its query, so an empty table leaves it False; if an
    ''' earlier query fails, the routine exits and the later flags keep their previous values.
    ''' </summary>
    Private Sub BuscaInstalacao()

        LocNaoTransita13Folha = False
        glbSQL = "Select inNaoTransita13Folha from Instalacao13Salario "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' Only the first row is read; any other rows in the table are ignored.
            LocNaoTransita13Folha = glbSnapShot!inNaoTransita13Folha.Value
        End If

        glbSnapShot.Close()

        LocNaoTransitaRescisao = False
        glbSQL = "Select inNaoTransitaRescFolha from InstalacaoRescisao "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            LocNaoTransitaRescisao = glbSnapShot!inNaoTransitaRescFolha.Value
        End If

        glbSnapShot.Close()

        loctpRegimeIRCaixa = False

        glbSQL = "Select tpRegimeIR from Empresa "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' Only the exact code "C" turns the flag on; any other value leaves it False.
            If glbSnapShot!tpRegimeIR.Value = "C" Then
                loctpRegimeIRCaixa = True
            End If
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Returns -1 when the parameter name equals one fixed text, otherwise 0, including when the
    ''' query fails or the table is empty.
    ''' </summary>
    Private Function BuscaParametros() As Short

        glbSQL = "Select nmPrefeitura from Parametros"
        BuscaParametros = 0

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
            Exit Function
        End If

        If glbSnapShot!NmPrefeitura.Value = "Assembleia Legislativa do Espirito Santo" Then
            BuscaParametros = -1
        End If

        glbSnapShot.Close()

    End Function

    Private Sub BuscaVerbasDecimo()

        ' Uses its own recordset instead of glbSnapShot, so a snapshot open elsewhere is not
        ' replaced while this loop runs.
        Dim RegistroVerbasDecimo As DAORecordset

        glbSQL = "Select cdVerba, CdPersonalizacao from PersonalizacaoVerba where CdPersonalizacao = 134 or CdPersonalizacao = 135 or CdPersonalizacao = 136 or CdPersonalizacao = 137 or CdPersonalizacao = 138 or CdPersonalizacao = 139 or CdPersonalizacao = 142 or CdPersonalizacao = 143 or CdPersonalizacao = 144 or CdPersonalizacao = 145 or CdPersonalizacao = 151"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, RegistroVerbasDecimo) Then
            Exit Sub
        End If

        Do While Not RegistroVerbasDecimo.EOF

            ' Each code fills only its own field. A code with no row leaves that field unchanged,
            ' and if a code appears twice, the last row read wins.
            If RegistroVerbasDecimo!CdPersonalizacao.Value = 134 Then
                locVerba13_134 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 135 Then
                locVerba13_135 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 136 Then
                locVerba13_136 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 137 Then
                locVerba13_137 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 138 Then
                locVerba13_138 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 139 Then
                locVerba13_139 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 142 Then
                locVerba13_142 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 143 Then
                locVerba13_143 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 144 Then
                locVerba13_144 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 145 Then
                locVerba13_145 = RegistroVerbasDecimo!cdVerba.Value
            End If

            If RegistroVerbasDecimo!CdPersonalizacao.Value = 151 Then
                locVerba13_151 = RegistroVerbasDecimo!cdVerba.Value
            End If

            RegistroVerbasDecimo.MoveNext()

        Loop

        RegistroVerbasDecimo.Close()

    End Sub

    Public Sub chkDIRF_Leave()

        Try

            supValidaCampo(chkDIRF)

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    Public Sub chkRAIS_Leave()

        Try

            supValidaCampo(chkRAIS)

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' After the checkbox is validated, every list entry is set to match it, then the entries are
    ''' counted again and the box is set from that count. With an empty list the count is 0, which
    ''' equals ListCount, so the box ends up checked.
    ''' </summary>
    Public Sub chkTodos_Leave()

        Try

            If Not supValidaCampo(chkTodos) Then
                Exit Sub
            End If

            If chkTodos.Value = 0 Then
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = False
                Next
            Else
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = True
                Next
            End If

            locCount1 = 0

            For x = 0 To lstSelecao.ListCount - 1
                If lstSelecao.Selected(x) Then
                    locCount1 = locCount1 + 1
                End If
            Next

            ' The box is checked only when every entry is selected.
            If locCount1 = lstSelecao.ListCount Then
                chkTodos.Value = 1
            Else
                chkTodos.Value = 0
            End If

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Setting Cancel to -1 blocks the window from closing while LocMantemFormAberto is set.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            If LocMantemFormAberto Then
                Cancel = -1
            End If

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    Public Sub mskDtDe_Leave()

        Try

            If Not supCampoPreenchido(mskdtDe) Then
                Exit Sub
            End If

            ' Val reads the leading digits of the field, so "1699" gives 1699, fails the check and
            ' sends focus back to the field; an empty field is skipped by the check above.
            If Val(mskdtDe.Text) < 1753 Then

                supSMsgBox("Ano Base não pode ser menor que 1753 (" & VB6Methods.Format6((mskdtDe.Text), "0000", 0, 0) & ").", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)

                supVoltaCampo(mskdtDe)

            End If

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only "Seleciona" and "Atualiza" are handled, and any other event name is ignored. Errors are
    ''' shown as a translated message with style 16, the critical icon.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Atualiza"

                    cmdAtualiza_click()

            End Select
        Catch VbERR As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub


    Public Sub cmdCancela_Click()

        Try

            ' This only raises the flag and does not stop any running work itself.
            locCancela = True

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' The base year must be filled in. DIRF takes precedence, so when both boxes are checked only
    ''' the DIRF update runs, and when neither is checked nothing happens.
    ''' </summary>
    Private Sub cmdAtualiza_click()

        Try

            If Not supCampoPreenchido(mskdtDe) Then
                Exit Sub
            End If

            If chkDIRF.Value = 1 Then
                subAtualizaDIRF()
            ElseIf chkRAIS.Value = 1 Then
                subAtualizaRAIS()
            End If

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Puts back the database names saved in the Aux fields; the ODBC name is restored only
            ' when glbPlataforma is not 1.
            glbDataBaseEmpresa = LocDataBaseEmpresaAux
            If glbPlataforma <> 1 Then
                glbDatabaseEmpresaODBC = LocDataBaseEmpresaAuxODBC
            End If

            chkTodos.Value = 1

            For x = 0 To lstSelecao.ListCount - 1
                lstSelecao.Selected(x) = True
            Next

            ' Moves into the company folder under the database path, adding a backslash only if
            ' the path lacks one. For example, a path of D:\Base and company 7 give D:\Base\0007.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If chkDIRF.Value = 1 Then

                ' Counts system objects with the work table's name, with single quotes doubled so
                ' the name stays inside the literal; a count above zero means the table exists.
                glbSQL = "Select count(*) as numero from sysobjects "
                glbSQL = glbSQL & " Where Name = '" & Replace(locFichaFinanceiraDirf & "", "'", "''") & "'"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If

                If glbSnapShot!Numero.Value > 0 Then

                    glbSQL = "Drop Table " & locFichaFinanceiraDirf & " "

                    ' The result of the drop is ignored, so a failed drop does not stop the
                    ' clearing.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    End If

                End If

                glbSnapShot.Close()

            Else

                glbSQL = "Select count(*) as numero from sysobjects "
                glbSQL = glbSQL & " Where Name = '" & Replace(locFichaFinanceiraRAIS & "", "'", "''") & "'"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Sub
                End If

                If glbSnapShot!Numero.Value > 0 Then

                    glbSQL = "Drop Table " & locFichaFinanceiraRAIS & " "

                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    End If

                End If

                glbSnapShot.Close()

            End If

            supVoltaCampo(chkTodos)

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    Private Sub cmdSeleciona_Click()

        Try

            ' Sets the dialog so dismissed employees are included but their selection is not
            ' offered, and the other optional screens are hidden.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"

            dadosSelecaoFuncionario.inAnalitico = -1
            ' The dialog opens with the whole base year, 01/01 through 31/12 of locAnoBase.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/01/" & CStr(locAnoBase), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6("31/12/" & CStr(locAnoBase), "dd/mm/yyyy", 0, 0)

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            dadosSelecaoFuncionario.inAnalitico = -1

            ' If the dialog returns a start date in a different year than the one typed,
            ' locPrimeiraVez is set to -1.
            If mskdtDe.Text <> VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy", 0, 0) Then
                locPrimeiraVez = -1
            End If

            mskdtDe.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy", 0, 0)

            ' The base year is taken from the returned start date, and the range is then widened
            ' back to the full calendar year. A mid-year start therefore still covers 01/01
            ' through 31/12 of that year.
            locAnoBase = CShort(VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy", 0, 0))

            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6("01/01/" & CStr(locAnoBase), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6("31/12/" & CStr(locAnoBase), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            supVoltaCampo(sbbButtonBar)

        Catch ex As Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

End Class
