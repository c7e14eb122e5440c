' Screen logic for the absence-reason form (MotivoAfastamento). It checks the five verba code
' fields as the user leaves them, offers lookups for them, renumbers a reason's day intervals and
' rebuilds eSocial S-2230 layout rows. The five Leave handlers all call one shared routine, and so
' do the five ButtonClick handlers; each shared routine tells the fields apart by comparing
' references with the mask controls. A lookup ends by tabbing out, so a picked code goes through
' the same leave checks as a typed one. Queries run without a named recordset leave their rows in
' the shared glbSnapShot, so each one is read and closed before the next query reuses it.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrMotivoAfastamento
	Inherits SULibrary.SUControlador

	Dim ListaNaturezaJuridicaAdmPublica() As String = New String() {"1015", "1023", "1031", "1040", "1058", "1066", "1074", "1082", "1104", "1112", "1120", "1139", "1147", "1155", "1163", "1171", "1180", "1198", "1201", "1210", "1228", "1236", "1244", "1252", "1260", "1279", "1287", "1295", "1309", "1317", "1325", "1333", "1341"}

	Dim bTCE_MinasGerais As Boolean = False

    Public WithEvents mskvlMesesMaximo As SUControls.ISUMask

    ''' <summary>
    ''' Hands the owning form to the base controller, which the sup* helpers and the field
    ''' references below depend on.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Renumbers sqIntervalo as 1..n for one absence reason, in ascending nrDiasDe order, inside
    ''' one transaction. For example, intervals starting at days 1, 16 and 31 get sequence numbers
    ''' 1, 2 and 3, whatever numbers they had before.
    ''' </summary>
    Private Sub MovimentoAfastamentoIntervaloReseq(ByVal parcdAfastamento As Short)

		Dim rsMotivoAfastamentoIntervalor As VBLibrary.DAORecordset

		Dim Val_Renamed As Short

		On Error GoTo TrataErro

		supBeginTrans()

		' A failed select also jumps to the rollback path, so the transaction opened above is
		' never left open.
		If Not supCreateRecordset("Select * from MotivoAfastamento M, MotivoAfastamentoIntervalo MI" & " Where MI.cdAfastamento = M.cdAfastamento" & " AND M.cdAfastamento = " & parcdAfastamento & " ORDER BY MI.nrDiasDe", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsMotivoAfastamentoIntervalor) Then GoTo TrataErro

		Val_Renamed = 0
		Do While Not rsMotivoAfastamentoIntervalor.EOF
			Val_Renamed = Val_Renamed + 1

			' Each update finds its row by cdAfastamento plus nrDiasDe, so that pair must identify
			' a single interval for the numbering to stay one per row.
			If Not supCreateRecordset("Update MotivoAfastamentoIntervalo Set sqIntervalo = " & Val_Renamed & " Where cdAfastamento = " & rsMotivoAfastamentoIntervalor("cdAfastamento").Value & " And nrDiasDe = " & rsMotivoAfastamentoIntervalor("NrDiasDe").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo TrataErro

			rsMotivoAfastamentoIntervalor.MoveNext()
		Loop
		rsMotivoAfastamentoIntervalor.Close()

		supCommitTrans()

		Exit Sub

' Any failed update undoes all renumbering done so far, so the intervals never end up partly
' renumbered.
TrataErro: 
		supRollback()
	End Sub

    ''' <summary>
    ''' Replaces the S-2230 layout rows for one contract, start date and eSocial reason code. The
    ''' existing rows are deleted first, then new ones are added with the expected-return-date
    ''' generation type, so running it again does not pile up duplicates.
    ''' </summary>
    Private Sub eSocial_AlterarDeParaS2230(parCdMatricula As Integer, parSqContrato As Integer, pardtIni As String, parCdMotivoAfastamentoESocial As Integer)

        Dim clsLayout As New clseSocialLayoutS2230
        Try
            clsLayout.ExcluirByCodAfastamentoESocial(parCdMatricula, parSqContrato, pardtIni, parCdMotivoAfastamentoESocial)
            clsLayout.Incluir(parCdMatricula, parSqContrato, pardtIni, parCdMotivoAfastamentoESocial, TipoGeracaoAfastTemporario.comDataPrevRetorno, enuOperAfast.Incluir)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            ' Blocks the tab change while the current tab fails validation, so the user cannot
            ' move on with invalid fields.
            If Not ValidaTab(Me.Form, SSTab1) Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The five Leave handlers differ only by control, so all checks live in mskcdVerba_Leave.
    ''' </summary>
    Public Sub mskcdVerba0_Leave(ByVal sender As Object, ByVal e As EventArgs)
        mskcdVerba_Leave(sender, e)
    End Sub
    Public Sub mskcdVerba1_Leave(sender As Object, e As EventArgs)
        mskcdVerba_Leave(sender, e)
    End Sub
    Public Sub mskcdVerba2_Leave(sender As Object, e As EventArgs)
        mskcdVerba_Leave(sender, e)
    End Sub
    Public Sub mskcdVerba3_Leave(sender As Object, e As EventArgs)
        mskcdVerba_Leave(sender, e)
    End Sub
    Public Sub mskcdVerba4_Leave(sender As Object, e As EventArgs)
        mskcdVerba_Leave(sender, e)
    End Sub
    ''' <summary>
    ''' Leave checks for the five verba fields. Field 0 is the main verba. Fields 1–3 are
    ''' recalculated from field 0 and the deduct-hours checkbox. Field 4 must be a day-based
    ''' Formadora verba that is not used in any other reason or calendar. Every path ends with the
    ''' incidence check on field 0.
    ''' </summary>
    Private Sub mskcdVerba_Leave(sender As Object, e As EventArgs)

        Dim Val_Renamed, CodVerba1, CodVerba2, CodVerba3 As Short

        Dim rsInstalacaoGPS As VBLibrary.DAORecordset

        ' sender is also used late-bound for Description, which needs Option Strict Off. mskCampo
        ' serves for the identity tests.
        Dim mskCampo As SUControls.SUMask = TryCast(sender, SUControls.SUMask)

        Try
            ' Zero is allowed in fields 1–4 and means "no verba". Only field 0 goes on to the
            ' required-field handling.
            If Val(mskCampo.Text) = 0 And (mskCampo IsNot mskcdVerba0) Then
                msknrMesCalculo.Text = "0"
                sender.Description = ""
                Exit Sub
            End If

            If Not supValidaCampo(mskCampo) Then
                Exit Sub
            End If

            ' An empty main verba sends the user to tab 1 instead of showing an error.
            If (mskCampo Is mskcdVerba0) AndAlso Not supCampoPreenchido(mskCampo) Then

                TrocaTab(SSTab1, 1)

                Exit Sub
            End If

            sender.Description = ""
            ' Procuraverba with "D" returns the description. An empty result is how an unknown
            ' code is detected here.
            sender.Description = Procuraverba((mskCampo.Text), "D")

            If sender.Description = "" Then
                supSMsgBox("Verba não cadastrada.", 48)
                supVoltaCampo(mskCampo)
                Exit Sub
            End If

            If (mskCampo Is mskcdVerba0) Then

                If Not supCampoPreenchido(mskCampo) Then

                    Exit Sub
                End If

                ' The "C" lookup gives a one-letter category. Any letter other than P, D, F or V
                ' leaves the label blank.
                lblCategoria.Caption = Procuraverba((mskCampo.Text), "C")
                If lblCategoria.Caption = "P" Then
                    lblCategoria.Caption = "Provento"
                ElseIf lblCategoria.Caption = "D" Then 
                    lblCategoria.Caption = "Desconto"
                ElseIf lblCategoria.Caption = "F" Then 
                    lblCategoria.Caption = "Formadora"
                ElseIf lblCategoria.Caption = "V" Then 
                    lblCategoria.Caption = "Vantagem"
                Else
                    lblCategoria.Caption = ""
                End If

            ElseIf (mskCampo Is mskcdVerba4) Then 

                If sender.Description = "" Then
                    supSMsgBox("Verba não cadastrada.", 48)
                    supVoltaCampo(mskCampo)
                    Exit Sub
                End If

                ' Accepts codes below 1000 or from 4000 to 5999. For example, 950 and 4500 pass,
                ' while 2000 and 6000 are rejected.
                If (Val(mskCampo.Text) >= 1000 And Val(mskCampo.Text) < 4000) Or Val(mskCampo.Text) >= 6000 Then
                    supSMsgBox("Verba deve ser menor que 1000, ou estar entre 4000 e 5999.", 48)
                    supVoltaCampo(mskCampo)
                    Exit Sub
                End If

                If Val(mskCampo.Text) = Val(mskcdVerba0.Text) Then
                    supSMsgBox("Verba já informada em outro campo nesta função!", 48)
                    supVoltaCampo(mskCampo)
                    Exit Sub
                End If

                'Validações de duplicidade de verba
                'Sempre nessa sequencia
                '1- Verba de formação de afastamento não pode ser usada como verba financeira
                'em nenhum outro motivo de afastamento.
                '2- Verba de formação de afastamento não pode ser verba de número mínimo e
                'máximo de meses para nenhum outro motivo de afastamento.
                '3- Verba de formação de afastamento não pode ser verba de horas normais ou horas
                'excedentes para Férias ou Licença Prêmio em nenhum outro motivo de afastamento.

                glbSQL = "Select * from Verba"
                glbSQL = glbSQL & " where cdVerba =" & Val(mskCampo.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                ' If the code has no Verba row, the category, reference and formula checks are
                ' skipped.
                If Not glbSnapShot.EOF Then
                    If glbSnapShot("TpCategoria").Value <> "F" Then
                        supSMsgBox("Verba deve ser de categoria Formadora!", 48)
                        glbSnapShot.Close()
                        supVoltaCampo(mskCampo)
                        Exit Sub
                    End If
                    If glbSnapShot("TpReferencia").Value <> "D" Then
                        supSMsgBox("Verba deve ser de referência Dias!", 48)
                        glbSnapShot.Close()
                        supVoltaCampo(mskCampo)
                        Exit Sub
                    End If
                    If glbSnapShot("CdFormula").Value <> 0 Then
                        supSMsgBox("Verba não deve conter fórmula!", 48)
                        glbSnapShot.Close()
                        supVoltaCampo(mskCampo)
                        Exit Sub
                    End If
                End If

                glbSnapShot.Close()

                ' The code must not be the annual absence verba of any other reason. The current
                ' reason is excluded so that saving it again does not clash with itself.
                glbSQL = "Select * from MotivoAfastamento"
                glbSQL = glbSQL & " where cdVerbaAfastamentoAno =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "   and CdAfastamento <>" & Val(mskcdAfastamento.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                ' The count is stored as text in glbParametro and compared as a number below,
                ' which relies on Option Strict Off conversion.
                glbParametro = CStr(glbSnapShot.RecordCount)

                glbSnapShot.Close()
                If glbParametro > 0 Then
                    supSMsgBox("Verba já informada em outro motivo afastamento!", 48)
                    supVoltaCampo(mskCampo)
                    Exit Sub
                End If

                ' Calendar rows with stCalendario = 6 count as a clash only when their CdSituacao
                ' differs from this reason's code.
                glbSQL = "Select * from InstalacaoCalendario"
                glbSQL = glbSQL & " where (cdVerbaHorasDia =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "    or  cdVerbaHorasExced =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "    or  cdVerbaHorasNot =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "    or  cdVerbaHorasNotExced =" & Val(mskCampo.Text) & ")"
                glbSQL = glbSQL & "   and stCalendario = 6"
                glbSQL = glbSQL & "   and CdSituacao <>" & Val(mskcdAfastamento.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                glbParametro = CStr(glbSnapShot.RecordCount)

                glbSnapShot.Close()

                If glbParametro > 0 Then
                    supSMsgBox("Verba já informada em outro motivo afastamento!", 48)
                    supVoltaCampo(mskCampo)
                    Exit Sub
                End If


                ' Calendar rows with any other status clash no matter which situation they belong
                ' to.
                glbSQL = "Select * from InstalacaoCalendario"
                glbSQL = glbSQL & " where (cdVerbaHorasDia =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "    or  cdVerbaHorasExced =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "    or  cdVerbaHorasNot =" & Val(mskCampo.Text)
                glbSQL = glbSQL & "    or  cdVerbaHorasNotExced =" & Val(mskCampo.Text) & ")"
                glbSQL = glbSQL & "   and stCalendario <> 6"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub

                glbParametro = CStr(glbSnapShot.RecordCount)

                glbSnapShot.Close()

                If glbParametro > 0 Then
                    supSMsgBox("Verba já informada em outra situação!", 48)
                    supVoltaCampo(mskCampo)
                    Exit Sub
                End If

            End If

            ' Fields 1–3 are rewritten whenever field 0, 1, 2 or 3 is left. They get the
            ' personalized verbas 201, 202 and 203 only when deducting hours is checked and the
            ' main verba is a Provento, and 0 in every other case.
            If mskCampo IsNot mskcdVerba4 Then

                If chkInDeduzHorasTrab.Value = 1 Then

                    If Procuraverba((mskcdVerba0.Text), "C") = "P" Then
                        CodVerba1 = funVerbaPersonalizada("P", 201, "V")
                        CodVerba2 = funVerbaPersonalizada("P", 202, "V")
                        CodVerba3 = funVerbaPersonalizada("P", 203, "V")
                    Else
                        CodVerba1 = 0
                        CodVerba2 = 0
                        CodVerba3 = 0
                    End If

                Else
                    CodVerba1 = 0
                    CodVerba2 = 0
                    CodVerba3 = 0
                End If

                mskcdVerba1.Text = CStr(CodVerba1)
                mskcdVerba2.Text = CStr(CodVerba2)
                mskcdVerba3.Text = CStr(CodVerba3)

                mskcdVerba1.Description = Procuraverba((mskcdVerba1.Text), "D")
                mskcdVerba2.Description = Procuraverba((mskcdVerba2.Text), "D")
                mskcdVerba3.Description = Procuraverba((mskcdVerba3.Text), "D")

            End If

            If (mskCampo Is mskcdVerba0) Then

                ' Val_Renamed is never assigned in this routine and so stays 0, which means this
                ' block runs whenever the main verba is nonzero.
                If CDbl(mskcdVerba0.Text) <> Val_Renamed Then

                    glbSQL = "Select * from InstalacaoGPS"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsInstalacaoGPS) Then
                        Exit Sub
                    End If

                    If Not rsInstalacaoGPS.EOF Then
                        ' Only the first InstalacaoGPS row is checked. If the previous main verba
                        ' is the maternity-pay verba there, the change is refused and the previous
                        ' code is put back.
                        If LocCdVerbaSalMaternidade = rsInstalacaoGPS("cdVerba").Value And LocCdVerbaSalMaternidade <> CDbl(mskCampo.Text) And LocCdVerbaSalMaternidade <> 0 Then
                            supSMsgBox("Alteração não permitida" & vbCr & vbCr & "Verba anterior (" & LocCdVerbaSalMaternidade & ") consta na Instalação Fpas" & vbCr & "para salário maternidade", 48)
                            mskCampo.Text = CStr(LocCdVerbaSalMaternidade)
                            supVoltaCampo(mskCampo)
                            rsInstalacaoGPS.Close()
                            Exit Sub
                        End If
                    End If

                    rsInstalacaoGPS.Close()

                End If

            ElseIf (mskCampo Is mskcdVerba1) Then

                ' Fields 1–3 must match the values just worked out for them.
                If CDbl(mskCampo.Text) <> CodVerba1 Then
                    supSMsgBox("Verba Hrs.Adic.Noturno deve ser " & CStr(CodVerba1) & "!", 48)
                    supVoltaCampo(mskCampo)
                End If

            ElseIf (mskCampo Is mskcdVerba2) Then

                If CDbl(mskCampo.Text) <> CodVerba2 Then
                    supSMsgBox("Verba Hrs.Exced.Diurnas deve ser " & CStr(CodVerba2) & "!", 48)
                    supVoltaCampo(mskCampo)
                End If

            ElseIf (mskCampo Is mskcdVerba3) Then

                If CDbl(mskCampo.Text) <> CodVerba3 Then
                    supSMsgBox("Verba Hrs.Exced.Noturnas deve ser " & CStr(CodVerba3) & "!", 48)
                    supVoltaCampo(mskCampo)
                End If

            End If


            ' These checks do not exit after an error, so one leave can show both the category
            ' message and the reference message. Deducting hours allows Formadora or Provento,
            ' otherwise Formadora or Desconto is required. The reference must be hours or days in
            ' both cases.
            If Val(mskCampo.Text) > 0 And sender.Description <> "" Then

                If chkInDeduzHorasTrab.Value = 1 Then

                    If Procuraverba((mskCampo.Text), "C") <> "F" And Procuraverba((mskCampo.Text), "C") <> "P" Then
                        supSMsgBox("A categoria da verba deve ser Formadora ou Provento!", 48)
                        supVoltaCampo(mskCampo)
                    End If

                Else

                    If Procuraverba((mskCampo.Text), "C") <> "F" And Procuraverba((mskCampo.Text), "C") <> "D" Then
                        supSMsgBox("A categoria da verba deve ser Formadora ou Desconto!", 48)
                        supVoltaCampo(mskCampo)
                    End If

                End If


                If Procuraverba((mskCampo.Text), "R") <> "H" And Procuraverba((mskCampo.Text), "R") <> "D" Then
                    supSMsgBox("A referência da Verba deve ser Horas ou Dias!", 48)
                    supVoltaCampo(mskCampo)
                End If


            ElseIf mskCampo.Text <> "0" Then
                supSMsgBox("Verba não cadastrada.", 48)
                supVoltaCampo(mskCampo)
                Exit Sub
            End If


            ' Runs whichever field was left, so an incidence problem with the main verba shows up
            ' again until it is fixed. glbSQL is reused here to hold the message text.
            If Val(mskcdVerba0.Text) > 0 Then
                glbSQL = ConsisteIncidenciaVerba(Val(mskcdVerba0.Text))
                If glbSQL <> "" Then
                    supSMsgBox(glbSQL & "!", 48)
                    supVoltaCampo(mskcdVerba0)
                End If
            End If

            Exit Sub


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskcdVerba0_ButtonClick()
        cmdConsultaVerbaButtonClick(mskcdVerba0)
    End Sub
    Public Sub mskcdVerba1_ButtonClick()
        cmdConsultaVerbaButtonClick(mskcdVerba1)
    End Sub
    Public Sub mskcdVerba2_ButtonClick()
        cmdConsultaVerbaButtonClick(mskcdVerba2)
    End Sub
    Public Sub mskcdVerba3_ButtonClick()
        cmdConsultaVerbaButtonClick(mskcdVerba3)
    End Sub
    Public Sub mskcdVerba4_ButtonClick()
        cmdConsultaVerbaButtonClick(mskcdVerba4)
    End Sub
    ''' <summary>
    ''' Opens a verba lookup for the given field and writes back the code the user picks.
    ''' </summary>
    Private Sub cmdConsultaVerbaButtonClick(ByVal sender As SUControls.SUMask)
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' These globals set up supConsultaTabela and must be assigned before it is called. The
            ' filter keeps only day-based Formadora verbas with no formula, matching the field-4
            ' checks, although the range check still runs on leave.
            If sender Is mskcdVerba4 Then
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "cdVerba dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpReferencia = 'D' and tpCategoria = 'F' and cdFormula = 0 ORDER BY cdVerba"
                supConsultaTabela("", Nothing)
            Else
                ConsultaTabela("Verba/Hora", "")
            End If
            supVoltaCampo(sender)

            ' se for retornado alguma verba seleciona
            If glbItemSelect <> "" Then
                sender.Text = glbItemSelect
                sender.Description = Procuraverba((sender.Text), "D")
                ' Tabbing out makes the field's leave handling check the chosen code.
                SendKeys("{TAB}", False)
            End If

            ' The default pointer is set back only on the normal path.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
