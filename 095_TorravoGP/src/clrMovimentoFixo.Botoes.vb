Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary
Imports VBLibrary


Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ' The buttons of the movement's start date, month and verba (frmMovimentoFixo): the two dates
    ' open the calendar as mskDtInicioValidade's button does, the verba opens the verba lookup.

    Sub mskdtInicioMovto_ButtonClick()
        On Error GoTo TrataErro

        glbdtCalendario = VB6Methods.CDate6(glbDtRef)

        If supAmbienteDesktop() Then
            glbTopCalendario = Me.Form.Top + mskdtInicioMovto.Top + mskdtInicioMovto.Height
            glbLeftCalendario = Me.Form.Left + mskdtInicioMovto.Left + mskdtInicioMovto.Width
        End If

        GPForms.frmCalendario.Show(1, Nothing)

        mskdtInicioMovto.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

        Call supVoltaCampo(mskdtInicioMovto)
        Call SendKeys("{TAB}", False)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub mskDtMov_ButtonClick()
        On Error GoTo TrataErro

        glbdtCalendario = VB6Methods.CDate6(glbDtRef)

        If supAmbienteDesktop() Then
            glbTopCalendario = Me.Form.Top + mskDtMov.Top + mskDtMov.Height
            glbLeftCalendario = Me.Form.Left + mskDtMov.Left + mskDtMov.Width
        End If

        GPForms.frmCalendario.Show(1, Nothing)

        ' The field holds the month (MM/YYYY) of the date picked.
        mskDtMov.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)

        Call supVoltaCampo(mskDtMov)
        Call SendKeys("{TAB}", False)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Sub mskcdVerba_ButtonClick()
        On Error GoTo TrataErro

        VB6Methods.DoEvents6()
        glbParametro = "Descrição"
        ConsultaTabela("Verba", "")

        ' The verba chosen is checked and described when the field is left.
        If glbItemSelect <> "" Then
            mskcdVerba.Text = glbItemSelect
        End If
        Call supVoltaCampo(mskcdVerba)

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
End Class
