' Holds the state and screen logic of a report that prints events per person or per employee.
' BuscaOcorrenciaCiclo loads cycle occurrences into locEvento, which the event grid and the tab
' switch rely on. CabecalhoEventoPessoa prints the group header for the current SnpRelato row and
' records the event, occurrence and level it printed. It calls BuscaOcorrenciaTexto, which also
' flags in loccdTexto the text codes to print. ClassificaSQL turns the option buttons into the
' ORDER BY clause. The remaining handlers check the date range fields, open the calendar, adjust
' ordering options by tab and route button bar actions.
Option Strict Off
Option Explicit On

#Region "Imports"

Imports System.Windows.Forms

Imports SULibrary
Imports VBLibrary
Imports SUControls

#End Region

Partial Public Class clrImprimeEvento
    Inherits SUControlador

#Region "Declaracoes"

    ''' <summary>
    ''' Event rows built by BuscaOcorrenciaCiclo: campo1 holds the event code, campo3 the
    ''' occurrence, campo5 is blank and campo7 the cycle number. Index 0 is left empty, so an upper
    ''' bound of 0 means there are no rows.
    ''' </summary>
    Private locEvento() As typQualquer
    
    Private locCiclo As Short
    Private locEventoAnt As Short
    Private locOcorrAnt As Short
    Private LocNivelAnt As Short
    Private LocTamanhoMascara As Short
    Private locNivelOrgaoAnt As Short

    ''' <summary>
    ''' Indexed by text code. An entry holds "S" once BuscaOcorrenciaTexto finds that text is to be
    ''' printed.
    ''' </summary>
    Private loccdTexto As Object()

    ''' <summary>
    ''' Report recordset whose current row CabecalhoEventoPessoa reads. It must be positioned on a
    ''' valid row before that call.
    ''' </summary>
    Private SnpRelato As DAORecordset
    
#End Region

#Region "Controles"
    Public WithEvents chkImprimeTexto As ISUCheckBox
    Public WithEvents optQuebraOcorrencia As ISUOptionButton
    Public WithEvents optQuebraNivel As ISUOptionButton
    Public WithEvents chkCicloVencido As ISUCheckBox
    Public WithEvents fraVencimento As ISUFrame
    Public WithEvents mskdtCicloDe As ISUMask
    Public WithEvents mskdtCicloAte As ISUMask
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents OptSelPessoa As ISUOptionButton
    Public WithEvents optApresPessoa As ISUOptionButton
    Public WithEvents optOrdemAlfa As ISUOptionButton
    Public WithEvents optOrdemNro As ISUOptionButton
    Public WithEvents optOrdemLotAlfa As ISUOptionButton
    Public WithEvents optOrdemData As ISUOptionButton
    Public WithEvents optquebraEvento As ISUOptionButton
    Public WithEvents mskdtEventoAte As ISUMask
    Public WithEvents mskdtEventoDe As ISUMask
    Public WithEvents optEventoSelecionado As ISUOptionButton
    Public WithEvents TrgEvento As ISUGrid
    Public WithEvents optOrdemLotNro As ISUOptionButton
    Public WithEvents fraOrdemPessoa As ISUFrame
    Public WithEvents optSelFuncionario As ISUOptionButton
#End Region

#Region "Procedimentos Locais"
    ''' <summary>
    ''' Rebuilds locEvento from every occurrence with a cycle number above zero, appending one row
    ''' per record after the empty slot 0.
    ''' </summary>
    Private Sub BuscaOcorrenciaCiclo()
        Dim Snp As DAORecordset

        ReDim locEvento(0)

        locLinha = "SELECT EventoOcorrencia.* FROM EventoOcorrencia"

        locLinha = locLinha & " WHERE nrCiclo > 0 "

        ' The block runs only when Not applied to the call's result gives zero, that is when the
        ' call returns True (-1). On failure locEvento keeps only slot 0.
        If (Not supCreateRecordset(locLinha, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.trSnapshot, glbPlataforma, Snp)) = 0 Then
            If Not Snp.EOF Then
                Do While Not Snp.EOF
                    ReDim Preserve locEvento(VB6ArrayMethods.UBound6(locEvento, 1) + 1)
                    locEvento(VB6ArrayMethods.UBound6(locEvento, 1)).campo1 = Snp("cdEvento").Value
                    locEvento(VB6ArrayMethods.UBound6(locEvento, 1)).campo3 = Snp("cdOcorrencia").Value
                    locEvento(VB6ArrayMethods.UBound6(locEvento, 1)).campo5 = ""
                    locEvento(VB6ArrayMethods.UBound6(locEvento, 1)).campo7 = Snp("nrCiclo").Value
                    Snp.MoveNext()
                Loop
                ' When at least one row was read, one more blank slot is added after the last one.
                ' Three records give an upper bound of 4, with slots 1 to 3 filled.
                ReDim Preserve locEvento(VB6ArrayMethods.UBound6(locEvento, 1) + 1)
            End If
            Snp.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the occurrence description and text code joined by "@", or "" when no record matches
    ''' or the query fails.
    ''' </summary>
    Private Function BuscaOcorrenciaTexto(ByVal cdEvento As Object, ByVal cdOcorrencia As Object) As String
        Dim Snp As DAORecordset
        BuscaOcorrenciaTexto = ""
        If (Not supCreateRecordset("SELECT * FROM EventoOcorrencia WHERE cdEvento = " & cdEvento & " AND cdOcorrencia = " & cdOcorrencia, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.trSnapshot, modSUSQL.glbPlataforma, Snp)) = 0 Then
            If Not Snp.EOF Then
                BuscaOcorrenciaTexto = Snp("dsOcorrencia").Value & "@" & Snp("CdTexto").Value

                ' Flags the text only when printing texts is checked, the code is positive and it
                ' fits the array. A code of 5 with an upper bound of 10 sets loccdTexto(5); a code
                ' of 12 is skipped.
                If chkImprimeTexto.Value = 1 And Snp("CdTexto").Value > 0 And Not (VB6ArrayMethods.UBound6(loccdTexto, 1) < Snp("CdTexto").Value) Then
                    loccdTexto(Snp("CdTexto").Value) = "S"
                End If
            End If
            Snp.Close()
        End If
    End Function

    ''' <summary>
    ''' Prints a blank line and then one header line for the current SnpRelato row. The previous
    ''' event marker is always set. Occurrence and level are reset to 0 and -1, and are replaced
    ''' only when the chosen break mode prints them.
    ''' </summary>
    Private Sub CabecalhoEventoPessoa()
        Dim p_Linha As String = " "
        Call supImprimeLinha(p_Linha, "")

        ' glbItemSelect is loaded before each supRetiraRetorno call, whose output fills the field
        ' that follows: the event name here, the occurrence description and code further down.
        glbItemSelect = ProcuraEvento(CStr(SnpRelato("cdEvento").Value))
        Call supMontaLinha(locLinha, CStr(SnpRelato("cdEvento").Value), 4, "D", 1)
        Call supMontaLinha(locLinha, Mid(supRetiraRetorno(), 1, 30), 30, "E", 6)
        locEventoAnt = SnpRelato("cdEvento").Value

        locOcorrAnt = 0
        LocNivelAnt = -1
        If optQuebraOcorrencia.Value Or optQuebraNivel.Value Then
            Call supMontaLinha(locLinha, SnpRelato("cdOcorrencia").Value, 4, "D", 38)
            glbItemSelect = BuscaOcorrenciaTexto(SnpRelato("cdEvento").Value, SnpRelato("cdOcorrencia").Value)
            Call supMontaLinha(locLinha, Mid(supRetiraRetorno(), 1, 30), 30, "E", 43)
            locOcorrAnt = SnpRelato("cdOcorrencia").Value
            Call supMontaLinha(locLinha, supRetiraRetorno(), 3, "D", 73)

            ' The level code and name go on the line only for a nonzero level, but LocNivelAnt is
            ' updated even for level 0.
            If optQuebraNivel.Value Then
                If Not (SnpRelato("cdNivel").Value = 0) Then
                    Call supMontaLinha(locLinha, SnpRelato("cdNivel").Value, 4, "D", 79)
                    Call supMontaLinha(locLinha, Mid(ProcuraEventoNivel(SnpRelato("cdEvento").Value, SnpRelato("cdOcorrencia").Value, SnpRelato("cdNivel").Value), 1, 30), 30, "E", 84)
                End If
                LocNivelAnt = SnpRelato("cdNivel").Value
            End If
        End If
        Call supImprimeLinha(locLinha, "")
    End Sub


    ''' <summary>
    ''' Checking enables the due range and fills De with today in dd/mm/yyyy. Focus moves to De only
    ''' if it is visible, since a hidden control cannot take it. Unchecking disables the range and
    ''' clears both ends.
    ''' </summary>
    Public Sub chkCicloVencido_Click()
        Try
            If chkCicloVencido.Value = 1 Then
                fraVencimento.Enabled = True
                mskdtCicloDe.Enabled = True
                mskdtCicloAte.Enabled = True
                mskdtCicloDe.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
                If mskdtCicloDe.Visible Then Call supVoltaCampo(mskdtCicloDe)
            Else
                fraVencimento.Enabled = False
                mskdtCicloDe.Enabled = False
                mskdtCicloAte.Enabled = False
                mskdtCicloDe.Text = ""
                mskdtCicloAte.Text = ""
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub chkCicloVencido_Leave()
        Try
            Dim Source As Object
            Dim uctab As ISUSSTab
            Source = MyBase.Form.ActiveControl6
            uctab = picTabs
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the ORDER BY text. Employee selection adds CdMatricula and SqContrato as keys. For
    ''' example, person selection, presentation by person, alphabetical and not by date gives "
    ''' ORDER BY NmFuncionario, Pessoa.cdPessoa , EventoFuncional.cdEvento,
    ''' EventoFuncional.cdOcorrencia, cdNivel, dtEventoOcorrencia".
    ''' </summary>
    Private Function ClassificaSQL()
        Dim sql As String
        sql = " ORDER BY"
        If OptSelPessoa.Value = True Then
            If optApresPessoa.Value = True Then
                If optOrdemAlfa.Value = True Then
                    sql = sql & " NmFuncionario, Pessoa.cdPessoa "
                ElseIf optOrdemNro.Value = True Then
                    sql = sql & " Pessoa.cdPessoa "
                ElseIf optOrdemLotAlfa.Value = True Then
                    sql = sql & " Lotacao.cdLotacao, NmFuncionario, Pessoa.cdPessoa"
                Else
                    sql = sql & " Lotacao.cdLotacao"
                End If
                ' Date ordering puts dtEventoOcorrencia before the event, occurrence and level
                ' keys; otherwise it comes last.
                If optOrdemData.Value = True Then
                    sql = sql & ", dtEventoOcorrencia, EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, cdNivel"
                Else
                    sql = sql & ", EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, cdNivel, dtEventoOcorrencia"
                End If
            Else
                ' Without presentation by person, the break option decides where the person key
                ' falls among the event, occurrence and level keys.
                If optquebraEvento.Value = True Then
                    sql = sql & " EventoFuncional.cdEvento, Pessoa.cdPessoa, EventoFuncional.cdOcorrencia, cdNivel"
                ElseIf optQuebraOcorrencia.Value = True Then
                    sql = sql & " EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, Pessoa.cdPessoa, cdNivel"
                Else
                    sql = sql & " EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, cdNivel, Pessoa.cdPessoa"
                End If
            End If
        Else
            If optApresPessoa.Value = True Then
                If optOrdemAlfa.Value = True Then
                    sql = sql & " NmFuncionario, Pessoa.cdPessoa, Funcionario.CdMatricula, Funcionario.SqContrato"
                ElseIf optOrdemNro.Value = True Then
                    sql = sql & " Funcionario.CdMatricula, Funcionario.SqContrato"
                ElseIf optOrdemLotAlfa.Value = True Then
                    sql = sql & " Lotacao.cdLotacao, NmFuncionario, Pessoa.cdPessoa, Funcionario.CdMatricula, Funcionario.SqContrato"
                Else
                    sql = sql & " Lotacao.cdLotacao, Funcionario.CdMatricula, Funcionario.SqContrato"
                End If
                If optOrdemData.Value = True Then
                    sql = sql & ", dtEventoOcorrencia, EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, cdNivel"
                Else
                    sql = sql & ", EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, cdNivel, dtEventoOcorrencia"
                End If
            Else
                If optquebraEvento.Value = True Then
                    sql = sql & " EventoFuncional.cdEvento, Pessoa.cdPessoa, EventoFuncional.cdOcorrencia, cdNivel"
                ElseIf optQuebraOcorrencia.Value = True Then
                    sql = sql & " EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, Pessoa.cdPessoa, cdNivel"
                Else
                    sql = sql & " EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, cdNivel, Pessoa.cdPessoa"
                End If
            End If
        End If
        ClassificaSQL = sql
    End Function

#End Region

    ''' <summary>
    ''' Passes the current text to the calendar through glbdtCalendario and positions the calendar
    ''' from the form and field offsets, on desktop only. It opens the calendar modally with
    ''' Show(1). After it closes, only a valid date is copied back, and focus returns to the field
    ''' either way.
    ''' </summary>
    Public Sub mskdtEventoAte_ButtonClick()
        Try
            glbdtCalendario = mskdtEventoAte.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(MyBase.Form).Top + CObj(mskdtEventoAte).Top + 3300
                glbLeftCalendario = CObj(MyBase.Form).Left + CObj(mskdtEventoAte).Left + 6000
            End If
            GPForms.frmCalendario.Show(1, Nothing)
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskdtEventoAte.Text = glbdtCalendario
                Call supVoltaCampo(mskdtEventoAte)
            Else
                Call supVoltaCampo(mskdtEventoAte)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks run in this order: generic validation, empty accepted, lower bound 1753, then order
    ''' against De. Each failure returns focus and stops the later checks.
    ''' </summary>
    Public Sub mskdtEventoAte_Leave()
        Try
            If Not supValidaCampo(mskdtEventoAte) Then
                Exit Sub
            End If
            If mskdtEventoAte.Text = "" Then
                Exit Sub
            End If

            ' Formatting as yyyymm allows a numeric comparison: any month of 1752 gives 1752xx,
            ' which is below 175301.
            If VB6Methods.Format6(mskdtEventoAte.Text, "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskdtEventoAte.Text & ").", 48)
                Call supVoltaCampo(mskdtEventoAte)
                Exit Sub
            End If
            ' Compares the text from character 7 onward, the year in dd/mm/yyyy, so "1752" is
            ' rejected.
            If Mid(mskdtEventoAte.Text, 7) < 1753 Then
                supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskdtEventoAte.Text & ").", 48)
                Call supVoltaCampo(mskdtEventoAte)
                Exit Sub
            End If

            If Not mskdtEventoDe.Text = "" Then
                ' yyyymmdd strings sort in date order, so if De gives "20230510" and Até gives
                ' "20230401", De is greater and Até is rejected.
                If VB6Methods.Format6(mskdtEventoDe.Text, "yyyymmdd", 0, 0) > VB6Methods.Format6(mskdtEventoAte.Text, "yyyymmdd", 0, 0) Then
                    supSMsgBox("Data de Ocorrência inicial maior que final (" & mskdtEventoAte.Text & ").", 48)
                    Call supVoltaCampo(mskdtEventoAte)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    Public Sub mskdtEventoDe_ButtonClick()
        Try
            glbdtCalendario = mskdtEventoDe.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(MyBase.Form).Top + CObj(mskdtEventoDe).Top + 3300
                glbLeftCalendario = CObj(MyBase.Form).Left + CObj(mskdtEventoDe).Left + 6000
            End If
            GPForms.frmCalendario.Show(1, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskdtEventoDe.Text = glbdtCalendario
                Call supVoltaCampo(mskdtEventoDe)
            Else
                Call supVoltaCampo(mskdtEventoDe)
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same 1753 checks to De. The check that De is not after Até is done only when
    ''' leaving Até.
    ''' </summary>
    Public Sub mskdtEventoDe_Leave()
        Try
            If Not mskdtEventoDe.Text = "" Then
                If VB6Methods.Format6(mskdtEventoDe.Text, "yyyymm", 0, 0) < 175301 Then
                    supSMsgBox("De não pode ser menor que 01/01/1753 (" & mskdtEventoDe.Text & ").", 48)
                    Call supVoltaCampo(mskdtEventoDe)
                    Exit Sub
                End If
                If Mid(mskdtEventoDe.Text, 7) < 1753 Then
                    supSMsgBox("De não pode ser menor que 01/01/1753 (" & mskdtEventoDe.Text & ").", 48)
                    Call supVoltaCampo(mskdtEventoDe)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Tab 1 with selected events creates a first grid line when locEvento holds only slot 0, then
    ''' moves the grid to the last index and redraws it. Tab 2 locks ordering to alphabetical for
    ''' person selection and unlocks all ordering options for employee selection, keeping the
    ''' current choice.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            Select Case picTabs.Tab

                Case 1
                    If optEventoSelecionado.Value Then
                        If VB6ArrayMethods.UBound6(locEvento, 1) = 0 Then Call IncluiNovaLinhaEvento()
                        TrgEvento.RowIndex = VB6ArrayMethods.UBound6(locEvento, 1)
                        TrgEvento.Refresh(0)
                    End If

                Case 2
                    If OptSelPessoa.Value Then
                        optOrdemAlfa.Value = True
                        optOrdemLotAlfa.Value = False
                        optOrdemNro.Value = False
                        optOrdemLotNro.Value = False
                        fraOrdemPessoa.Enabled = False
                        optOrdemAlfa.Enabled = False
                        optOrdemLotAlfa.Enabled = False
                        optOrdemNro.Enabled = False
                        optOrdemLotNro.Enabled = False
                    End If
                    If optSelFuncionario.Value Then
                        fraOrdemPessoa.Enabled = True
                        optOrdemAlfa.Enabled = True
                        optOrdemLotAlfa.Enabled = True
                        optOrdemNro.Enabled = True
                        optOrdemLotNro.Enabled = True
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only "Seleciona" is handled; other actions are ignored. Errors here are shown as a
    ''' translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
    End Sub

End Class
