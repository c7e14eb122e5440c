' Handles field events on the GPS emission form and checks one payroll setting. Leaving the branch
' code validates it and reads its name from the Filial table into the field's description, unless
' the code is zero, which means all branches. The two generation options enable or disable the
' branch and include-tomador controls and reset the autonomo checkbox. The juros/multa field is
' rewritten on entry and given a default on leave. The private function reads HABILITACAOCALCULO
' to tell whether a complementary payroll habilitation covers employer charges only. The handlers
' share the form controls and the global glbSQL and database settings.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrEmissaoGps
    Inherits SUControlador
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locLinhadetalhe As New VB6FixedString(113)   '*** Sql do relatório A4/  0= 113 / 1=75 /2= 107
    Dim locLinha As New VB6FixedString(132)

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents lblCriterio As SUControls.ISULabel
    Public WithEvents MskNrVias As SUControls.ISUMask
    Public WithEvents txtVlJurosMulta As SUControls.ISUMask

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub mskCdFilial_Leave()
        Dim Dt As DAORecordset
        Dim pResp As Short

        Try
            ' When branch emission is off, the branch code is cleared and no lookup runs, so the
            ' field does not keep an old value.
            If Me.chkEmitirPorFilial.Value = CheckBoxConstants.vbUnchecked Then
                Me.MskCdFilial.Clear()
                Exit Sub
            End If

            If Not supValidaCampo(Me.MskCdFilial) Then
                Exit Sub
            End If

            ' An empty entry becomes "0", which the next test treats as all branches: the
            ' description is set to Todas and no database query runs.
            If Me.MskCdFilial.Text = "" Then
                Me.MskCdFilial.Text = "0"
            End If

            If Me.MskCdFilial.Text = "0" Then
                Me.MskCdFilial.Description = "Todas"
                Me.MskCdFilial.Text = "0"
                Exit Sub
            End If

            glbSQL = "Select * from Filial "
            ' Val turns the text into a number, so "12" queries cdFilial = 12, and text that does
            ' not start with digits queries cdFilial = 0.
            glbSQL = glbSQL & "where cdFilial = " & Val(Me.MskCdFilial.Text)

            pResp = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Dt)

            ' If the recordset cannot be created, the handler returns silently and leaves the
            ' description unchanged.
            If Not pResp Then
                Exit Sub
            End If

            ' Both paths close the recordset before leaving; a branch that is not found shows a
            ' warning and resets the mouse pointer.
            If Dt.EOF Then
                supSMsgBox("Filial não cadastrada!", MsgBoxStyle.Exclamation)
                VB6Methods.Screen6.MousePointer = 0

                Dt.Close()
                Exit Sub
            Else
                Me.MskCdFilial.Description = Dt("NmFilial").Value
            End If

            Dt.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub msknrVias_Enter()
        Try
            '*** Funcionalidades ***

            If Me.MskNrVias.Text = "" Then
                ' Entering an empty copies field fills in one copy.
                Me.MskNrVias.Text = "1"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub MskNrVias_Leave()
        Try
            '*** Funcionalidades ***

            Call supValidaCampo(Me.MskNrVias)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub optinGeraTomador_Leave()
        Try
            If Not supValidaCampo(Me.optinGeraTomador) Then
                Exit Sub
            End If

            ' Tomador mode clears and locks the branch controls and unchecks and disables
            ' include-tomador; both modes set the autonomo caption to the same text.
            If Me.optinGeraTomador.Value = True Then
                Me.MskCdFilial.Clear()
                Me.MskCdFilial.Enabled = False
                Me.chkEmitirPorFilial.Enabled = False
                Me.chkAutonomo.Text = "Enti&dade Externa/Contribuinte Individual:"
                Me.chkAutonomo.Value = CheckBoxConstants.vbUnchecked
                Me.chkIncluirTomador.Enabled = False
                Me.chkIncluirTomador.Value = CheckBoxConstants.vbUnchecked

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub OptInGeraTrabalhador_Leave()
        Try
            If Not supValidaCampo(Me.OptInGeraTrabalhador) Then
                Exit Sub
            End If

            ' Worker mode re-enables the branch and include-tomador controls but, unlike tomador
            ' mode, keeps the branch code and the include-tomador value as they were.
            If Me.OptInGeraTrabalhador.Value = True Then
                Me.MskCdFilial.Enabled = True
                Me.chkEmitirPorFilial.Enabled = True
                Me.chkAutonomo.Text = "Enti&dade Externa/Contribuinte Individual:"
                Me.chkAutonomo.Value = CheckBoxConstants.vbUnchecked
                Me.chkIncluirTomador.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub txtVlJurosMulta_Enter()
        Try
            ' On entry the text is passed through supTiraMascara with argument 1; on leave it is
            ' validated and, if empty, set to zero with six decimal places written after a comma.
            Me.txtVlJurosMulta.Text = supTiraMascara(Me.txtVlJurosMulta.Text, 1)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlJurosMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(Me.txtVlJurosMulta, KeyCode)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlJurosMulta_Leave()
        Try
            If Not supValidaCampo(Me.txtVlJurosMulta) Then
                Exit Sub
            End If
            If Me.txtVlJurosMulta.Text = "" Then
                Me.txtVlJurosMulta.Text = "00,000000"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a habilitation row with tpCalculo 10 and the given competence and
    ''' sequence exists and its cdParametrosFolhaComp equals EncargosPatronais; a failed query or no
    ''' matching row gives False.
    ''' </summary>
    Private Function VerificarFolhaComplementarSomenteEncargosPatronais(pDtCompetencia As Date, pSqHabComplementar As Integer) As Boolean
        Dim Rst As DAORecordset = Nothing
        Dim Sql As String

        ' The date is written as MM/dd/yyyy inside quotes, so the month comes before the day in
        ' the query text.
        Sql = String.Format("SELECT cdParametrosFolhaComp FROM HABILITACAOCALCULO" & vbCrLf &
            "WHERE dtCompetencia = '{0}'" & vbCrLf &
            "AND tpCalculo = {1}" & vbCrLf &
            "AND sqHabilitacao = {2}",
            pDtCompetencia.ToString("MM/dd/yyyy"), 10, pSqHabComplementar)

        If Not modRotinasComExcessao.funCreateRecordsetEx(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Rst) Then
            VerificarFolhaComplementarSomenteEncargosPatronais = False
            Exit Function
        End If

        ' AndAlso reads the field only when the recordset has a row; with no row the function
        ' falls through to Close and returns False.
        If Not Rst.EOF AndAlso Rst("cdParametrosFolhaComp").Value = Enums.TipoParametrosFolhaComplementarRetroativa.EncargosPatronais Then
            VerificarFolhaComplementarSomenteEncargosPatronais = True
            Exit Function
        End If

        Rst.Close()
        VerificarFolhaComplementarSomenteEncargosPatronais = False
    End Function
End Class
