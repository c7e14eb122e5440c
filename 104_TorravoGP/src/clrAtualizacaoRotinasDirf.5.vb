' Drives a screen that runs the DIRF update for a chosen base year. BuscaInstalacao and
' BuscaVerbasDecimo load settings from the company database into class fields before processing.
' The list and "all" checkbox events keep the lstSelecao selection and chkTodos in step. The
' button bar routes "Seleciona" to employee selection, which fixes the base year, and "Atualiza"
' to AtualizaDIRF. sbbButtonBar_Limpa restores the database globals and drops the work table named
' by locFichaFinanceiraDirf.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic.Constants
Imports System.Math
Imports VB6 = VBLibrary.VB6Methods
Imports GPForms

Imports VBLibrary
Imports VBLibrary.COMDMI
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.TipoRecordset
Imports GPForms.frmSeleciona
Imports GP.Comum.GPCriptografia
Imports SUControls

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SUControlador
#Region " Variaveis Globais "

#End Region
#Region " Variáveis Locais "
    ''' <summary>
    ''' Set by BuscaInstalacao from the 13th-salary and termination setup tables; each stays False
    ''' when its table returns no row.
    ''' </summary>
    Private LocNaoTransita13Folha, LocNaoTransitaRescisao As Object
    ''' <summary>
    ''' Name of a work table; sbbButtonBar_Limpa looks it up in sysobjects and drops it when
    ''' present.
    ''' </summary>
    Private locFichaFinanceiraDirf As Object
#End Region
#Region " Controles "
    ''' <summary>
    ''' Master checkbox: checking or clearing it selects or clears every item of lstSelecao.
    ''' </summary>
    Public WithEvents chkTodos As ISUCheckBox
#End Region

    ''' <summary>
    ''' Reads three settings in a fixed order, each reset to False before its query so an empty
    ''' table leaves False. Any failed query exits at once and leaves the later settings at their
    ''' defaults.
    ''' </summary>
    Private Sub BuscaInstalacao()
        Dim locRs As DAORecordset
        Try
            LocNaoTransita13Folha = False
            If Not supCreateRecordset("Select inNaoTransita13Folha from Instalacao13Salario ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSQLRole, glbPlataforma, locRs) Then Exit Sub
            If Not locRs.EOF Then
                LocNaoTransita13Folha = locRs.Fields("inNaoTransita13Folha").Value
            End If
            locRs.Close()

            LocNaoTransitaRescisao = False
            If Not supCreateRecordset("Select inNaoTransitaRescFolha from InstalacaoRescisao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSQLRole, glbPlataforma, locRs) Then Exit Sub
            If Not locRs.EOF Then
                LocNaoTransitaRescisao = locRs.Fields("inNaoTransitaRescFolha").Value
            End If
            locRs.Close()

            ' True only when Empresa.tpRegimeIR is exactly "C". Any other value or no row leaves
            ' False.
            loctpRegimeIRCaixa = False
            If Not supCreateRecordset("Select tpRegimeIR from Empresa ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSQLRole, glbPlataforma, locRs) Then Exit Sub
            If Not locRs.EOF Then
                If locRs.Fields("tpRegimeIR").Value = "C" Then
                    loctpRegimeIRCaixa = True
                End If
            End If

        Finally
            ' Closes the last recordset opened, which is the Empresa one, as it is not closed
            ' inside the Try.
            If Not locRs Is Nothing Then
                locRs.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the verba codes for eleven personalization codes into the matching locVerba13_NNN
    ''' fields in one query. A code with no row leaves its field unchanged. If several rows share a
    ''' code, the last row read wins.
    ''' </summary>
    Private Sub BuscaVerbasDecimo()
        Dim locRs As DAORecordset
        Try
            If Not supCreateRecordset("SELECT cdVerba, CdPersonalizacao" & vbNewLine &
                                  "                    FROM PersonalizacaoVerba" & vbNewLine &
                                  "                    WHERE CdPersonalizacao = 134" & vbNewLine &
                                  "                        OR CdPersonalizacao = 135" & vbNewLine &
                                  "                        OR CdPersonalizacao = 136" & vbNewLine &
                                  "                        OR CdPersonalizacao = 137" & vbNewLine &
                                  "                        OR CdPersonalizacao = 138" & vbNewLine &
                                  "                        OR CdPersonalizacao = 139" & vbNewLine &
                                  "                        OR CdPersonalizacao = 142" & vbNewLine &
                                  "                        OR CdPersonalizacao = 143" & vbNewLine &
                                  "                        OR CdPersonalizacao = 144" & vbNewLine &
                                  "                        OR CdPersonalizacao = 145" & vbNewLine &
                                  "                        OR CdPersonalizacao = 151", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSQLRole, glbPlataforma, locRs) Then Exit Sub

            While Not locRs.EOF

                ' The tests are independent Ifs, so each row is checked against all eleven codes.
                ' Only the field whose number equals the row's CdPersonalizacao is written.
                If locRs.Fields("CdPersonalizacao").Value = 134 Then
                    locVerba13_134 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 135 Then
                    locVerba13_135 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 136 Then
                    locVerba13_136 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 137 Then
                    locVerba13_137 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 138 Then
                    locVerba13_138 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 139 Then
                    locVerba13_139 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 142 Then
                    locVerba13_142 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 143 Then
                    locVerba13_143 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 144 Then
                    locVerba13_144 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 145 Then
                    locVerba13_145 = locRs.Fields("cdVerba").Value
                End If

                If locRs.Fields("CdPersonalizacao").Value = 151 Then
                    locVerba13_151 = locRs.Fields("cdVerba").Value
                End If

                locRs.MoveNext()
            End While
        Finally
            If Not locRs Is Nothing Then
                locRs.Close()
            End If
        End Try
    End Sub

#Region "chkTodos"
    ''' <summary>
    ''' Forces every list item to match the checkbox. Unchecked clears them all; any other value
    ''' selects them all.
    ''' </summary>
    Public Sub chkTodos_Click()
        Try
            If chkTodos.Value = STUnChecked Then
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = False
                Next
            Else
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = True
                Next
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the checkbox to the list as the click does, then recounts the selection to set the
    ''' checkbox again. Nothing runs if supValidaCampo rejects the field.
    ''' </summary>
    Public Sub chkTodos_Leave()
        Dim qtSelecao As Int16

        Try
            If Not supValidaCampo(chkTodos) Then Exit Sub

            If chkTodos.Value = STUnChecked Then
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = False
                Next
            Else
                For x = 0 To lstSelecao.ListCount - 1
                    lstSelecao.Selected(x) = True
                Next
            End If

            qtSelecao = 0

            For x = 0 To lstSelecao.ListCount - 1
                If lstSelecao.Selected(x) Then
                    qtSelecao = qtSelecao + 1
                End If
            Next

            ' With an empty list the count is 0 and equals ListCount 0, so the checkbox ends up
            ' checked even after being cleared.
            If qtSelecao = lstSelecao.ListCount Then
                chkTodos.Value = STChecked
            Else
                chkTodos.Value = STUnChecked
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Form_QueryUnload"
    ''' <summary>
    ''' Cancel = -1 vetoes the unload, so the form stays open whenever LocMantemFormAberto is True,
    ''' whatever the UnloadMode.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Int16, ByRef UnloadMode As Int16)
        Try
            If LocMantemFormAberto = True Then Cancel = -1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    '---------------------------------------------------------------------------------------
    ' Procedure : mskDtDe_Leave
    ' DataHora  : 21/08/2002 09:09
    ' Objetivo  : Valida o ano informado
    '---------------------------------------------------------------------------------------
    '
    Public Sub mskDtDe_Leave()

        Try

            ' An empty field is not validated here.
            If Not supCampoPreenchido(mskdtDe) Then
                Exit Sub
            End If

            ' Val reads leading digits only, so text with no leading number gives 0 and is
            ' rejected. For example "1700" shows the message with "1700" and returns focus to the
            ' field.
            If Val(mskdtDe.Text) < 1753 Then
                supSMsgBox("Ano Base não pode ser menor que 1753 (" & VB6.Format6(mskdtDe.Text, "0000", 0, 0) & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtDe)
            End If

            ' ••• Sai fora.
            Exit Sub

        Catch ex As Exception
            ' ••• Chama rotina de erro.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : sbbButtonBar_OutrosEventos
    ' Purpose   : Analisa os eventos proprio
    ' Parameters: parEvento = Evento a ser analisado
    ' Context   : LinkClick, GotFocus, MouseMove, LostFocus etc...          
    ' Return    :
    '---------------------------------------------------------------------------------------
    '
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Only these two event names do anything; any other event passed in is ignored.
            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Atualiza"
                    cmdAtualiza_click()

            End Select

            '*** Sai da rotina.
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdCancela_Click
    ' Purpose   : Cancela o Processamento.
    ' Return    :
    '---------------------------------------------------------------------------------------
    '
    Public Sub cmdCancela_Click()

        Try

            '*** Seta o flag de fim de relatório.
            glfCancela = True

            '*** Sai da rotina.
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdAtualiza_click
    ' Purpose   : Atualiza o arquivo em  emitido.
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdAtualiza_click()

        ' ••• Valida se o campo Ano Ref. tem algo preenchido.  
        If supCampoPreenchido(mskdtDe) Then

            ' With no handler active here, an error from AtualizaDIRF goes to the caller,
            ' sbbButtonBar_OutrosEventos, whose Catch reports it via supTrataErro.
            On Error GoTo 0

            ' Runs only when the year field is filled. An empty field makes the button do nothing,
            ' with no message.
            AtualizaDIRF()

        End If

    End Sub

#Region "sbbButtonBar_Limpa"
    ''' <summary>
    ''' Resets the screen for a new run. It restores the database globals, selects every list item,
    ''' moves to the company folder, resets the mouse pointer and drops the work table.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Dim locRs As DAORecordset

        Try
            glbDataBaseEmpresa = LocDataBaseEmpresaAux
            ' The ODBC database global is restored only when glbPlataforma is not 1; on platform 1
            ' it is left as it is.
            If glbPlataforma <> 1 Then
                glbDatabaseEmpresaODBC = LocDataBaseEmpresaAuxODBC
            End If

            chkTodos.Value = STChecked
            For x = 0 To lstSelecao.ListCount - 1
                lstSelecao.Selected(x) = True

            Next

            ' Adds a backslash only if the path lacks one, then appends the company code padded to
            ' four digits. For example "C:\Dados" with company 7 gives "C:\Dados\0007".
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6.Format6(glbCdEmpresa, "0000", 0, 0))

            VB6.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Doubles single quotes in the table name for the lookup. The Drop statement below
            ' uses the name as it stands.
            If Not supCreateRecordset(String.Format("SELECT count(*) as numero" & vbNewLine &
                                  "                    FROM sysobjects" & vbNewLine &
                                  "                    WHERE Name = '{0}'", Convert.ToString(locFichaFinanceiraDirf).Replace("'", "''")), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSQLRole, glbPlataforma, locRs) Then Exit Sub

            ' The count query always returns one row, so Numero is read without an EOF check; the
            ' drop runs only when a matching object exists.
            If locRs.Fields("Numero").Value > 0 Then

                supCreateRecordset(String.Format("Drop Table {0}", locFichaFinanceiraDirf), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSQLExecute, glbPlataforma, locRs)

            End If

            supVoltaCampo(chkTodos)

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            If Not locRs Is Nothing Then
                locRs.Close()
            End If
        End Try
    End Sub
#End Region

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdSeleciona_Click
    ' DataHora  : 20/01/99 09:08
    ' Objetivo  : Seleciona
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdSeleciona_Click()

        ' Sets the selection filter before the dialog opens. Options tagged "N" are off, dismissed
        ' employees are included, and the range starts as the full glfAnoBase year.
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"
            dadosSelecaoFuncionario.inAnalitico = True

            dadosSelecaoFuncionario.dtDe = VB6.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)

            ' The dialog fills dadosSelecaoFuncionario, and its dtDe is read back below to fix the
            ' base year.
            frmSeleciona.Show(dadosSelecaoFuncionario)

            dadosSelecaoFuncionario.inAnalitico = True

            Me.mskdtDe.Text = VB6.Format6(VB6.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy", 0, 0)

            ' MontaTela runs before glfAnoBase is updated, so at that point only the mask field
            ' holds the newly chosen year.
            MontaTela()

            ' Only the year of the chosen start date is kept, and the range is widened to that
            ' whole year. A start of 15/03 in year N becomes 01/01/N to 31/12/N.
            glfAnoBase = CShort(VB6.Format6(VB6.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy", 0, 0))
            dadosSelecaoFuncionario.dtDe = VB6.Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6.Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
            ' Demitted employees are included again after the dialog, since it may have changed
            ' this option.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"


            supVoltaCampo(sbbButtonBar)

            '*** Sai da rotina.
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
